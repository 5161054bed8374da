// The driver update, through UpdateCDriver's own SplashForm.CheckChromium, against the stand-in server (started by scripts/test.sh,
// which also puts Chrome's version in Mono's registry): a driver of another version (here: none yet) is fetched
// and unpacked into Pcott; one of Chrome's version is left alone, one whose major version only begins like Chrome's
// is not; a newer install (10 against 9) is copied over Pcott's launcher.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Reflection.Emit;
using System.Text.RegularExpressions;
using Xunit;

public class ChromeDriverUpdateTests
{
    static int DriverDownloads() =>
        Regex.Matches(File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("VENDOR_STATE_DIR"), "state.json")),
            "\"/chromedriver/[^\"]*\": (\\d+)").Cast<Match>().Sum(m => int.Parse(m.Groups[1].Value));

    static void CheckChromium() =>
        typeof(UpdateCDriver.SplashForm).GetMethod("CheckChromium", BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(new UpdateCDriver.SplashForm(), null);

    // A program at path with the given file version that prints output.
    static void MakeExe(string path, string version, string output)
    {
        Directory.CreateDirectory(Path.GetDirectoryName(path));
        var ab = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName(Path.GetFileNameWithoutExtension(path)), AssemblyBuilderAccess.Save, Path.GetDirectoryName(path));
        ab.SetCustomAttribute(new CustomAttributeBuilder(typeof(AssemblyFileVersionAttribute).GetConstructor(new[] { typeof(string) }), new object[] { version }));
        ab.DefineVersionInfoResource();
        var tb = ab.DefineDynamicModule(Path.GetFileName(path), Path.GetFileName(path)).DefineType("Program");
        var main = tb.DefineMethod("Main", MethodAttributes.Public | MethodAttributes.Static, typeof(void), Type.EmptyTypes);
        var il = main.GetILGenerator();
        il.Emit(OpCodes.Ldstr, output);
        il.Emit(OpCodes.Call, typeof(Console).GetMethod("WriteLine", new[] { typeof(string) }));
        il.Emit(OpCodes.Ret);
        tb.CreateType();
        ab.SetEntryPoint(main);
        ab.Save(Path.GetFileName(path));
    }

    [Fact]
    public void FetchesTheDriverOnlyWhenItsVersionDiffers()
    {
        var root = Path.Combine(Path.GetTempPath(), "c1-" + Guid.NewGuid().ToString("N"));
        var install = Path.Combine(root, "pf86", "Pellatra_ott");
        MakeExe(Path.Combine(install, "MLauncher2.exe"), "9.0.0.0", "");
        Environment.SetEnvironmentVariable("USERPROFILE", Path.Combine(root, "user"));
        Environment.SetEnvironmentVariable("ProgramFiles(x86)", Path.Combine(root, "pf86"));
        var pcott = Path.Combine(root, "user", "AppData", "Local", "Pellatra", "Pcott");
        var driver = Path.Combine(pcott, "chromedriver.exe");
        int before = File.Exists(Path.Combine(Environment.GetEnvironmentVariable("VENDOR_STATE_DIR"), "state.json")) ? DriverDownloads() : 0;

        CheckChromium();
        Assert.True(File.Exists(driver));
        Assert.Equal(before + 1, DriverDownloads());

        CheckChromium();
        Assert.Equal(before + 1, DriverDownloads());

        var major = Microsoft.Win32.Registry.GetValue(@"HKEY_CURRENT_USER\SOFTWARE\Google\Chrome\BLBeacon", "version", "").ToString().Split('.')[0];
        MakeExe(driver, "1.0.0.0", "ChromeDriver " + major.Substring(0, 2) + (major[2] == '0' ? "1" : "0") + ".0.0.0 (stand-in)");
        CheckChromium();
        Assert.Equal(before + 2, DriverDownloads());

        MakeExe(Path.Combine(install, "MLauncher2.exe"), "10.0.0.0", "");
        CheckChromium();
        Assert.Equal("10.0.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(pcott, "MLauncher2.exe")).FileVersion);
    }
}
