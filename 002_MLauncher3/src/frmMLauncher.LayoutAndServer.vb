' Lays the launcher out from the room's configuration and runs the local HTTP command server that
' outside pages call. InitialProcedure reads the configuration, fills the fixed buttons, pages the
' subscribed services and free sites onto ten shared buttons through ShowButtonPage, starts the
' news ticker and finally the server, keeping bReadyGetCommand False until all of that has run. On
' the server side, a listener thread queues each incoming request and signals _ready.
' ProcessRequests dequeues it, runs RunCommand on the UI thread through Invoke and writes the
' answer. StopServer signals _stop, stops the listener and joins both threads.
Imports System.Threading

Partial Public Class frmMLauncher
    Inherits System.Windows.Forms.Form

    ' Buttons that carry the room's services and free sites, page by page (picPage turns the page).
    Private Function pageButtons() As Button()
        ' The order of this array sets the slot order on each page, and its Length is the page
        ' size that both ShowButtonPage and picPage_Click divide by.
        Return {Button2, Button3, Button4, Button5, Button6, Button7, Button8, Button9, Button10, Button11}
    End Function

    ''' <summary>
    ''' Reads the room's configuration and lays the launcher out from it; the launcher then takes
    ''' commands (bReadyGetCommand).
    ''' </summary>
    Public Sub InitialProcedure()
        ' Button clicks and commands are held off from here until the last line of this method
        ' sets the flag back; an exception before then leaves it False.
        bReadyGetCommand = False
        ReadConfirmStatus()

        lblMotel_Name.Text = strMotel_Name
        Button1.Tag = "Youtube"
        ToolTipforSpeaker.SetToolTip(Button1, strYoutubeTooltip)
        btnPremium.Tag = "Premium"
        btnPremium.Text = strPremiumTitle
        ToolTipforSpeaker.SetToolTip(btnPremium, strPremiumTooltip)
        btnCTV.Tag = "CTV"
        btnCTV.Text = strCtvTitle
        btnCTV.Visible = bAdultCheck
        picAdultOnly.Visible = bAdultCheck
        ToolTipforSpeaker.SetToolTip(btnCTV, strCtvTooltip)
        btnService1.Tag = "Service1"
        btnService1.Text = strService1Caption
        btnService1.Visible = bservice1Enabled
        btnService2.Tag = "Service2"
        btnService2.Text = strService2Caption
        btnService2.Visible = bservice2Enabled
        PictureBox1.Tag = "Homepage"
        Button12.Tag = "Registered"
        ' IIf evaluates both branches; the room number shows only when the launcher is installed,
        ' otherwise the caption is empty.
        Button12.Text = IIf(bInstalled, strRoom_Number, "")
        pbNFHelper.Visible = bnfhelper
        EventPIctureBox.Visible = bEventTicket
        ' The picture is hidden when the setting is empty or "none"; only then is no image
        ' fetched.
        Messagehomebox.Visible = strMessageHomeImage <> "none" And strMessageHomeImage <> ""
        If Messagehomebox.Visible Then Messagehomebox.Image = GetImageFromURL(strMessageHomeImage)
        ToolTipforSpeaker.SetToolTip(Messagehomebox, strMessagehometitle)
        ToolTipforSpeaker.SetToolTip(lblMotel_Name, strMotelMessageTooltip)
        ' Every run starts again at page 1, since the number of buttons may have changed since the
        ' last layout.
        currentbtnpage = 1
        ShowButtonPage()

        If bscrollnews Then
            lblNews.Text = GetNewsText()
            ' The ticker object is created on the first run only; later runs hand it the new text
            ' and restart it.
            If scrollobj Is Nothing Then
                scrollobj = New textScroll(lblNews, scrollTImer, 2)
            Else
                scrollobj.chgscrolltext(lblNews.Text)
            End If
            scrollobj.startscroll()
        End If

        ' Script on the page loaded in WebBrowser1 calls back into this form's public members.
        WebBrowser1.ObjectForScripting = Me
        ' A slider that fails to load only prints its message; startup goes on.
        Try
            SetSlider()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        setSpeakerOn(bAutoSetSound)
        DockUnderMLauncher(bPositionDefault)
        ' The server is started at most once; bHttpdRun stays True across later layout runs.
        If Not bHttpdRun Then bHttpdRun = httpdStart()
        frmMessage.Hide()
        bReadyGetCommand = True
    End Sub

    ' The services the room subscribes to, then the free sites, on the buttons of the current page.
    Private Sub ShowButtonPage()
        ' The list holds TCookiesSite objects for services and Integer indexes into listFreesites
        ' for free sites, services first. For example, 7 services and 5 sites make 12 items for 10
        ' buttons, so picPage shows; on page 2, first is 10, buttons 0 and 1 show items 10 and 11,
        ' and the rest are hidden.
        Dim items As New List(Of Object)
        For Each s As TCookiesSite In ottServices
            If s.bsubscriber And s.bbtnenable Then items.Add(s)
        Next
        If listFreesites IsNot Nothing Then
            For i As Integer = 0 To listFreesites.Count - 1
                items.Add(i)
            Next
        End If
        Dim buttons As Button() = pageButtons()
        picPage.Visible = items.Count > buttons.Length
        Dim first As Integer = (currentbtnpage - 1) * buttons.Length
        For b As Integer = 0 To buttons.Length - 1
            Dim btn As Button = buttons(b)
            btn.Visible = first + b < items.Count
            If Not btn.Visible Then Continue For
            Dim item As Object = items(first + b)
            Dim caption, tooltip, logo As String
            If TypeOf item Is TCookiesSite Then
                Dim s As TCookiesSite = item
                btn.Tag = s.tag
                caption = s.sitetitle
                tooltip = s.tooltip
                logo = s.logopath
            Else
                ' The boxed index picks the free site and is kept in TabIndex, so a click on the
                ' button can find that site again.
                Dim f As TFreeSite = listFreesites(item)
                btn.Tag = IIf(f.secret = "Y", "Websecret", "Web")
                btn.TabIndex = item
                caption = f.caption
                tooltip = f.tooltip
                logo = f.logopath
            End If
            btn.Text = caption
            ' A logo is shown only when label images are switched on and the site has a logo path.
            btn.BackgroundImage = IIf(bOttLabelimage And logo <> "", GetImageFromURL(logo), Nothing)
            ToolTipforSpeaker.SetToolTip(btn, tooltip)
        Next
    End Sub

    Private Sub picPage_Click(sender As Object, e As EventArgs) Handles picPage.Click
        ' Ceiling division over the same filter ShowButtonPage uses: (12 + 10 − 1) \ 10 = 2 pages.
        Dim pages As Integer = (ottServices.Count(Function(s) s.bsubscriber And s.bbtnenable) + listFreesites.Count + pageButtons().Length - 1) \ pageButtons().Length
        ' Pages wrap around, so with two pages the clicks go 1, 2, 1.
        currentbtnpage = IIf(currentbtnpage >= pages, 1, currentbtnpage + 1)
        ShowButtonPage()
    End Sub

    Private Sub scrollTImer_Tick(sender As Object, e As EventArgs) Handles scrollTImer.Tick
        scrollobj.Tick()
    End Sub

    Private Sub lblOtt_Click(sender As Object, e As EventArgs) Handles lblOtt.Click
        doWindowcontrol(True)
    End Sub

    Private Sub lblNews_Click(sender As Object, e As EventArgs) Handles lblNews.Click
        Pellatra_FreeMovie()
    End Sub

    ' The code typed signs the TV of the room (on an admin PC, of the room number typed) in to Netflix: the room's
    ' ticket, noted for that room, opens the TV sign-in page in the helper window, where the code is entered.
    Private Sub pbNFHelper_Click(sender As Object, e As EventArgs) Handles pbNFHelper.Click
        ' Only OK goes on; cancelling the helper dialog signs nothing in.
        If FrmNFhelper.ShowDialog() <> DialogResult.OK Then Return
        Dim index As Integer = FindServicebytag("Netflix")
        ' On the admin PC the room number typed into the helper is used, elsewhere this PC's own
        ' room; the ticket below is requested for that room.
        ottServices(index).PinRoomNumber = IIf(bisAdmin, FrmNFhelper.RNValue, strRoom_Number)
        ' Without a ticket for that room, neither the page nor the browser is opened.
        If Not getTicketandPing(index, False, "", ottServices(index).PinRoomNumber) Then Return
        LaunchCookieSite("Netflix", strNetflixUrl & "/tv8", 1, True)
        ' The sign-in page is opened first; the helper then enters its code through the same
        ' ChromeDriver instance.
        FrmNFhelper.SignInTv(driverInstance)
    End Sub

    ''' <summary>
    ''' Starts the local command server on port; False when the listener cannot take the prefix.
    ''' </summary>
    Private Function ServerStart(port As Integer) As Boolean
        ' A prefix that is taken or refused ends here with False, before any thread or wait handle
        ' is created.
        Try
            _listener = New System.Net.HttpListener()
            _listener.Prefixes.Add("http://localhost:" & port & "/")
            _listener.Start()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try
        ' Both events are manual-reset. _ready stays signalled until the worker finds the queue
        ' empty and resets it itself.
        _stop = New ManualResetEvent(False)
        _ready = New ManualResetEvent(False)
        _queue = New Queue(Of System.Net.HttpListenerContext)
        ' GetContext blocks until a request arrives; once the listener is stopped it throws, which
        ' ends this loop.
        _listenerThread = New Thread(Sub()
                                         While _listener.IsListening
                                             Try
                                                 Dim context As System.Net.HttpListenerContext = _listener.GetContext()
                                                 SyncLock _queue
                                                     _queue.Enqueue(context)
                                                     _ready.Set()
                                                 End SyncLock
                                             Catch ex As Exception
                                                 Exit While
                                             End Try
                                         End While
                                     End Sub)
        ' Background threads do not keep the process alive after the forms close.
        _listenerThread.IsBackground = True
        _listenerThread.Start()
        ProcessRequestsThread.IsBackground = True
        ' Adding the worker to _workers lets StopServer join it.
        _workers.Add(ProcessRequestsThread)
        ProcessRequestsThread.Start()
        Return True
    End Function

    Private Sub StopServer()
        If _listener Is Nothing Then Return
        ' _stop is set first so the worker's WaitAny returns 0 and its loop ends; stopping the
        ' listener then wakes the blocked GetContext.
        _stop.Set()
        Try
            _listener.Stop()
        Catch ex As Exception
        End Try
        ' Each thread gets at most one second; a thread still busy after that is left running.
        _listenerThread.Join(1000)
        For Each worker As Thread In _workers
            worker.Join(1000)
        Next
        _workers.Clear()
    End Sub

    ''' <summary>
    ''' The worker: takes each request off the queue and hands it to the member that takes it (see
    ''' README, "Local command server"). Parameters come from the query or a form-encoded body.
    ''' </summary>
    Private Sub ProcessRequests()
        Dim waitHandles() As WaitHandle = {_stop, _ready}
        ' WaitAny returns the lowest signalled index, so _stop wins over pending requests once
        ' both are set.
        While WaitHandle.WaitAny(waitHandles) = 1
            Dim context As System.Net.HttpListenerContext
            SyncLock _queue
                If _queue.Count = 0 Then
                    ' The reset happens under the same lock the listener holds while it enqueues
                    ' and sets, so a request arriving between the check and the reset cannot lose
                    ' its signal.
                    _ready.Reset()
                    Continue While
                End If
                context = _queue.Dequeue()
            End SyncLock
            ' The slot taken here is released in Finally, so a command that throws still frees it.
            _sem.WaitOne()
            Try
                Dim args As Specialized.NameValueCollection = context.Request.QueryString
                Dim body As String = readPostHttpRequest(context.Request)
                ' A non-empty body replaces the query string entirely; query parameters are then
                ' ignored.
                If body <> "" Then args = System.Web.HttpUtility.ParseQueryString(body)
                Dim answer As String = Nothing
                ' Invoke blocks this worker until RunCommand has finished on the UI thread, so
                ' form members are never touched from here; the closure carries the answer back.
                Invoke(New MethodInvoker(Sub() answer = RunCommand(args)))
                ' Nothing means the command is unknown, so the request answers 404.
                If answer Is Nothing Then context.Response.StatusCode = 404 : answer = "unknown request"
                HttpResponse(context.Response, answer)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                ' Writing the 500 can fail as well, for example when the response has already been
                ' sent; that failure is ignored.
                Try
                    context.Response.StatusCode = 500
                    HttpResponse(context.Response, ex.Message)
                Catch
                End Try
            Finally
                _sem.Release()
            End Try
        End While
    End Sub

    ' One request kind a member; Nothing for an unknown one.
    Private Function RunCommand(args As Specialized.NameValueCollection) As String
        ' A missing cmd falls through to Case Else, and the request gets 404. Every known command
        ' except ticket answers "OK", whatever the launch it starts does.
        Dim site As String = args("site")
        Dim clip As String = If(args("clip"), "")
        Select Case args("cmd")
            Case "freemovie" : LaunchFreeMovie(clip, 1)
            Case "premiummovie" : LaunchPremiumMovie(clip, 1)
            Case "wavveon" : LaunchWavveOn(clip, If(args("title"), "웨이브 (wavve)"), 1)
            Case "cookiesite" : LaunchCookieSite(site, clip, 1)
            Case "chromesite" : LaunchChromeSite(args("url"), If(args("title"), ""), args("secret") = "Y", args("app") = "Y", 1)
            Case "gotourl" : GotoUrlwithMac(args("url"), If(args("param"), ""))
            Case "premiumevent" : PremiumEvent()
            Case "windowcontrol" : doWindowcontrol(args("down") <> "N")
            Case "killpayservice" : killPayService()
            Case "wingame" : WinGame(args("phone"))
            Case "loosegame" : LooseGame(args("opt"))
            Case "trygame" : tryGame(args("opt"))
            Case "loginfail" : ShowWaitMessage(FindServicebytag(site), If(args("reason"), ""))
            ' The elapsed parameter is in seconds, so elapsed=600 becomes ten minutes.
            Case "winclose" : HandlerWinclose(FindServicebytag(site), TimeSpan.FromSeconds(Val(args("elapsed"))))
            Case "playing" : startTimerbyName(site)
            Case "ticket"
                Dim index As Integer = FindServicebytag(site)
                ' An empty answer means no ticket was obtained; otherwise the service's cookies
                ' are returned.
                If Not getTicketandPing(index, False, ottServices(index).id) Then Return ""
                Return ottServices(index).cookies
            Case Else : Return Nothing
        End Select
        Return "OK"
    End Function
End Class
