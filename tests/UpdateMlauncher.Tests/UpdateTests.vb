' The update and start, through UpdateMlauncher's own SplashForm.LaunchMLauncher2, against the stand-in server (started by
' scripts/test.sh): a newer launcher on the server is downloaded, unpacked into Pcott (the Chrome extension
' into its folder) and started; an older one is not downloaded, and the local launcher is started, refreshed from a
' newer install (versions compared by number: 10 is newer than 9).
Imports System.Reflection.Emit

Public Class UpdateTests
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "u1-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly vendor As String = Environment.GetEnvironmentVariable("VENDOR_STATE_DIR")

    ' A stand-in launcher MLauncher2.exe with the given file version, in folder dir; it sleeps a minute.
    Private Shared Sub MakeLauncher(dir As String, version As String)
        Directory.CreateDirectory(dir)
        Dim ab = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("MLauncher2"), AssemblyBuilderAccess.Save, dir)
        ab.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyFileVersionAttribute).GetConstructor({GetType(String)}), {version}))
        ab.DefineVersionInfoResource()
        Dim tb = ab.DefineDynamicModule("MLauncher2.exe", "MLauncher2.exe").DefineType("Launcher")
        Dim main = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, GetType(Void), Type.EmptyTypes)
        Dim il = main.GetILGenerator()
        il.Emit(OpCodes.Ldc_I4, 60000)
        il.Emit(OpCodes.Call, GetType(Threading.Thread).GetMethod("Sleep", {GetType(Integer)}))
        il.Emit(OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(main, PEFileKinds.WindowApplication)
        ab.Save("MLauncher2.exe")
    End Sub

    ' Installs launcherVersion, puts serverVersion (and an extension) on the server, runs the update; returns the started process.
    Private Function RunUpdate(launcherVersion As String, serverVersion As String) As Process
        Environment.SetEnvironmentVariable("USERPROFILE", Path.Combine(root, "user"))
        Environment.SetEnvironmentVariable("ProgramFiles(x86)", Path.Combine(root, "pf86"))
        MakeLauncher(Path.Combine(root, "pf86", "Pellatra_ott"), launcherVersion)
        MakeLauncher(Path.Combine(vendor, "app"), serverVersion)
        Directory.CreateDirectory(Path.Combine(vendor, "chrome_ott"))
        File.WriteAllText(Path.Combine(vendor, "chrome_ott", "manifest.json"), "{""version"": """ & serverVersion & """}")
        Dim form As New UpdateMlauncher.SplashForm()
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Directory.CreateDirectory(CStr(GetType(UpdateMlauncher.SplashForm).GetField("strBrowserOttPath", flags).GetValue(form)) & "\1.0_0")
        GetType(UpdateMlauncher.SplashForm).GetMethod("LaunchMLauncher2", flags).Invoke(form, Nothing)
        Return CType(GetType(UpdateMlauncher.SplashForm).GetField("PellatraProcess", flags).GetValue(form), Process)
    End Function

    Private Function PcottFile(name As String) As String
        Return Path.Combine(root, "user", "AppData", "Local", "Pellatra", "Pcott", name)
    End Function

    <Fact>
    Public Sub NewerLauncherIsDownloadedUnpackedAndStarted()
        Dim launcher = RunUpdate("1.0.0.0", "1.5.0.0")
        launcher.Kill()
        Assert.Equal(PcottFile("MLauncher2.exe").Replace("/", "\"), launcher.StartInfo.FileName.Replace("/", "\"))
        Assert.Equal("1.5.0.0", FileVersionInfo.GetVersionInfo(PcottFile("MLauncher2.exe")).FileVersion)
        Dim ext = Directory.GetFiles(Path.Combine(root, "user", "AppData", "Local", "Google", "Chrome", "User Data", "Default", "Extensions"), "manifest.json", SearchOption.AllDirectories)
        Assert.Equal("{""version"": ""1.5.0.0""}", File.ReadAllText(ext.Single()))
    End Sub

    <Fact>
    Public Sub OlderLauncherIsNotDownloaded()
        Dim launcher = RunUpdate("1.5.0.0", "1.0.0.0")
        launcher.Kill()
        Assert.Equal("1.5.0.0", FileVersionInfo.GetVersionInfo(PcottFile("MLauncher2.exe")).FileVersion)
        RunUpdate("9.0.0.0", "1.0.0.0").Kill()
        RunUpdate("10.0.0.0", "9.0.0.0").Kill()
        Assert.Equal("10.0.0.0", FileVersionInfo.GetVersionInfo(PcottFile("MLauncher2.exe")).FileVersion)
        Assert.Empty(Directory.GetFiles(Path.Combine(root, "user", "AppData", "Local", "Google"), "manifest.json", SearchOption.AllDirectories))
    End Sub
End Class
