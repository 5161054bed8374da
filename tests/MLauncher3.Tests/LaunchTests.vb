' Each of the launcher's own buttons, as InitialProcedure lays it out and clicked through mlButton_Click,
' opens its chrome window on the right address (through ChromeDriver, or as an --app window); an open window is
' brought forward instead of opened again; and the refusals: no ticket, a wrong adult code, not ready yet.
<Collection("launcher")>
Public Class LaunchTests
    Private ReadOnly launcher As LauncherFixture

    Public Sub New(launcher As LauncherFixture)
        Me.launcher = launcher
    End Sub

    Private Shared Function All(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ' Clicks the launcher's own control that carries tag (a free site's button also by its TabIndex), turning the
    ' button page until it shows; returns what the message boxes said.
    Private Function Click(tag As String, Optional index As Integer = -1, Optional typed As String = Nothing) As List(Of String)
        Dim f = launcher.Form
        Dim ctl As Control = Nothing
        For page As Integer = 0 To 2
            ctl = launcher.Run(Function() All(f).FirstOrDefault(Function(c) c.Visible AndAlso CStr(c.Tag) = tag AndAlso (index < 0 OrElse c.TabIndex = index)))
            If ctl IsNot Nothing Then Exit For
            launcher.CallMember("picPage_Click", f.picPage, EventArgs.Empty)
        Next
        Assert.NotNull(ctl)
        Return launcher.Answering(typed, Sub() launcher.CallMember("mlButton_Click", ctl, EventArgs.Empty))
    End Function

    Private Function Driver() As Object
        Return GetType(frmMLauncher).GetField("driverInstance", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(launcher.Form)
    End Function

    ' The address the ChromeDriver window shows once it holds part; the window and the drivers this test run started are then closed.
    Private Function DriverPage(part As String) As String
        Dim d As Object = Driver()
        Dim url As String = ""
        For i As Integer = 1 To 30
            url = d.Url
            If url.Contains(part) Then Exit For
            Thread.Sleep(500)
        Next
        d.Quit()
        For Each p As Process In Process.GetProcesses()  ' Mono names chromedriver by its retitled command line
            Try
                If File.ReadAllText("/proc/" & p.Id & "/stat").Split(")"c)(1).Split(" "c)(2) = Process.GetCurrentProcess().Id.ToString() AndAlso
                    File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("chromedriver") Then p.Kill()
            Catch ex As IOException
            End Try
        Next
        Return url
    End Function

    ' The command line of the chrome started with --app=url..., which is then closed; "" when none starts.
    Private Function AppWindow(url As String) As String
        For i As Integer = 1 To 20
            For Each p As Process In Process.GetProcessesByName("chrome")
                Dim cmd As String = ""
                Try
                    cmd = File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ChrW(0), " ")
                Catch ex As IOException
                End Try
                If cmd.Contains("--app=" & url) Then p.Kill() : Return cmd
            Next
            Thread.Sleep(500)
        Next
        Return ""
    End Function

    ' The top-level windows on the display whose caption is title.
    Friend Shared Function Windows(title As String) As List(Of IntPtr)
        Dim found As New List(Of IntPtr)
        EnumWindows(Function(hWnd, lParam)
                        Dim caption As New Text.StringBuilder(1024)
                        GetWindowText(hWnd, caption, caption.Capacity)
                        If caption.ToString() = title Then found.Add(hWnd)
                        Return True
                    End Function, IntPtr.Zero)
        Return found
    End Function

    Private Function ServerState() As Newtonsoft.Json.Linq.JObject
        Return Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("VENDOR_STATE_DIR"), "state.json")))
    End Function

    <Fact>
    Public Sub OttServiceOpensWithItsTicketAndPingsIt()
        Click("Netflix")
        Dim idx As Integer = FindServicebytag("Netflix")
        Dim seqid As String = ottServices(idx).seqid
        Assert.Equal("Netflix", ServerState()("tickets")(seqid)("service").ToString())
        Assert.Contains("/svc/netflix?ticket=" & seqid, DriverPage("/svc/"))
        ' The extension reports the page to the local command server, which starts the service's ping timer.
        Assert.True(SpinWait.SpinUntil(Function() launcher.Run(Function() launcher.Form.NetflixTimer.Enabled), 10000))
        Dim tickets As Integer = ServerState()("tickets").Count()
        Assert.True(getTicketandPing(idx, True))
        Assert.Equal(seqid, ottServices(idx).seqid)
        Assert.Equal(tickets, ServerState()("tickets").Count())
    End Sub

    <Fact>
    Public Sub ServiceWithoutTicketIsRefused()
        Dim before As Object = Driver()
        Click("Watcha")
        Assert.Equal("", ottServices(FindServicebytag("Watcha")).cookies)
        Assert.Same(before, Driver())
    End Sub

    ' Free movie clicked again while its window is open brings that window to the front instead of opening another.
    <Fact>
    Public Sub FreeMovieOpensOnceAndComesForward()
        Click("Freemovie")
        Assert.True(SpinWait.SpinUntil(Function() Windows(strFreeTitle).Count = 1, 30000))
        Dim opened As IntPtr = Windows(strFreeTitle)(0)
        SetWindowBottom(opened.ToInt64())
        Dim d As Object = Driver()
        Click("Freemovie")
        Assert.Same(d, Driver())
        Assert.Equal({opened}, Windows(strFreeTitle))
        Assert.Equal(opened, findwindowontop("", False))  ' the topmost window
        Assert.StartsWith(strFreeMovieHome & "?id=", DriverPage("?id="))
    End Sub

    <Fact>
    Public Sub WavveOnOpens()
        Click("Wavveon")
        Assert.Contains("/svc/wavveon", DriverPage("/svc/"))
        ' Chrome failing to start (the browser path names another program) ends the launch, of a plain clip too, and
        ' drops the driver service for the next launch.
        Const appPaths As String = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\chrome.exe"
        Dim chrome As Object = Microsoft.Win32.Registry.GetValue(appPaths, "", "")
        Dim idx As Integer = FindServicebytag("Wavveon")
        Dim guest As Boolean = ottServices(idx).bguest
        Try
            Microsoft.Win32.Registry.SetValue(appPaths, "", "/bin/false")
            ottServices(idx).bguest = False
            Click("Wavveon")
            Assert.Null(GetType(frmMLauncher).GetField("WebDriverService", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(launcher.Form))
        Finally
            ottServices(idx).bguest = guest
            Microsoft.Win32.Registry.SetValue(appPaths, "", chrome)
        End Try
    End Sub

    ' The password manager's machine policy counts as off only where it is set so; setting it creates the policy key.
    <Fact>
    Public Sub PasswordManagerPolicyIsOffOnlyWhereSetSo()
        Const policy As String = "SOFTWARE\Policies\Google\Chrome"
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(policy, False)
        Try
            Assert.False(getBrowserPolicyForPassword())
            setBrowserPolicyForPassword(True)
            Assert.True(getBrowserPolicyForPassword())
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(policy, False)
        End Try
    End Sub

    <Fact>
    Public Sub FreeSiteOpens()
        Click("Web", 0)
        Assert.Equal(listFreesites(0).siteurl, DriverPage(listFreesites(0).siteurl))
    End Sub

    <Fact>
    Public Sub YoutubePremiumServicesAndHomeOpen()
        Click("Youtube")
        Assert.NotEqual("", AppWindow("https://www.youtube.com"))
        Click("Premium")
        Assert.NotEqual("", AppWindow(strPremiumMovieHome & "?id="))
        Click("Service1")
        Assert.NotEqual("", AppWindow(strService1Url.Split(","c)(0) & "?id="))
        Click("Service2")
        Assert.NotEqual("", AppWindow(strService2Url.Split(","c)(0) & "?id="))
        Click("Homepage")
        Assert.NotEqual("", AppWindow("http://www.vendor-home.example?id="))
    End Sub

    <Fact>
    Public Sub AdultChannelOpensOnlyWithTheRightCode()
        Assert.Contains("CTV 성인방송: 성인인증코드가 일치하지 않습니다.", Click("CTV", typed:="000000"))
        Assert.Equal("", AppWindow(strAdultChannelHome))
        Click("CTV", typed:=strCTV_adult_Pass)
        Dim cmd As String = AppWindow(strAdultChannelHome & "?code=" & strMotel_Code & "&room=" & strRoom_Number & "&clip=")
        Assert.Contains(ServerState()("ctv_auth").Cast(Of Newtonsoft.Json.Linq.JProperty)().Last().Name, cmd)
    End Sub

    <Fact>
    Public Sub ButtonsWaitUntilTheLauncherIsReady()
        bReadyGetCommand = False
        Try
            Assert.Contains("잠시 후에 이용해 주시기 바랍니다.", String.Join("|", Click("Netflix")))
        Finally
            bReadyGetCommand = True
        End Try
    End Sub
End Class
