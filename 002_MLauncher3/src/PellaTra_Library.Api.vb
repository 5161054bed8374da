Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json

Partial Public Module PellaTra_Library

    ''' <summary>
    ''' Posts the form data to url the way logRentState does and returns the response body (UTF-8)
    ''' and, through result and headers, its "result" header and all its headers; any error gives an
    ''' empty body and result, and no headers.
    ''' </summary>
    Private Function callApi(url As String, data As String, Optional ByRef result As String = "", Optional ByRef headers As WebHeaderCollection = Nothing) As String
        Dim body As String = ""
        result = ""
        headers = Nothing
        Try
            Dim req As HttpWebRequest = WebRequest.Create(url)
            req.Method = "POST"
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(data)
            req.ContentType = "application/x-www-form-urlencoded"
            req.ContentLength = bytes.Length
            req.UserAgent = constUseragent
            Using reqstr As Stream = req.GetRequestStream()
                reqstr.Write(bytes, 0, bytes.Length)
            End Using
            Using rslt As HttpWebResponse = req.GetResponse()
                Using sr As New StreamReader(rslt.GetResponseStream(), Encoding.UTF8)
                    body = sr.ReadToEnd()
                End Using
                headers = rslt.Headers
                result = headers("result") & ""
            End Using
        Catch ex As Exception
            Console.WriteLine(url & " Exception")
            Console.WriteLine(ex.Message)
        End Try
        Return body
    End Function

    ''' <summary>
    ''' Without bPing: fetches the service's ticket (TJsoncontext JSON) from strCookieFetchUrl, asking
    ''' for the account userid where given, and fills ottServices(index) from it; False when the
    ''' server has no account for the service. With bPing: only tells the server that the slot's
    ''' ticket is still in use; False when the server no longer holds it for this PC.
    ''' </summary>
    Public Function getTicketandPing(index As Integer, Optional bPing As Boolean = False, Optional userid As String = "", Optional extra As String = "") As Boolean
        If index < 0 Then Return False
        Dim data As String = "mac_address=" & strMac_address & "&code=" & strMotel_Code & "&service=" & ottServices(index).tag &
            "&appid=" & HttpUtility.UrlEncode(ottServices(index).applicationid) & "&userid=" & HttpUtility.UrlEncode(userid) &
            "&logid=" & ottServices(index).seqid & "&ping=" & IIf(bPing, "Y", "N") & "&extra=" & HttpUtility.UrlEncode(extra)
        Dim headers As WebHeaderCollection = Nothing
        Dim body As String = callApi(strCookieFetchUrl, data, , headers)
        If headers Is Nothing Then Return False
        ottServices(index).RepairMode = headers("repair") = "Y"
        ' An empty answer is the server's refusal: no free account, or no ticket to ping.
        If body = "" Then Return False
        If bPing Then Return True

        Dim ticket As TJsoncontext = JsonConvert.DeserializeObject(Of TJsoncontext)(body)
        With ottServices(index)
            .cookies = JsonConvert.SerializeObject(ticket.sessions)
            .cleancookies = .cookies
            .applicationid = ticket.appid
            .id = ticket.cookieid
            .pw = ticket.cookiepw
            .selector = ticket.cookieselector
            .userloginid = ticket.userloginid
            .passwordid = ticket.passwordid
            .nickname = ticket.nickname
            .bautologout = ticket.autologout = "Y"
            .bAutoset = ticket.autoset = "Y"
            .bidnotify = ticket.idnotify = "Y"
            .EmergencyMode = ticket.emergency = "Y"
            .seqid = headers("seqid") & ""
            .bsessions = True
            .state = "Y"
            .launchtime = Now
        End With
        Return True
    End Function

    ''' <summary>
    ''' Reports the slot's state to the server ("F": the window is closed and the ticket is free
    ''' again). The slot's own state is left to the caller.
    ''' </summary>
    Public Sub changeState(index As Integer, state As String)
        callApi(strUrlforAPI & "API6011.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code & "&service=" & ottServices(index).tag &
                "&logid=" & ottServices(index).seqid & "&state=" & state)
    End Sub

    ''' <summary>
    ''' Reports that the slot's account must be locked, for reason "T" (technical error), "P"
    ''' (password reset) or "F" (windows closed too quickly).
    ''' </summary>
    Public Sub lockUser(index As Integer, reason As String)
        callApi(strUrlforAPI & "API6012.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code & "&service=" & ottServices(index).tag &
                "&userid=" & HttpUtility.UrlEncode(ottServices(index).id) & "&logid=" & ottServices(index).seqid & "&reason=" & reason)
    End Sub

    ''' <summary>
    ''' Sends one error line to the server's log.
    ''' </summary>
    Public Sub logOttMessage(errcode As Integer, title As String, message As String, tag As String)
        callApi(strUrlforAPI & "API6013.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code & "&errcode=" & errcode &
                "&title=" & HttpUtility.UrlEncode(title) & "&message=" & HttpUtility.UrlEncode(message) & "&tag=" & HttpUtility.UrlEncode(tag))
    End Sub

    ''' <summary>
    ''' True when the room may play the event now. Sets intUsedCoupone, intCouponeLimit and
    ''' intRemainTime (seconds to wait) from the server's answer; False when the server is not
    ''' reached.
    ''' </summary>
    Public Function ReadCouphoneStatus() As Boolean
        Dim result As String = ""
        Dim headers As WebHeaderCollection = Nothing
        callApi(strUrlforAPI & "API6020.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code, result, headers)
        If headers Is Nothing Then Return False
        intUsedCoupone = Convert.ToInt32(headers("usedcoupone"))
        intCouponeLimit = Convert.ToInt32(headers("couponelimit"))
        intRemainTime = Convert.ToInt32(headers("remaintime"))
        Return result = "Y"
    End Function

    ''' <summary>
    ''' Records a won coupon; False when the server refuses it (the month's coupons are used).
    ''' </summary>
    Public Function WriteCouphoneInfo(phone As String) As Boolean
        Dim result As String = ""
        callApi(strUrlforAPI & "API6021.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code & "&phone=" & HttpUtility.UrlEncode(phone), result)
        Return result = "Y"
    End Function

    ''' <summary>
    ''' Records a play, which starts the room's waiting time.
    ''' </summary>
    Public Sub SetCouphonePlayTime()
        callApi(strUrlforAPI & "API6022.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code)
    End Sub

    ''' <summary>
    ''' The news JSON ({"record":[{"title":...}]}); empty when the server is not reached.
    ''' </summary>
    Public Function Getmovienews() As String
        Return callApi(strUrlforAPI & "API6030.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code)
    End Function

    ''' <summary>
    ''' Registers this PC as the room of the motel; the server refuses a wrong motel key, and its
    ''' message is shown.
    ''' </summary>
    Public Function MotelRegister(code As String, room As String, key As String) As Boolean
        Dim result As String = ""
        Dim message As String = callApi(strUrlforAPI & "API5003.php", "mac_address=" & strMac_address & "&code=" & HttpUtility.UrlEncode(code) &
                                        "&room=" & HttpUtility.UrlEncode(room) & "&key=" & HttpUtility.UrlEncode(key), result)
        If result <> "Y" Then MsgBox(message, MsgBoxStyle.Exclamation, "PC OTT 설정")
        Return result = "Y"
    End Function

    ''' <summary>
    ''' Removes this PC's registration; the server's message is shown when it refuses.
    ''' </summary>
    Public Function MotelUnregister() As Boolean
        Dim result As String = ""
        Dim message As String = callApi(strUrlforAPI & "API5004.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code, result)
        If result <> "Y" Then MsgBox(message, MsgBoxStyle.Exclamation, "PC OTT 설정")
        Return result = "Y"
    End Function

    ''' <summary>
    ''' Registers the room's use of the motel's OTT services.
    ''' </summary>
    Public Sub OttRegister(code As String, room As String)
        callApi(strUrlforAPI & "API5005.php", "mac_address=" & strMac_address & "&code=" & HttpUtility.UrlEncode(code) & "&room=" & HttpUtility.UrlEncode(room))
    End Sub

    ''' <summary>
    ''' Stores the sound settings (TV and PC devices, automatic sound) for the room; bRemote marks a
    ''' save from the settings' remote button, which may also change the room number.
    ''' </summary>
    Public Function SaveSound(bRemote As Boolean, code As String, room As String) As Boolean
        Dim result As String = ""
        callApi(strUrlforAPI & "API5006.php", "mac_address=" & strMac_address & "&code=" & HttpUtility.UrlEncode(code) & "&room=" & HttpUtility.UrlEncode(room) &
                "&sound1=" & HttpUtility.UrlEncode(deviceForTV) & "&sound2=" & HttpUtility.UrlEncode(deviceForPC) &
                "&tv_sound=" & HttpUtility.UrlEncode(strAutoSound) & "&remote=" & IIf(bRemote, "Y", "N"), result)
        Return result = "Y"
    End Function

    ''' <summary>
    ''' True when the admin changed the room's services since the launcher last read them.
    ''' </summary>
    Public Function checkreset() As Boolean
        Dim result As String = ""
        callApi(strUrlforAPI & "API5007.php", "mac_address=" & strMac_address & "&code=" & strMotel_Code, result)
        Return result = "Y"
    End Function
End Module
