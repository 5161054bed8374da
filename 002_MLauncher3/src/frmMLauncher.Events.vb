' Form event handlers and launch routines for a launcher that opens streaming and web pages in
' Chrome and switches the default audio device between a TV and a PC output. At load it waits for
' the service API to answer, lists the audio devices, runs InitialProcedure, upgrades Chrome where
' needed and matches chromedriver to the installed Chrome version. Clicks either start Chrome
' directly with --app or go through LaunchWebDriverService and then LaunchWebDriver. Services live
' in the shared PellaTra_Library.ottServices array and are found by tag. Each stores the pid that
' LaunchWebDriverService returns, which lets OnProcessExit map an exiting process back to its
' service. Window captions are looked up before launching, so an open window is restored or closed
' instead of being duplicated.
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports System.Diagnostics
Imports System.Threading
Imports System.Web
Imports System.Net
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft.Json
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports InputHelper.Hooks
Imports InputHelper.Native.User32
Imports System.Resources

Partial Public Class frmMLauncher
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The launcher's own process; load sets EnableRaisingEvents on it so it can raise its Exited
    ''' event.
    ''' </summary>
    Dim mainprocess As Process
    Dim tLastMouseClicked As DateTime
    Dim pHomepageProcess As Process

    ''' <summary>
    ''' Set by LaunchMediaPlayer to the Chrome process it starts.
    ''' </summary>
    Dim pCTVprocess As Process
    ''' <summary>
    ''' Set by Button1_Click to the Chrome window it opens.
    ''' </summary>
    Dim pYopUtubeProcess As Process

    ''' <summary>
    ''' Created once by setMouseHook on the UI thread and disposed and cleared by resetMouseHook;
    ''' Nothing means no hook is active.
    ''' </summary>
    Dim MouseHook As MouseHook
    Dim KeyboardHook As KeyboardHook

    ''' <summary>
    ''' Index into ottServices read by the right-click handler; -1 means there is no service whose
    ''' window should be closed.
    ''' </summary>
    Dim logonProcessIndex As Integer

    ''' <summary>
    ''' Returns True when chromedriver already matches Chrome, or when the version equals the one
    ''' cached from an earlier check. Returns False on any mismatch, even after a successful
    ''' download, and False after closing the form when Chrome is missing. Callers that ignore the
    ''' result, such as load, still get the driver refresh as a side effect.
    ''' </summary>
    Public Function checkBrowserVersion() As Boolean

        Dim necessaryVersion As String
        Dim webdriverversion As String

        ' "000" is the value GetChromeVersion gives when Chrome is not installed. If that call
        ' throws, the value stays "000" and is compared with the cached version below.
        necessaryVersion = "000"
        checkBrowserVersion = True

        Try
            necessaryVersion = PellaTra_Library.GetChromeVersion(True)
            If necessaryVersion = "000" Then
                ' Asks the user to install Chrome and restart, then closes the launcher.
                MsgBox("크롬 브라우저를 설치한 후에 다시 시작하시기 바랍니다.")
                Me.Close()
                Return False
            End If
        Catch ex As Exception

        End Try
        ' The early return skips the text-box update at the end, so the shown versions keep their
        ' last values.
        If necessaryVersion = PellaTra_Library.ChromiumVersion Then Return checkBrowserVersion

        Console.WriteLine("2064")
        webdriverversion = GetWebDriverVersion()

        console.WriteLine("{0},{1}", necessaryVersion, webdriverversion)
        Console.WriteLine("2068")
        If Not (necessaryVersion = webdriverversion) Then
            Console.WriteLine("2070")
            checkBrowserVersion = False
            Try
                ' The running driver is killed first so its executable is no longer locked and can
                ' be deleted and replaced.
                PellaTra_Library.killProcessSilently("chromedriver.exe")
            Catch ex As Exception

            End Try

            Try
                ' Leftover .tmp files in the driver folder are cleared before the new download.
                Dim fp As String() = Directory.GetFiles(PellaTra_Library.strPcottdirpath, "*.tmp")

                For Each s As String In fp
                    File.Delete(s)
                Next
            Catch ex As Exception

            End Try

            Try
                My.Computer.FileSystem.DeleteFile(PellaTra_Library.strPcottdirpath & "\chromedriver.exe")
            Catch ex As Exception

            End Try

            Dim targetUrl As String
            ' The download path embeds the exact Chrome version, so each Chrome build fetches its
            ' own matching chromedriver archive.
            targetUrl = "http://launcher-files.example/chromedriver/" & necessaryVersion & _
                "/chromedriver.zip"

            Try
                If Not System.IO.Directory.Exists(PellaTra_Library.strPcottdirpath) Then
                    System.IO.Directory.CreateDirectory(PellaTra_Library.strPcottdirpath)
                End If
            Catch ex As Exception

            End Try
            If DownAndReplace(targetUrl, PellaTra_Library.strPcottdirpath) Then
                ' The driver version is read again only when DownAndReplace reports success;
                ' otherwise the old value is shown.
                webdriverversion = GetWebDriverVersion()
            End If
        End If
        ' Caching the version lets the next call return at the early check without contacting the
        ' driver.
        PellaTra_Library.ChromiumVersion = necessaryVersion
        frmPellaTra_Setup.txtbrowserversion.Text = "크롬 " & necessaryVersion & " / " & webdriverversion
        Return checkBrowserVersion
    End Function

    ''' <summary>
    ''' Wired by setMouseHook to button down, button up and wheel events. Setting Block swallows
    ''' each of them system-wide, while moves are only logged.
    ''' </summary>
    Private Sub MouseHook_MouseDown(ByVal sender As Object, ByVal e As InputHelper.EventArgs.MouseHookEventArgs)
        Console.WriteLine("mouse diabled!!, the position is {0},{1}", e.Location.X, e.Location.Y)
        e.Block = True
    End Sub

    ''' <summary>
    ''' Does not block the click. A right click closes the window whose caption is the sitetitle of
    ''' the service at logonProcessIndex.
    ''' </summary>
    Private Sub MouseHook_MouserightDown(ByVal sender As Object, ByVal e As InputHelper.EventArgs.MouseHookEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If logonProcessIndex <> -1 Then
                KillProcessbyCaption(PellaTra_Library.ottServices(logonProcessIndex).sitetitle)
            End If

        End If
        Console.WriteLine("right mouse button diabled!!, the position is {0},{1},{2}", e.Button, e.Location.X, e.Location.Y)
    End Sub
    Private Sub Keyboardhook_KeyboardDown(ByVal sender As Object, ByVal e As InputHelper.EventArgs.KeyboardHookEventArgs)
        Console.WriteLine("keyboard i diabled!!")
        If e.KeyCode = System.Windows.Forms.Keys.I Then
            e.Block = True
            Exit Sub
        End If

        e.Block = False
    End Sub
    Private Sub MouseHook_MouseMove(ByVal sender As Object, ByVal e As InputHelper.EventArgs.MouseHookEventArgs)
        Console.WriteLine("mouse move  diabled!!")
    End Sub
    ''' <summary>
    ''' A call from a worker thread is queued with BeginInvoke and returns at once, so the hook is
    ''' always created on the thread that runs the form's message loop. A second call while a hook
    ''' exists does nothing.
    ''' </summary>
    Private Sub setMouseHook(Optional ByVal rightmouse As Boolean = False)
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(Sub() setMouseHook(rightmouse)))
            Exit Sub
        End If

        If MouseHook Is Nothing Then
            MouseHook = New MouseHook
            AddHandler MouseHook.MouseDown, AddressOf MouseHook_MouseDown
            AddHandler MouseHook.MouseUp, AddressOf MouseHook_MouseDown

            AddHandler MouseHook.MouseWheel, AddressOf MouseHook_MouseDown

            AddHandler MouseHook.MouseMove, AddressOf MouseHook_MouseMove
            Console.WriteLine("mouse hook is enabled in UI Thread##################################################################")
        End If

    End Sub

    ''' <summary>
    ''' Off the UI thread, the queued lambda disposes both the mouse and keyboard hooks. On the UI
    ''' thread, only the mouse hook is disposed.
    ''' </summary>
    Private Sub resetMouseHook()
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(Sub()
                                              If Not MouseHook Is Nothing Then
                                                  MouseHook.Dispose()
                                                  MouseHook = Nothing
                                              End If
                                              If Not KeyboardHook Is Nothing Then
                                                  KeyboardHook.Dispose()
                                                  KeyboardHook = Nothing
                                              End If
                                              Console.WriteLine("Mouse Hook is reset<><><><><><><><><><><><><><><><><><><><><><>")
                                          End Sub))
            Exit Sub

        End If
        If Not MouseHook Is Nothing Then
            MouseHook.Dispose()
            MouseHook = Nothing
        End If


    End Sub


    ''' <summary>
    ''' The order matters. The install path and assembly resolver are set first, then the launcher
    ''' blocks until the service API answers. Only after that does it run setup, register system
    ''' events, upgrade the browser and finally check the driver version.
    ''' </summary>
    Private Sub frmMLauncher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim domain As AppDomain = AppDomain.CurrentDomain


        Dim CommandLineArgs As String() = System.Environment.GetCommandLineArgs

        MainBootingTime = Now()

        strInstalledLocation = getInstallPath()

        If CommandLineArgs.Length > 1 Then
            If (CommandLineArgs(1) <> "") Then
                ' A first argument overrides the install path, with quotes removed.
                ' LoadFromInstallFolder is then registered to resolve assemblies from that folder.
                strInstalledLocation = CommandLineArgs(1).Replace("""", "")
                AddHandler domain.AssemblyResolve, New ResolveEventHandler(AddressOf LoadFromInstallFolder)
            End If
        End If

        ' Stops HttpWebRequest from sending Expect: 100-continue, which saves a round trip on POST
        ' requests.
        ServicePointManager.Expect100Continue = False

        tLastMouseClicked = DateTime.Now
        frmMessage.Show()

        Dim bcheck As Boolean
        Dim repeatcounter As Integer
        Console.WriteLine("step-0 {0}", Now())
        bcheck = True
        While Not bcheck
            Try
                bcheck = CheckURL("https://www.google.com/")
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                bcheck = False
            End Try
            Thread.Sleep(1000)
            Application.DoEvents()
        End While
        bcheck = False
        repeatcounter = 0
        ' Polls the live API once a second until CheckURL returns True. DoEvents keeps frmMessage
        ' painting during the wait, and repeatcounter is only logged.
        While Not bcheck
            Try
                bcheck = CheckURL("https://ott-api.example/API/php/live.php")
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                bcheck = False
            End Try
            repeatcounter = repeatcounter + 1
            Thread.Sleep(1000)
            Application.DoEvents()
            Console.WriteLine("{0}", repeatcounter)
        End While

        Console.WriteLine("step-00 {0}", Now())
        ' Notes whether Chrome was already running before the launcher started.
        If Process.GetProcessesByName("chrome").Length > 0 Then bBrowserRunningBeforeLauncher = True

        Try
            ' A counter.ini file in either the working directory or the application folder turns
            ' on counter mode.
            If File.Exists("counter.ini") Or File.Exists(AppDomain.CurrentDomain.BaseDirectory & "counter.ini") Then
                biscounter = True
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            biscounter = False
        End Try
        Try
            Dim devicename As StringBuilder = New StringBuilder(2000)
            Dim i As Integer
            Dim num As Integer
            num = GetNumberOfAudioDeviceEx()
            ' Maps each device name to its index. A duplicate name makes Dictionary.Add throw, so
            ' the catch sets the device count to 0.
            For i = 0 To num
                If (GetAudioDeviceNameEx(i, devicename) > 0) Then
                    audiodevicelist.Add(devicename.ToString, i)
                End If
            Next
            gNumberOfAudioDevice = audiodevicelist.Count()
        Catch ex As Exception
            gNumberOfAudioDevice = 0
        End Try

        Try
            ' Errors from InitialProcedure are swallowed so the form still loads.
            InitialProcedure()
        Catch ex As Exception

        End Try

        mainprocess = Process.GetCurrentProcess
        mainprocess.EnableRaisingEvents = True
        AddHandler SystemEvents.SessionEnded, AddressOf MySessionEndedEventHandler
        AddHandler SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged

        Try
            ' terminate.txt is cleared at each start, so it only holds close reasons written by
            ' FormClosing since this launch.
            File.Delete("terminate.txt")
        Catch ex As Exception
        End Try

        Try

            If Environment.Version.Major < 4 Then
                Try
                    upgradewidevinedrm()
                Catch ex As Exception

                End Try

            End If
            ' Upgrades Chrome only for the bNetflix setup when the target version is higher than
            ' the installed one. A parse failure lands in the catch, which hides the progress
            ' message.
            If Integer.Parse(browsertarget) > Integer.Parse(GetChromeVersion(True)) And bNetflix Then
                console.WriteLine("target browser version")
                Console.WriteLine(browsertarget)
                Console.WriteLine("current version {0}", GetChromeVersion(True))
                frmMessage.Show(True, "브라우저 업그레이드...")
                chromeupgradetotarget(True)
                frmMessage.Hide(False)
            End If

        Catch ex As Exception
            frmMessage.Hide(False)

        End Try


        ' For the bNetflix setup, Chrome builds older than 103 are upgraded with
        ' upgradebrowserForcefully before the driver check.
        If Convert.ToInt32(GetChromeVersion(True)) < 103 And bNetflix Then upgradebrowserForcefully()

        checkBrowserVersion()

    End Sub
    ''' <summary>
    ''' With no browser path, the home page opens in the default handler. Otherwise an app window
    ''' gets this PC's MAC id and counter=yes for admins, or no otherwise, and an existing homepage
    ''' window is restored rather than reopened.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim pathToApp As String = getBrowserPath()
        If (pathToApp = "") Then Process.Start("Http://www.vendor-home.example") : Exit Sub

        Dim hWndHomepage As IntPtr

        hWndHomepage = FindWindowByCaption(IntPtr.Zero, PellaTra_Library.strHomepagetitle)
        If (hWndHomepage = IntPtr.Zero) Then
            Dim psi As ProcessStartInfo = New ProcessStartInfo(pathToApp, "--app=http://www.vendor-home.example?id=" & strMac_address & "&counter=" & IIf(bisAdmin, "yes", "no"))
            pHomepageProcess = Process.Start(psi)
        Else
            ' 9 is SW_RESTORE, which brings a minimized window back before it is focused.
            ShowWindow(hWndHomepage, 9)
            SetForegroundWindow(hWndHomepage)
        End If
    End Sub

    ''' <summary>
    ''' Cancel leaves everything unchanged. Otherwise the flags set in the setup form choose between
    ''' re-initialising, which also clears the flag, and closing. The form is then redocked and the
    ''' audio radio buttons shown or hidden.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Try
            Dim returnvalue As DialogResult
            returnvalue = frmPellaTra_Setup.ShowDialog()
            If returnvalue = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            If bCloseandRestart Then
                InitialProcedure()
                Me.Show()
                bCloseandRestart = False
            ElseIf bCloseApplication Then
                Me.Close()
            ElseIf bServiceChange Then
                InitialProcedure()
                Me.Show()
                bServiceChange = False
            End If
            DockUnderMLauncher(bPositionDefault)
            setSpeakerOn(bAutoSetSound)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub picSpeaker_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSpeaker.MouseHover

    End Sub

    ''' <summary>
    ''' With automatic sound switching, the Windows sound control panel opens. Otherwise the default
    ''' output moves to the next device, and its name shows as a tooltip for one second before the
    ''' hover hint is restored.
    ''' </summary>
    Private Sub picSpeaker_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSpeaker.Click
        If bAutoSetSound Then
            Dim psi As ProcessStartInfo = New ProcessStartInfo("c:\windows\system32\control.exe", "mmsys.cpl")
            Process.Start(psi)
        Else
            RollingDefaultAudio()

            Dim devicename As StringBuilder = New StringBuilder(200)

            GetDefaultAudioByNameEx(devicename)

            ' Set the ToolTip text.
            ToolTipforSpeaker.Active = True
            ToolTipforSpeaker.Show(devicename.ToString, picSpeaker)
            Thread.Sleep(1000)
            System.Windows.Forms.Application.DoEvents()
            ToolTipforSpeaker.SetToolTip(picSpeaker, "소리가 안들릴때 출력장치 변경 ")
        End If


    End Sub
    ''' <summary>
    ''' Asks the API for a clip. The response headers carry auth, channelid and preroll; a missing
    ''' header throws KeyNotFoundException before the try block. The page opens with the TV as the
    ''' audio output.
    ''' </summary>
    Private Sub LaunchMediaPlayer()

        Dim wRequest As Net.WebRequest
        Dim wResp As Net.WebResponse
        wRequest = Net.WebRequest.Create(My.Resources.OTTBRINORIAKR & "/API/php/API_1303.php?code=" & strMotel_Code & "&app=7")
        wResp = wRequest.GetResponse()
        Dim dic As New Dictionary(Of String, String)
        For i As Integer = 0 To wResp.Headers.Count - 1
            ' Every response header is copied into a dictionary so the needed fields can be read
            ' by name.
            dic.Add(wResp.Headers.Keys(i), wResp.Headers(i))
        Next i

        wResp.Close()
        Dim strClip As String
        Dim strTitle As String
        Dim strAd As String

        strClip = dic("auth")
        strTitle = dic("channelid")
        strAd = dic("preroll")


        Try
            If bAutoSetSound Then
                ' set the audio device
                Dim devicename As StringBuilder = New StringBuilder(200)
                devicename.Append(deviceForTV)
                SetDefaultAudioByNameEx(devicename)

            End If
            Dim targetUrl As String = strAdultChannelHome & _
                    "?code=" & strMotel_Code & _
                    "&room=" & strRoom_Number & _
                    "&clip=" & strClip & _
                    "&title=" & strTitle & _
                    "&id=" & strMac_address

            Dim pathToApp As String = getBrowserPath()
            If (pathToApp = "") Then Exit Sub

            Dim psi As ProcessStartInfo = New ProcessStartInfo(pathToApp, "--app=" & targetUrl)
            pCTVprocess = Process.Start(psi)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Marks the player as stopped and, with automatic sound on, returns audio to the PC device.
    ''' </summary>
    Private Sub ShutdownMediaPlayer()

        bVlcRunning = False
        If bAutoSetSound Then
            ' set the audio device
            Dim devicename As StringBuilder = New StringBuilder(200)
            devicename.Append(deviceForPC)
            SetDefaultAudioByNameEx(devicename)

        End If


    End Sub
    ''' <summary>
    ''' Audio switches to the TV first. When no window carries the free-movie title, the page starts
    ''' through WebDriver with frmMessage shown during startup; otherwise the existing window is
    ''' restored.
    ''' </summary>
    Private Sub Pellatra_FreeMovie()

        Dim targeturl As String
        targeturl = makeValidUrl(strFreeMovieHome, "id=" & strMac_address)
        Dim pid As String
        pid = FindServicebytag("Freemovie")
        ChangeDefaultAudio(True)
        Dim pathToApp As String = getBrowserPath()
        If (pathToApp = "") Then Exit Sub
        Dim hWndFreemovie As IntPtr

        hWndFreemovie = FindWindowByCaption(IntPtr.Zero, PellaTra_Library.strFreeTitle)
        If (hWndFreemovie = IntPtr.Zero) Then
            frmMessage.Show()
            LaunchWebDriverService()
            LaunchWebDriver(pathToApp, targeturl, False, False)
            frmMessage.Hide()
        Else
            ShowWindow(hWndFreemovie, 9)
            SetForegroundWindow(hWndFreemovie)
        End If
    End Sub

    Private Sub frmMlauncher_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    Private Sub frmMlauncher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
    End Sub

    ''' <summary>
    ''' Pins the form to the bottom of the z-order and records its position for docking.
    ''' </summary>
    Private Sub frmMlauncher_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        SetWindowBottom(Me.Handle)

        Me.Show()
        strMainX = Me.Left
        strMainY = Me.Top
    End Sub

    Private Sub frmMlauncher_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a Task Manager close is cancelled. frmClose still shows and the reason is still
        ' logged for every reason, including that one.
        If e.CloseReason = CloseReason.TaskManagerClosing Then
            e.Cancel = True
        End If

        frmClose.Show()

        Dim sw As StreamWriter
        ' Opens in append mode, relative to the working directory.
        sw = My.Computer.FileSystem.OpenTextFileWriter("terminate.txt", True)
        sw.WriteLine("close reason is  {0}", e.CloseReason)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Packs the point just below the speaker icon into one number, with y in the high 16 bits and
    ''' x in the low 16 bits, and passes it to sndvol after -f. For example, y = 700 and x = 120
    ''' give 700 * 65536 + 120 = 45875320.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Dim l As Long
        Dim x As Integer
        Dim y As Integer
        y = Me.Top + Me.Height
        x = Me.Left + picSpeaker.Left
        l = y * 65536 + x
        Dim psi As ProcessStartInfo = New ProcessStartInfo("c:\windows\system32\sndvol.exe", " -f " & l.ToString)
        Process.Start(psi)

    End Sub

    Private Sub frmMlauncher_MaximumSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximumSizeChanged

    End Sub

    ''' <summary>
    ''' Any move clears bDockedFinished and records the new position.
    ''' </summary>
    Private Sub frmMlauncher_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If bDockedFinished Then bDockedFinished = False
        strMainX = Me.Left
        strMainY = Me.Top

    End Sub
    Private Sub PictureBox3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseHover
        ToolTipforSpeaker.Show("소리 크기 조정 ", PictureBox3)
    End Sub

    Private Sub PictureBox2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseHover
        ToolTipforSpeaker.Show("설정 ", PictureBox2)
    End Sub

    ''' <summary>
    ''' --incognito travels inside the same argument string after the app URL. Without a browser
    ''' path, the whole string goes to Process.Start, and only that path clears bAutologincoupone.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Dim args As String = "https://www.youtube.com --incognito"
        Dim pathToApp As String = getBrowserPath()
        ChangeDefaultAudio(True)
        If (pathToApp = "") Then Process.Start(args) : bAutologincoupone = False : Exit Sub

        Dim psi As ProcessStartInfo = New ProcessStartInfo(pathToApp, "--app=" & args)

        bLaunchPopup = True
        pYopUtubeProcess = Process.Start(psi)
    End Sub

    ''' <summary>
    ''' The service is chosen by the clicked control's Tag. bHelper and retrycounter are reset
    ''' before the early return, so they are reset even when no browser path exists.
    ''' </summary>
    Private Sub CookieBtn(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim targeturl As String
        Dim pathToApp As String = getBrowserPath()
        Dim servicetag As String
        Dim args As String = ""
        Dim idx As Integer
        servicetag = sender.tag
        idx = FindServicebytag(servicetag)
        If idx <> -1 Then
            PellaTra_Library.ottServices(idx).bHelper = False
            PellaTra_Library.ottServices(idx).retrycounter = 0
        End If
        If (idx = -1) Or (pathToApp = "") Then Return

        frmMessage.Show()


        ChangeDefaultAudio(True)

        bAutologincoupone = True
        bLaunchPopup = True



        targeturl = PellaTra_Library.ottServices(idx).siteurl

        Dim bCheckTicket As Boolean = True

        Console.WriteLine(targeturl)


        ' Only services marked both subscriber and guest get the ticket, repair and emergency
        ' checks and the runwc URL. Others open their siteurl directly.
        If PellaTra_Library.ottServices(idx).bsubscriber And PellaTra_Library.ottServices(idx).bguest Then
            Console.WriteLine("<====================")
            ' Empty cookies mean a fresh ticket must be fetched with the account id, and a failed
            ' fetch aborts the click. Cached cookies are reset to the clean copy instead.
            If PellaTra_Library.ottServices(idx).cookies = "" Then
                Console.WriteLine("====================>")
                bCheckTicket = getTicketandPing(idx, False, PellaTra_Library.ottServices(idx).id, "")

                If Not bCheckTicket Then
                    mLbuttonPressed = False
                    frmMessage.Hide()
                    Exit Sub
                End If
            Else
                PellaTra_Library.ottServices(idx).cookies = PellaTra_Library.ottServices(idx).cleancookies
            End If


            Dim nicknamequery As String
            nicknamequery = ""
            ' An open window for the site is kept and the click ignored, unless emergency or
            ' repair mode is on, in which case the window is closed first.
            If findwindowontop(PellaTra_Library.ottServices(idx).sitetitle, True) <> IntPtr.Zero Then
                mLbuttonPressed = False
                If PellaTra_Library.ottServices(idx).EmergencyMode Or PellaTra_Library.ottServices(idx).RepairMode Then
                    KillProcessbyCaption(PellaTra_Library.ottServices(idx).sitetitle)
                Else
                    mLbuttonPressed = False
                    frmMessage.Hide()
                    Exit Sub
                End If


            End If
            If PellaTra_Library.ottServices(idx).RepairMode Then
                frmMessage.Hide()
                launchChromeUrl("https://ott-service.example/info/repair.php", "사이트 수리중")
                mLbuttonPressed = False
                Exit Sub
            End If
            If PellaTra_Library.ottServices(idx).EmergencyMode Then
                frmMessage.Hide()
                mLbuttonPressed = False
                Exit Sub
            End If
            nicknamequery = "&nickname=" & PellaTra_Library.ottServices(idx).seqid
            If bCheckTicket Then

                Dim motelName As String = System.Web.HttpUtility.UrlEncode(strMotel_Name)
                Dim ranking As Object = IIf(
                    PellaTra_Library.ottServices(idx).rank, "1",
                    "0")
                togglelauncherheader()
                ' The rank flag is sent as "1" or "0". The window-position switch is appended
                ' inside the same URL string.
                targeturl = constLaunchOttsite & "runwc&site=" & PellaTra_Library.ottServices(idx).tag & nicknamequery & "&code=" & strMotel_Code & "&name=" & motelName & "&rank=" & ranking & args & " --window-position=0,0"

            Else
                PellaTra_Library.ottServices(idx).bguest = False
            End If

        End If


        ' The returned value is stored as the service's pid, which is what findservicebypid and
        ' OnProcessExit later match against.
        PellaTra_Library.ottServices(idx).pid = LaunchWebDriverService()

        LaunchWebDriver(pathToApp, targeturl, False, False)
        frmMessage.Hide()


    End Sub

    ''' <summary>
    ''' Searches only indexes 0 through 8 of ottServices and returns the first whose pid matches, or
    ''' -1 when none does.
    ''' </summary>
    Public Function findservicebypid(pid As Integer)
        Dim i As Integer
        For i = 0 To 8
            If PellaTra_Library.ottServices(i).pid = pid Then
                Return i
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Handles an exited Chrome process only while at least one chrome process is still running.
    ''' The service is found by pid, and its run time goes to HandlerWinclose; for example, a start
    ''' at 0 s and an exit at 2550 s give 42 min 30 s.
    ''' </summary>
    Public Sub OnProcessExit(ByVal sender As Object, ByVal e As EventArgs)

        Dim otherchrome As Process()
        Dim myChrome As Process

        otherchrome = Process.GetProcessesByName("chrome")
        myChrome = DirectCast(sender, Process)

        If otherchrome.Length >= 1 Then
            Dim index As Integer
            index = findservicebypid(myChrome.Id)
            If index <> -1 Then
                Dim ittime As TimeSpan = myChrome.ExitTime() - myChrome.StartTime
                HandlerWinclose(index, ittime)

            End If

        End If
    End Sub
    ''' <summary>
    ''' Clears tempWavveonTitle and switches audio to the TV. An existing window is restored;
    ''' otherwise a guest service opens the runwc URL, any other opens the home page, and the PAC
    ''' proxy script is applied before launching.
    ''' </summary>
    Private Sub WavveOnBtn()
        Dim targeturl As String
        Dim pathToApp As String = PellaTra_Library.getBrowserPath()
        Dim idx As Integer
        tempWavveonTitle = ""
        ChangeDefaultAudio(True)

        idx = FindServicebytag("Wavveon")

        If Not (pathToApp = "") Then

            Dim hWndWavveon As IntPtr

            hWndWavveon = FindWindowByCaption(IntPtr.Zero, PellaTra_Library.strWavveonTitle)
            If hWndWavveon = IntPtr.Zero Then
                If PellaTra_Library.ottServices(idx).bguest Then
                    togglelauncherheader()
                    targeturl = PellaTra_Library.constLaunchOttsite & "runwc&site=" & PellaTra_Library.ottServices(idx).tag & "&code=" & strMotel_Code
                Else
                    targeturl = strWavveonHome
                End If

                If bProxy Then SetPacConfiguraton(bProxy, PellaTra_Library.strProxyScript)
                frmMessage.Show()
                LaunchWebDriverService()

                LaunchWebDriver(pathToApp, targeturl, False, False)
                frmMessage.Hide()
            Else

                ShowWindow(hWndWavveon, 9)
                SetForegroundWindow(hWndWavveon)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes the TV device the default only when the click leaves this button checked.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click
        Dim devicename As StringBuilder = New StringBuilder(200)
        devicename.Append(deviceForTV)
        Try
            If RadioButton1.Checked Then
                SetDefaultAudioByNameEx(devicename)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Makes the PC device the default only when the click leaves this button checked.
    ''' </summary>
    Private Sub RadioButton2_Click(sender As Object, e As EventArgs) Handles RadioButton2.Click
        Dim devicename As StringBuilder = New StringBuilder(200)
        devicename.Append(deviceForPC)
        Try
            If RadioButton2.Checked Then
                SetDefaultAudioByNameEx(devicename)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' targetUrl may carry a flag after a comma, and "on" adds this PC's MAC id. For example,
    ''' "page,on" becomes "page?id=&lt;mac&gt;", while "page" or "page,off" opens unchanged. A
    ''' window already showing title is restored instead of launching a second one.
    ''' </summary>
    Private Sub launchChromeUrl(ByVal targetUrl As String, ByVal title As String)
        Dim parseTarget() As String

        Dim targetUrl1 As String
        parseTarget = Split(targetUrl, ",")
        targetUrl1 = parseTarget(0)
        If parseTarget.Length > 1 Then
            If parseTarget(1) = "on" Then targetUrl1 = makeValidUrl(targetUrl1, "id=" & strMac_address)
        End If
        Dim pathToApp As String = PellaTra_Library.getBrowserPath
        If Not (pathToApp = "") Then
            Dim hWndMypage As IntPtr


            Dim psi As ProcessStartInfo = New ProcessStartInfo(pathToApp, "--app=" & targetUrl1)
            hWndMypage = FindWindowByCaption(IntPtr.Zero, title)
            If hWndMypage = IntPtr.Zero Then
                Process.Start(psi)
            Else
                ShowWindow(hWndMypage, 9)
                SetForegroundWindow(hWndMypage)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens or restores the message-home page under its configured window title.
    ''' </summary>
    Private Sub Messagehomebox_Click(sender As Object, e As EventArgs) Handles Messagehomebox.Click

        launchChromeUrl(strMessageHomeUrl, strMessagehometitle)

    End Sub
End Class
