Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports MLauncher3.PellaTra_Library
Imports System.Threading
Imports Newtonsoft.Json.Linq
Imports System.Web
Imports System.Text


Partial Public Class frmMLauncher
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the first service timer whose Tag equals name, ignoring case. It disables and stops
    ''' that timer and resets its Interval to intCheckInterval minutes; for example, 10 gives 10 *
    ''' 60 * 1000 = 600000 ms. Nothing happens when no tag matches.
    ''' </summary>
    Private Sub stopTimerbyName(ByRef name As String)
        ' The array is typed Object, so Tag, Enabled, Interval and Stop are resolved at run time.
        ' Each timer needs a Tag set before this runs.
        Dim arTimers() As Object = {NetflixTimer, TvingTimer, DisneyplusTimer, WavveTimer, WatchaTimer, AppletvplusTimer, CoupangplayTimer}
        For i As Integer = 0 To arTimers.Length - 1
            If arTimers(i).tag.toupper = name.ToUpper Then
                arTimers(i).Enabled = False
                arTimers(i).Interval = intCheckInterval * 60 * 1000
                arTimers(i).Stop()
                Console.WriteLine(name + " Timer stop!!!!! at {0}", Now)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shows or hides both audio radio buttons. PictureBox3 is then placed 15 pixels right of
    ''' whichever control is now last: RadioButton2 when shown, picSpeaker when hidden.
    ''' </summary>
    Private Sub setSpeakerOn(bflag As Boolean)
        RadioButton1.Visible = bflag
        RadioButton2.Visible = bflag
        If bflag Then
            PictureBox3.Left = RadioButton2.Left + RadioButton2.Width + 15
        Else
            PictureBox3.Left = picSpeaker.Left + picSpeaker.Width + 15
        End If
    End Sub
    ''' <summary>
    ''' Calls made while bgworker1 is still running are ignored, so only one background run happens
    ''' at a time.
    ''' </summary>
    Private Sub ShowMessage(ByVal message As String)
        If bgworker1.IsBusy <> True Then
            bgworker1.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Adds a parameter with the right separator: "?" if the URL has no query yet, "&amp;"
    ''' otherwise. For example, "page" with "id=1" gives "page?id=1", and "page?a=2" gives
    ''' "page?a=2&amp;id=1". Nothing is encoded here.
    ''' </summary>
    Private Function makeValidUrl(targetUrl As String, parameter As String) As String
        If targetUrl.IndexOf("?") > -1 Then
            Return targetUrl & "&" & parameter
        Else
            Return targetUrl & "?" & parameter
        End If

    End Function

    ''' <summary>
    ''' Re-docks the form through DockUnderMLauncher, using the bPositionDefault setting.
    ''' </summary>
    Sub SystemEvents_DisplaySettingsChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        DockUnderMLauncher(bPositionDefault)
    End Sub


    ''' <summary>
    ''' Returns the embedded browser to the slider home page tagged with this PC's MAC id. It
    ''' navigates only when another page is showing, so the slider isn't reloaded. It then reshows
    ''' Messagehomebox if a home-message image is set to something other than "none" or empty.
    ''' </summary>
    Private Sub SetSlider()

        Dim url As String

        url = makeValidUrl(strSliderHome, "id=" + strMac_address)
        If url <> WebBrowser1.Url.ToString() Then
            WebBrowser1.Navigate(url)
        End If

        If (Messagehomebox.Visible = False And (strMessageHomeImage <> "none" And strMessageHomeImage <> "")) Then
            Messagehomebox.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Returns True when the event page is already open or has just been opened. It returns False
    ''' when ReadCouphoneStatus refuses the play; in that case the monthly limit is reported first,
    ''' then the waiting time.
    ''' </summary>
    Public Function DoPellatraFreeEvent() As Boolean
        Dim url As String

        If WebBrowser1.Url.ToString() = makeValidUrl(strEventHome, "id=" + strMac_address) Then
            Return True
        End If

        If ReadCouphoneStatus() = False Then
            If (intCouponeLimit <= intUsedCoupone) Then
                MsgBox("이번달 쿠폰이 모두 소진되었습니다", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "dravorio 이벤트")
            ElseIf intRemainTime <> 0 Then
                ' Splits the remaining seconds into whole hours and minutes. For example, 4230 s
                ' gives 1 hour and 10 minutes; 3599 s gives 0 hours and 59 minutes.
                Dim iHH As Integer = intRemainTime \ 3600
                Dim iMM As Integer = (intRemainTime Mod 3600) \ 60
                MsgBox(iHH.ToString() & "시간 " & iMM.ToString() & "분 이후에 참여하시기 바랍니다.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "dravorio 이벤트")
            End If

            Return False
        Else
            ' The game plays on the PC speakers, while GotoUrlwithMac switches audio to the TV.
            ChangeDefaultAudio(False)
            ' Width and height of the embedded browser are added so the event page knows its
            ' display size.
            url = makeValidUrl(strEventHome, "id=" + strMac_address) & "&" & "w=" + WebBrowser1.Width.ToString() + "&h=" + WebBrowser1.Height.ToString()
            WebBrowser1.Navigate(url)
            Messagehomebox.Visible = False
            ' Gives the event 5 minutes (300000 ms); WinGame and LooseGame stop this timer.
            EventTimer.Interval = 5 * 60000
            EventTimer.Start()
            Return True
        End If

    End Function

    ''' <summary>
    ''' param is appended directly after the MAC value, so it needs its own leading "&amp;" to form
    ''' a separate field. Without a browser path, the URL goes to Process.Start and its default
    ''' handler.
    ''' </summary>
    Public Sub GotoUrlwithMac(Url, param)
        Dim strUrl As String, strBrowser As String

        strUrl = makeValidUrl(Url, "id=" + strMac_address & param)
        strBrowser = getBrowserPath()
        ChangeDefaultAudio(True)

        If strBrowser = "" Then
            Process.Start(strUrl)
        Else
            Process.Start(New ProcessStartInfo(strBrowser, "--app=" & strUrl))
        End If
    End Sub

    ''' <summary>
    ''' A call with "Yes" records the play time and stores the coupon write result, then returns.
    ''' Any other value returns to the slider, stops the event timer, and, if the stored write
    ''' succeeded, reopens the premium window.
    ''' </summary>
    Public Sub WinGame(phone)
        ' Static, so the write result survives between calls; it starts False, so without an
        ' earlier "Yes" call the error message is shown.
        Static bSuccess As Boolean = False

        If phone = "Yes" Then
            SetCouphonePlayTime()
            bSuccess = WriteCouphoneInfo(phone)
            Return
        End If

        SetSlider()
        EventTimer.Stop()

        If (bSuccess = False) Then
            MsgBox("죄송합니다. 시스템 장애입니다. 추후 다시 이용해 주시기 바랍니다.")
            Return
        End If

        ' Closes an open premium window so that btnPremium_Click opens a single fresh one.
        If (FindWindowByCaption(IntPtr.Zero, strPremiumTitle) <> IntPtr.Zero) Then
            KillProcessbyCaption(strPremiumTitle)
        End If

        If bSuccess = True Then
            ' Waits a second and pumps messages so the window close and slider navigation finish
            ' before the premium page starts.
            Thread.Sleep(1000)
            System.Windows.Forms.Application.DoEvents()
            btnPremium_Click(Nothing, EventArgs.Empty)

        End If

    End Sub

    ''' <summary>
    ''' A lost game still uses up the play: the time is recorded, the slider returns and the event
    ''' timer stops.
    ''' </summary>
    Public Sub LooseGame(Opt)
        SetCouphonePlayTime()
        SetSlider()
        EventTimer.Stop()
    End Sub


    ''' <summary>
    ''' Only the play time is recorded; the page and EventTimer are left as they are.
    ''' </summary>
    Public Sub tryGame(Opt)
        SetCouphonePlayTime()
    End Sub
    Public Sub LaunchFreeMovie(clip As String, Optional from As Integer = 0)


        ' from = 0 marks a user click, which is refused with a "please try again shortly" box
        ' while bReadyGetCommand is 0. Other from values always go ahead.
        If from = 0 And bReadyGetCommand = 0 Then
            MsgBox("잠시 후에 이용해 주시기 바랍니다.")
            Return
        End If

        Dim strUrl As String

        strUrl = makeValidUrl(strFreeMovieHome, "id=" + strMac_address + "&poster=" & clip)
        Dim servicecode As Integer = FindServicebytag("Freemovie")
        Dim strBrowser As String = getBrowserPath()

        ' When chkRuntime returns True, InitialProcedure runs and the form is shown before
        ' anything is launched.
        If chkRuntime(" FreeMovie slider click") Then
            InitialProcedure()
            Me.Show()
        End If

        If strBrowser = "" Then
            Process.Start(strUrl)
        Else
            ' Closes any window titled strFreeTitle so only one free-movie window stays open.
            If (FindWindowByCaption(IntPtr.Zero, strFreeTitle) <> IntPtr.Zero) Then
                KillProcessbyCaption(strFreeTitle)
            End If
            frmMessage.Show()
            LaunchWebDriverService()
            LaunchWebDriver(strBrowser, strUrl)
            frmMessage.Hide()
        End If

    End Sub
    Public Sub LaunchPremiumMovie(clip As String, Optional from As Integer = 0)

        If from = 0 And bReadyGetCommand = 0 Then
            MsgBox("잠시 후에 이용해 주시기 바랍니다.")
            Return
        End If

        Dim strUrl As String

        strUrl = makeValidUrl(strPremiumMovieHome, "id=" + strMac_address + "&poster=" & clip)
        Dim strBrowser = getBrowserPath()
        ' Unlike the free-movie path, premium starts Chrome directly with the --app switch instead
        ' of through WebDriver.
        If strBrowser = "" Then
            Process.Start(strUrl)
        Else
            '           If window exist , kill window 
            If (FindWindowByCaption(IntPtr.Zero, strPremiumTitle) <> IntPtr.Zero) Then
                KillProcessbyCaption(strPremiumTitle)
            End If

            Process.Start(New ProcessStartInfo(strBrowser, "--app=" & strUrl))

        End If

    End Sub

    Public Sub LaunchWavve(clip)
        LaunchWavveOn(clip, strWavveonTitle)
    End Sub

    ''' <summary>
    ''' Returns at once when no browser path is found. A service marked both guest and subscriber
    ''' gets a ticket if no cookies are cached, then opens a runwc URL carrying the site tag, motel
    ''' code and encoded clip. Otherwise the clip itself is opened.
    ''' </summary>
    Public Sub LaunchWavveOn(clip As String, Optional title As String = "웨이브 (wavve)", Optional ByVal from As Integer = 0)

        If from = 0 And bReadyGetCommand = 0 Then
            MsgBox("잠시 후에 이용해 주시기 바랍니다.")
            Return
        End If

        If chkRuntime("Wavveon slider click") Then
            InitialProcedure()
            Me.Show()
        End If

        Dim tempClip As String = clip
        Dim strUrl As String
        Dim servicecode As Integer = FindServicebytag("Wavveon")
        Dim strBrowser As String = getBrowserPath()

        If strBrowser = "" Then
            Return
        End If

        If (FindWindowByCaption(IntPtr.Zero, title) <> IntPtr.Zero) Then
            KillProcessbyCaption(title)
        End If
        If tempWavveonTitle = "" Then
            tempWavveonTitle = tempClip
        End If

        If ottServices(servicecode).bguest And ottServices(servicecode).bsubscriber Then
            If ottServices(servicecode).cookies = "" Then
                getTicketandPing(servicecode)
            End If
            Dim encoded As String = HttpUtility.UrlEncode(clip)

            togglelauncherheader()

            strUrl = constLaunchOttsite + "runwc" + _
                "&site=" + ottServices(servicecode).tag + "&code=" + strMotel_Code + _
                "&clip=" + encoded
        Else
            strUrl = tempClip

        End If

        ' The PAC script is applied before Chrome starts, so the new window uses it.
        If (bProxy) Then
            SetPacConfiguraton(bProxy, strProxyScript)
        End If

        frmMessage.Show()
        LaunchWebDriverService()
        ' The third argument is True when the plain clip is opened instead of the runwc URL.
        LaunchWebDriver(strBrowser, strUrl, strUrl = tempClip)
        frmMessage.Hide()


    End Sub

    ''' <summary>
    ''' Returns early for an unknown tag (code -1) or when no browser path exists. Any Chrome window
    ''' matching the service's sitekname or tag is closed first. With an empty clip, the service's
    ''' siteurl is used as the direct target.
    ''' </summary>
    Public Sub LaunchCookieSite(servicename As String, clip As String, Optional from As Integer = 0, Optional bhelper As Boolean = False)
        If from = 0 And bReadyGetCommand = 0 Then
            MsgBox("잠시 후에 이용해 주시기 바랍니다.")
            Return
        End If

        Dim tempClip As String = clip
        Dim strUrl As String
        Dim strBrowser As String = getBrowserPath()
        Dim servicecode As Integer = FindServicebytag(servicename)
        Dim incogno As String = ""
        Dim bAuthenticate As Boolean

        If servicecode = -1 Then
            Return
        End If

        If chkRuntime(servicename + " cookie site click") Then
            InitialProcedure()
            Me.Show()

        End If

        If strBrowser = "" Then
            Return
        End If
        tempOttClip = tempClip
        Dim exceptTag As String
        Dim winid As UInteger
        exceptTag = ottServices(servicecode).sitekname + "," + ottServices(servicecode).tag
        winid = findServiceWindow(exceptTag, "chrome")
        ' A zero window id means nothing to close.
        If winid <> 0 Then
            killprocessbyId(winid)
        End If

        If tempClip = "" Then
            tempClip = ottServices(servicecode).siteurl

        End If

        ' With bLaunchIncognito3 set, a single space is appended to whichever URL is built.
        If bLaunchIncognito3 Then
            incogno = " "
        End If
        bAuthenticate = True

        If (ottServices(servicecode).bguest Or clip = "") And ottServices(servicecode).bsubscriber Then

            ' An empty clip clears bsessions and always re-authenticates with the account id. With
            ' a clip, a ticket is fetched only when no cookies are cached. A False result aborts
            ' the launch.
            If clip = "" Then
                ottServices(servicecode).bsessions = False
                bAuthenticate = getTicketandPing(servicecode, False, ottServices(servicecode).id)
                If bAuthenticate = False Then
                    Return
                End If
            ElseIf ottServices(servicecode).cookies = "" Then
                bAuthenticate = getTicketandPing(servicecode)
                If bAuthenticate = False Then
                    Return
                End If
            End If       '' If  clip = "" Then

            If clip <> "" And ottServices(servicecode).cookieurl <> "" And bLaunchIncognito3 = False Then
                ottServices(servicecode).cookies = ottServices(servicecode).cleancookies.Replace(ottServices(servicecode).cookieurl, clip)
            End If

            Dim nickname As String = ""
            ' RepairMode opens a repair-notice page instead, and EmergencyMode returns silently.
            ' Both checks run only after authentication.
            If ottServices(servicecode).RepairMode Then
                launchChromeUrl("https://ott.launcher-service.example/info/repair.php", "사이트 수리중")
                Return
            End If

            If ottServices(servicecode).EmergencyMode Then
                Return
            End If

            nickname = "&nickname=" + ottServices(servicecode).seqid

            If (bAuthenticate) Then
                Dim strEncname As String = HttpUtility.UrlEncode(strMotel_Name)
                ' rank is sent as "1" or "0".
                Dim strRank As Object = IIf(ottServices(servicecode).rank, "1", "0")
                Dim encoded As String = HttpUtility.UrlEncode(clip)

                togglelauncherheader()
                strUrl = constLaunchOttsite + "runwc" + _
                    "&site=" + ottServices(servicecode).tag + nickname + "&code=" + strMotel_Code + _
                    "&name=" + strEncname + "&clip=" + encoded + _
                    "&rank=" & strRank & incogno
            Else
                strUrl = tempClip & incogno
            End If

        Else
            strUrl = tempClip & incogno
        End If
        ' bHelper, bAutologincoupone and bLaunchPopup are set before the driver starts. The value
        ' returned by LaunchWebDriverService is stored as the service's pid.
        ottServices(servicecode).bHelper = bhelper
        bAutologincoupone = True
        bLaunchPopup = True

        frmMessage.Show()
        ottServices(servicecode).pid = LaunchWebDriverService()
        LaunchWebDriver(strBrowser, strUrl, False, bhelper)
        frmMessage.Hide()

    End Sub

    Public Sub LaunchChromeSite(Url As String, title As String, Optional bsecret As Boolean = False, Optional bAppmode As Boolean = False, Optional ByVal from As Integer = 0)

        If from = 0 And bReadyGetCommand = 0 Then
            MsgBox("잠시 후에 이용해 주시기 바랍니다.")
            Return
        End If

        Dim strBrowser As String = getBrowserPath()

        ' App mode sets bLaunchPopup and closes any window already showing the given title; an
        ' empty title skips that step.
        If bAppmode Then
            bLaunchPopup = True

            If title <> "" Then
                If (FindWindowByCaption(IntPtr.Zero, title) <> IntPtr.Zero) Then
                    KillProcessbyCaption(title)
                End If
            End If
        End If

        If strBrowser <> "" Then

            ' from = 2 launches without showing or hiding frmMessage.
            If from <> 2 Then
                frmMessage.Show()
            End If

            LaunchWebDriverService()
            LaunchWebDriver(strBrowser, Url)
            If from <> 2 Then
                frmMessage.Hide()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless bAutoSetSound is on. Otherwise it picks deviceForTV or deviceForPC,
    ''' ticks the matching radio button, and makes that device the default; failures are only
    ''' written to the console.
    ''' </summary>
    Private Sub ChangeDefaultAudio(isTV As Boolean)
        If bAutoSetSound Then
            ' The builder starts with room for 200 characters before the device name is appended.
            Dim device As New Text.StringBuilder(200)
            If (isTV) Then
                device.Append(deviceForTV)
                RadioButton1.Checked = True
            Else

                device.Append(deviceForPC)
                RadioButton2.Checked = True

            End If
            Try
                SetDefaultAudioByNameEx(device)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End If


    End Sub


End Class
