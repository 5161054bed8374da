Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq

Partial Public Module PellaTra_Library

    ''' <summary>
    ''' The installed Chrome's version from HKCU\SOFTWARE\Google\Chrome\BLBeacon (as the driver
    ''' updater reads it), only its major part with bMajor; "000" when Chrome is not installed.
    ''' </summary>
    Public Function GetChromeVersion(bMajor As Boolean) As String
        Dim ver As String = ""
        Try
            ver = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Google\Chrome\BLBeacon", "version", "") & ""
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        If ver = "" Then Return "000"
        Return IIf(bMajor, ver.Split("."c)(0), ver)
    End Function

    ''' <summary>
    ''' Chrome's executable as registered under App Paths (machine, then user); "" when none.
    ''' </summary>
    Public Function getBrowserPath() As String
        For Each hive As String In {"HKEY_LOCAL_MACHINE", "HKEY_CURRENT_USER"}
            Try
                Dim exe As String = My.Computer.Registry.GetValue(hive & "\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\chrome.exe", "", "") & ""
                If exe <> "" AndAlso File.Exists(exe) Then Return exe
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The install folder, as the updater sets it up.
    ''' </summary>
    Public Function getInstallPath() As String
        If 8 = IntPtr.Size Then Return Environment.GetEnvironmentVariable("ProgramFiles(x86)") & "\Pellatra_ott"
        Return Environment.GetEnvironmentVariable("ProgramFiles") & "\Pellatra_ott"
    End Function

    ''' <summary>
    ''' AssemblyResolve handler: loads an assembly that is missing beside the program from
    ''' strInstalledLocation; Nothing when it is not there either.
    ''' </summary>
    Public Function LoadFromInstallFolder(sender As Object, args As ResolveEventArgs) As Reflection.Assembly
        Dim dll As String = Path.Combine(strInstalledLocation, New Reflection.AssemblyName(args.Name).Name & ".dll")
        If File.Exists(dll) Then Return Reflection.Assembly.LoadFrom(dll)
        Return Nothing
    End Function

    ''' <summary>
    ''' Ends the process that owns the top-level window with exactly this caption.
    ''' </summary>
    Public Sub KillProcessbyCaption(caption As String)
        Dim pid As Integer
        GetWindowThreadProcessId(FindWindowByCaption(IntPtr.Zero, caption), pid)
        Try
            If pid <> 0 Then Process.GetProcessById(pid).Kill()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ends every process of the image name (for example "chromedriver.exe"), ignoring failures. A
    ''' process is matched by the file name of its ProcessName, which Mono gives as the binary's path
    ''' for a process it started.
    ''' </summary>
    Public Sub killProcessSilently(name As String)
        For Each p As Process In Process.GetProcesses()
            Try
                If String.Equals(Path.GetFileName(p.ProcessName), Path.GetFileNameWithoutExtension(name), StringComparison.OrdinalIgnoreCase) Then p.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The handle of a top-level window whose caption contains title, brought to the front with
    ''' bFront; IntPtr.Zero when there is none.
    ''' </summary>
    Public Function findwindowontop(title As String, bFront As Boolean) As IntPtr
        Dim found As IntPtr = IntPtr.Zero
        EnumWindows(Function(hWnd, lParam)
                        Dim caption As New StringBuilder(1024)
                        GetWindowText(hWnd, caption, caption.Capacity)
                        If caption.ToString().Contains(title) Then found = hWnd
                        Return found = IntPtr.Zero
                    End Function, IntPtr.Zero)
        If found <> IntPtr.Zero And bFront Then ShowWindow(found, 9) : SetForegroundWindow(found)
        Return found
    End Function

    ''' <summary>
    ''' Ends the browser and driver processes started since the launcher booted (MainBootingTime),
    ''' matched as in killProcessSilently; the launcher itself goes on running.
    ''' </summary>
    Public Sub killMySelf()
        Dim names As String() = {Path.GetFileNameWithoutExtension(getBrowserPath()), "chromedriver"}
        For Each p As Process In Process.GetProcesses()
            Try
                If Array.IndexOf(names, Path.GetFileName(p.ProcessName)) >= 0 AndAlso p.StartTime > MainBootingTime Then p.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' True when the configuration was read longer ago than intCheckInterval minutes (or never), so
    ''' the caller reads it again (InitialProcedure) before the launch named by tag.
    ''' </summary>
    Public Function chkRuntime(tag As String) As Boolean
        Console.WriteLine("chkRuntime {0}: configuration read at {1}", tag, ReadConfirmTime)
        Return ReadConfirmTime < Now.AddMinutes(-intCheckInterval)
    End Function

    ''' <summary>
    ''' Before a service window opens, slides the docked launcher down to its header.
    ''' </summary>
    Public Sub togglelauncherheader()
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmMLauncher AndAlso Not bHideBottom Then CType(f, frmMLauncher).doWindowcontrol(True)
        Next
    End Sub

    ''' <summary>
    ''' Sets (bOn) or clears the user's proxy auto-config script (Internet Settings AutoConfigURL).
    ''' </summary>
    Public Sub SetPacConfiguraton(bOn As Boolean, script As String)
        Try
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings")
                If bOn Then key.SetValue("AutoConfigURL", script) Else key.DeleteValue("AutoConfigURL", False)
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' True for the service pages opened through constLaunchOttsite: those windows get the
    ''' launcher's browser extension.
    ''' </summary>
    Public Function runScript(url As String) As Boolean
        Return url.StartsWith(constLaunchOttsite)
    End Function

    ''' <summary>
    ''' Turns Chrome's password manager off in the Preferences of profile folder n (the folder
    ''' LaunchWebDriver gives Chrome).
    ''' </summary>
    Public Sub resetPasswordManagerInProfile(n As Integer)
        Dim pref As String = Path.Combine(Environment.GetEnvironmentVariable("USERPROFILE") & "\AppData\Local\Pellatra\Pcott\Chrome\" & n.ToString(), "Default", "Preferences")
        Try
            Dim prefs As JObject = If(File.Exists(pref), JObject.Parse(File.ReadAllText(pref)), New JObject())
            prefs("credentials_enable_service") = False
            If prefs("profile") Is Nothing Then prefs("profile") = New JObject()
            prefs("profile")("password_manager_enabled") = False
            Directory.CreateDirectory(Path.GetDirectoryName(pref))
            File.WriteAllText(pref, prefs.ToString())
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the Widevine component from the shared profile that old runtimes use, so that Chrome
    ''' fetches the current one when it next starts.
    ''' </summary>
    Public Sub upgradewidevinedrm()
        Try
            Directory.Delete(Environment.GetEnvironmentVariable("USERPROFILE") & "\AppData\Local\Google\Chrome\Pellatra\WidevineCdm", True)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs Google Update for Chrome, which brings it up to the current release (at least
    ''' browsertarget); with bWait until it has finished (at most 10 minutes).
    ''' </summary>
    Public Sub chromeupgradetotarget(bWait As Boolean)
        Try
            Dim p As Process = Process.Start(Environment.GetEnvironmentVariable("ProgramFiles(x86)") & "\Google\Update\GoogleUpdate.exe", "/ua /installsource scheduler")
            If bWait Then p.WaitForExit(10 * 60000)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes Chrome and upgrades it, waiting for the upgrade.
    ''' </summary>
    Public Sub upgradebrowserForcefully()
        killProcessSilently(_BROWSER_PROCESS_NAME)
        chromeupgradetotarget(True)
    End Sub
End Module
