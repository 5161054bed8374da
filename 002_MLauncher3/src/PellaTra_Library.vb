Imports Microsoft.Win32
Imports System.IO
Imports System.Web
Imports System.Net
Imports System.Text
Imports System.Web.HttpUtility
Imports System.Xml.XPath
Imports System.Security.Cryptography
Imports Ionic.Zip
Imports InputHelper
Imports System.Management


Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Collections.Generic

Partial Public Module PellaTra_Library

    '2020.01.14
    Public Sub ReadConfirmStatus()
        ' The "C" prefix is sent to the server together with the browser version, so the server
        ' receives a value such as "C" followed by the version string.
        Dim browserver As String = "C" & GetChromeVersion(True)
        Console.WriteLine("2073")
        ' If no address comes back (empty string), the whole fetch is skipped and ReadConfirmTime
        ' is left unchanged, so every setting keeps its earlier value.
        strMac_address = GetMac4000(getMac("*"))

        If strMac_address <> "" Then
            Dim strOs As String = ""
            ' If the registry read fails, the OS name stays empty and is still sent, so the
            ' request goes ahead without it.
            Try
                strOs = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\windows nt\currentversion", "ProductName", Nothing)
                Console.WriteLine(strOs)
            Catch ex As Exception

            End Try
            Console.WriteLine("2088")
            ' The server sends its settings back in the response headers, not in the body, so the
            ' body is never read.
            Dim req As HttpWebRequest = WebRequest.Create("https://ott.example/API/php/API5002.php")
            req.Method = "POST"

            ' The form fields are joined as plain text in this order; the server identifies the
            ' room by mac_address.
            Dim data As String = "mac_address=" & strMac_address & "&version=" & strAssemblyVersion & "&bversion=" & browserver & "&os=" & strOs
            Dim bytes As Byte() = New Byte(data.Length) {}
            bytes = Encoding.UTF8.GetBytes(data)
            req.ContentType = "application/x-www-form-urlencoded"
            req.ContentLength = bytes.Length

            req.UserAgent = constUseragent

            ' Writing the request and reading the response are outside any Try, so a network or
            ' HTTP error is thrown to the caller and none of the settings below are assigned.
            Dim reqstr As Stream = req.GetRequestStream()
            reqstr.Write(bytes, 0, bytes.Length)
            reqstr.Close()

            Dim rslt As HttpWebResponse = req.GetResponse
            Dim dhead As Dictionary(Of String, String) = New Dictionary(Of String, String)()
            ' The headers are copied into an ordinary Dictionary, whose lookups are
            ' case-sensitive, so every key read below must match the server's header spelling
            ' exactly (for example "blaunchincognitoEx" and "netflixBtnEnabled").
            For i As Integer = 0 To rslt.Headers.Count - 1
                dhead.Add(rslt.Headers.Keys(i), rslt.Headers(i))
            Next
            rslt.Close()
            Console.WriteLine("2124")

            ' Any missing header throws KeyNotFoundException and jumps straight to the Catch.
            ' Globals assigned before the missing key take the new values, while those after it
            ' keep their old ones, so the order of these reads matters.
            Try
                ' Every IIf flag in this block is True only for an exact "Y" (or the stated
                ' literal); an empty value, a lowercase value or any other value gives False.
                bLaunchIncognito3 = IIf(dhead("blaunchincognito3") = "Y", True, False)
                bLaunchIncognitoEx = IIf(dhead("blaunchincognitoEx") = "Y", True, False)
                browsertarget = dhead("chrometarget")

                bisSuperUser = IIf(dhead("superuser") = "Y", True, False)
                bisAdmin = IIf(dhead("admin") = "Y", True, False)

                bRegister = IIf(dhead("Register") = "OK", True, False)

                ' bInstalled is False only when confirm is exactly "M". Any other value, including
                ' empty, counts as installed and loads the room-specific block below.
                bInstalled = IIf(dhead("confirm") = "M", False, True)
                If bInstalled Then
                    bFreemovie = IIf(dhead("freemovie") = "Y", True, False)

                    bAdultCheck = IIf(dhead("ctv_check") = "Y", True, False)

                    deviceForTV = UTFconversion(dhead("sound1"))
                    deviceForPC = UTFconversion(dhead("sound2"))

                    ' bAutoSetSound needs the exact text "YES", while strAutoSound keeps the raw
                    ' value whatever it is.
                    bAutoSetSound = IIf(dhead("tv_sound") = "YES", True, False)

                    strAutoSound = dhead("tv_sound")

                    '2020.01.15 add
                    If bAutoSetSound Then
                        ' The index is 0 when tv_sound is "YES" and 1 otherwise, so it always
                        ' holds one of these two values.
                        intIndexAutoSetSound = 0
                    Else
                        intIndexAutoSetSound = 1
                    End If

                    strMotel_Code = dhead("code")
                    strMotel_Name = dhead("name")
                    strRoom_Number = dhead("room")

                    strMotel_Name = UTFconversion(strMotel_Name)

                    ' "["(0) passes the single Char '[' to removeKeyafter, not a one-character
                    ' string.
                    strMotel_Name = removeKeyafter(strMotel_Name, "["(0))
                    strHandPhone = dhead("handphone")

                    bWavveOn = IIf(dhead("wavveon") = "Y", True, False)

                    strFreemovieLogo = dhead("freemovielogo")
                    strWavveonLogo = dhead("wavveonlogo")

                    strFreeMovieCloud = dhead("freemoviecloud")
                    strWavveonCloud = dhead("wavveoncloud")
                    strConfig_Pass = dhead("config_pass")
                    strCTV_adult_Pass = dhead("ctv_adult_pass")
                    ' When the received password is exactly "111111", bAdultPass is False; any
                    ' other value, including empty, sets it True.
                    If strCTV_adult_Pass = "111111" Then
                        bAdultPass = False
                    Else
                        bAdultPass = True
                    End If

                    ' The password is first passed through implodeescape, and encryptCode is
                    ' applied to that result; the plain value stays in strCTV_adult_Pass.
                    strEnc_adult_Pass = encryptCode(implodeescape(strCTV_adult_Pass))
                    bNohard = IIf(dhead("nohard") = "Y", True, False)


                    bEventTicket = IIf(dhead("eventticket") = "Y", True, False)
                    strEventHome = dhead("eventhome")
                    ' Convert.ToInt32 throws FormatException on empty or non-numeric text. That
                    ' exception ends the whole Try, so none of the later settings are loaded.
                    intUsedCoupone = Convert.ToInt32(dhead("usedcoupone"))
                    intCouponeLimit = Convert.ToInt32(dhead("couponelimit"))
                    ' The two flags run in opposite directions: bPositionDefault becomes False
                    ' when m_y is "1", and bHideDefault becomes True when m_x is "1".
                    bPositionDefault = IIf(dhead("m_y") = "1", False, True)
                    bHideDefault = IIf(dhead("m_x") = "1", True, False)

                    bGuideShow = IIf(dhead("pcguide") = "Y", True, False)

                    strNetflixAppId = dhead("netflixappid")
                    bProxy = IIf(dhead("proxy") = "Y", True, False)
                    strCNSflag = dhead("cnsflag")

                    strMotelMessageUrl = dhead("motelmessageurl") 'url
                    strMotelMessageTitle = dhead("motelmessagetitle") 'title
                    strMotelMessageTooltip = UTFconversion(dhead("motelmessagetooltip")) 'tooltip

                    strWavveOnCookieAppId = dhead("wavveoncookie")

                    bOttLabelimage = IIf(dhead("ottlableimage") = "Y", True, False)

                    bmnrank = IIf(dhead("mnrank") = "Y", True, False)

                    bwvrank = IIf(dhead("wvrank") = "Y", True, False)

                    bnfrank = IIf(dhead("nfrank") = "Y", True, False)

                    btvrank = IIf(dhead("tvrank") = "Y", True, False)

                    bdprank = IIf(dhead("dprank") = "Y", True, False)
                    bwcrank = IIf(dhead("wcrank") = "Y", True, False)

                    bogrank = IIf(dhead("ogrank") = "Y", True, False)


                    bnfhelper = IIf(dhead("nfhelper") = "Y", True, False)
                End If


                ' Everything from here on is read whether or not bInstalled is set, so these
                ' headers must be present even for a room that is not installed.
                Console.WriteLine("2208")
                bSecure = IIf(dhead("secureflag") = "Y", True, False)



                strPrefixes = dhead("prefixes")
                strUrlforAPI = dhead("urlforapi")
                ' The cookie URL is the API base with the script name appended directly, so
                ' urlforapi must end with its own path separator. logRentState builds its URL from
                ' the same base.
                strCookieFetchUrl = strUrlforAPI & "API6009.php"
                bLockFeature = IIf(dhead("lockfeature") = "Y", True, False)

                bscrollnews = IIf(dhead("scrollnews") = "Y", True, False)

                btaglog = IIf(dhead("taglog") = "Y", True, False)

                bNetflix = IIf(dhead("netflix") = "Y", True, False)
                ' Each service's Guest flag starts as a copy of the server flag read just before
                ' it, at the moment of this read.
                bNetflixGuest = bNetflix
                strNetflixAppId = dhead("netflixappid")
                strNetflixUrl = dhead("netflixurl")
                bnetflixBtnEnabled = IIf(dhead("netflixBtnEnabled") = "Y", True, False)

                strNetflixTitle = UTFconversion(dhead("netflixtitle"))

                strNetflixLogo = dhead("netflixlogo")
                strNetflixCloud = dhead("netflixcloud")

                bTving = IIf(dhead("tving") = "Y", True, False)
                bTvingGuest = bTving

                strTvingUrl = dhead("tvingurl")
                strTvingAppid = dhead("tvingappid")
                btvingBtnEnabled = IIf(dhead("tvingBtnEnabled") = "Y", True, False)
                strTvingTitle = UTFconversion(dhead("tvingtitle"))
                strTvingLogo = dhead("tvinglogo")
                strTvingCloud = dhead("tvingcloud")

                bDisneyplus = IIf(dhead("disneyplus") = "Y", True, False)
                bDisneyplusGuest = bDisneyplus

                strDisneyplusUrl = dhead("disneyplusurl")
                strDisneyplusAppid = dhead("disneyplusappid")
                bdisneyplusBtnEnabled = IIf(dhead("disneyplusBtnEnabled") = "Y", True, False)
                strDisneyplusTitle = UTFconversion(dhead("disneyplustitle"))
                strDisneyplusLogo = dhead("disneypluslogo")
                strDisneyplusCloud = dhead("disneypluscloud")

                bOngi = IIf(dhead("ongi") = "Y", True, False)
                bOngiGuest = bOngi

                strOngiUrl = dhead("ongiurl")
                strOngiAPpid = dhead("ongiappid")
                bONgiBtnEnabled = IIf(dhead("ongiBtnEnabled") = "Y", True, False)
                strOngiTitle = UTFconversion(dhead("ongititle"))
                strOngiLogo = dhead("ongilogo")
                strOngiCloud = dhead("ongicloud")

                bWavve = IIf(dhead("wavve") = "Y", True, False)
                bWavveGuest = bWavve

                strwavveUrl = dhead("wavveurl")
                strWavveAppid = dhead("wavveappid")
                bwavveBtnEnabled = IIf(dhead("wavveBtnEnabled") = "Y", True, False)
                strWavveTitle = UTFconversion(dhead("wavvetitle"))
                strWavveLogo = dhead("wavvelogo")
                strWavveCloud = dhead("wavvecloud")

                bWatcha = IIf(dhead("watcha") = "Y", True, False)
                bWatchaGuest = bWatcha

                strWatchaUrl = dhead("watchaurl")
                strWatchaAppid = UTFconversion(dhead("watchaappid"))
                bwatchaBtnEnabled = IIf(dhead("watchaBtnEnabled") = "Y", True, False)
                strWatchaTitle = UTFconversion(dhead("watchatitle"))
                strWatchaLogo = dhead("watchalogo")
                strWatchaCloud = dhead("watchacloud")

                bAppletvplus = IIf(dhead("appletvplus") = "Y", True, False)
                bAppletvplusGuest = bAppletvplus

                strAppletvplusUrl = dhead("appletvplusurl")
                strAppletvplusAppid = dhead("appletvplusappid")

                IIf(dhead("appletvplusBtnEnabled") = "Y", True, False)
                strAppletvplusTitle = UTFconversion(dhead("appletvplustitle"))
                strAppletvplusLogo = dhead("appletvpluslogo")
                strAppletvplusCloud = dhead("appletvpluscloud")

                bCoupangplay = IIf(dhead("coupangplay") = "Y", True, False)
                bCoupangplayGuest = bCoupangplay

                strcoupangplayUrl = dhead("coupangplayurl")
                strCoupangplayAppid = dhead("coupangplayappid")

                IIf(dhead("coupangplayBtnEnabled") = "Y", True, False)
                strcoupangplayTitle = UTFconversion(dhead("coupangplaytitle"))
                strcoupangplayLogo = dhead("coupangplaylogo")
                strcoupangplayCloud = dhead("coupangplaycloud")

                strFavoriteOrder = dhead("favoriteorder")
                strProxyScript = dhead("proxyscript")
                strFreeMovieHome = dhead("freemoviehome")
                strIP_address = dhead("wanipo")
                strConfig_Pass = dhead("config_pass")
                strWavveonHome = dhead("wavveonhome")
                strPremiumMovieHome = dhead("premiummoviehome")
                strAdultChannelHome = dhead("adultchannelhome")
                strSliderHome = dhead("sliderhome")
                strAdminHome = dhead("adminhome")

                strPcguideImagedown = dhead("pcguideimagedown")
                strPcguideImageup = dhead("pcguideimageup")
                ' Both guide images are downloaded here, during the settings read, so a slow image
                ' host delays the rest of the assignments.
                imgPcGuidedown = GetImageFromURL(strPcguideImagedown)
                imgPcGuideup = GetImageFromURL(strPcguideImageup)

                strMessageHomeImage = dhead("messagehomeimage")
                strMessageHomeUrl = dhead("messagehomeurl")

                '2019
                strMessagehometitle = UTFconversion(dhead("messagehometitle"))
                strHomepagetitle = UTFconversion(dhead("homepagetitle"))


                '-------------------------NEW-------------
                bWavveOnBtnEnabled = IIf(dhead("wavveonenable") = "off", False, True)
                strWavveonTitle = UTFconversion(dhead("wavveontitle"))
                strFreeTitle = UTFconversion(dhead("freetitle"))
                strPremiumTitle = UTFconversion(dhead("premiumtitle"))
                strCtvTitle = UTFconversion(dhead("ctvtitle"))

                strAdminTitle = UTFconversion(dhead("admintitle"))
                ' The two service toggles check for "on", not "Y".
                bservice1Enabled = IIf(dhead("service1") = "on", True, False)
                bservice2Enabled = IIf(dhead("service2") = "on", True, False)
                strService1Caption = UTFconversion(dhead("service1.caption"))

                '------------------------RENEW------------------


                strFreeMovieTooltip = UTFconversion(dhead("freemovietooltip"))
                strWavveonTooltip = UTFconversion(dhead("wavveontooltip"))
                strNetflixTooltip = UTFconversion(dhead("netflixtooltip"))
                strTvingTooltip = UTFconversion(dhead("tvingtooltip"))
                strDisneyplusTooltip = UTFconversion(dhead("disneyplustooltip"))
                strWavveTooltip = UTFconversion(dhead("wavvetooltip"))
                strWatchaTooltip = UTFconversion(dhead("watchatooltip"))
                strOngiTooltip = UTFconversion(dhead("ongitooltip"))
                strPremiumTooltip = UTFconversion(dhead("premiumtooltip"))
                strYoutubeTooltip = UTFconversion(dhead("youtubetooltip"))
                strCtvTooltip = UTFconversion(dhead("ctvtooltip"))

                '----------NETFLIX ERROR - 2019 1016-----
                strNetflixError1 = UTFconversion(dhead("netflixerror1"))
                strNetflixError2 = UTFconversion(dhead("netflixerror2"))
                strNetflixError3 = UTFconversion(dhead("netflixerror3"))
                strNetflixError4 = UTFconversion(dhead("netflixerror4"))

                '--------------DISNEYPLUS ERROR - 2019 1112
                strDisneyplusError1 = UTFconversion(dhead("disneypluserror1"))
                strDisneyplusError2 = UTFconversion(dhead("disneypluserror2"))
                strDisneyplusError3 = UTFconversion(dhead("disneypluserror3"))

                strNetflixEmergencyUrl = dhead("netflixemergencyurl")
                strNetflixEmergencyXY = dhead("netflixemergencyxy")
                strTvingEmergencyUrl = dhead("tvingemergencyurl")
                strTvingEmergencyXY = dhead("tvingemergencyxy")
                strDisneyplusEmergencyUrl = dhead("disneyplusemergencyurl")
                strDisneyplusEmergencyXY = dhead("disneyplusemergencyxy")
                strAppletvplusEmergencyUrl = dhead("appletvplusemergencyurl")
                strCoupangplayEmergencyUrl = dhead("coupangplayemergencyurl")

                strAppletvplusEmergencyXY = dhead("appletvplusemergencyxy")
                strCoupangplayEmergencyXY = dhead("coupangplayemergencyxy")
                strWatchaEmergencyUrl = dhead("watchaemergencyurl")
                strWatchaEmergencyXY = dhead("watchaemergencyxy")

                bNetflixShare = IIf(dhead("nfshare") = "Y", True, False)
                bDisneyPlusShare = IIf(dhead("dpshare") = "Y", True, False)
                bAppletvPlusShare = IIf(dhead("apshare") = "Y", True, False)

                ' Only the first two comma-separated parts are kept, joined by a line break. For
                ' example, "Front,Desk,Call" becomes "Front" + newline + "Desk", and "Call" is
                ' dropped.
                If strService1Caption.IndexOf(",") > -1 Then
                    Dim objSplit() As String = strService1Caption.Split(",")
                    strService1Caption = objSplit(0) & Environment.NewLine() & objSplit(1)
                End If

                strService2Caption = UTFconversion(dhead("service2.caption"))

                If strService2Caption.IndexOf(",") > -1 Then
                    Dim objSplit() As String = strService2Caption.Split(",")
                    strService2Caption = objSplit(0) & Environment.NewLine() & objSplit(1)
                End If

                strService1Title = UTFconversion(dhead("service1.title"))
                strService2Title = UTFconversion(dhead("service2.title"))
                strService1Url = dhead("service1.url")
                strService2Url = dhead("service2.url")

                ' Integer.Parse throws on empty or non-numeric text, and the Catch then skips the
                ' favorite order and the free-site list below.
                intCheckInterval = Integer.Parse(dhead("checkinterval"))
                intMaxUnbusyTime = Integer.Parse(dhead("maxunbusytime"))
                intLockBound = Integer.Parse(dhead("lockbound"))
                intWatchloginterval = Integer.Parse(dhead("watchloginterval"))

                strChkFingerTime = dhead("checkfingertime")
                strRemoteSupportPath = dhead("remotesupportpath")
                strRemoteSupportPname = dhead("remotesupportpname")
                strRemoteSupportUrl = dhead("remotesupporturl")
                strRemoteSupportPath2 = dhead("remotesupportpath2")
                strRemoteSupportPname2 = dhead("remotesupportpname2")
                strRemoteSupportUrl2 = dhead("remotesupporturl2")


                ' favoriteorder needs at least nine comma-separated entries, and ottServices needs
                ' at least nine slots. With fewer entries, indexing throws inside the loop and
                ' listFreesites is not loaded.
                Dim melist As String() = strFavoriteOrder.Split(",")
                For h As Integer = 0 To 8
                    ' Adding 0 to the string makes VB convert it numerically, so " 3" becomes 3
                    ' before CInt. A non-numeric entry throws.
                    SetOttservice(CInt(melist(h) + 0), ottServices(h))
                Next
                ' The JSON is converted with UTFconversion before it is deserialized. Malformed
                ' JSON is caught by the Catch below, and listFreesites then keeps its previous
                ' value.
                listFreesites = JsonConvert.DeserializeObject(Of List(Of TFreeSite))(UTFconversion(dhead("jsonfreeservice")))
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            ' This runs even when the Catch was hit, so the timestamp records the attempt rather
            ' than a complete load.
            ReadConfirmTime = Now
        End If
    End Sub
    ''' <summary>
    ''' Every process whose name matches exactly is killed. The comparison is case-sensitive and
    ''' uses the name without ".exe". A Kill that fails, for example with access denied, throws and
    ''' stops the rest of the loop.
    ''' </summary>
    Public Sub killProcess(ByRef strProcessToKill As String)
        Dim p() As Process = Process.GetProcesses()
        For Each wProcess As Process In p
            Console.WriteLine(wProcess.ProcessName)
            If wProcess.ProcessName = strProcessToKill Then
                wProcess.Kill()
            End If
        Next
    End Sub
    ''' <summary>
    ''' The count is of processes, not windows, so one browser instance that runs several processes
    ''' adds several to n.
    ''' </summary>
    Public Function getNumberOfBrowser() As Integer
        Dim p() As Process = Process.GetProcesses()
        Dim n As Integer = 0
        For Each wProcess As Process In p
            Console.WriteLine(wProcess.ProcessName)
            If wProcess.ProcessName = _BROWSER_PROCESS_NAME Then
                n += 1
            End If
        Next
        Return n
    End Function
    ''' <summary>
    ''' The function returns False as soon as any active TCP listener on any local address uses the
    ''' port. Established connections and UDP are not checked. It has no declared type, so it
    ''' returns Object holding a Boolean.
    ''' </summary>
    Function isLocalPortisAvailable(ByVal lport As Integer)
        Dim listener As System.Net.IPEndPoint
        Dim ipProperties As System.Net.NetworkInformation.IPGlobalProperties = Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
        Dim Listeners As Net.IPEndPoint() = ipProperties.GetActiveTcpListeners()
        For Each listener In Listeners
            Console.WriteLine("open port {0}", listener.Port)
            If listener.Port = lport Then
                Return False
            End If
        Next
        Return True
    End Function
    Public Sub killChildrenProcesses(parentProcessId As UInt32)
        ' WMI is queried for every process whose parent is the given ID.
        Dim searcher As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_Process WHERE ParentProcessId=" & parentProcessId)
        Dim processCollection As ManagementObjectCollection = searcher.[Get]()
        If processCollection.Count > 0 Then
            For Each child As ManagementObject In processCollection
                Dim childProcessId As Integer = Convert.ToInt32(child.Item("ProcessId"))
                ' The launcher's own process is skipped, so the caller's process survives even if
                ' it appears as a child.
                If childProcessId <> Process.GetCurrentProcess().Id Then
                    ' Recursing first makes the grandchildren die before their parent; killing the
                    ' parent first would break the parent link used to find them. A child that
                    ' exits during this step makes GetProcessById throw, and that error is not
                    ' caught here.
                    killChildrenProcesses(CUInt(childProcessId))
                    Process.GetProcessById(childProcessId).Kill()
                End If
            Next
        End If
        processCollection.Dispose()
        searcher.Dispose()
    End Sub

    '### 2020 0122 - txt파일 다운로드
    Public Function getWebUrl(url As String) As String
        ' On any download error, the error is printed and an empty string is returned, so callers
        ' cannot tell a failure from an empty file.
        Dim str As String = ""
        Try
            Dim wClient As New WebClient()

            str = wClient.DownloadString(url)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Return str
    End Function

    Public Sub logRentState(index As Integer, status As String, Optional tag As String = "A")

        ' An index of -1 means no service was chosen, and nothing is logged.
        If index = -1 Then Return

        ' strUrlforAPI is set by ReadConfirmStatus, so that must have run first; otherwise the URL
        ' has no base.
        Dim logapi As HttpWebRequest = WebRequest.Create(strUrlforAPI & "API6010.php")

        Dim seqid As String = ottServices(index).seqid

        ' The tag follows a fixed precedence. An explicit "F" comes first, then EmergencyMode
        ' ("E"), then manualtry ("M"), and otherwise the given tag. For example, tag "A" on a
        ' service in emergency mode is sent as "&tag=E".
        Dim strTag As String = "&tag="
        If tag = "F" Then
            strTag &= "F"
        ElseIf ottServices(index).EmergencyMode Then
            strTag &= "E"
        ElseIf ottServices(index).manualtry Then
            strTag &= "M"
        Else
            strTag &= tag

        End If
        Dim idShare As String = ""

        ' The share flag is added to the form only when the service uses a shared ticket;
        ' otherwise the parameter is left out entirely.
        If ottServices(index).ShareTicket Then
            idShare = "&idshare=Y"
        End If
        logapi.Method = "POST"
        ' The seqid of the chosen service is sent as logid, which links this state to the
        ' service's current log entry.
        Dim data As String = "mac_address=" & strMac_address & "&code=" & strMotel_Code & "&logid=" & seqid & "&state=" & status & "&cpuspeed=" & bintCpuSpeed & strTag & idShare
        Dim bytes As Byte() = New Byte(data.Length) {}
        bytes = Encoding.UTF8.GetBytes(data)
        logapi.ContentType = "application/x-www-form-urlencoded"
        logapi.ContentLength = bytes.Length


        logapi.UserAgent = constUseragent
        Dim logrslt As HttpWebResponse = Nothing
        ' Unlike ReadConfirmStatus, network errors here are caught and only printed, so a failed
        ' log never interrupts the caller.
        Try
            Dim reqstr As Stream = logapi.GetRequestStream()
            reqstr.Write(bytes, 0, bytes.Length)
            reqstr.Close()
            logrslt = logapi.GetResponse()
        Catch ex As Exception
            Console.WriteLine("logRentState Exception")
            Console.WriteLine(ex.Message)
        Finally

            ' The response is closed in Finally so that its connection is released whether or not
            ' an error occurred.
            If logrslt IsNot Nothing Then logrslt.Close()

        End Try

        Console.WriteLine("logRentState Ended")

    End Sub
End Module
