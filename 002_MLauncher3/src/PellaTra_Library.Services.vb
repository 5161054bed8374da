Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.HttpUtility
Imports System.Management
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports System.Reflection
Imports OpenQA
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports Ionic.Zip
Imports System.ServiceProcess


Partial Public Module PellaTra_Library
    ''' <summary>
    ''' Provides the per-service records and system helpers behind a multi-service launcher, all
    ''' sharing the module-level ottServices array indexed 0 to 8. SetOttservice fills one record
    ''' per index, resetting its assignment flag and timestamps. getOttService then hands out
    ''' subscribed records one at a time, and the Find functions map a tag, URL or window id back to
    ''' an index. getPasscode and checkstreaming use a record's tag and cloudserver to ask the
    ''' server for a passcode and to test whether a matching HTTPS connection is open. The remaining
    ''' helpers set adapter DNS, toggle the browser password-manager policy, and find or kill
    ''' browser processes, where a snapshot must be taken before the later kill.
    ''' </summary>
    Public Function getPasscode(index As Integer, userid As String) As String

        Dim apicall As String = "https://launcher.example/API/php/getpasscord.php"
        Dim content As String = ""

        ' The tag is upper-cased, so a record whose tag is stored in mixed case is always sent in
        ' capitals; userid is appended as given.
        content = "service=" + ottServices(index).tag.ToUpper + "&userid=" + userid

        Dim req As HttpWebRequest

        req = HttpWebRequest.Create(apicall)
        Dim strPasscode As String = ""
        req.Method = "POST"

        Dim sendData As Byte() = New Byte(content.Length) {}

        sendData = System.Text.Encoding.UTF8.GetBytes(content)
        req.ContentType = "application/x-www-form-urlencoded"
        ' ContentLength must equal the UTF-8 byte count rather than content.Length, because any
        ' non-ASCII character in userid takes more than one byte.
        req.ContentLength = sendData.Length
        req.UserAgent = PellaTra_Library.constUseragent
        Dim resp As HttpWebResponse = Nothing
        Try

            'send data
            Dim outStream As Stream = req.GetRequestStream()
            outStream.Write(sendData, 0, sendData.Length)
            outStream.Close()

            'receive response
            resp = req.GetResponse()

            Dim respStream As Stream = resp.GetResponseStream()
            Dim sr As StreamReader = New StreamReader(respStream, System.Text.Encoding.UTF8)
            ' The whole response body is returned as-is, with no parsing, so the caller must
            ' interpret the passcode format itself.
            strPasscode = sr.ReadToEnd()
            sr.Close()

        Catch ex As Exception
            Console.WriteLine("getPasscode Exception!")
            ' Any network or HTTP failure gives an empty string, so callers cannot tell a failed
            ' request from an empty server reply.
            strPasscode = ""
        Finally
            ' The response is closed here whether reading succeeded or not; resp stays Nothing if
            ' GetResponse itself threw.
            If resp IsNot Nothing Then
                resp.Close()
            End If
        End Try
        Return strPasscode
    End Function

    ''' <summary>
    ''' Fills msite with the fixed settings for service slot favorite (0 to 8); any other value
    ''' leaves msite untouched, and every case resets bassigned to False so getOttService can hand
    ''' the slot out again.
    ''' </summary>
    Private Sub SetOttservice(favorite As Integer, ByRef msite As TCookiesSite)

        Select Case favorite
            Case 0                'Freemovie
                msite.applicationid = ""
                msite.bbtnenable = True
                msite.bguest = bFreemovie
                msite.bsessions = False
                msite.bsubscriber = bFreemovie
                msite.cookies = ""
                msite.cookieurl = strFreeMovieHome
                msite.logopath = strFreemovieLogo
                msite.sitekname = "무비넷"
                msite.sitetitle = strFreeTitle
                msite.siteurl = strFreeMovieHome
                msite.tag = "Freemovie"
                ' Clearing bassigned here is what makes a re-initialised slot available to
                ' getOttService once more.
                msite.bassigned = False

                msite.cloudserver = strFreeMovieCloud
                msite.tooltip = strFreeMovieTooltip

                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = False

                msite.nickname = "모텔"
                msite.resetCookie = ""
                msite.rank = PellaTra_Library.bmnrank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""

                msite.lockcount = 0
                ' lastwatching is set a day back so a freshly initialised slot never looks as if
                ' it was watched recently.
                msite.lastwatching = Now.AddDays(-1)
                msite.ShareTicket = False
            Case 1                              ' wavveon
                msite.applicationid = strWavveOnCookieAppId
                msite.bbtnenable = True
                msite.bguest = bWavveOn
                msite.bsessions = False
                msite.bsubscriber = bWavveOn
                ' Cookie templates are JSON objects with url, clip, mainkey, removekey and cookies
                ' fields, where removekey is the cookie domain and cookies starts empty.
                msite.cookies = "{""url"":""https://www.wavve.com"",""clip"": ""https://www.wavve.com"",""mainkey"":"""",""removekey"":"".wavve.com"",""cookies"":"""" }"
                msite.cleancookies = "{""url"":""https://www.wavve.com"",""clip"": ""https://www.wavve.com"",""mainkey"":"""",""removekey"":"".wavve.com"",""cookies"":"""" }"
                msite.cookieurl = strWavveonHome
                msite.logopath = strWavveonLogo
                msite.sitekname = "웨이브"
                msite.sitetitle = strWavveonTitle
                msite.siteurl = strWavveonHome
                msite.tag = "Wavveon"
                msite.bassigned = False
                msite.cloudserver = strWavveonCloud
                msite.tooltip = strWavveonTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = True

                msite.nickname = "모텔"
                msite.resetCookie = "{""url"":""https://www.wavve.com/"",""clip"":""https://www.wavve.com"",""mainkey"":"""",""removekey"":"".wavve.com"",""cookies"":"""" }"
                msite.rank = bwvrank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.ShareTicket = False

            Case 2  'Netflix
                msite.applicationid = PellaTra_Library.strNetflixAppId
                msite.bbtnenable = PellaTra_Library.bnetflixBtnEnabled

                msite.bguest = PellaTra_Library.bNetflixGuest
                msite.bsessions = False
                msite.bsubscriber = PellaTra_Library.bNetflix
                msite.cookies = ""
                msite.cookieurl = PellaTra_Library.strNetflixUrl
                msite.logopath = PellaTra_Library.strNetflixLogo
                msite.sitekname = "넷플릭스"
                msite.sitetitle = PellaTra_Library.strNetflixTitle
                msite.siteurl = PellaTra_Library.strNetflixUrl
                msite.tag = "Netflix"
                msite.bassigned = False
                msite.cloudserver = strNetflixCloud
                msite.tooltip = strNetflixTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = True

                msite.nickname = "모텔"
                ' The clip field of the reset template is built from the emergency URL, so
                ' resetting a slot points it at the same emergency page that EmergencyUrl holds.
                msite.resetCookie = "{""url"": """ + strNetflixUrl + """,""clip"":""" + strNetflixEmergencyUrl + """,""mainkey"":"""",""removekey"":"".netflix.com"",""cookies"":"""" }"
                msite.rank = PellaTra_Library.bnfrank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.prevFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.EmergencyMode = False
                msite.EmergencyUrl = strNetflixEmergencyUrl
                msite.EmergencyXY = strNetflixEmergencyXY
                msite.ShareTicket = bNetflixShare

            Case 3  'Tving
                msite.applicationid = strTvingAppid
                msite.bbtnenable = btvingBtnEnabled

                msite.bguest = PellaTra_Library.bTvingGuest
                msite.bsessions = False
                msite.bsubscriber = PellaTra_Library.bTving
                msite.cookies = ""
                msite.cookieurl = PellaTra_Library.strTvingUrl
                msite.logopath = PellaTra_Library.strTvingLogo
                msite.sitekname = "티빙"
                msite.sitetitle = PellaTra_Library.strTvingTitle
                msite.siteurl = PellaTra_Library.strTvingUrl
                msite.tag = "Tving"
                msite.bassigned = False
                msite.cloudserver = strTvingCloud
                msite.tooltip = strTvingTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = True

                msite.nickname = "모텔"
                msite.resetCookie = "{""url"": """ + strTvingUrl + """,""clip"":""" + strTvingEmergencyUrl + """,""mainkey"":"""",""removekey"":"".tving.com"",""cookies"":""""}"
                msite.rank = btvrank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.prevFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.EmergencyUrl = strTvingEmergencyUrl
                msite.EmergencyXY = strTvingEmergencyXY
                msite.ShareTicket = False
            Case 4  'Disneyplus
                msite.applicationid = strDisneyplusAppid
                msite.bbtnenable = PellaTra_Library.bdisneyplusBtnEnabled

                msite.bguest = bDisneyplusGuest
                msite.bsessions = False
                msite.bsubscriber = bDisneyplus
                msite.cookies = ""
                msite.cookieurl = strDisneyplusUrl
                msite.logopath = strDisneyplusLogo
                msite.sitekname = "디즈니플러스"
                msite.sitetitle = strDisneyplusTitle
                msite.siteurl = strDisneyplusUrl
                msite.tag = "Disneyplus"
                msite.bassigned = False
                msite.cloudserver = strDisneyplusCloud
                msite.tooltip = strDisneyplusTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                ' Only this slot starts with bAutoset True; every other case sets it False.
                msite.bAutoset = True ' disneyplus auto allocation
                msite.bidnotify = True

                msite.nickname = "모텔"
                msite.resetCookie = "{""url"": """ + strDisneyplusUrl + """,""clip"":""" + strDisneyplusEmergencyUrl + """,""mainkey"":"""",""removekey"":"".disneyplus.com"",""cookies"":"""" }"
                msite.rank = PellaTra_Library.bdprank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.prevFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.EmergencyUrl = strDisneyplusEmergencyUrl
                msite.EmergencyXY = strDisneyplusEmergencyXY
                msite.ShareTicket = bDisneyPlusShare

            Case 5                  'Appletvplus
                msite.applicationid = PellaTra_Library.strAppletvplusAppid
                msite.bbtnenable = True

                msite.bguest = PellaTra_Library.bAppletvplusGuest
                msite.bsessions = False
                msite.bsubscriber = PellaTra_Library.bAppletvplus
                msite.cookies = ""
                msite.cleancookies = "{""url"":  ""https://www.portal.example/home"",""clip"":""https://www.portal.example/home"",""mainkey"":"""",""removekey"":"".watcha.net"",""cookies"":"""" }"
                msite.cookieurl = strAppletvplusUrl
                msite.logopath = strAppletvplusLogo
                msite.sitekname = "온기"
                msite.sitetitle = PellaTra_Library.strAppletvplusTitle
                msite.siteurl = PellaTra_Library.strAppletvplusUrl
                msite.tag = "Appletvplus"
                msite.bassigned = False
                msite.cloudserver = strAppletvplusCloud
                msite.tooltip = strAppletvplusTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = True

                msite.nickname = "모텔"
                msite.resetCookie = "{""url"":  ""https://tv.apple.com/kr"",""clip"":""" + PellaTra_Library.strAppletvplusEmergencyUrl + """,""mainkey"":"""",""removekey"":"".watcha.net"",""cookies"":"""" }"
                msite.rank = PellaTra_Library.baprank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.prevFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.ShareTicket = bAppletvPlusShare

            Case 6                  'watcha
                msite.applicationid = PellaTra_Library.strWatchaAppid
                msite.bbtnenable = PellaTra_Library.bwatchaBtnEnabled

                msite.bguest = PellaTra_Library.bWatchaGuest
                msite.bsessions = False
                msite.bsubscriber = PellaTra_Library.bWatcha
                msite.cookies = ""
                msite.cookieurl = strWatchaUrl
                msite.logopath = strWatchaLogo
                msite.sitekname = "왓챠"
                msite.sitetitle = strWatchaTitle
                msite.siteurl = strWatchaUrl
                msite.tag = "Watcha"
                msite.bassigned = False
                msite.cloudserver = strWatchaCloud
                msite.tooltip = strWatchaTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = True

                msite.nickname = "모텔"
                msite.resetCookie = "{""url"":  """ + PellaTra_Library.strWatchaUrl + """,""clip"":""" + strWatchaEmergencyUrl + """,""mainkey"":"""",""removekey"":"".watcha.net"",""cookies"":"""" }"
                msite.rank = PellaTra_Library.bwcrank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.prevFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.ShareTicket = False
            Case 7  'Wavve
                msite.applicationid = PellaTra_Library.strWavveAppid
                msite.bbtnenable = PellaTra_Library.bwavveBtnEnabled

                msite.bguest = bWavveGuest
                msite.bsessions = False
                msite.bsubscriber = PellaTra_Library.bWavve
                msite.cookies = ""
                msite.cookieurl = PellaTra_Library.strwavveUrl
                msite.logopath = PellaTra_Library.strWavveLogo
                msite.sitekname = "웨이브"
                msite.sitetitle = PellaTra_Library.strWavveTitle
                msite.siteurl = PellaTra_Library.strwavveUrl
                msite.tag = "Wavve"
                msite.bassigned = False
                msite.cloudserver = strWavveCloud
                msite.tooltip = strWavveTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = True

                msite.nickname = "모텔"
                msite.resetCookie = "{""url"":""https://www.wavve.com/"",""clip"":""https://www.wavve.com"",""mainkey"":"""",""removekey"":"".wavve.com"",""cookies"":"""" }"
                msite.rank = PellaTra_Library.bwvrank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.prevFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.ShareTicket = False

            Case 8  'Coupangplay
                msite.applicationid = strCoupangplayAppid
                msite.bbtnenable = True

                msite.bguest = bCoupangplayGuest
                msite.bsessions = False
                msite.bsubscriber = bCoupangplay
                msite.cookies = ""
                msite.cookieurl = strcoupangplayUrl
                msite.logopath = strcoupangplayLogo
                msite.sitekname = "쿠팡플레이"
                msite.sitetitle = strcoupangplayTitle
                msite.siteurl = strcoupangplayUrl
                msite.tag = "Coupangplay"
                msite.bassigned = False
                msite.cloudserver = strcoupangplayCloud
                msite.tooltip = strcoupangplayTooltip
                msite.id = "user"
                msite.pw = "1234"
                msite.selector = ".button"
                msite.retrycounter = 0
                msite.bAutoset = False
                msite.bidnotify = True

                msite.nickname = "모텔"
                msite.resetCookie = "{""url"":  """ + strcoupangplayUrl + """,""clip"":""" + strCoupangplayEmergencyUrl + """,""mainkey"":"""",""removekey"":"".watcha.net"",""cookies"":"""" }"
                msite.rank = bcprank
                msite.idlestart = Now
                msite.windowid = ""
                msite.lastFailUserid = ""
                msite.prevFailUserid = ""
                msite.lockcount = 0
                msite.lastwatching = Now.AddDays(-1)
                msite.ShareTicket = False
        End Select
    End Sub

    ''' <summary>
    ''' Claims the first slot from index up to 8 that is subscribed and not yet assigned, marks it
    ''' assigned, reports its position through aindex and returns its tag; repeated calls from 0
    ''' therefore hand out each subscribed slot once until SetOttservice clears bassigned.
    ''' </summary>
    Public Function getOttService(index As Integer, ByRef aindex As Integer) As String

        ' The upper bound is fixed at 8, so an index above 8 skips the loop and returns an empty
        ' string.
        For i = index To 8
            If (ottServices(i).bsubscriber = True) Then
                If (ottServices(i).bassigned = False) Then
                    ' The flag is set before returning, so two successive calls never hand out the
                    ' same slot.
                    ottServices(i).bassigned = True
                    aindex = i
                    Return ottServices(i).tag
                End If
            End If
        Next
        ' When nothing is free, aindex is left unchanged; callers must test for the empty tag
        ' rather than rely on aindex.
        Return ""
    End Function
    ''' <summary>
    ''' Downloads the image at url and decodes it, returning Nothing on any download or decode
    ''' error; the error message goes only to the console.
    ''' </summary>
    Function GetImageFromURL(ByVal url As String) As System.Drawing.Image

        Try

            Dim webClient As WebClient = New WebClient

            Dim imageStream As Stream = webClient.OpenRead(url)
            Return System.Drawing.Image.FromStream(imageStream)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Decides whether a page is playing video by looking for a marker in the URL, matched
    ''' case-insensitively; two service names have their own markers and every other name falls back
    ''' to the default one.
    ''' </summary>
    Public Function checkPlaying(ByVal service As String, url As String) As Boolean
        Dim segment As String = "pellatra"
        Select Case service.ToLower
            Case "netflix"
                segment = "com/watch"
            Case "disneyplus"
                segment = "/video/"
        End Select
        ' For example, a service whose case sets segment to "/video/" reports True for a URL
        ' containing ".../video/123" and False for a home page.
        Return url.ToLower.IndexOf(segment) >= 0
    End Function
    ''' <summary>
    ''' Finds the slot whose tag matches ignoring case, scanning the whole ottServices array rather
    ''' than a fixed 0 to 8.
    ''' </summary>
    Public Function FindServicebytag(ByVal tag As String) As Integer

        For i = 0 To ottServices.Length - 1
            If (ottServices(i).tag.ToUpper = tag.ToUpper) Then
                Return i
            End If
        Next
        ' On a miss, a modal message box showing the tag blocks the calling thread until it is
        ' dismissed, and only then is -1 returned.
        MsgBox("불편을 드려서 대단히 죄송합니다. 1500-0000 번으로 문의하세요!(" + tag + ")")
        Return -1
    End Function

    ''' <summary>
    ''' Maps a URL to a slot by looking for the known tag fragments in it, in the array's order,
    ''' then finding the slot whose tag equals that fragment.
    ''' </summary>
    Public Function FindServicebyUrl(ByVal Url As String) As Integer

        ' The order matters: a URL containing two fragments resolves to the one listed earlier,
        ' and a tag absent from this list can never be found by URL.
        Dim ottagsegment() As String = {"netflix", "disneyplus", "wavveon", "tving", "watcha", "coupangplay", "appletvplus"}
        For i = 0 To ottagsegment.Length - 1
            If (Url.ToLower.IndexOf(ottagsegment(i)) >= 0) Then
                ' If a fragment is in the URL but no slot carries that tag, the search moves on to
                ' the next fragment instead of failing.
                For j = 0 To 8
                    If (ottServices(j).tag.ToUpper = ottagsegment(i).ToUpper) Then
                        Return j
                    End If
                Next
            End If
        Next
        ' Returns -1 when no fragment appears in the URL or none maps to a slot; an empty URL
        ' always gives -1.
        Return -1
    End Function

    ''' <summary>
    ''' Matches window ids exactly and case-sensitively, returning the first slot found.
    ''' </summary>
    Public Function FindServicebywindowid(ByVal windowid As String) As Integer

        For i = 0 To 8
            ' SetOttservice resets windowid to an empty string, so searching for "" returns the
            ' lowest slot that has no window yet.
            If (ottServices(i).windowid = windowid) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Sets the DNS servers on IP-enabled adapters whose Caption equals NIC, or on every IP-enabled
    ''' adapter when NIC is "*", through the WMI Win32_NetworkAdapterConfiguration method
    ''' SetDNSServerSearchOrder.
    ''' </summary>
    Public Sub setDNS(NIC As String, DNS As String)
        Dim MO As System.Management.ManagementClass = New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim MOC As ManagementObjectCollection = MO.GetInstances()

        Dim mObj As ManagementObject
        For Each mObj In MOC
            If (CBool(mObj("IPEnabled")) = True) Then
                ' Or evaluates both sides, so the Caption comparison runs even when NIC is "*".
                If mObj("Caption").Equals(NIC) Or NIC.Equals("*") Then
                    Try
                        Dim newDNS As System.Management.ManagementBaseObject = mObj.GetMethodParameters("SetDNSServerSearchOrder")
                        newDNS("DNSServerSearchOrder") = DNS.Split(",")
                        mObj.InvokeMethod("SetDNSServerSearchOrder", newDNS, Nothing)
                    Catch ex As Exception
                        Console.WriteLine(ex.Message)
                        ' The error is logged and then re-thrown, so one failing adapter stops the
                        ' loop and adapters after it are left unchanged.
                        Throw
                    End Try
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of remote IP addresses for established TCP connections on port
    ''' 443, for checkstreaming to match against.
    ''' </summary>
    Private Function GetConnection()
        Dim MyIpGlobalProperties As IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties()
        Dim cs As String = ""
        Dim servername As String
        Dim myConnections As TcpConnectionInformation() = MyIpGlobalProperties.GetActiveTcpConnections()

        For Each tcconn In myConnections
            servername = tcconn.RemoteEndPoint.ToString
            ' The state name is compared as text, and the endpoint string must end in ":443".
            If tcconn.State.ToString.ToUpper.Equals("ESTABLISHED") And servername.EndsWith(":443") Then
                servername = servername.Substring(0, servername.Length - 4)
                If (cs.Length > 0) Then cs &= ","
                cs &= servername
            End If
        Next tcconn
        Return cs
    End Function

    ''' <summary>
    ''' Returns True when an established port-443 connection belongs to one of the comma-separated
    ''' servers in cloudserver, and records that address in cdnServerAddress.
    ''' </summary>
    Public Function checkstreaming(cloudserver As String) As Boolean
        Try
            ' "*" means any server counts, so no connections are inspected and cdnServerAddress is
            ' left as it was.
            If cloudserver.Equals("*") Then Return True
            Dim servergroup As String() = cloudserver.Split(",")
            Dim hostEntry As System.Net.IPHostEntry
            ' Each remote address is tried first as plain text against the server list, then by
            ' reverse DNS, so both IP fragments and host-name fragments can appear in cloudserver.
            Dim connections As String() = GetConnection().Split(",")

            If (connections.Length < 1) Then Return False

            For idx As Integer = 0 To connections.Length - 1
                For idy As Integer = 1 To servergroup.Length
                    ' This is a substring test, so a cloudserver entry such as "203.0.113."
                    ' matches every address in that range.
                    If connections(idx).Contains(servergroup(idy - 1)) Then
                        cdnServerAddress = connections(idx)
                        Return True
                    End If
                Next
                Try
                    ' A failed reverse lookup is swallowed so that one unresolvable address does
                    ' not stop the scan of the remaining connections.
                    hostEntry = Dns.GetHostEntry(connections(idx))
                    For idy As Integer = 1 To servergroup.Length
                        If (hostEntry.HostName.IndexOf(servergroup(idy - 1)) >= 0) Then
                            Console.WriteLine("streaming server from {0} is running!", hostEntry.HostName)
                            cdnServerAddress = connections(idx)
                            Return True
                        End If
                    Next

                Catch
                End Try
            Next
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reports whether a TCP connection to ip:port can be made, blocking until Connect succeeds or
    ''' throws; any exception, including an unresolvable host, counts as closed.
    ''' </summary>
    Public Function isPortOpen(ByVal ip As String, ByVal port As Integer) As Boolean

        Dim sock As TcpClient = New TcpClient
        Try
            sock.Connect(ip, port)
            sock.Close()
            Console.WriteLine("{0}'s port {1} is open", ip, port)
            Return True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Blocks the calling thread, polling every 100 ms, until the process reports a non-empty main
    ''' window title.
    ''' </summary>
    Public Sub WaitUntilLaunched(p As Process)
        While String.IsNullOrEmpty(p.MainWindowTitle)
            Thread.Sleep(100)
            ' Refresh is needed because Process caches MainWindowTitle; without it the loop would
            ' keep reading the first empty value.
            p.Refresh()
        End While
    End Sub
    ''' <summary>
    ''' Returns True only when the policy value PasswordManagerEnabled is 0, meaning the password
    ''' manager is turned off by policy.
    ''' </summary>
    Public Function getBrowserPolicyForPassword() As Boolean
        Try
            ' When the value or the key is absent, -1 makes the comparison False.
            Return If(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Policies\Google\Chrome", "PasswordManagerEnabled", -1), -1) = 0
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Passing True writes 0, turning the password manager off by policy, and passing False writes
    ''' 1; the write goes to the local machine hive.
    ''' </summary>
    Public Sub setBrowserPolicyForPassword(ByVal switch As Boolean)
        Dim subkey As String = "SOFTWARE\Policies\Google\Chrome"

        Dim val As Integer = IIf(switch, 0, 1) ' disabled
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the policy key, or creates it when it does not exist yet.
            regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(subkey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            regKey.SetValue("PasswordManagerEnabled", val)
            regKey.Close()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the display names of all subscribed slots 0 to 8, joined with commas in slot order,
    ''' or an empty string when none is subscribed.
    ''' </summary>
    Public Function getFreeContents() As String
        Dim servicename As String = ""

        For idx As Integer = 0 To 8
            If (ottServices(idx).bsubscriber) Then
                If (servicename <> "") Then servicename &= ","
                servicename &= ottServices(idx).sitekname
            End If
        Next
        Return servicename
    End Function

    ''' <summary>
    ''' Points the process's standard output back at the console window when it currently goes
    ''' somewhere else, so Console output stays visible.
    ''' </summary>
    Public Sub OverrideRedirection()
        Dim h As IntPtr = GetStdHandle(STD_OUTPUT_HANDLE)
        Dim b As IntPtr = CreateFile("CONOUT$", GenericRead Or GenericWrite,
                                       FileShareWrite, IntPtr.Zero,
                                       4UI, 0, IntPtr.Zero)
        ' The handles differ when standard output was redirected or never attached; in that case
        ' standard output is rebound to the console handle.
        If (b <> h) Then

            SetStdHandle(STD_OUTPUT_HANDLE, b)

            ' A new writer is needed because Console.Out keeps using the old stream; AutoFlush
            ' makes every line appear at once.
            Dim w As New StreamWriter(Console.OpenStandardOutput())
            w.AutoFlush = True
            Console.OutputEncoding = System.Text.Encoding.UTF8
            Console.SetOut(w)
        End If
    End Sub

    ''' <summary>
    ''' Returns the id of the first process whose name contains browsername and whose window
    ''' captions contain any of the comma-separated fragments in title, ignoring case, or 0 if none
    ''' does.
    ''' </summary>
    Public Function findServiceWindow(ByRef title As String, ByRef browsername As String) As UInt32
        Dim processList As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()
        ' Each process's window captions, one a line, read from the display.
        Dim captions As New Dictionary(Of Integer, String)
        EnumWindows(Function(hWnd, lParam)
                        Dim caption As New StringBuilder(1024)
                        Dim wpid As Integer
                        GetWindowText(hWnd, caption, caption.Capacity)
                        GetWindowThreadProcessId(hWnd, wpid)
                        captions(wpid) = If(captions.ContainsKey(wpid), captions(wpid) & vbLf, "") & caption.ToString()
                        Return True
                    End Function, IntPtr.Zero)
        ' title is split into a local array, so the caller's title string is never changed by the
        ' lowering below.
        Dim tittles As String() = title.Split(",")
        For idx As Integer = 0 To processList.Length - 1
            Dim pname As String = processList(idx).ProcessName.ToLower
            Dim pid As Integer = processList(idx).Id
            Dim ptitle As String = If(captions.ContainsKey(pid), captions(pid), "").ToLower
            ' browsername is ByRef, so the caller's variable is left lower-cased after the call.
            browsername = browsername.ToLower
            For idy As Integer = 0 To tittles.Length - 1
                tittles(idy) = tittles(idy).ToLower
                ' Processes without a main window have an empty title and match only an empty
                ' fragment, for example one produced by a trailing comma in title.
                If (pname.Contains(browsername) AndAlso ptitle.Contains(tittles(idy))) Then
                    Return pid
                End If
            Next
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Like findServiceWindow, but collects every matching process id into an array of 20 slots,
    ''' grown when more match, instead of stopping at the first match.
    ''' </summary>
    Public Function findServiceWindowEx(ByRef title As String, ByRef browsername As String) As UInt32()
        Dim processList As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()
        Dim tittles As String() = title.Split(",")
        ' Slots after the last match stay 0, so a zero entry marks the end of the results.
        Dim pids(19) As UInt32
        Dim idx As Integer = 0
        For idx0 As Integer = 0 To processList.Length - 1
            Dim pname As String = processList(idx0).ProcessName.ToLower
            Dim ptitle As String = processList(idx0).MainWindowTitle.ToLower
            Dim pid As Integer = processList(idx0).Id
            browsername = browsername.ToLower
            For idy As Integer = 0 To tittles.Length - 1
                tittles(idy) = tittles(idy).ToLower
                If (pname.Contains(browsername) AndAlso ptitle.Contains(tittles(idy))) Then
                    ' A process whose title matches several fragments is stored once per matching
                    ' fragment.
                    If idx > pids.Length - 1 Then ReDim Preserve pids(idx)
                    pids(idx) = pid
                    idx += 1
                End If
            Next
        Next
        Return pids
    End Function
    ''' <summary>
    ''' Records the ids of every process whose name equals pname ignoring case, which is the name
    ''' without an extension, so KilltProcessExceptSnapshot can later spare them.
    ''' </summary>
    Public Function getProcessSnapshot(ByVal pname As String) As Generic.List(Of Integer)
        Dim pidlist As New Generic.List(Of Integer)
        Dim processList As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()

        For ppi As Integer = 0 To processList.Length - 1
            If (processList(ppi).ProcessName.ToLower = pname.ToLower) Then
                pidlist.Add(processList(ppi).Id)
            End If
        Next
        Return pidlist
    End Function
    ''' <summary>
    ''' Kills every process named pname that is not in snapshot, which means those started after
    ''' getProcessSnapshot was called; the snapshot must therefore be taken before the processes to
    ''' be cleaned up are launched.
    ''' </summary>
    Public Sub KilltProcessExceptSnapshot(ByVal pname As String, ByRef snapshot As Generic.List(Of Integer))
        Dim processList As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()
        Try
            For ppi As Integer = 0 To processList.Length - 1
                If (processList(ppi).ProcessName.ToLower = pname.ToLower) Then
                    ' A missing snapshot makes IndexOf throw, and the empty Catch then ends the
                    ' whole loop without killing anything further.
                    If (snapshot.IndexOf(processList(ppi).Id) < 0) Then
                        killprocessbyId(processList(ppi).Id)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Kill failures are ignored, for example when the process has already exited or access is
    ''' denied.
    ''' </summary>
    Public Sub killprocessbyId(ByRef pid As UInt32)
        Try
            Process.GetProcessById(pid).Kill()
        Catch ex As Exception

        End Try
    End Sub
End Module
