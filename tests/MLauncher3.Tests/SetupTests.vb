' The settings dialog (frmPellaTra_Setup) and the sound controls, on the launcher's UI thread.
' Every test leaves the room as the fixture registered it (motel 1001, room 301).
<Collection("launcher")>
Public Class SetupTests
    ''' <summary>
    ''' xUnit builds a new SetupTests for each test, so typed and fills start empty every time,
    ''' while this fixture, and with it the one launcher form and its shared settings, stays the
    ''' same across the "launcher" collection.
    ''' </summary>
    Private ReadOnly launcher As LauncherFixture
    Private ReadOnly f As frmMLauncher
    Private typed As String = ""
    ''' <summary>
    ''' Each entry answers one appearance of the settings dialog, in order. Because Answering always
    ''' passes a fill, dialogs other than message boxes, the code dialog and the settings dialog are
    ''' left open rather than closed.
    ''' </summary>
    Private ReadOnly fills As New Queue(Of Func(Of frmPellaTra_Setup, Button))

    Public Sub New(launcher As LauncherFixture)
        Me.launcher = launcher
        f = launcher.Form
    End Sub

    ' Runs act on the UI thread, answering its dialogs (LauncherFixture.Answering): the settings dialog gets
    ' the next of fills, then a click on the button it returns; the code dialog gets typed.
    Private Function Answering(act As Action) As List(Of String)
        ' On each 300 ms tick that finds the settings dialog topmost, the next fill is dequeued.
        ' With two fills, the first click raises a message box, which is answered with OK; the
        ' settings dialog then comes back on top and takes the second fill.
        Return launcher.Answering(typed, act, Function(d) If(TypeOf d Is frmPellaTra_Setup AndAlso fills.Count > 0, fills.Dequeue()(d), Nothing))
    End Function

    Private Sub OpenSettings()
        ' The private click handler is called with the picture box as sender, as a real click
        ' would. The settings dialog it opens is answered as a modal dialog, so this only works
        ' inside Answering.
        launcher.CallMember("PictureBox2_Click", f.PictureBox2, EventArgs.Empty)
    End Sub

    Private Sub WithSetup(act As Action(Of frmPellaTra_Setup))
        ' Show opens the dialog modeless, so the timer never answers it; act drives it directly,
        ' and only the dialogs it raises get answered.
        Using s As New frmPellaTra_Setup()
            s.Show()
            act(s)
        End Using
    End Sub

    <Fact>
    Public Sub RegistersANewRoomRefusingAWrongKeyThenLaysTheLauncherOut()
        ' With the room unregistered, bInstalled must read False. Blanking the motel name lets the
        ' assertion below show that registration laid the launcher out again.
        MotelUnregister()
        ReadConfirmStatus()
        Assert.False(bInstalled)
        launcher.Run(Sub() f.lblMotel_Name.Text = "")
        ' 9999 is refused and the dialog stays open for the next fill; 1234 is the key the fixture
        ' registers with, so the second attempt succeeds.
        For Each key In {"9999", "1234"}
            fills.Enqueue(Function(s)
                              s.txtMotel_Code.Text = "1001"
                              s.txtRoom_Number.Text = "301"
                              s.TxtMotel_Key.Text = key
                              Return s.btnRegister
                          End Function)
        Next
        Dim said = Answering(AddressOf OpenSettings)
        Assert.Equal({"PC OTT 설정: 모텔 인증키가 일치하지 않습니다.", "PC OTT 설정: 정상적으로 등록 되었습니다."}, said)
        Assert.True(bInstalled)
        Assert.Equal("행복모텔", launcher.Run(Function() f.lblMotel_Name.Text))
        Assert.Equal("301", launcher.Run(Function() f.Button12.Text))
    End Sub

    <Fact>
    Public Sub RemovesTheRegistrationOnlyWithTheConfiguredCode()
        Try
            typed = "1111"
            ' 1111 is not the configured code, so the removal is refused and the room stays
            ' installed.
            Answering(Sub() WithSetup(Sub(s) s.btnRemove.PerformClick()))
            ReadConfirmStatus()
            Assert.True(bInstalled)
            typed = strConfig_Pass
            Dim said = Answering(Sub() WithSetup(Sub(s) s.btnRemove.PerformClick()))
            Assert.StartsWith("PC OTT 설정: 정상적으로 제거 되었습니다.", said.Last())
            Assert.True(bCloseApplication)
            ReadConfirmStatus()
            Assert.False(bInstalled)
        Finally
            bCloseApplication = False
            MotelRegister("1001", "301", "1234")
            OttRegister("1001", "301")
            ReadConfirmStatus()
        End Try
    End Sub

    <Fact>
    Public Sub RemoteSaveWithThePhoneCodeStoresTheSoundAndRoom()
        Dim pc As String = ""
        Try
            ' The phone code is the last four characters of strHandPhone.
            typed = strHandPhone.Substring(strHandPhone.Length - 4)
            Answering(Sub() WithSetup(Sub(s)
                                          s.AutoSound.SelectedIndex = 0
                                          ' Index 1 needs at least two audio devices; the chosen
                                          ' name is kept to compare with what was saved.
                                          s.AudioDeviceForPC.SelectedIndex = 1
                                          pc = s.AudioDeviceForPC.SelectedItem
                                          s.txtRoom_Number.Text = "302"
                                          s.btnRemoteSave.PerformClick()
                                      End Sub))
            ReadConfirmStatus()
            Assert.Equal("302", strRoom_Number)
            Assert.True(bAutoSetSound)
            Assert.Equal(pc, deviceForPC)
        Finally
            deviceForTV = "" : deviceForPC = "" : strAutoSound = "NO"
            SaveSound(True, "1001", "301")
            ReadConfirmStatus()
        End Try
    End Sub

    <Fact>
    Public Sub OkAppliesTheSoundAndMovesTheLauncherToTheTop()
        Try
            fills.Enqueue(Function(s)
                              s.AutoSound.SelectedIndex = 0
                              s.AudioDeviceForTV.SelectedIndex = 0
                              s.AudioDeviceForPC.SelectedIndex = 1
                              ' Index 1 of cbPosition is the choice that puts the launcher at the
                              ' top (Top = 0), and index 1 of cbGuide turns bGuideShow on, as
                              ' asserted below.
                              s.cbPosition.SelectedIndex = 1
                              s.cbGuide.SelectedIndex = 1
                              Return s.frmSetupOKbutton
                          End Function)
            Answering(AddressOf OpenSettings)
            Assert.Equal(0, launcher.Run(Function() f.Top))
            Assert.True(launcher.Run(Function() f.RadioButton1.Visible))
            Assert.Equal(0, intIndexAutoSetSound)
            Assert.NotEqual(deviceForTV, deviceForPC)
            Assert.True(bGuideShow)
        Finally
            ' Lays the launcher out again from its configuration once the position and sound
            ' choices have been applied.
            launcher.CallMember("InitialProcedure")
        End Try
    End Sub

    ' On the admin PC (counter.ini, and the admin page's mark), the admin button opens the admin page; OK then closes
    ' it, asks checkreset and lays out the services that the admin changed there.
    <Fact>
    Public Sub OkAfterTheAdminPageReloadsTheServicesTheAdminChanged()
        ' Every service but Netflix, plus admin=Y, the admin PC mark.
        Dim others = "Tving=Y&Disneyplus=Y&Wavve=Y&Appletvplus=Y&Coupangplay=Y&Watcha=Y&Freemovie=Y&Wavveon=Y&CTV=Y&admin=Y"
        Try
            LauncherFixture.PostAdminPage("Netflix=Y&" & others)
            launcher.CallMember("InitialProcedure")
            checkreset()
            fills.Enqueue(Function(s)
                              s.btnAdmin.PerformClick()
                              ' The admin button opens the admin page. The fill waits up to 30 s
                              ' for its window, then saves the page without Netflix, as an admin
                              ' would, before choosing OK.
                              SpinWait.SpinUntil(Function() FindWindowByCaption(IntPtr.Zero, strAdminTitle) <> IntPtr.Zero, 30000)
                              LauncherFixture.PostAdminPage(others)
                              Return s.frmSetupOKbutton
                          End Function)
            Answering(AddressOf OpenSettings)
            Assert.DoesNotContain("Netflix", launcher.Run(Function() CType(launcher.CallMember("pageButtons"), Button()).Where(Function(b) b.Visible).Select(Function(b) CStr(b.Tag)).ToList()))
            ' OK must also close the admin page window within 10 s.
            Assert.True(SpinWait.SpinUntil(Function() FindWindowByCaption(IntPtr.Zero, strAdminTitle) = IntPtr.Zero, 10000))
        Finally
            ' Puts Netflix back and drops the admin mark.
            LauncherFixture.PostAdminPage("Netflix=Y&" & others.Replace("&admin=Y", ""))
            checkreset()
            launcher.CallMember("InitialProcedure")
        End Try
    End Sub

    <Fact>
    Public Sub RemoteSupportDownloadsAndStartsTheTool()
        Dim exe = Path.Combine(Environment.CurrentDirectory, "remote2.exe")
        Dim log = Path.Combine(Environment.CurrentDirectory, "remotesupport.log")
        ' Log lines written before the click are skipped, so only this run's session line counts.
        Dim before = If(File.Exists(log), File.ReadAllLines(log).Length, 0)
        launcher.Run(Sub() WithSetup(Sub(s)  ' a click on the dialog itself, off its buttons, leaves it open
                                         GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(s, {EventArgs.Empty})
                                         Assert.True(s.Visible)
                                         s.Button1.PerformClick()
                                     End Sub))
        Assert.True(File.Exists(exe))
        ' Polls up to 60 times 500 ms, 30 s in all, for the session line.
        For i = 1 To 60
            If File.Exists(log) AndAlso File.ReadAllLines(log).Skip(before).Any(Function(l) l.Contains("remote2 session")) Then Exit For
            Thread.Sleep(500)
        Next
        Assert.Contains(File.ReadAllLines(log).Skip(before), Function(l) l.Contains("remote2 session"))
        ' Ends the started tool by finding its path in each process's /proc cmdline. Processes
        ' whose cmdline cannot be read throw and are skipped.
        For Each p In Process.GetProcesses()
            Try
                If File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(exe) Then p.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub

    <Fact>
    Public Sub SpeakerAndRadioButtonsChangeTheDefaultDevice()
        ' Reads the name of the audio device at index i into a 200-character buffer.
        Dim name = Function(i As Integer)
                       Dim sb As New Text.StringBuilder(200)
                       GetAudioDeviceNameEx(i, sb)
                       Return sb.ToString()
                   End Function
        Dim current = Function()
                          Dim sb As New Text.StringBuilder(200)
                          GetDefaultAudioByNameEx(sb)
                          Return sb.ToString()
                      End Function
        Try
            deviceForTV = name(0) : deviceForPC = name(1)
            ' Checked is set first, as a click would, before the handler is called directly.
            launcher.Run(Sub() f.RadioButton2.Checked = True)
            launcher.CallMember("RadioButton2_Click", f.RadioButton2, EventArgs.Empty)
            Assert.Equal(deviceForPC, current())
            launcher.Run(Sub() f.RadioButton1.Checked = True)
            launcher.CallMember("RadioButton1_Click", f.RadioButton1, EventArgs.Empty)
            Assert.Equal(deviceForTV, current())
            ' With automatic sound off, the speaker click switches the default from the TV device,
            ' set just above, to the PC device.
            bAutoSetSound = False
            launcher.CallMember("picSpeaker_Click", f.picSpeaker, EventArgs.Empty)
            Assert.Equal(deviceForPC, current())
            Assert.Equal("소리가 안들릴때 출력장치 변경 ", launcher.Run(Function() f.ToolTipforSpeaker.GetToolTip(f.picSpeaker)))
        Finally
            deviceForTV = "" : deviceForPC = ""
        End Try
    End Sub
End Class
