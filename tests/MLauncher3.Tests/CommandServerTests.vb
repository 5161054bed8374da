' The local command server, the free event, the news ticker, button pages, the code helper,
' the motel label and closing, through frmMLauncher's own members and its server on http://localhost:8011/.
<Collection("launcher")>
Public Class CommandServerTests
    Private ReadOnly launcher As LauncherFixture

    Public Sub New(launcher As LauncherFixture)
        Me.launcher = launcher
    End Sub

    Private Shared Function Ask(query As String) As String
        Using c As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return c.DownloadString("http://localhost:8011/?" & query)
        End Using
    End Function

    ' The extension's reports reach their members (a playing service's timer, which LaunchTests sees started,
    ' is stopped when its window closes); a ticket request answers the service's cookies.
    <Fact>
    Public Sub RequestsReachTheMembersThatTakeThem()
        Dim f = launcher.Form
        Ask("cmd=playing&site=Netflix")
        Assert.Equal("OK", Ask("cmd=winclose&site=Netflix&elapsed=600"))
        Assert.False(launcher.Run(Function() f.NetflixTimer.Enabled))
        Assert.Contains("pcott_session", Ask("cmd=ticket&site=Netflix"))
    End Sub

    ' A title played (cookiesite) while the service's window is open takes that window's place: one is left.
    <Fact>
    Public Sub PlayingAnotherTitleLeavesOneWindow()
        Dim title = ottServices(FindServicebytag("Tving")).sitekname
        Dim onlyWindowsProcess = Function()  ' 0 unless exactly one window has the caption (X reuses window ids)
                                     Dim found = LaunchTests.Windows(title)
                                     Dim pid As Integer = 0
                                     If found.Count = 1 Then GetWindowThreadProcessId(found(0), pid)
                                     Return pid
                                 End Function
        Dim open As Integer = 0
        For i = 1 To 2
            Assert.Equal("OK", Ask("cmd=cookiesite&site=Tving&clip=https://ott.example/svc/tving/title/" & i))
            Assert.Contains("/tving/title/" & i & """", ottServices(FindServicebytag("Tving")).cookies)  ' the ticket's cookies open the title
            Assert.True(SpinWait.SpinUntil(Function() Not {0, open}.Contains(onlyWindowsProcess()), 30000))
            open = onlyWindowsProcess()
        Next
        Assert.True(findServiceWindowEx("", "").Length > 20)  ' an empty fragment matches every process, more than 20
    End Sub

    <Fact>
    Public Sub UnknownRequestIsNotFound()
        Dim ex = Assert.Throws(Of Net.WebException)(Sub() Ask("cmd=nothing"))
        Assert.Equal(Net.HttpStatusCode.NotFound, CType(ex.Response, Net.HttpWebResponse).StatusCode)
    End Sub

    ' The event page opens while the room has coupons; the page's call back (loosegame) records the play
    ' and returns to the slider; the room must then wait, and once the month's coupons are won it is refused.
    <Fact>
    Public Sub FreeEventChecksTheRoomsCoupons()
        Dim f = launcher.Form
        Assert.True(launcher.Run(Function() f.DoPellatraFreeEvent()))
        Assert.StartsWith(strEventHome, launcher.Run(Function() f.WebBrowser1.Url.ToString()))
        Assert.True(launcher.Run(Function() f.EventTimer.Enabled))
        Assert.Equal("OK", Ask("cmd=loosegame"))
        Assert.StartsWith(strSliderHome, launcher.Run(Function() f.WebBrowser1.Url.ToString()))
        Assert.False(launcher.Run(Function() f.EventTimer.Enabled))

        Dim seen = launcher.Answering(Nothing, Sub() Assert.False(f.DoPellatraFreeEvent()))
        Assert.Contains(seen, Function(s) s.Contains("이후에 참여하시기 바랍니다"))
        For i = 1 To intCouponeLimit
            Assert.Equal("OK", Ask("cmd=wingame&phone=Yes"))
        Next
        seen = launcher.Answering(Nothing, Sub() Assert.False(f.DoPellatraFreeEvent()))
        Assert.Contains(seen, Function(s) s.Contains("이번달 쿠폰이 모두 소진되었습니다"))
    End Sub

    ' The news ticker scrolls; the page picture turns the button page and back.
    <Fact>
    Public Sub NewsTickerScrolls()
        Dim f = launcher.Form
        Dim before = launcher.Run(Function() f.lblNews.Text)
        Thread.Sleep(500)
        Assert.NotEqual(before, launcher.Run(Function() f.lblNews.Text))
    End Sub

    <Fact>
    Public Sub PagePictureTurnsTheButtonPage()
        Dim f = launcher.Form
        Assert.True(launcher.Run(Function() f.picPage.Visible))
        Dim first = launcher.Run(Function() f.Button2.Tag)
        launcher.CallMember("picPage_Click", f.picPage, EventArgs.Empty)
        Assert.NotEqual(first, launcher.Run(Function() f.Button2.Tag))
        launcher.CallMember("picPage_Click", f.picPage, EventArgs.Empty)
        Assert.Equal(first, launcher.Run(Function() f.Button2.Tag))  ' two pages: back to the first
    End Sub

    ' Clicks the Netflix code helper's picture and types keys into its dialog on the display's keyboard (xdotool; the
    ' first box has the focus), then presses 확인 (ok) or 취소 once the keys are in; returns what the message boxes said.
    Private Function UseCodeHelper(keys As String, ok As Boolean) As List(Of String)
        Dim typing As Process = Nothing
        Dim after As Integer = 0
        Return launcher.Answering(Nothing, Sub() launcher.CallMember("pbNFHelper_Click", launcher.Form.pbNFHelper, EventArgs.Empty),
                                  Function(d)
                                      Dim helper = TryCast(d, FrmNFhelper)
                                      If helper Is Nothing Then Return Nothing
                                      If typing Is Nothing Then typing = Process.Start("xdotool", "windowfocus --sync " & helper.Handle.ToInt64() & " type --delay 50 " & keys)
                                      If Not typing.HasExited Then Return Nothing
                                      after += 1
                                      If after < 3 Then Return Nothing
                                      Return If(ok And helper.btOK.Enabled, helper.btOK, helper.btCancel)
                                  End Function)
    End Function

    ' The TVs that the stand-in's TV sign-in page signed in.
    Private Shared Function TvLogins() As List(Of Newtonsoft.Json.Linq.JToken)
        Dim state = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("VENDOR_STATE_DIR"), "state.json")))
        Return If(state("tvlogins")?.ToList(), New List(Of Newtonsoft.Json.Linq.JToken))
    End Function

    ' The Netflix code helper: 취소 signs nothing in; the code typed and 확인 sign the room's TV in with the room's
    ' Netflix ticket; on the admin PC, the TV of the room number typed.
    <Fact>
    Public Sub CodeHelperSignsTheRoomsTvIn()
        Dim before = TvLogins().Count
        UseCodeHelper("12345678", False)
        Assert.Equal(before, TvLogins().Count)
        Assert.Contains("TV에서 넷플릭스 로그인: 301호 TV가 넷플릭스에 로그인되었습니다.", UseCodeHelper("12345678", True))
        Dim login = TvLogins().Last()
        Assert.Equal({"12345678", "301", ottServices(FindServicebytag("Netflix")).id}, {login("code"), login("room"), login("account")}.Select(Function(v) v.ToString()))
    End Sub

    <Fact>
    Public Sub OnTheAdminPcTheRoomNumberTypedIsSignedIn()
        Dim all = "Netflix=Y&Tving=Y&Disneyplus=Y&Wavve=Y&Appletvplus=Y&Coupangplay=Y&Watcha=Y&Freemovie=Y&Wavveon=Y&CTV=Y"
        Try
            LauncherFixture.PostAdminPage(all & "&admin=Y")
            ReadConfirmStatus()
            UseCodeHelper("876543210502", True)
            Assert.Equal("0502", TvLogins().Last()("room").ToString())
        Finally
            LauncherFixture.PostAdminPage(all)
            ReadConfirmStatus()
        End Try
    End Sub

    ' The OTT label hides the launcher and shows it again.
    <Fact>
    Public Sub OttLabelHidesAndShowsTheLauncher()
        Dim f = launcher.Form
        Dim hidden = bHideBottom
        launcher.CallMember("lblOtt_Click", f.lblOtt, EventArgs.Empty)
        Assert.Equal(Not hidden, bHideBottom)
        launcher.CallMember("lblOtt_Click", f.lblOtt, EventArgs.Empty)
        Assert.Equal(hidden, bHideBottom)
    End Sub

    ' A right click on the motel name asks before closing; answering no leaves the launcher open.
    <Fact>
    Public Sub MotelNameRightClickAsksBeforeClosing()
        Dim f = launcher.Form
        If bHideBottom Then launcher.Run(Sub() f.doWindowcontrol(True))
        Dim seen = launcher.Answering(Nothing, Sub() launcher.CallMember("lblMotel_Name_Click", f.lblMotel_Name, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        Assert.Contains(seen, Function(s) s.Contains("OTT 런처를 종료하시겠습니까?"))
        Assert.True(launcher.Run(Function() f.Visible))
    End Sub

    ' A second launcher, started and closed on its own UI thread, cleans up to "closed done!" and ends its
    ' message loop. Its close stops the (shared) command server flag and resets the boot time, which are put back.
    <Fact>
    Public Sub ClosingCleansUpToClosedDone()
        Dim booted = MainBootingTime
        Dim ui As New Thread(Sub()
                                 Dim second As New frmMLauncher()
                                 AddHandler second.Shown, Sub() second.Close()
                                 Application.Run(second)
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(180000), "the closing launcher did not end")
        Assert.Equal("closed done!", File.ReadAllLines("terminate.txt").Last())
        bHttpdRun = True
        MainBootingTime = booted
    End Sub
End Class
