' M2 to M10: each launcher button, clicked through mlButton_Click, opens its chromium window on the right address
' (through ChromeDriver, or as an --app window), and the refusals: no ticket, a wrong adult code, not ready yet.
<Collection("launcher")>
Public Class LaunchTests
    Private ReadOnly launcher As LauncherFixture

    Public Sub New(launcher As LauncherFixture)
        Me.launcher = launcher
        ' The extension that LaunchWebDriver adds, laid out in the install folder by scripts/common.sh.
        Dim crx As String = Path.Combine(launcher.Profile, "AppData", "Local", "Pellatra", "Pcott", "pcott30.crx")
        If Not File.Exists(crx) Then File.Copy(Path.Combine(Environment.GetEnvironmentVariable("PCOTT_INSTALL_DIR"), "pcott30.crx"), crx)
    End Sub

    Private Function Click(tag As String, Optional index As Integer = 0, Optional typed As String = Nothing) As List(Of String)
        Dim field = GetType(frmMLauncher).GetField("driverInstance", BindingFlags.Instance Or BindingFlags.NonPublic)
        field.SetValue(launcher.Form, Nothing)
        Dim btn As Button = launcher.Run(Function() New Button With {.Tag = tag, .TabIndex = index})
        Return launcher.Answering(typed, Sub() launcher.CallMember("mlButton_Click", btn, EventArgs.Empty))
    End Function

    ' The address the ChromeDriver window shows once it holds part; the window and the drivers this test run started are then closed.
    Private Function DriverPage(part As String) As String
        Dim d As Object = GetType(frmMLauncher).GetField("driverInstance", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(launcher.Form)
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

    ' The command line of the chromium started with --app=url..., which is then closed; "" when none starts.
    Private Function AppWindow(url As String) As String
        For i As Integer = 1 To 20
            For Each p As Process In Process.GetProcessesByName("chromium")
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
        Click("Watcha")
        Assert.Equal("", ottServices(FindServicebytag("Watcha")).cookies)
        Assert.Null(GetType(frmMLauncher).GetField("driverInstance", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(launcher.Form))
    End Sub

    <Fact>
    Public Sub FreeMovieOpens()
        Click("Freemovie")
        Assert.StartsWith(strFreeMovieHome & "?id=", DriverPage("?id="))
    End Sub

    <Fact>
    Public Sub WavveOnOpens()
        Click("Wavveon")
        Assert.Contains("/svc/wavveon", DriverPage("/svc/"))
    End Sub

    <Fact>
    Public Sub FreeSitesOpen()
        Click("Web", 0)
        Assert.Equal(listFreesites(0).siteurl, DriverPage(listFreesites(0).siteurl))
        Click("Websecret", 1)
        Assert.Equal(listFreesites(1).siteurl, DriverPage(listFreesites(1).siteurl))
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
