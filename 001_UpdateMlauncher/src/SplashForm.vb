' Runs a startup splash that waits for the network and the remote servers, reports an encoded MAC
' address with the launcher version, and then starts a launcher executable. The Shown handler
' drives everything through LaunchMLauncher2. That method finds the browser extension folders and
' polls liveness URLs through CheckURL. It then posts the encoded MAC to get the server version
' and a JSON set of update archive URLs, and keeps a per-user copy of the launcher files in step
' with the installed copy through checkLocalversion and CopyExecutable. When the server version is
' newer, DownAndReplace downloads zip archives and extracts them only after IsInsideFolder accepts
' every entry. The path strings, strServerVersion and PcottUpdateFile are shared fields written by
' earlier steps and read by later ones, so the order of steps inside LaunchMLauncher2 matters.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports System.Net ' for IPAddress
Imports System.Net.NetworkInformation ' for NetworkInterface
Imports Ionic.Zip
Imports System.Security.Cryptography

Partial Public Class SplashForm
    Public Declare Auto Function SetParent Lib "user32" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    Public Declare Auto Function GetProcessId Lib "kernel32" (ByVal process As IntPtr) As Integer

    ''' <summary>
    ''' Holds the process started at the end of LaunchMLauncher2; SplashForm_Shown polls it and
    ''' stays Nothing when no executable was found.
    ''' </summary>
    Private PellatraProcess As Process
    ''' <summary>
    ''' Default values only; a successful CheckURL call that passes a version replaces both from the
    ''' response headers.
    ''' </summary>
    Private strServerVersion As String = "2.2.0.0"
    Private strDownloadUrl As String = "https://ott.vendor.example/download/MLauncher2.0.exe"

    ''' <summary>
    ''' These four paths are assigned in LaunchMLauncher2 before checkLocalversion and
    ''' CopyExecutable read them, so those helpers must not run earlier.
    ''' </summary>
    Private strPcottdirpath As String
    Private strPcottapppath As String
    Private strinstalleddirpath As String
    Private strinstalledapppath As String
    ''' <summary>
    ''' True when copying into the per-user folder threw no exception; it decides which copy of the
    ''' executable is version-checked, updated and started.
    ''' </summary>
    Private bExecutableinLocal As Boolean

    ''' <summary>
    ''' Base folder of one browser extension; LaunchMLauncher2 replaces it with the extension's
    ''' first subfolder, which is where its update archive is extracted.
    ''' </summary>
    Private strBrowserOttPath As String = Environment.GetEnvironmentVariable("USERPROFILE") + "\AppData\Local\Google\" + "Chrome\User Data\Default\Extensions\" + My.Resources.ChromeOttExtensionId
    Private strBrowserUtilPath As String = Environment.GetEnvironmentVariable("USERPROFILE") + "\AppData\Local\Google\" + "Chrome\User Data\Default\Extensions\" + My.Resources.ChromeUtilExtensionId
    Private bBrowserOttExtensionInstalled As Boolean = False
    Private bBrowserUtilExtensionInstalled As Boolean = False

    ''' <summary>
    ''' Last formatted MAC address, written as a side effect by getMac, GetReadableMacAddress and
    ''' GetMacAddress.
    ''' </summary>
    Private strRealMacaddress As String

    ''' <summary>
    ''' Filled by CheckURL from the JSON held in the downloadurl header; each field is a URL of a
    ''' zip archive given to DownAndReplace.
    ''' </summary>
    Private PcottUpdateFile As TUpdateFile

    Public Function GetRandom(ByVal Min As Integer, ByVal Max As Integer) As Integer
        ' Static keeps one generator across calls, so quick successive calls don't each create a
        ' new time-seeded Random with the same seed.
        Static Generator As System.Random = New System.Random()
        Return Generator.Next(Min, Max)
    End Function
    ''' <summary>
    ''' Returns a position in key_o where data occurs, or -1 if it never occurs. The search starts
    ''' at a random index j and wraps around, so a character that occurs more than once can give
    ''' different results. For example, with matches at positions 5 and 40, a start of 20 returns
    ''' 40, while a start of 3 returns 5.
    ''' </summary>
    Public Function getIndexPublic(ByVal data As Char) As Integer
        Dim key_o As String = "MIIBIjANBgkqhkiG9w0BAQEFAAOCAQ8AMIIBCgKCAQEAxj2FRPDglsBqqwJ+y/s13f+V5axqXuB6q2n1sEdYVOMMEKAYVfMYYWWPZ7VdCEuNrUYCJPihF65QdtxKqexRtPIp+GXMQBG/diSWUsBW4yDuVT1uv5w1t67LIFe+jFKBngpwsvr9QEl44SNyQfZ6+z8BcowOk/J7k1dofh3jhN8Z9DlFXclJdjqkyJzMPUKy+uoMbZFVLvOmluUyhOHO1ijUIbPyXbefBPLK7uqBh7IcYGtK8PY9rG2Jy+BGHxSoidmVv+I9gqCTBcFsvLoxSso60DK2Is8l52U6RtwUW7KoiBA4mIV+4Q89vS3LDwSijiCzxjgYXJXhGKe9NRYjoQIDAQAB"
        Dim i, j As Integer
        ' Next excludes its upper bound, so j lies between 0 and key_o.Length - 2.
        j = GetRandom(0, key_o.Length - 1)
        For i = j To key_o.Length - 1
            If key_o(i) = data Then
                Return i
            End If
        Next
        For i = 0 To j - 1
            If key_o(i) = data Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Turns a MAC string into dash-separated integers, one getIndexPublic position per character,
    ''' with random extra numbers mixed in, so the same MAC gives a different string on each call.
    ''' For example, "0A-..." gives the position for '0', '-', the position for 'A', '-', and then
    ''' for the source dash a position of a random key_2 letter, each non-dash character sometimes
    ''' preceded by an extra key_2 position and a dash.
    ''' </summary>
    Public Function GetMac4000(ByVal macaddress As String) As String
        Dim key_2 As String = "VOMIN"
        Dim strTmpMac As String = macaddress.ToUpper
        Dim i, j, macindex As Integer
        Dim tmpchar As Char
        Dim strMac4000 As String = ""
        For i = 0 To strTmpMac.Length - 1
            tmpchar = strTmpMac(i)
            If tmpchar <> "-" Then

                ' GetRandom(0, 2) yields 0 or 1, so about half the non-dash characters get an
                ' extra number in front of them.
                If GetRandom(0, 2) = 1 Then
                    ' GetRandom(0, 4) yields 0 to 3, so only the first four letters of key_2 can
                    ' be picked.
                    j = GetRandom(0, 4)
                    macindex = getIndexPublic(key_2(j))
                    strMac4000 += macindex.ToString + "-"
                End If
                macindex = getIndexPublic(tmpchar)
                strMac4000 += macindex.ToString
            Else
                ' A source dash becomes a random key_2 position rather than a dash, so dashes in
                ' the output only separate the numbers.
                j = GetRandom(0, 4)
                macindex = getIndexPublic(key_2(j))
                strMac4000 += macindex.ToString
            End If
            ' The separator is skipped after the last character, so the result never ends with a
            ' dash.
            If i < strTmpMac.Length - 1 Then
                strMac4000 = strMac4000 + "-"
            End If
        Next
        Return strMac4000
    End Function

    ''' <summary>
    ''' Asks WMI for adapter configurations and returns the MAC of the first IP-enabled adapter that
    ''' has a default gateway, with colons turned into dashes. If no adapter qualifies or WMI
    ''' throws, it falls back to the NetworkInterface lookup, which returns "" when no adapter is
    ''' found.
    ''' </summary>
    Private Function getMac(ByVal NIC As String) As String
        'Returns the MAC address of the active network connection
        Dim objClass As Management.ManagementClass
        Dim objCol As Management.ManagementObjectCollection
        Dim objItem As Management.ManagementObject
        Dim strName, strTemp As String

        Try

            'get the NetworkAdapterConfiguration CimClass. It has the MacAddress.
            objClass = New Management.ManagementClass("Win32_NetworkAdapterConfiguration")

            'get a collection of all the NICs:
            objCol = objClass.GetInstances

            For Each objItem In objCol

                'only proceed if the NIC is "IPEnabled" (=active connection):
                If CBool(objItem("IPEnabled")) = True Then
                    strTemp = objItem("MACAddress").ToString 'this will be returned
                    strName = objItem("Description").ToString 'this we skip

                    ' An adapter with no gateway is skipped, so local-only adapters are passed
                    ' over in favour of one with a route out.
                    If Not objItem("DefaultIPGateway") Is Nothing Then
                        strRealMacaddress = strTemp.Replace(":", "-")
                        getMac = strRealMacaddress
                        Return getMac
                    End If
                End If

            Next

        Catch ex As Exception
            ' Fallback path: GetMacAddress gives twelve bare hex digits or "", and
            ' GetReadableMacAddress adds the dashes.
            getMac = GetReadableMacAddress(GetMacAddress)
            Return getMac
        End Try

        getMac = GetReadableMacAddress(GetMacAddress)
        Return getMac
    End Function
    ''' <summary>
    ''' Splits the first twelve characters into dash-separated pairs, for example "001A2B3C4D5E"
    ''' into "00-1A-2B-3C-4D-5E". Shorter input returns "" and leaves strRealMacaddress unchanged.
    ''' </summary>
    Public Function GetReadableMacAddress(ByVal macAddress As String) As String

        If macAddress.Length < 12 Then
            Return ""
        Else
            Dim rtn As String = macAddress.Substring(0, 2) + "-" +
                 macAddress.Substring(2, 2) + "-" +
                 macAddress.Substring(4, 2) + "-" +
                 macAddress.Substring(6, 2) + "-" +
                 macAddress.Substring(8, 2) + "-" +
                 macAddress.Substring(10, 2)
            strRealMacaddress = rtn
            Return rtn
        End If
    End Function
    ''' <summary>
    ''' Searches Ethernet adapters first and then Wi-Fi adapters, returning the physical address of
    ''' the first IPv4-capable one that has a unicast address. PhysicalAddress.ToString gives hex
    ''' digits without separators.
    ''' </summary>
    Public Function GetMacAddress() As String
        Dim NetworkCards As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces
        If NetworkCards.Length < 0 Or NetworkCards Is Nothing Then
            MsgBox("네트웍크 카드가 없습니다. 서비스를 이용하실 수 없습니다.")

            strRealMacaddress = "  -  -  -  -  -  "
            Return ""
        End If

        'first try the ethernet controllers
        Dim nic As NetworkInterface
        For Each nic In NetworkCards
            If nic.Supports(NetworkInterfaceComponent.IPv4) Then
                If nic.NetworkInterfaceType = NetworkInterfaceType.Ethernet Then
                    Dim ipProps As IPInterfaceProperties = nic.GetIPProperties
                    If ipProps.UnicastAddresses.Count > 0 Then
                        If ipProps.UnicastAddresses(0).Address.ToString() <> "" Then

                            Return nic.GetPhysicalAddress.ToString
                        End If
                    End If
                End If
            End If
        Next

        Dim w_nic As NetworkInterface
        For Each w_nic In NetworkCards
            If w_nic.Supports(NetworkInterfaceComponent.IPv4) Then
                If w_nic.NetworkInterfaceType = NetworkInterfaceType.Wireless80211 Then
                    Dim ipProps As IPInterfaceProperties = w_nic.GetIPProperties
                    If ipProps.UnicastAddresses.Count > 0 Then
                        If ipProps.UnicastAddresses(0).Address.ToString() <> "" Then

                            Return w_nic.GetPhysicalAddress.ToString
                        End If
                    End If
                End If
            End If
        Next
        ' Reached only when neither pass found a usable adapter; it shows a warning and stores a
        ' blank dashed placeholder.
        MsgBox("네트웍크 카드가 없습니다. 서비스를 이용하실 수 없습니다.")

        strRealMacaddress = "  -  -  -  -  -  "
        Return ""
    End Function

    ''' <summary>
    ''' Shape of the JSON that CheckURL reads from the downloadurl header; the field names must
    ''' match the JSON keys.
    ''' </summary>
    Public Structure TUpdateFile
        Dim app As String
        Dim chrome_ott As String
        Dim chrome_util As String
    End Structure
    ''' <summary>
    ''' Returns True only when the final response URI equals HostAddress exactly, so a redirect or
    ''' any HTTP error counts as unreachable. With a MAC it sends a form POST, and with a version as
    ''' well it also reads the update details from the response headers.
    ''' </summary>
    Public Function CheckURL(ByVal HostAddress As String, Optional ByVal version As String = "", Optional ByVal strMac_address As String = "") As Boolean
        CheckURL = False

        Try
            Dim Request As System.Net.HttpWebRequest = WebRequest.Create(New Uri(HostAddress))
            Request.UserAgent = "Mozilla / 5.0(compatible; Googlebot/2.1; +http: //www.google.com/bot.html)"
            If strMac_address <> "" Then
                Request.Method = "POST"
                Dim postData As String = "mac_address=" + strMac_address
                If version <> "" Then
                    postData = postData + "&version=" + version
                    postData = postData + "&framework=4.6"

                End If

                ' The array sized here is replaced on the next line; ContentLength comes from the
                ' encoded byte count, not the character count.
                Dim byteArray(postData.Length) As Byte
                byteArray = Encoding.UTF8.GetBytes(postData)
                Request.ContentType = "application/x-www-form-urlencoded"
                Request.ContentLength = byteArray.Length
                Dim requestDataStream As IO.Stream = Request.GetRequestStream()
                requestDataStream.Write(byteArray, 0, byteArray.Length)
                requestDataStream.Close()
            End If

            Dim Response As WebResponse
            Try
                Response = Request.GetResponse
                ' The comparison is an exact string match, so a server answering at a different
                ' final URL counts as failure even with a 200 status.
                If Response.ResponseUri.AbsoluteUri = HostAddress Then
                    CheckURL = True
                    If version <> "" Then
                        ' Headers are copied into a dictionary so the two required keys can be
                        ' looked up by name; a missing key throws KeyNotFoundException into the
                        ' inner Catch.
                        Dim query_from_header = New Dictionary(Of String, String)
                        For i As Integer = 0 To Response.Headers.Count - 1
                            query_from_header.Add(Response.Headers.Keys(i), Response.Headers(i))
                        Next
                        ' CheckURL is already True here, so a failure while reading these headers
                        ' or parsing the JSON is caught below and the result stays True.
                        strServerVersion = query_from_header("version")
                        strDownloadUrl = query_from_header("downloadurl")

                        PcottUpdateFile = Newtonsoft.Json.JsonConvert.DeserializeObject(Of TUpdateFile)(strDownloadUrl)
                    End If
                End If
                Response.Close()
                Request = Nothing
            Catch ex As Exception
                If Response IsNot Nothing Then Response.Close()
                Request = Nothing
            End Try
        Catch ex As Exception
            CheckURL = False
        End Try

        Return CheckURL
    End Function
    ''' <summary>
    ''' Copies the listed launcher files from the installed folder into destpath. Missing source
    ''' files are skipped, and existing targets are replaced only when bOverwrite is True. Any IO
    ''' exception stops the loop and returns False; otherwise it returns True, even when nothing was
    ''' copied.
    ''' </summary>
    Public Function CopyExecutable(ByVal destpath As String, Optional ByVal bOverwrite As Boolean = False) As Boolean
        Dim filenames() As String = {"MLauncher2.exe", "UpdateCDriver.exe", "webdriver.dll", "Ionic.Zip.dll", "pcott20.crx",
            "Audiodevice.dll", "Newtonsoft.Json.dll", "msvcp140.dll", "vcruntime140.dll", "counter.ini", "InputHelper .NET 3.5.dll", "ding-dong.wav"}
        Dim strSrcFile As String

        Try
            For Each fn In filenames

                strSrcFile = Path.Combine(strinstalleddirpath, fn)
                If File.Exists(strSrcFile) Then
                    If System.IO.File.Exists(System.IO.Path.Combine(destpath, fn)) Then
                        If bOverwrite Then
                            System.IO.File.Copy(strSrcFile, Path.Combine(destpath, fn), True)
                        End If
                    Else
                        System.IO.File.Copy(strSrcFile, Path.Combine(destpath, fn), True)
                    End If
                End If
            Next
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    Private Function checkLocalversion() As Boolean
        Dim strInstalledVersion As String = "2.2.0.0"
        If File.Exists(strinstalledapppath) Then
            strInstalledVersion = FileVersionInfo.GetVersionInfo(strinstalledapppath).FileVersion
        Else
            strInstalledVersion = ""
        End If

        If File.Exists(strPcottapppath) Then

            ' Version compares each part as a number, so 2.10 is treated as newer than 2.9, which
            ' a plain string comparison would get wrong.
            If strInstalledVersion <> "" AndAlso New Version(FileVersionInfo.GetVersionInfo(strPcottapppath).FileVersion) < New Version(strInstalledVersion) Then
                checkLocalversion = True
            Else
                checkLocalversion = False
            End If
            Exit Function
        Else
            If strInstalledVersion = "" Then
                ' Shows a reinstall warning when both executables are missing, then closes the
                ' form; the caller still gets True and returns before launching because neither
                ' file exists.
                MsgBox("설치된 OTT 프로그램이 손상되었습니다. 재 설치 하시기 바랍니다.", vbCritical + vbOKOnly, "dravorio OTT")
                Me.Close()
            End If
            Return True
        End If
    End Function
    ''' <summary>
    ''' Runs the whole startup sequence on the UI thread: find the extensions, wait for the servers,
    ''' fetch the version data, sync and maybe update the per-user copy, then start one executable.
    ''' DoEvents inside each wait loop keeps the splash painting while it blocks.
    ''' </summary>
    Private Sub LaunchMLauncher2()
        bBrowserOttExtensionInstalled = False
        Console.WriteLine("0 {0}", Now)

        Try
            Dim strFolders() As String
            strFolders = Directory.GetDirectories(strBrowserOttPath)
            If strFolders.Length > 0 Then
                ' Only the first subfolder is used; an extension folder holds version-named
                ' subfolders, and an update is extracted into this one.
                strBrowserOttPath = strFolders(0)
                bBrowserOttExtensionInstalled = True
            End If
            Console.WriteLine(strBrowserOttPath)
        Catch ex As DirectoryNotFoundException
        End Try

        Console.WriteLine("1 {0}", Now)
        Try
            Dim strFolders() As String
            strFolders = Directory.GetDirectories(strBrowserUtilPath)
            If strFolders.Length > 0 Then
                strBrowserUtilPath = strFolders(0)
                bBrowserUtilExtensionInstalled = True
            End If
            Console.WriteLine(strBrowserUtilPath)
        Catch ex As DirectoryNotFoundException

        End Try

        Dim bWaitingInternet As Boolean = False
        While bWaitingInternet
            Try
                bWaitingInternet = Not CheckURL("https://www.google.com/")
            Catch ex As Exception
                bWaitingInternet = True
            End Try
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        End While

        ' wait until the server is reachable
        bWaitingInternet = True
        ' Each liveness loop repeats once a second until CheckURL succeeds and has no limit, so
        ' the splash stays up until that endpoint answers without a redirect.
        While bWaitingInternet
            Try
                bWaitingInternet = Not CheckURL("https://ott.vendor.example/API/php/live.php")
            Catch ex As Exception
                bWaitingInternet = True
            End Try
            System.Threading.Thread.Sleep(1000)
            System.Windows.Forms.Application.DoEvents()
        End While
        ' wait until the server is reachable
        bWaitingInternet = True
        While bWaitingInternet
            Try
                bWaitingInternet = Not CheckURL("http://vendor.example/API/php/live.php")
            Catch ex As Exception
                bWaitingInternet = True
            End Try
            System.Threading.Thread.Sleep(1000)
            System.Windows.Forms.Application.DoEvents()
        End While
        Console.WriteLine("2 {0}", Now)

        bWaitingInternet = True
        ' getMac runs once; the same encoded string is reused on every retry below.
        Dim strMac_address As String = GetMac4000(getMac("*"))
        While bWaitingInternet
            Try
                ' Passing a version makes CheckURL fill strServerVersion, strDownloadUrl and
                ' PcottUpdateFile, which the update step below depends on.
                bWaitingInternet = Not CheckURL("https://ott.vendor-net.example/API/php/chrome_pcottversion.php", My.Resources.LAUNCHER_VERSION, strMac_address)
            Catch ex As Exception
                bWaitingInternet = True
            End Try
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        End While
        ' at this stage, we can get the latest information
        ' success network connection
        ' serverversion , downloadUrl  access
        ' Compare with our ver , server ver 
        ' if server ver is biggger than our ver    download it  and execute server
        ' if our ver is bigger         execute ours

        Console.WriteLine("3 {0}", Now)
        strPcottdirpath = Environment.GetEnvironmentVariable("USERPROFILE") & "\AppData\Local\Pellatra\" + "Pcott"
        strPcottapppath = Environment.GetEnvironmentVariable("USERPROFILE") & "\AppData\Local\Pellatra\" + "Pcott\MLauncher2.exe"

        ' An 8-byte IntPtr means a 64-bit process, where the ProgramFiles variable points at the
        ' 64-bit folder, so the installed copy is looked for under ProgramFiles(x86).
        If 8 = IntPtr.Size Then
            strinstalleddirpath = Environment.GetEnvironmentVariable("ProgramFiles(x86)") & "\Pellatra_ott"
            strinstalledapppath = Environment.GetEnvironmentVariable("ProgramFiles(x86)") & "\Pellatra_ott\MLauncher2.exe"
        Else
            strinstalleddirpath = Environment.GetEnvironmentVariable("ProgramFiles") & "\Pellatra_ott"
            strinstalledapppath = Environment.GetEnvironmentVariable("ProgramFiles") & "\Pellatra_ott\MLauncher2.exe"
        End If

        Dim justcopied As Boolean = False
        ' A new per-user folder is filled with overwrite on; an existing one is overwritten only
        ' when checkLocalversion reports it as missing or older.
        If System.IO.Directory.Exists(strPcottdirpath) = False Then
            System.IO.Directory.CreateDirectory(strPcottdirpath)
            justcopied = True
        Else
            justcopied = checkLocalversion()
        End If

        bExecutableinLocal = CopyExecutable(strPcottdirpath, justcopied)
        ' With no executable in either place there is nothing to start; PellatraProcess stays
        ' Nothing, so the Shown handler closes the form at once.
        If Not File.Exists(strPcottapppath) And Not File.Exists(strinstalledapppath) Then
            Return
        End If

        Dim localvinfo As FileVersionInfo
        Dim strVersionofLocal As String
        If bExecutableinLocal = False Then

            localvinfo = FileVersionInfo.GetVersionInfo(strinstalledapppath)
        Else
            localvinfo = FileVersionInfo.GetVersionInfo(strPcottapppath)
        End If
        strVersionofLocal = localvinfo.FileVersion

        Console.WriteLine("4 {0}", Now)

        If New Version(strServerVersion) > New Version(strVersionofLocal) Then
            Try
                ' VB string comparison treats Nothing as "", so a JSON field that is absent skips
                ' that update just like an empty one.
                If bBrowserOttExtensionInstalled And (PcottUpdateFile.chrome_ott <> "") Then
                    If Not DownAndReplace(PcottUpdateFile.chrome_ott, strBrowserOttPath) Then
                        ' Each extension update has its own Try so a failure in one still lets the
                        ' others and the launch go ahead.
                        MsgBox("1500-0000 번으로 연락해서 기술상담(ott담당자) 받으시기 바랍니다.", vbCritical)
                    End If
                End If
            Catch ex As Exception
            End Try

            Try
                If bBrowserUtilExtensionInstalled And (PcottUpdateFile.chrome_util <> "") Then
                    If Not DownAndReplace(PcottUpdateFile.chrome_util, strBrowserUtilPath) Then
                        MsgBox("1500-0000 번으로 연락해서 기술상담(ott담당자) 받으시기 바랍니다.", vbCritical)
                    End If
                End If
            Catch ex As Exception
            End Try

            Try
                If bExecutableinLocal And (PcottUpdateFile.app <> "") Then
                    If File.Exists(Path.Combine(strPcottdirpath, "MLauncher2.org")) Then
                        System.IO.File.Delete(Path.Combine(strPcottdirpath, "MLauncher2.org"))
                    End If
                    ' The current executable is renamed to a .org backup before extraction, so the
                    ' archive can write a new MLauncher2.exe, and a failed download can restore
                    ' the backup.
                    My.Computer.FileSystem.RenameFile(strPcottapppath, "MLauncher2.org")

                    If DownAndReplace(PcottUpdateFile.app, strPcottdirpath) Then
                        If File.Exists(Path.Combine(strPcottdirpath, "MLauncher2.org")) Then
                            System.IO.File.Delete(Path.Combine(strPcottdirpath, "MLauncher2.org"))
                        End If
                    Else
                        ' Restores the backup under the original name so the launch below still
                        ' finds an executable.
                        My.Computer.FileSystem.RenameFile(Path.Combine(strPcottdirpath, "MLauncher2.org"), "MLauncher2.exe")
                    End If
                End If
            Catch ex As Exception
                ' On an exception the per-user copy may be half replaced, so the installed copy is
                ' started instead.
                bExecutableinLocal = False
            End Try
        End If

        Dim strPath As String
        If bExecutableinLocal Then
            strPath = strPcottapppath
        Else
            strPath = strinstalledapppath
        End If
        Dim startinfo As New ProcessStartInfo(strPath)

        PellatraProcess = Process.Start(startinfo)

        Console.WriteLine("5 {0}", Now)

    End Sub

    ''' <summary>
    ''' Downloads the archive to a ticks-named temp file inside targetdir, checks that every entry
    ''' resolves inside targetdir, and only then extracts with overwrite. Returns False on any
    ''' download, read or extract error, or on an entry pointing outside, deleting the temp file in
    ''' both cases.
    ''' </summary>
    Private Function DownAndReplace(ByVal downloadUrl As String, ByVal targetdir As String) As Boolean
        Try
            Dim strTempFileName As String = Date.Now.Ticks.ToString + ".tmp"
            Dim e As ZipEntry
            Using wc As New System.Net.WebClient()
                wc.Credentials = New System.Net.NetworkCredential("...", "...")
                strTempFileName = Path.Combine(targetdir, strTempFileName)
                wc.DownloadFile(downloadUrl, strTempFileName)
            End Using

            Dim zip As ZipFile = ZipFile.Read(strTempFileName)
            ' All entries are checked before any is extracted, so a rejected archive writes
            ' nothing into targetdir.
            For Each e In zip
                If Not IsInsideFolder(targetdir, e.FileName) Then
                    zip.Dispose()
                    File.Delete(strTempFileName)
                    Return False
                End If
            Next
            Try
                For Each e In zip
                    e.Extract(targetdir, ExtractExistingFileAction.OverwriteSilently)
                Next
            Finally
                ' Dispose must come before Delete because the open ZipFile still holds the temp
                ' file.
                zip.Dispose()
                File.Delete(strTempFileName)
            End Try
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Resolves the entry against baseDir and checks that the full path still starts with baseDir.
    ''' For example, with base C:\x, the entry "..\y.exe" resolves to C:\y.exe and is rejected. The
    ''' added trailing separator stops a sibling such as C:\xy from matching C:\x.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseDir As String, ByVal entryName As String) As Boolean
        Dim basePath As String = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, entryName))
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function
    Private Sub SplashForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Refresh paints the splash before LaunchMLauncher2 blocks the UI thread.
        Me.Refresh()

        LaunchMLauncher2()

        Dim k As Integer = 0
        ' Waits until a process named Mlauncher2 is running, or the started process has exited or
        ' never started, checking every 100 ms while keeping the splash responsive.
        While k <= 0 AndAlso PellatraProcess IsNot Nothing AndAlso Not PellatraProcess.HasExited
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
            k = System.Diagnostics.Process.GetProcessesByName("Mlauncher2").Count
        End While
        Console.WriteLine("6 {0}", Now)
        Me.Close()
    End Sub
    Private Sub SplashForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
