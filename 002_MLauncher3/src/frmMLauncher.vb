Imports System.Threading
Imports System.Web
Imports Newtonsoft.Json
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome

Partial Public Class frmMLauncher
    Inherits Form

    'start with selenium

    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button

    ''' <summary>
    ''' The form's docked Top. Goup slides back to this value, and DockUnderMLauncher resets it on
    ''' every dock.
    ''' </summary>
    Private InitPositionY As Integer
    ''' <summary>
    ''' Holds the deserialized news JSON. GetNewsText reads its "record" table.
    ''' </summary>
    Private MovieNews As DataSet


    Friend WithEvents picPage As PictureBox


    ''' <summary>
    ''' Picked out by its Tag in startTimerbyName, like the other service timers.
    ''' </summary>
    Friend WithEvents AppletvplusTimer As System.Windows.Forms.Timer


    Friend WithEvents CoupangplayTimer As System.Windows.Forms.Timer
    Private WebDriverService As ChromeDriverService
    Private driverInstance As IWebDriver
    Private maincpu As PerformanceCounter
    Friend WithEvents pbNFHelper As PictureBox

    ''' <summary>
    ''' Runs chromedriver.exe from the fixed folder under the user profile with --version and
    ''' captures its standard output.
    ''' </summary>
    Private Function GetWebDriverVersion() As String
        Dim mver As String
        Dim oProc As New Process
        Dim pdirectory As String

        pdirectory = Environment.GetEnvironmentVariable("USERPROFILE")
        pdirectory = pdirectory + "\AppData\Local\Pellatra\Pcott\chromedriver.exe"

        ' Run Process
        oProc.StartInfo = New ProcessStartInfo
        oProc.StartInfo.UseShellExecute = False
        oProc.StartInfo.CreateNoWindow = True
        oProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        oProc.StartInfo.FileName = pdirectory
        oProc.StartInfo.Arguments = "--version"

        oProc.StartInfo.RedirectStandardError = True
        oProc.StartInfo.RedirectStandardOutput = True
        ' If the executable is missing, Start throws and the version becomes empty. The Substring
        ' below then throws too and leaves it empty.
        Try
            oProc.Start()
            mver = oProc.StandardOutput.ReadToEnd
            oProc.WaitForExit()
        Catch ex As Exception
            mver = ""
        End Try
        oProc.Dispose()
        Console.WriteLine(pdirectory)

        Console.WriteLine("checked version string is {0}", mver)
        Try
            ' Keeps the 3 characters after the 13-character product prefix and removes dots.
            ' "ChromeDriver 114.0.5735.90" gives "114", and "ChromeDriver 99.0.4844.51" gives
            ' "99." and then "99". Output shorter than 16 characters gives "".
            mver = mver.Substring(13, 3).Replace(".", "")
        Catch ex As Exception
            mver = ""
        End Try


        Return mver
    End Function

    ''' <summary>
    ''' Reads the CPU counter. A rate counter's first NextValue is usually 0, so it polls up to 100
    ''' more times while pumping messages. A counter error reports 90.
    ''' </summary>
    Private Function ReadMainCpu()
        Dim cpu As Single = 0
        Dim retry As Integer = 100
        Try
            cpu = maincpu.NextValue
            While (cpu = 0) And (retry > 0)
                cpu = maincpu.NextValue
                Application.DoEvents()
                retry -= 1

            End While

        Catch ex As Exception
            cpu = 90
        End Try
        Console.WriteLine("MainCpu is {0},{1}", cpu, retry)

        Return cpu
    End Function

    ''' <summary>
    ''' On Windows session end, marks every one of the first nine service slots that has a title and
    ''' a non-empty seqid as state "F". The loop runs 1 to 9 and indexes i - 1, so slots 0 to 8 are
    ''' covered.
    ''' </summary>
    Public Sub MySessionEndedEventHandler(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionEndedEventArgs)
        Dim i As Integer
        For i = 1 To 9
            If ottServices(i - 1).sitetitle IsNot Nothing Then
                If ottServices(i - 1).seqid <> "" Then
                    changeState(i - 1, "F")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the cached service only when checkBrowserVersion passes and the service is running.
    ''' Otherwise it builds a new service from chromedriver.exe in the current directory.
    ''' </summary>
    Private Function LaunchWebDriverService() As UInteger
        Static webservicefailcount As Integer = 0
        Dim waitchromedriver As Integer
        Dim portnumber As Integer
        If checkBrowserVersion() And (WebDriverService IsNot Nothing) Then
            If WebDriverService.IsRunning Then
                Return WebServiceProcessId
            End If
        End If
        waitchromedriver = 0
        ' Waits about one second per pass for chromedriver.exe to appear. After 11 passes it shows
        ' the message once and goes on to try the service anyway.
        While (System.IO.File.Exists("chromedriver.exe") = False)

            Threading.Thread.Sleep(1000)
            Application.DoEvents()
            waitchromedriver += 1
            If (waitchromedriver > 10) Then
                MsgBox("크롬 브라우저 버전이 80 이상인지 확인하시기 바랍니다. 계속 같은 증상이면 1500-0000 으로 연락부탁드립니다.")
                Exit While
            End If
        End While
        Try
            ' The service replaced, if any, is released first.
            If WebDriverService IsNot Nothing Then WebDriverService.Dispose()
            WebDriverService = ChromeDriverService.CreateDefaultService(Environment.CurrentDirectory, "chromedriver.exe")
            WebDriverService.HideCommandPromptWindow = True
            WebDriverService.SuppressInitialDiagnosticInformation = True

            portnumber = 7113

            ' Uses the first free local port from 7113 to 8000. If none is free, the port chosen
            ' by CreateDefaultService stays in place, and the assignment just above is overwritten
            ' by the loop.
            For portnumber = 7113 To 8000

                If isLocalPortisAvailable(portnumber) Then
                    WebDriverService.Port = portnumber
                    Exit For
                End If

            Next

            WebDriverService.Start()
            Console.WriteLine("service process id is {0}", WebDriverService.ProcessId)
        Catch ex As Exception

            ' The static counter allows at most three tries. The first and second failures sleep 3
            ' seconds and recurse. The third returns 65535, clears mLbuttonPressed and resets the
            ' counter for the next call.
            webservicefailcount += 1
            If (webservicefailcount > 2) Then
                webservicefailcount = 0
                mLbuttonPressed = False
                Return 65535
            End If
            Thread.Sleep(3000)
            Application.DoEvents()
            Return LaunchWebDriverService()
        End Try
        ' A success resets the failure count, so later failures start counting again from zero.
        webservicefailcount = 0
        WebServiceProcessId = WebDriverService.ProcessId
        Try
            Dim driverProcess As Process = Process.GetProcessById(WebServiceProcessId)
            driverProcess.EnableRaisingEvents = True
            AddHandler driverProcess.Exited, AddressOf OnProcessExit
        Catch ex As ArgumentException
            ' The driver has already ended.
        End Try
        Return WebServiceProcessId
    End Function
    ''' <summary>
    ''' Builds Chrome options for one service window: app mode on the URL passed in url, a
    ''' profile folder, the optional extension and helper flags. It then starts ChromeDriver on the
    ''' service from LaunchWebDriverService.
    ''' </summary>
    Private Sub LaunchWebDriver(strPath As String, url As String, Optional wavveon As Boolean = False, Optional nfhelper As Boolean = False)

        Dim extpath As String
        extpath = Environment.GetEnvironmentVariable("USERPROFILE") + "\AppData\Local\Pellatra\Pcott\pcott30.crx"
        Dim userdir As String
        Dim driverOptions As ChromeOptions = New ChromeOptions()

        userdir = "--user-data-dir=" + Environment.GetEnvironmentVariable("USERPROFILE") + "\AppData\Local\Pellatra\Pcott\Chrome\" + WebDriverProfileCount.ToString()

        ' When the runtime's major version is below 4, one fixed shared profile folder replaces
        ' the numbered per-launch folder.
        If Environment.Version.Major < 4 Then
            userdir = "--user-data-dir=" + Environment.GetEnvironmentVariable("USERPROFILE") + "\AppData\Local\Google\Chrome\Pellatra"
        End If

        ' The reset runs before the increment, so it targets the folder this launch uses.
        resetPasswordManagerInProfile(WebDriverProfileCount)
        WebDriverProfileCount += 1

        ' The wavveon mode opens a fixed start page first. It then navigates to url
        ' after the driver exists.
        If wavveon Then
            driverOptions.AddArguments("app=https://www.wavve.com")
        Else
            driverOptions.AddArguments("app=" + url)
            ' ChromiumVersion must be an integer string. Integer.Parse throws otherwise, and this
            ' line sits outside the Try.
            If Integer.Parse(ChromiumVersion) < 118 Then
                driverOptions.AddArguments(userdir)
            End If
        End If


        ' The extension is added only when runScript accepts the URL and the window is not a
        ' helper window.
        If runScript(url) And (nfhelper = False) Then
            driverOptions.AddExtensions(extpath)
        End If

        Try

            driverOptions.BinaryLocation = getBrowserPath()
            driverOptions.AddArguments("--disable-dev-shm-usage")
            driverOptions.AddArguments("--no-sandbox")
            driverOptions.AddArguments("--disable-notifications")
            driverOptions.AddArguments("--disable-infobars")


            ' A helper window is incognito and headless, and is placed far above the visible
            ' screen.
            If nfhelper Then
                driverOptions.AddArguments("--incognito")
                driverOptions.AddArguments("--window-position=0,-2170")
                driverOptions.AddArguments("--headless")
            End If

            ' Removes these switches from the defaults ChromeDriver adds to the command line.
            driverOptions.AddExcludedArguments("--enable-automation")
            driverOptions.AddExcludedArguments("--disable-component-update")
            Try
                ' A failure here goes on to the outer Catch, which ends the launch.
                driverInstance = New ChromeDriver(WebDriverService, driverOptions)

            Catch ex As Exception
                Throw
            End Try

            If (Environment.Version.Major < 4) Then
                Call upgradewidevinedrm()

            End If

        Catch ex As Exception
            logOttMessage(0, "driver e", ex.Message, "chrome")
            Console.WriteLine(ex.Message)
            mLbuttonPressed = False
            ' Dropping the service makes the next LaunchWebDriverService call create a new one.
            WebDriverService = Nothing
            Return
        End Try
        If wavveon Then
            Me.driverInstance.Url = url
        End If

    End Sub

    ''' <summary>
    ''' When the launcher sits at the bottom, the guide form is placed just above it. When docked at
    ''' the top (Top 0), the guide goes below it at Me.Height. Tooltips are cleared while the guide
    ''' is shown and show the free-content text while it is hidden.
    ''' </summary>
    Private Sub CtlGuideWindow()
        If bGuideShow Then
            frmGuide.Show()
            frmGuide.Left = Me.Left

            If bPositionDefault Then
                frmGuide.Top = Me.Top - frmGuide.Height

                frmGuide.pbGuide.Image = PellaTra_Library.imgPcGuidedown

            Else

                frmGuide.Top = Me.Height
                frmGuide.pbGuide.Image = PellaTra_Library.imgPcGuideup
            End If
            ToolTipforSpeaker.SetToolTip(PictureBox1, "")
            ToolTipforSpeaker.SetToolTip(lblOtt, "")

        Else
            frmGuide.Hide()
            ToolTipforSpeaker.SetToolTip(PictureBox1, getFreeContents() + " 콘텐츠를 무료로 감상하실 수 있습니다!")
            ToolTipforSpeaker.SetToolTip(lblOtt, getFreeContents() + " 콘텐츠를 무료로 감상하실 수 있습니다!")

        End If
    End Sub


    ''' <summary>
    ''' Turns a login failure reason into a message, based on the service tag. Depending on the case
    ''' it logs, locks the account or retries through LaunchCookieSite. The message box and process
    ''' kill are skipped only on the retry paths.
    ''' </summary>
    Private Sub ShowWaitMessage(index As Integer, reason As String)
        Dim errstr As String = ""
        Dim tag As String
        tag = ottServices(index).tag.ToLower
        ottServices(index).lockcount = 0
        ' The reason is URL-decoded and lowercased so the Korean and English phrases below both
        ' match.
        reason = HttpUtility.UrlDecode(reason).ToLower

        Select Case tag


            Case "netflix"
                If (reason.IndexOf("기술적인") >= 0) Or (reason.IndexOf("technical") >= 0) Then
                    errstr = strNetflixError1
                    If bLockFeature Then
                        lockUser(index, "T")
                        ottServices(index).cookies = ""
                        ottServices(index).windowid = ""
                        ottServices(index).bguest = True
                    End If
                ElseIf (reason.IndexOf("비밀번호를 재설정") >= 0) Or reason.IndexOf("reset your password") >= 0 Then
                    errstr = strNetflixError2
                    ' The time starts when the form is created; a failure more than 5 minutes after
                    ' the previous one (or after that start) resets the count to 0. Failures at 10:00,
                    ' 10:02, 10:03 and 10:04 (the first over 5 minutes after start) count 0, 1, 2, 3
                    ' and all retry. A fifth one at 10:05 reaches 4 and locks the account.
                    If lastFailPasswordOccured > Now.AddMinutes(-5) Then
                        passwordresetcounter += 1
                    Else
                        passwordresetcounter = 0
                    End If
                    lastFailPasswordOccured = Now
                    If passwordresetcounter < 4 Then
                        ' A retry whose id matches either of the last two failing ids is only
                        ' marked manual. A new id is logged and pushed into the two-slot history,
                        ' and the oldest id drops out.
                        If (ottServices(index).id = ottServices(index).lastFailUserid) Or (ottServices(index).id = ottServices(index).prevFailUserid) Then
                            ottServices(index).manualtry = True
                            LaunchCookieSite(ottServices(index).tag, "", 0, False)
                            Exit Sub
                        Else
                            logRentState(index, "P", "A")
                            ottServices(index).prevFailUserid = ottServices(index).lastFailUserid
                            ottServices(index).lastFailUserid = ottServices(index).id
                            LaunchCookieSite(ottServices(index).tag, "", 0, False)
                            Exit Sub
                        End If

                    Else
                        If bLockFeature Then
                            lockUser(index, "P")
                            ottServices(index).manualtry = True
                            ottServices(index).cookies = ""
                            ottServices(index).windowid = ""
                            ottServices(index).bguest = True

                        End If
                    End If
                ElseIf (reason.IndexOf("이메일 주소") >= 0) Or (reason.IndexOf("create a new account") >= 0) Then

                    errstr = strNetflixError3
                    logRentState(index, "I", "A")

                Else
                    errstr = strNetflixError4
                    logRentState(index, "E", "A")
                End If
            Case "disneyplus"
                If (reason.IndexOf("email") >= 0) Then

                    errstr = strDisneyplusError2
                    logRentState(index, "I", "A")
                ElseIf (reason.IndexOf("password") >= 0) Then

                    errstr = strDisneyplusError3
                    logRentState(index, "P", "A")
                Else
                    errstr = strDisneyplusError1
                    logRentState(index, "E", "A")
                End If
                ottServices(index).cookies = ""
                ottServices(index).windowid = ""
                ottServices(index).bguest = True
                ottServices(index).bsubscriber = True
            ' These tags and unknown tags set no text, so the message box below shows an empty
            ' message.
            Case "wavveon", "tving"

            Case "appletvplus"
                errstr = reason
                ottServices(index).cookies = ""
                ottServices(index).windowid = ""
                ottServices(index).bguest = True
                ottServices(index).bsubscriber = True

        End Select
        ' TopMost stays on after the box closes. Only DockUnderMLauncher clears it.
        Me.TopMost = True
        MsgBox(errstr, vbInformation, "무비넷 런처")

        Try
            ' Closes the service's browser process. A kill failure is ignored so the flag below is
            ' still cleared.
            killprocessbyId(ottServices(index).pid)
        Catch ex As Exception

        End Try
        mLbuttonPressed = False

    End Sub

    ''' <summary>
    ''' Called when a service window closes. It stops that service's timer on the UI thread and
    ''' marks the slot "F". A quick close from state "U" or "Y" counts toward a lock, and any other
    ''' close frees the window slot.
    ''' </summary>
    Private Sub HandlerWinclose(index As Integer, elasped As TimeSpan)

        Try
            If InvokeRequired Then
                BeginInvoke(New MethodInvoker(Sub()
                                                  Call stopTimerbyName(ottServices(index).tag)
                                              End Sub))

            Else
                Call stopTimerbyName(ottServices(index).tag)
            End If
            changeState(index, "F")
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        ' Compares TimeSpan text with strChkFingerTime as strings. This works position by position
        ' for the same "hh:mm:ss" format: "00:00:45.1234567" <= "00:01:00", because the fifth
        ' character '0' sorts before '1'.
        If (ottServices(index).state = "U" Or ottServices(index).state = "Y") And elasped.ToString <= strChkFingerTime Then
            Console.WriteLine("----------------------->window close by fingering!!! {0} ", elasped)
            ottServices(index).lockcount += 1
            ' The account is locked once quick closes reach intLockBound, with the lock feature on
            ' and a non-admin user. lockcount is reset to 0 in ShowWaitMessage and when SetOttservice fills the slot again.
            If (ottServices(index).lockcount >= intLockBound) And bLockFeature And (bisAdmin = False) Then
                Console.WriteLine("user block 30 minutes!!!!!!!!!!!!!! " + ottServices(index).tag)
                lockUser(index, "F")
                ottServices(index).cookies = ""
                ottServices(index).windowid = ""
                ottServices(index).bguest = True
            End If
            If ottServices(index).state = "U" Then
                logRentState(index, "U", "F")
            End If
        Else
            ottServices(index).state = "F"
            Console.WriteLine("window close : " + ottServices(index).windowid)
            ottServices(index).windowid = ""

            ' Clearing busy restarts the slot's idle period from now.
            If (ottServices(index).bbusy = True) Then
                ottServices(index).bbusy = False 'pcott reset
                ottServices(index).idlestart = Now
            End If

        End If
    End Sub
    ''' <summary>
    ''' Joins every "title" of the news JSON's "record" table, with a space after each title and one
    ''' extra space at the end. Any download, parse or missing-table error returns two spaces.
    ''' lblNews is cleared as a side effect.
    ''' </summary>
    Private Function GetNewsText()
        Dim strnews As String = ""
        Dim recvdata As String
        Try
            recvdata = Getmovienews()
            MovieNews = JsonConvert.DeserializeObject(Of DataSet)(recvdata)
            Dim mDataTable As DataTable = MovieNews.Tables("record")
            lblNews.Text = ""
            For Each dw As DataRow In mDataTable.Rows
                strnews = strnews & dw.Item("title") + " "
            Next
            strnews += " "
        Catch ex As Exception
            strnews = "  "
        End Try

        Return strnews
    End Function

    ''' <summary>
    ''' Pins a 420-pixel-wide borderless form to the right edge of the primary working area, either
    ''' at its bottom or at its top. It then records the docked position and hide distance, and
    ''' hides at once if bHideDefault is set.
    ''' </summary>
    Private Sub DockUnderMLauncher(bBottom As Boolean)
        Dim screenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim screenwidth As Integer = Screen.PrimaryScreen.WorkingArea.Width

        Me.Width = 420

        If (bBottom) Then
            Me.Top = screenHeight - Me.Height
        Else
            Me.Top = 0
        End If

        Me.Left = screenwidth - Me.Width
        Me.FormBorderStyle = FormBorderStyle.None
        Me.TopMost = False  ' foreground removed
        Try
            ' A failure to push the window to the bottom of the z-order is only logged.
            PellaTra_Library.SetWindowBottom(Me.Handle)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        hidelength = WebBrowser1.Height + btnService1.Height + 2
        bDockedFinished = True
        bHideBottom = False
        InitPositionY = Me.Top
        If bHideDefault Then
            Call Godown(hidelength)

        End If

        CtlGuideWindow()
    End Sub
    ''' <summary>
    ''' Slides down 8 pixels per step for Int(depth / 8) + 1 steps, since the For range includes its
    ''' end, and then snaps exactly. With depth 300 that is 38 steps (304 pixels), snapped back to
    ''' the start plus 301.
    ''' </summary>
    Private Sub Godown(depth As Integer)
        Dim stop1 As Double = Int(depth / 8)

        Dim i As Integer
        Dim initpos As Integer

        initpos = Me.Top

        For i = 0 To stop1
            Me.Top = Me.Top + 8
            Thread.Sleep(1)
            Application.DoEvents()
        Next


        Me.Top = initpos + depth + 1
        bHideBottom = True
        WebBrowser1.Visible = False
        CtlGuideWindow()

    End Sub

    ''' <summary>
    ''' Slides up 8 pixels at a time and switches to 1-pixel steps within 8 pixels of InitPositionY,
    ''' stopping there or after depth + 1 steps. From start plus 301 that takes 37 big steps and 5
    ''' small ones, then a final snap.
    ''' </summary>
    Private Sub Goup(depth As Integer)
        Dim stop1 As Integer = Int(800 / depth)
        Dim i As Integer
        WebBrowser1.Visible = True

        For i = 0 To depth
            If (Me.Top - 8) < InitPositionY Then
                Me.Top = Me.Top - 1
            Else
                Me.Top = Me.Top - 8

            End If
            Thread.Sleep(1)

            If Me.Top <= InitPositionY Then
                Exit For
            End If
        Next
        Me.Top = InitPositionY
        bHideBottom = False
        CtlGuideWindow()
        ToolTipforSpeaker.SetToolTip(PictureBox1, "클릭하시면 런처가 축소됩니다!")


    End Sub


    ''' <summary>
    ''' Only acts when bPositionDefault is set. It restores a hidden form or hides a shown one; with
    ''' downenable False it can only restore.
    ''' </summary>
    Public Sub doWindowcontrol(Optional downenable As Boolean = True)
        If bPositionDefault Then
            If bHideBottom = True Then
                Call Goup(hidelength)
            Else
                If downenable Then
                    Call Godown(hidelength)
                End If

            End If
            CtlGuideWindow()
        End If
    End Sub

    Private Function checkExtension() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Starts the first timer whose Tag matches name, ignoring case. The array is Object, so Tag
    ''' and ToUpper are late-bound, and each timer's Tag must hold a string. An intCheckInterval of
    ''' 5 gives 300000 ms.
    ''' </summary>
    Private Sub startTimerbyName(ByRef name As String)
        Dim ottTimerarray() As Object = {NetflixTimer, TvingTimer, DisneyplusTimer, WavveTimer,
                                        WatchaTimer,
                                        AppletvplusTimer,
                                        CoupangplayTimer}
        Dim i As Integer

        For i = 0 To ottTimerarray.Length - 1
            If ottTimerarray(i).tag.toupper = name.ToUpper Then
                ottTimerarray(i).Enabled = True
                ottTimerarray(i).Interval = intCheckInterval * 60 * 1000
                ottTimerarray(i).Start()
                Console.WriteLine(name + " Timer start!!!!! at {0}", Now)
                Exit For
            End If
        Next

    End Sub

End Class
