' Provides small helpers for the launcher: re-decoding and escaping text, encoding the machine's
' MAC address as random key indexes, testing a URL, and downloading a zip to unpack into a folder.
' getMac stores its result in the shared strRealMacaddress as well as returning it. GetMac4000
' builds its output through getIndexPublic, and every random choice comes from GetRandom's one
' shared generator. CheckURL and DownAndReplace catch exceptions and report them as False.
Imports System.IO
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Text
Imports Ionic.Zip

Partial Public Module PellaTra_Library

    ' Header text arrives as UTF-8 bytes read as single-byte characters; this turns it back into the text.
    Public Function UTFconversion(ByVal s As String) As String
        If s Is Nothing Then Return ""
        ' Each character becomes one ISO-8859-1 byte, and those bytes are then read as UTF-8. For
        ' example, "Ã©" gives the bytes C3 A9, which read back as "é".
        Return Encoding.UTF8.GetString(Encoding.GetEncoding("ISO-8859-1").GetBytes(s))
    End Function

    ' The text before the first ch, or the whole text when ch is not in it.
    Public Function removeKeyafter(ByVal s As String, ByVal ch As Char) As String
        ' For example, removeKeyafter("a=b=c", "="c) returns "a".
        Dim pos As Integer = s.IndexOf(ch)
        If pos < 0 Then Return s
        Return s.Substring(0, pos)
    End Function

    Public Function implodeescape(ByVal s As String) As String
        Return Uri.EscapeDataString(s)
    End Function

    Public Function encryptCode(ByVal s As String) As String
        ' This is plain Base64 of the UTF-8 bytes, and Convert.FromBase64String reverses it.
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(s))
    End Function

    Public Function GetRandom(ByVal Min As Integer, ByVal Max As Integer) As Integer
        ' Static keeps one generator across calls, so rapid calls do not share a time-based seed.
        ' Next excludes Max, so GetRandom(0, 2) yields only 0 or 1.
        Static Generator As System.Random = New System.Random()
        Return Generator.Next(Min, Max)
    End Function
    Public Function getIndexPublic(ByVal data As Char) As Integer
        Dim key_o As String = "MIIBIjANBgkqhkiG9w0BAQEFAAOCAQ8AMIIBCgKCAQEAxj2FRPDglsBqqwJ+y/s13f+V5axqXuB6q2n1sEdYVOMMEKAYVfMYYWWPZ7VdCEuNrUYCJPihF65QdtxKqexRtPIp+GXMQBG/diSWUsBW4yDuVT1uv5w1t67LIFe+jFKBngpwsvr9QEl44SNyQfZ6+z8BcowOk/J7k1dofh3jhN8Z9DlFXclJdjqkyJzMPUKy+uoMbZFVLvOmluUyhOHO1ijUIbPyXbefBPLK7uqBh7IcYGtK8PY9rG2Jy+BGHxSoidmVv+I9gqCTBcFsvLoxSso60DK2Is8l52U6RtwUW7KoiBA4mIV+4Q89vS3LDwSijiCzxjgYXJXhGKe9NRYjoQIDAQAB"
        ' The search starts at a random position from 0 to Length - 2 and falls back to the first
        ' occurrence. A character that repeats in the key can therefore give different indexes,
        ' and a character absent from the key gives -1.
        Dim j As Integer = GetRandom(0, key_o.Length - 1)
        Dim i As Integer = key_o.IndexOf(data, j)
        If i < 0 Then i = key_o.IndexOf(data)
        Return i
    End Function
    ' The same MAC code as the updater sends: each character as its index in the public key, with
    ' random filler indexes.
    Public Function GetMac4000(ByVal macaddress As String) As String
        ' Filler indexes come only from the first four characters of key_2, because GetRandom(0,
        ' 4) yields 0 to 3.
        Dim key_2 As String = "VOMIN"
        Dim strTmpMac As String = macaddress.ToUpper
        Dim strMac4000 As String = ""
        For i As Integer = 0 To strTmpMac.Length - 1
            ' A dash becomes one filler index. Any other character becomes its own index, preceded
            ' half the time by a filler index. With no extra fillers, "AB-CD" gives five numbers.
            If strTmpMac(i) <> "-" Then
                If GetRandom(0, 2) = 1 Then
                    strMac4000 += getIndexPublic(key_2(GetRandom(0, 4))).ToString + "-"
                End If
                strMac4000 += getIndexPublic(strTmpMac(i)).ToString
            Else
                strMac4000 += getIndexPublic(key_2(GetRandom(0, 4))).ToString
            End If
            ' Pieces are joined by "-", with none after the last character.
            If i < strTmpMac.Length - 1 Then
                strMac4000 = strMac4000 + "-"
            End If
        Next
        Return strMac4000
    End Function

    ' The MAC address of the first Ethernet, else wireless, card with an address, as "AA-BB-CC-DD-EE-FF".
    Public Function getMac(ByVal NIC As String) As String
        ' The outer loop tries every Ethernet card before any wireless one.
        For Each kind As NetworkInterfaceType In {NetworkInterfaceType.Ethernet, NetworkInterfaceType.Wireless80211}
            For Each nic_ As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
                If nic_.NetworkInterfaceType = kind AndAlso nic_.Supports(NetworkInterfaceComponent.IPv4) AndAlso nic_.GetIPProperties.UnicastAddresses.Count > 0 Then
                    Dim mac As String = nic_.GetPhysicalAddress.ToString
                    If mac.Length >= 12 Then
                        ' For example, "001A2B3C4D5E" becomes "00-1A-2B-3C-4D-5E".
                        strRealMacaddress = String.Join("-", Enumerable.Range(0, 6).Select(Function(k) mac.Substring(k * 2, 2)))
                        Return strRealMacaddress
                    End If
                End If
            Next
        Next
        ' When nothing matches, a blank placeholder is stored but an empty string is returned.
        strRealMacaddress = "  -  -  -  -  -  "
        Return ""
    End Function

    ' True when the server answers that URL itself (no redirect elsewhere).
    Public Function CheckURL(ByVal HostAddress As String) As Boolean
        Try
            Dim Request As HttpWebRequest = WebRequest.Create(New Uri(HostAddress))
            Request.UserAgent = constUseragent
            Using Response As WebResponse = Request.GetResponse
                Return Response.ResponseUri.AbsoluteUri = HostAddress
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' Downloads a zip and unpacks it into targetdir; a zip with an entry outside targetdir is refused whole.
    Public Function DownAndReplace(ByVal downloadUrl As String, ByVal targetdir As String) As Boolean
        Try
            Dim strTempFileName As String = Path.Combine(targetdir, Date.Now.Ticks.ToString + ".tmp")
            Using wc As New WebClient()
                wc.DownloadFile(downloadUrl, strTempFileName)
            End Using
            ' The trailing separator keeps a sibling folder such as "app2" from passing as inside
            ' "app".
            Dim basePath As String = Path.GetFullPath(targetdir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar
            Using zip As ZipFile = ZipFile.Read(strTempFileName)
                ' An entry such as "..\x" resolves outside basePath.
                If zip.Any(Function(e) Not Path.GetFullPath(Path.Combine(basePath, e.FileName)).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)) Then
                    ' The zip is closed first, because the temporary file cannot be deleted while
                    ' it is open.
                    zip.Dispose()
                    File.Delete(strTempFileName)
                    Return False
                End If
                zip.ExtractAll(targetdir, ExtractExistingFileAction.OverwriteSilently)
            End Using
            File.Delete(strTempFileName)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try
        Return True
    End Function
End Module
