Imports System.Threading
Imports OpenQA.Selenium

Partial Public Class frmMLauncher
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by btnPremium_Click, and only when no window with the premium caption exists yet;
    ''' nothing else in this class reads it.
    ''' </summary>
    Private pPremiumVodprocess As Process
    ''' <summary>
    ''' Copied from strPrefixes by httpdStart and parsed by fixed character positions, so its layout
    ''' must stay fixed.
    ''' </summary>
    Dim prefixes As String
    Dim _listenerThread As Thread
    ''' <summary>
    ''' Runs once per Start because it stops itself at the end. It navigates only when the slider
    ''' URL (built with the MAC id) differs from the current one, so a repeated tick does not reload
    ''' the page.
    ''' </summary>
    Private Sub EventTimer_Tick(sender As Object, e As EventArgs) Handles EventTimer.Tick
        Dim url As String
        url = makeValidUrl(strSliderHome, "id=" & strMac_address)
        If url <> WebBrowser1.Url.ToString Then
            WebBrowser1.Navigate(url)
        End If
        ' The message image counts as configured only when its name is neither "none" nor empty.
        If Not Messagehomebox.Visible And (strMessageHomeImage <> "none" And strMessageHomeImage <> "") Then
            Messagehomebox.Visible = True
        End If
        EventTimer.Stop()

    End Sub
    Public Sub PremiumEvent()
        ' And does not short-circuit, so DoPellatraFreeEvent always runs, even when bHideBottom is
        ' False; the window control follows only when both are True.
        If DoPellatraFreeEvent() And bHideBottom Then
            doWindowcontrol(True)
        End If

    End Sub

    Private Sub EventPIctureBox_Click(sender As Object, e As EventArgs) Handles EventPIctureBox.Click
        ' The picture box is disabled while the event runs, so repeated clicks cannot start it
        ' twice.
        sender.enabled = False
        If DoPellatraFreeEvent() And bHideBottom Then
            doWindowcontrol(True)
        End If
        sender.enabled = True
    End Sub

    Private Sub EventPIctureBox_MouseHover(sender As Object, e As EventArgs) Handles EventPIctureBox.MouseHover

    End Sub

    ''' <summary>
    ''' Shutdown order: clear the PAC proxy setting, close the known browser windows by caption,
    ''' mark used OTT slots as "F", quit the driver and web-service process, call killMySelf, stop
    ''' the local server and its threads. Each stage writes a checkpoint line to terminate.txt.
    ''' </summary>
    Private Sub frmMLauncher_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim index As Integer
        ' Opened in append mode, so every close adds its checkpoints to the same file in the
        ' current directory.
        Dim writer As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("terminate.txt", True)

        SetPacConfiguraton(False, strProxyScript)
        writer.WriteLine("start browser closing")
        ' Each kill is attempted only when a top-level window with exactly that caption exists.
        If FindWindowByCaption(IntPtr.Zero, strFreeTitle) <> IntPtr.Zero Then
            KillProcessbyCaption(strFreeTitle)
        End If
        If FindWindowByCaption(IntPtr.Zero, strPremiumTitle) <> IntPtr.Zero Then
            KillProcessbyCaption(strPremiumTitle)
        End If
        If FindWindowByCaption(IntPtr.Zero, strCtvTitle) <> IntPtr.Zero Then
            KillProcessbyCaption(strCtvTitle)
        End If
        If FindWindowByCaption(IntPtr.Zero, strWavveonTitle) <> IntPtr.Zero Then
            KillProcessbyCaption(strWavveonTitle)
        End If
        writer.WriteLine("start ott browser closing")
        ' index runs 1 to 9 and is used as index - 1, so slots 0 through 8 are covered.
        For index = 1 To 9
            Dim iCount = 0
            If Not ottServices(index - 1).sitetitle Is Nothing Then
                ' Only slots with a non-empty seqid are switched to state "F"; slots without a
                ' sitetitle are skipped entirely.
                If ottServices(index - 1).seqid <> "" Then
                    changeState(index - 1, "F")
                End If
                ' The caption searched here is the site title plus the character made from code
                ' 10240. Windows with it are killed one by one until none is left, with at most 11
                ' kills: iCount reaches 11 after the eleventh kill, and 11 > 10 ends the loop.
                Do
                    If FindWindowByCaption(IntPtr.Zero, ottServices(index - 1).sitetitle & Convert.ToChar(10240).ToString) <> IntPtr.Zero Then
                        KillProcessbyCaption(ottServices(index - 1).sitetitle & Convert.ToChar(10240).ToString)
                        iCount += 1
                    Else
                        Exit Do
                    End If
                Loop Until iCount > 10
            End If

        Next
        ' The check uses findwindowontop with the plain title, while the kill appends the extra
        ' character to the caption.
        If findwindowontop("광고없는 YOUTUBE", True) <> 0 Then
            KillProcessbyCaption("광고없는 YOUTUBE" & Convert.ToChar(10240).ToString)
        End If
        If FindWindowByCaption(IntPtr.Zero, strMessagehometitle) <> IntPtr.Zero Then
            KillProcessbyCaption(strMessagehometitle)
        End If
        If FindWindowByCaption(IntPtr.Zero, strHomepagetitle) <> IntPtr.Zero Then
            KillProcessbyCaption(strHomepagetitle)
        End If

        writer.WriteLine("deleting webdriver....")
        ' An exception from Quit is swallowed; the driver's process is killed by id either way.
        Try
            If Not (driverInstance Is Nothing) Then
                driverInstance.Quit()
            End If
        Catch ex As Exception

        End Try
        killprocessbyId(WebServiceProcessId)
        writer.WriteLine("killing myself....")
        killMySelf()

        writer.WriteLine("killing workerthread....")
        If bHttpdRun Then httpdStop()
        Try
            ' Any exception in this block skips all remaining thread shutdown, including the
            ' listener thread, and is swallowed.
            For index = 0 To _workers.Count - 1
                _workers.Item(index).Interrupt()
                If Not _workers(index).Join(2000) Then
                    _workers.Item(index).Abort()
                End If
            Next
            writer.WriteLine("killing listner thread....")
            _listenerThread.Interrupt()
            If Not _listenerThread.Join(2000) Then
                _listenerThread.Abort()
            End If
        Catch ex As Exception

        End Try
        writer.WriteLine("closed done!")
        writer.Close()
    End Sub

    ''' <summary>
    ''' Checks run in order: an exact match with the free-movie home, then any URL containing
    ''' "wavve", then a title other than Chr(0) opens through launchChromeUrl. A Chr(0) title falls
    ''' through to LaunchChromeSite.
    ''' </summary>
    Private Sub btnService1_Click(sender As Object, e As EventArgs)
        If strService1Url = strFreeMovieHome Then
            Pellatra_FreeMovie()
            Exit Sub
        End If
        If strService1Url.IndexOf("wavve") >= 0 Then
            LaunchWavveOn(strService1Url, strService1Title, 0)
            Exit Sub
        End If
        If strService1Title <> Chr(0) Then
            launchChromeUrl(strService1Url, strService1Title)
        Else
            LaunchChromeSite(strService1Url, "", False, False, 0)
        End If

    End Sub

    ''' <summary>
    ''' Same dispatch as btnService1_Click, using the Service2 URL and title.
    ''' </summary>
    Private Sub btnService2_Click(sender As Object, e As EventArgs)
        If strService2Url = strFreeMovieHome Then
            Pellatra_FreeMovie()
            Exit Sub
        End If
        If strService2Url.IndexOf("wavve") >= 0 Then
            LaunchWavveOn(strService2Url, strService2Title, 0)
            Exit Sub
        End If
        If strService2Title <> Chr(0) Then
            launchChromeUrl(strService2Url, strService2Title)
        Else
            LaunchChromeSite(strService2Url, "", False, False, 0)
        End If
    End Sub

    Private Sub lblMotel_Name_Click(sender As Object, e As MouseEventArgs) Handles lblMotel_Name.Click
        ' A right click offers the exit prompt only when bHideBottom is False; Close then triggers
        ' the close handler above. Any other button opens the motel message page when one is set,
        ' then calls doWindowcontrol(True).
        If e.Button = MouseButtons.Right Then
            If Not bHideBottom Then
                If MessageBox.Show("OTT 런처를 종료하시겠습니까?", "OTT 런처 2.0", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    Close()
                End If
            End If
        Else
            If strMotelMessageUrl <> "" Then
                launchChromeUrl(strMotelMessageUrl, strMotelMessageTitle)
            End If
            doWindowcontrol(True)
        End If

    End Sub

    ''' <summary>
    ''' Builds the premium URL with id set to the MAC address. Without a browser path the shell
    ''' opens the URL; otherwise the browser starts with --app. If a window with the premium caption
    ''' already exists, it is restored and focused instead of starting a second one.
    ''' </summary>
    Private Sub btnPremium_Click(sender As Object, e As EventArgs)
        Dim pellaTraVod As String, browserPath As String

        Dim windowPtr As IntPtr
        Dim processinfo As ProcessStartInfo
        pellaTraVod = makeValidUrl(strPremiumMovieHome, "id=" & strMac_address)
        browserPath = getBrowserPath()
        ChangeDefaultAudio(True)

        If browserPath = "" Then
            Process.Start(pellaTraVod)
        Else
            processinfo = New ProcessStartInfo(browserPath, "--app=" & pellaTraVod)

            windowPtr = FindWindowByCaption(IntPtr.Zero, strPremiumTitle)
            If windowPtr = IntPtr.Zero Then
                pPremiumVodprocess = Process.Start(processinfo)
            Else
                ShowWindow(windowPtr, 9) 'restore
                SetForegroundWindow(windowPtr)
            End If
        End If
    End Sub
    Private Sub btnCTV_Click(sender As Object, e As EventArgs)
        Dim windowPtr As IntPtr
        Dim ctvPass As DialogResult
        windowPtr = FindWindowByCaption(IntPtr.Zero, strCtvTitle)
        If windowPtr = IntPtr.Zero Then
            If bAdultPass Then
                ' The hint keeps the first two characters of the code and masks the rest with
                ' asterisks. For example, a 6-character code "ab1234" shows as "ab****". Codes
                ' must be 2 to 33 characters long to fit the 31-asterisk source.
                With New frmPassword(strCTV_adult_Pass, strCTV_adult_Pass.Substring(0, 2) & "*******************************".Substring(0, strCTV_adult_Pass.Length - 2))

                    .setTxtColorandText(Color.Red, "성인인증코드를 입력하세요")
                    ctvPass = .ShowDialog
                    .Dispose()
                End With
                ' Any result other than Yes, including closing the dialog, counts as a failed
                ' code.
                If ctvPass <> DialogResult.Yes Then
                    MsgBox("성인인증코드가 일치하지 않습니다.", MsgBoxStyle.OkOnly, "CTV 성인방송")
                    Exit Sub
                End If
            End If


            ChangeDefaultAudio(True)
            LaunchMediaPlayer()
        Else
            ShowWindow(windowPtr, 9) 'restore
            SetForegroundWindow(windowPtr)
        End If

    End Sub

    Private Sub pingprocess(index As Integer, sname As String)

        ' Runs on the worker thread started by the timer handler, not on the UI thread.
        getTicketandPing(index, True, "", "")
        Console.WriteLine(sname & " ping done..")
        If Not ottServices(index).bbusy Then
            If ottServices(index).idlestart < Now.AddMinutes(-1 * intMaxUnbusyTime) Then
                If ottServices(index).windowid <> "" And ottServices(index).seqid <> "" And ottServices(index).bautologout Then
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Without a browser path, the URL alone goes to the shell and bAutologincoupone is cleared.
    ''' Otherwise the URL with " --incognito" becomes the browser's argument string and
    ''' bLaunchPopup is set.
    ''' </summary>
    Private Sub launchsecret(url As String)
        Dim browserPath As String
        Dim processinfo As ProcessStartInfo

        browserPath = getBrowserPath()
        If browserPath = "" Then
            Process.Start(url)
            bAutologincoupone = False
            Exit Sub
        End If
        processinfo = New ProcessStartInfo(browserPath, url + " --incognito")
        bLaunchPopup = True
        System.Diagnostics.Process.Start(processinfo)

    End Sub

    ''' <summary>
    ''' One handler for all seven service timers. The timer's Tag names the service, and
    ''' FindServicebytag maps that name to its ottServices slot.
    ''' </summary>
    Private Sub serviceTimer_Tick(sender As Object, e As EventArgs) Handles TvingTimer.Tick, DisneyplusTimer.Tick, WavveTimer.Tick, WatchaTimer.Tick, NetflixTimer.Tick, AppletvplusTimer.Tick, CoupangplayTimer.Tick
        Dim sname As String
        Dim findex As Integer

        sname = sender.tag
        findex = FindServicebytag(sname)

        With ottServices(findex)
            Try

                ' The timer is restarted right after the thread starts, without waiting for the
                ' ping. A ping slower than the interval can therefore overlap the next one for the
                ' same slot.
                sender.Stop()
                Dim t As Thread
                t = New Thread(New ThreadStart(Sub() pingprocess(findex, sname)))
                t.Start()
                sender.Start()

            Catch e1 As Exception
                Console.WriteLine(e1.Message)
                ' The timer is restarted even after a failure, so pinging continues.
                sender.start()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' One handler for every launcher button, routed by Tag. The button stays disabled for the
    ''' whole call, including the 3-second pause at the end.
    ''' </summary>
    Private Sub mlButton_Click(sender As Object, e As EventArgs) Handles btnPremium.Click, Button1.Click, Button2.Click, Button3.Click, btnCTV.Click, btnService1.Click, btnService2.Click, PictureBox1.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button10.Click, Button11.Click, Button12.Click
        Dim serviceIndex As Integer
        sender.enabled = False 'Disable button
        If Not bReadyGetCommand Then
            MsgBox("잠시 후에 이용해 주시기 바랍니다.")
            sender.Enabled = True
            Exit Sub
        End If
        ' When chkRuntime reports True for this tag, the startup procedure runs again and the form
        ' is shown before dispatch.
        If chkRuntime(sender.tag) Then
            InitialProcedure()
            Me.Show()
        End If

        Select Case sender.tag
            Case "Freemovie"
                Pellatra_FreeMovie()
            Case "Wavveon"
                If checkExtension() Then
                    WavveOnBtn()
                Else
                    MsgBox("OTT 서비스를 이용하시려면 브라우저 확장프로그램을 모두 기동해야 합니다.", MsgBoxStyle.Critical, title:="PC OTT 서비스")

                End If

            Case "Netflix", "Tving", "Disneyplus", "Wavve", "Watcha", "Appletvplus", "Coupangplay"
                Console.WriteLine(sender.tag)
                If checkExtension() Then
                    serviceIndex = FindServicebytag(sender.tag)
                    Console.WriteLine("{0}", serviceIndex)
                    ' The slot is marked as guest before CookieBtn runs for it.
                    ottServices(serviceIndex).bguest = True
                    CookieBtn(sender, e)
                Else
                    MsgBox("OTT 서비스를 이용하시려면 브라우저 확장프로그램을 모두 기동해야 합니다.", MsgBoxStyle.Critical, title:="PC OTT 서비스")

                End If
            Case "Youtube"
                Call Button1_Click(sender, e)
            Case "Premium"
                Call btnPremium_Click(sender, e)
            Case "CTV"
                Call btnCTV_Click(sender, e)
            Case "Service1"
                Call btnService1_Click(sender, e)
            Case "Service2"
                Call btnService2_Click(sender, e)
            Case "Websecret"
                Dim url As String
                ' For free-site buttons, the button's TabIndex doubles as the index into
                ' listFreesites.
                url = listFreesites(sender.tabindex).siteurl
                LaunchChromeSite(url, "", True, False, 0)
            Case "Web"
                Dim url As String
                url = listFreesites(sender.tabindex).siteurl
                LaunchChromeSite(url, "", False, False, 0)
            Case "Homepage"
                PictureBox1_Click(sender, e)
            Case "Registered"
                doWindowcontrol(True)


            ' Unknown tags open the free site at the button's TabIndex in incognito mode.
            Case Else ' Web Secretmode open
                Dim url As String
                url = listFreesites(sender.tabindex).siteurl
                launchsecret(url)
        End Select
        mLbuttonPressed = False
        ' Sleeping blocks the UI thread for 3 seconds. DoEvents then handles the queued clicks
        ' while the button is still disabled, so they are dropped before it is re-enabled.
        Threading.Thread.Sleep(3000)
        System.Windows.Forms.Application.DoEvents()
        sender.enabled = True
    End Sub

    Private Sub button_MouseHover(sender As Object, e As EventArgs) Handles btnPremium.MouseHover, Button1.MouseHover, Button2.MouseHover, Button3.MouseHover, btnCTV.MouseHover, Button4.MouseHover, Button5.MouseHover

    End Sub
    Private Function httpdStart() As Boolean
        prefixes = strPrefixes
        Dim nPort As Integer
        nPort = CType(Int(prefixes.Substring(17, 4)), Integer)
        Try
            If ServerStart(nPort) = False Then
                If AddAddress(prefixes.Substring(0, 22)) = True Then
                    Return ServerStart(nPort)
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' No return type is declared, so this returns Object holding True or False.
    ''' </summary>
    Private Function AddAddress(ByVal address As String)
        Try
            ' A double quote would break out of the quoted url argument passed to netsh, so such
            ' addresses are refused.
            If address.IndexOf(""""c) >= 0 Then
                Return False
            End If
            Dim dsargs As String = String.Format("http add urlacl url=""{0}""", address)
            dsargs &= " user=" & "Everyone"
            ' The runas verb needs UseShellExecute True, which is why the shell starts netsh
            ' elevated.
            Dim psi = New ProcessStartInfo("netsh", dsargs) With {
                .Verb = "runas",
                .CreateNoWindow = True,
                .WindowStyle = ProcessWindowStyle.Hidden,
                .UseShellExecute = True
            }
            ' True means netsh ran to completion; its exit code is not examined.
            Process.Start(psi).WaitForExit()
        Catch exx As Exception
            Console.WriteLine(exx.Message)
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Slots 0 to 8 are matched on the exact sitetitle, without the extra character the close
    ''' handler appends. A slot without a title is skipped, and a window still there after 50
    ''' kills, about five seconds, is left.
    ''' </summary>
    Public Sub killPayService()
        Dim index As Integer
        Dim tries As Integer
        For index = 1 To 9
            tries = 0
            Do While ottServices(index - 1).sitetitle <> "" And tries < 50
                If FindWindowByCaption(IntPtr.Zero, ottServices(index - 1).sitetitle) <> IntPtr.Zero Then
                    KillProcessbyCaption(ottServices(index - 1).sitetitle)
                    tries += 1
                    Thread.Sleep(100)
                Else
                    Exit Do
                End If
            Loop
        Next
    End Sub

    Private Sub httpdStop()
        ' The flag is cleared both before and after StopServer.
        bHttpdRun = False
        StopServer()
        bHttpdRun = False
    End Sub

    Private Function readPostHttpRequest(request As System.Net.HttpListenerRequest) As Object
        ' Requests without a body yield an empty string; otherwise the whole body is decoded with
        ' the request's own content encoding.
        If request.HasEntityBody = False Then
            Return ("")
        End If

        Dim body As IO.Stream = request.InputStream
        Dim encoding As System.Text.Encoding = request.ContentEncoding
        Dim reader As IO.StreamReader = New IO.StreamReader(body, encoding)

        Dim s As String = reader.ReadToEnd()

        body.Close()
        reader.Close()
        Return s
    End Function

    Private Sub HttpResponse(response As System.Net.HttpListenerResponse, responseString As String)
        Dim buffer() As Byte
        Dim output As IO.Stream
        ' The response allows any origin, so browser pages from other sites can read it.
        response.Headers.Set("Access-Control-Allow-Origin", "*")
        response.Headers.Set("http-equiv", "Content-Security-Policy")
        response.Headers.Set("content", "upgrade-insecure-request")
        ' An empty responseString sends headers only. The body is always UTF-8, whatever encoding
        ' the request used.
        If responseString <> "" Then
            buffer = System.Text.Encoding.UTF8.GetBytes(responseString)
            output = response.OutputStream
            Try
                output.Write(buffer, 0, buffer.Length)
            Catch ex As Exception
                ' After a failed write the response is closed here, and the second close below has
                ' its own Try so its error is swallowed.
                If Not (response Is Nothing) Then response.Close()

            End Try
        End If
        If Not (response Is Nothing) Then

            Try
                response.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
