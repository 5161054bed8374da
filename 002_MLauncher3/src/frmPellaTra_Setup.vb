' Runs the setup dialog for the PC OTT terminal. It loads settings held in shared PellaTra_Library
' fields into the controls, writes them back as the user changes them, and handles registration,
' removal, remote sound save, the admin window and remote-support download. Setting SelectedIndex
' in code raises the matching SelectedIndexChanged handler whenever the index actually changes, so
' the load code also rewrites library state through those handlers. The OK button copies the final
' device and sound selections back and closes with DialogResult.OK, as registration and removal
' do.
Option Explicit On
Imports System.IO
Imports System.Text
Imports Microsoft.Win32

Public Class frmPellaTra_Setup

    ''' <summary>
    ''' Disabling the device lists also forces AutoSound to index 1. If that changes the index,
    ''' AutoSound_SelectedIndexChanged runs again and recomputes bAutoSetSound from the text of item
    ''' 1.
    ''' </summary>
    Private Sub SetSoundControlEnable(ByVal bFlag As Boolean)

        AudioDeviceForPC.Enabled = bFlag
        AudioDeviceForTV.Enabled = bFlag

        If bFlag = False Then
            AutoSound.SelectedIndex = 1
        End If
    End Sub

    Private Sub setExtensionstate()

    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Dim bRegistered As Boolean

        ' The sound save, the OTT registration and the close only happen after MotelRegister
        ' succeeds. On failure the dialog stays open with the typed values intact.
        bRegistered = PellaTra_Library.MotelRegister(txtMotel_Code.Text, txtRoom_Number.Text, TxtMotel_Key.Text)

        If bRegistered = True Then

            ' Both outcomes of SaveSound still count as a successful registration. The second
            ' message only asks the user to repeat the remote sound save later, and execution
            ' continues to OttRegister either way.
            If PellaTra_Library.SaveSound(False, txtMotel_Code.Text, txtRoom_Number.Text) = True Then
                MsgBox("정상적으로 등록 되었습니다.", , "PC OTT 설정")
            Else
                MsgBox("정상적으로 등록 되었습니다. 추후 사운드 원격 저장을 한번 더 실행하시기 바랍니다.", , "PC OTT 설정")
            End If

            ' The return value of OttRegister is not checked. The flag set next is left for the
            ' caller to act on after the dialog returns.
            PellaTra_Library.OttRegister(txtMotel_Code.Text, txtRoom_Number.Text)
            PellaTra_Library.bCloseandRestart = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub frmPellaTra_Setup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim lpCount As Integer
        Dim i As Integer
        Dim NameBuffer As New StringBuilder(200)

        lpCount = PellaTra_Library.GetNumberOfAudioDeviceEx()

        AudioDeviceForTV.Items.Clear()
        AudioDeviceForPC.Items.Clear()

        ' These three branches map the two flags onto combo indexes as the inverse of
        ' cbPosition_SelectedIndexChanged: shown default is 0, not default is 1, and hidden
        ' default is 2.
        If PellaTra_Library.bPositionDefault = True Then
            If PellaTra_Library.bHideDefault = True Then
                cbPosition.SelectedIndex = 2
            Else
                cbPosition.SelectedIndex = 0
            End If
        Else
            cbPosition.SelectedIndex = 1
        End If

        If PellaTra_Library.bGuideShow = True Then
            cbGuide.SelectedIndex = 1
        Else
            cbGuide.SelectedIndex = 0
        End If

        ' Device indexes passed to GetAudioDeviceNameEx are zero-based, hence i - 1. A device is
        ' listed only when the call returns a positive value, so list positions can differ from
        ' device indexes.
        For i = 1 To lpCount
            If PellaTra_Library.GetAudioDeviceNameEx(i - 1, NameBuffer) > 0 Then
                AudioDeviceForTV.Items.Add(NameBuffer.ToString)
                AudioDeviceForPC.Items.Add(NameBuffer.ToString)
            End If
        Next

        If PellaTra_Library.bInstalled = True Then
            ' FindString returns the first item that starts with the saved text, or -1 if none
            ' does. A name stored truncated to 30 characters therefore still selects its
            ' full-length entry, while a missing device leaves the list unselected.
            AudioDeviceForTV.SelectedIndex = AudioDeviceForTV.FindString(PellaTra_Library.deviceForTV)
            AudioDeviceForPC.SelectedIndex = AudioDeviceForPC.FindString(PellaTra_Library.deviceForPC)
            AutoSound.SelectedIndex = PellaTra_Library.intIndexAutoSetSound

            txtMotel_Code.Text = PellaTra_Library.strMotel_Code
            txtMotel_Name.Text = PellaTra_Library.strMotel_Name
            txtRoom_Number.Text = PellaTra_Library.strRoom_Number

            btnRegister.Enabled = False
            btnRemove.Enabled = True
            txtMotel_Code.ReadOnly = True
            txtRoom_Number.ReadOnly = False
            TxtMotel_Key.ReadOnly = True
            btnRemoteSave.Enabled = True
            btnAdmin.Enabled = True
        Else

            btnRemove.Enabled = False
            btnRegister.Enabled = True
            txtMotel_Code.ReadOnly = False
            txtRoom_Number.ReadOnly = False
            TxtMotel_Key.ReadOnly = False
            btnRemoteSave.Enabled = False
            AutoSound.SelectedIndex = 1
            btnAdmin.Enabled = False
            SetSoundControlEnable(False)

        End If

        ' Runs for both branches and uses bAutoSetSound as just updated by the AutoSound handler,
        ' so the device lists end up enabled only when the selected AutoSound item is "YES".
        SetSoundControlEnable(PellaTra_Library.bAutoSetSound)

        chkPellatra.Checked = PellaTra_Library.bFreemovie
        chkNetFlix.Checked = PellaTra_Library.bNetflix
        chkWavveOn.Checked = PellaTra_Library.bWavveOn
        chkCtvCh.Checked = PellaTra_Library.bAdultCheck
        chkDisneyPlus.Checked = PellaTra_Library.bDisneyplus
        chkTving.Checked = PellaTra_Library.bTving
        chkWatcha.Checked = PellaTra_Library.bWatcha

        chkATVPLUS.Checked = PellaTra_Library.bAppletvplus
        ChkCoupang.Checked = PellaTra_Library.bCoupangplay

        txtIP_Address.Text = PellaTra_Library.strIP_address
        ' Masks the first five characters. For example, "AA-BB-CC-DD-EE-FF" keeps Substring(5) =
        ' "-CC-DD-EE-FF" and is shown as "**-**-CC-DD-EE-FF".
        txtMac_Address.Text = "**-**" & PellaTra_Library.strRealMacaddress.Substring(5)
        If PellaTra_Library.bisAdmin = True Then
            btnAdmin.Visible = True
        End If
        ' The caption is built in parts: version and runtime version, then "-관리자" only for admins,
        ' then the closing ":크롬)".
        Me.Text = "OTT 서비스 설정 (" & PellaTra_Library.strAssemblyVersion & "-" & Environment.Version.ToString()
        If PellaTra_Library.bisAdmin = True Then
            Me.Text = Me.Text & "-관리자"
        End If
        Me.Text = Me.Text & ":크롬)"

        setExtensionstate()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub AudioDeviceForTV_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AudioDeviceForTV.SelectedIndexChanged

        ' Device names longer than 30 characters are stored as their first 30. For example, a
        ' 42-character name keeps characters 0 to 29, which the FindString lookup at load still
        ' matches.
        If AudioDeviceForTV.SelectedItem.ToString.Length > 30 Then
            PellaTra_Library.deviceForTV = AudioDeviceForTV.SelectedItem.ToString.Substring(0, 30)
        Else
            PellaTra_Library.deviceForTV = AudioDeviceForTV.SelectedItem.ToString
        End If

    End Sub

    ''' <summary>
    ''' Set only when this form launched the admin browser process, so OK closes only a window it
    ''' started.
    ''' </summary>
    Dim bAdminWindow As Boolean = False
    ''' <summary>
    ''' Set on every admin button press and cleared by OK after one checkreset call.
    ''' </summary>
    Dim bAdminCheck As Boolean = False

    Private Sub frmSetupOKbutton_Click(sender As Object, e As EventArgs) Handles frmSetupOKbutton.Click
        ' checkreset runs at most once per admin opening, and only when biscounter is also set.
        ' Its result becomes bServiceChange.
        If bAdminCheck And PellaTra_Library.biscounter Then
            bAdminCheck = False
            PellaTra_Library.bServiceChange = PellaTra_Library.checkreset()
        End If

        ' The -1 guards keep the previous library value when nothing is selected, for example when
        ' a saved device was not found at load.
        If AudioDeviceForPC.SelectedIndex <> -1 Then
            If AudioDeviceForPC.SelectedItem.ToString.Length > 30 Then
                PellaTra_Library.deviceForPC = AudioDeviceForPC.SelectedItem.ToString.Substring(0, 30)
            Else
                PellaTra_Library.deviceForPC = AudioDeviceForPC.SelectedItem.ToString
            End If
        End If

        If AudioDeviceForTV.SelectedIndex <> -1 Then
            If AudioDeviceForTV.SelectedItem.ToString.Length > 30 Then
                PellaTra_Library.deviceForTV = AudioDeviceForTV.SelectedItem.ToString.Substring(0, 30)
            Else
                PellaTra_Library.deviceForTV = AudioDeviceForTV.SelectedItem.ToString
            End If
        End If

        ' The admin window is found by its caption and killed by caption, so any window with that
        ' title is affected, not only the process started here.
        If bAdminWindow = True Then
            If PellaTra_Library.FindWindowByCaption(IntPtr.Zero, PellaTra_Library.strAdminTitle) <> IntPtr.Zero Then
                PellaTra_Library.KillProcessbyCaption(PellaTra_Library.strAdminTitle)
            End If
        End If

        If AutoSound.SelectedIndex <> -1 Then
            PellaTra_Library.intIndexAutoSetSound = AutoSound.SelectedIndex
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub AudioDeviceForPC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AudioDeviceForPC.SelectedIndexChanged

        If AudioDeviceForPC.SelectedItem.ToString.Length > 30 Then
            PellaTra_Library.deviceForPC = AudioDeviceForPC.SelectedItem.ToString.Substring(0, 30)
        Else
            PellaTra_Library.deviceForPC = AudioDeviceForPC.SelectedItem.ToString
        End If

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Dim TempPass As String

        ' Uses the last four characters of strHandPhone. For example, a number ending in 5678
        ' gives "5678". If the phone string is shorter than four characters, the last four of
        ' strConfig_Pass are used instead.
        If PellaTra_Library.strHandPhone.Length < 4 Then
            TempPass = PellaTra_Library.strConfig_Pass.Substring(PellaTra_Library.strConfig_Pass.Length - 4)
        Else
            TempPass = PellaTra_Library.strHandPhone.Substring(PellaTra_Library.strHandPhone.Length - 4)
        End If
        TempPass = PellaTra_Library.strConfig_Pass

        ' The dialog gets TempPass and an empty second argument. Only a Yes result from it leads
        ' on to the confirmation box and MotelUnregister.
        Dim frmPass As New frmPassword(TempPass, "")
        frmPass.setTxtColorandText(Color.Black, "등록 제거 코드를 입력하세요")

        If frmPass.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then

            If MsgBox("단말기 프로그램을 정말 제거하시겠습니까?", vbOKCancel, "프로그램 제거") = vbOK Then

                ' If MotelUnregister fails, nothing is shown and the form stays open. On success,
                ' bCloseApplication tells the caller to exit.
                If PellaTra_Library.MotelUnregister() = True Then

                    MsgBox("정상적으로 제거 되었습니다. 프로그램을 완전 삭제하려면 제어판>프로그램>필름박스 PC OTT을 제거하시기 바랍니다.", , "PC OTT 설정")
                    PellaTra_Library.bCloseApplication = True
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If
            End If

        End If

        ' Disposed on every path, because a form shown with ShowDialog is not disposed when it
        ' closes.
        frmPass.Dispose()

    End Sub

    Private Sub AutoSound_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AutoSound.SelectedIndexChanged

        ' Only the exact item text "YES" turns automatic sound on. Every other item, including
        ' index 1 forced by SetSoundControlEnable, turns it off.
        PellaTra_Library.strAutoSound = AutoSound.SelectedItem.ToString
        If PellaTra_Library.strAutoSound = "YES" Then
            PellaTra_Library.bAutoSetSound = True
        Else
            PellaTra_Library.bAutoSetSound = False
        End If

        SetSoundControlEnable(PellaTra_Library.bAutoSetSound)

    End Sub

    Private Sub btnRemoteSave_Click(sender As Object, e As EventArgs) Handles btnRemoteSave.Click
        Dim TempPass As String

        If PellaTra_Library.strHandPhone.Length < 4 Then
            TempPass = PellaTra_Library.strConfig_Pass.Substring(PellaTra_Library.strConfig_Pass.Length - 4)
        Else
            TempPass = PellaTra_Library.strHandPhone.Substring(PellaTra_Library.strHandPhone.Length - 4)
        End If

        Dim frmPass As New frmPassword(TempPass, "가입자 휴대폰 번호 끝 4자리")
        frmPass.setTxtColorandText(Color.Black, "원격저장코드를 입력하세요")

        If frmPass.ShowDialog() = System.Windows.Forms.DialogResult.Yes Then

            ' The room number is copied into the library only when the remote save succeeds. A
            ' failed save leaves strRoom_Number unchanged even though the text box was edited.
            If PellaTra_Library.SaveSound(True, txtMotel_Code.Text, txtRoom_Number.Text) Then
                PellaTra_Library.strRoom_Number = txtRoom_Number.Text
            End If

        End If
        frmPass.Dispose()
    End Sub

    Private Sub cbPosition_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPosition.SelectedIndexChanged

        ' Index 0 gives default and shown, 1 gives not default and shown, and 2 gives default and
        ' hidden.
        If cbPosition.SelectedIndex = 0 Or cbPosition.SelectedIndex = 2 Then
            PellaTra_Library.bPositionDefault = True
        Else
            PellaTra_Library.bPositionDefault = False
        End If

        If cbPosition.SelectedIndex = 2 Then
            PellaTra_Library.bHideDefault = True
        Else
            PellaTra_Library.bHideDefault = False
        End If

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Sub btnAdmin_Click(sender As Object, e As EventArgs) Handles btnAdmin.Click
        ' The final URL is strAdminHome followed by "&X=", "&Y=" and "&v=" values. It is passed to
        ' the browser as a single "--app=" argument.
        Dim sURL As String = PellaTra_Library.strAdminHome & "&X=" & PellaTra_Library.strMainX & "&Y=" & PellaTra_Library.strMainY
        Dim browserExe As String


        browserExe = PellaTra_Library.getBrowserPath()
        ' Does nothing, and leaves bAdminCheck unset, when no browser path is found.
        If browserExe = "" Then
            Exit Sub
        End If

        sURL = sURL & "&v=" & PellaTra_Library.strAssemblyVersion
        Dim sExeFileName As String = browserExe
        Dim sExeParameter As String = "--app=" & sURL

        Dim AdminPs As New ProcessStartInfo(sExeFileName, sExeParameter)
        Dim AdminPH As IntPtr = PellaTra_Library.FindWindowByCaption(IntPtr.Zero, PellaTra_Library.strAdminTitle)


        bAdminCheck = True
        ' If a window with the admin caption already exists, it is brought forward instead of a
        ' second process being started, and bAdminWindow keeps its prior value.
        If AdminPH = IntPtr.Zero Then

            Process.Start(AdminPs)
            bAdminWindow = True
        Else
            PellaTra_Library.ShowWindow(AdminPH, 9)
            PellaTra_Library.SetForegroundWindow(AdminPH)
        End If


    End Sub

    ''' <summary>
    ''' Serves two buttons. The late-bound Tag value "2" selects the second URL, path and
    ''' process-name set, and any other tag uses the first set.
    ''' </summary>
    Private Sub btnRemoteSupport_Click(sender As Object, e As EventArgs) Handles btnRemoteSupport.Click, Button1.Click
        Dim sURL As String = PellaTra_Library.strRemoteSupportUrl
        Dim sPath As String = PellaTra_Library.strRemoteSupportPath
        Dim sPname As String = PellaTra_Library.strRemoteSupportPname
        If sender.tag = "2" Then
            sURL = PellaTra_Library.strRemoteSupportUrl2
            sPath = PellaTra_Library.strRemoteSupportPath2
            sPname = PellaTra_Library.strRemoteSupportPname2
        End If
        ' The program is downloaded into the current directory, and the executable path is
        ' resolved relative to it. The form closes afterward whether or not the download
        ' succeeded.
        If (PellaTra_Library.DownAndReplace(sURL, Environment.CurrentDirectory) = True) Then
            sPath = Path.Combine(Environment.CurrentDirectory, sPath)
            Dim sExeFileName As String = sPath
            Dim sExeParameter As String = ""

            Dim ExecuteInfo As New ProcessStartInfo(sExeFileName, sExeParameter)
            Try

                ' Any running copy is killed before the replacement starts. The one-second sleep
                ' and DoEvents come between the kill and the start.
                PellaTra_Library.killProcessSilently(sPname)
                ' The "runas" verb requests elevation. If the user declines or the start fails,
                ' the exception is only written to the console.
                ExecuteInfo.Verb = "runas"
                ExecuteInfo.CreateNoWindow = False
                ExecuteInfo.WindowStyle = ProcessWindowStyle.Normal
                System.Threading.Thread.Sleep(1000)
                System.Windows.Forms.Application.DoEvents()
                Process.Start(ExecuteInfo)

            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End If
        Me.Close()

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub cbGuide_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGuide.SelectedIndexChanged
        ' Index 1 means the guide is shown, matching the mapping used at load.
        If cbGuide.SelectedIndex = 1 Then
            PellaTra_Library.bGuideShow = True
        Else
            PellaTra_Library.bGuideShow = False
        End If


    End Sub

End Class
