// C1 through UpdateCDriver's own SplashForm.CheckChromium, against the stand-in server (started by scripts/test.sh,
// which also puts Chrome's version in Mono's registry): a driver of another version (here: none yet) is fetched
// and unpacked into Pcott; one of Chrome's version is left alone.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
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

    [Fact]
    public void FetchesTheDriverOnlyWhenItsVersionDiffers()
    {
        var root = Path.Combine(Path.GetTempPath(), "c1-" + Guid.NewGuid().ToString("N"));
        var install = Path.Combine(root, "pf86", "Pellatra_ott");
        Directory.CreateDirectory(install);
        File.Copy(typeof(UpdateCDriver.SplashForm).Assembly.Location, Path.Combine(install, "MLauncher2.exe"));
        Environment.SetEnvironmentVariable("USERPROFILE", Path.Combine(root, "user"));
        Environment.SetEnvironmentVariable("ProgramFiles(x86)", Path.Combine(root, "pf86"));
        var driver = Path.Combine(root, "user", "AppData", "Local", "Pellatra", "Pcott", "chromedriver.exe");
        int before = File.Exists(Path.Combine(Environment.GetEnvironmentVariable("VENDOR_STATE_DIR"), "state.json")) ? DriverDownloads() : 0;

        CheckChromium();
        Assert.True(File.Exists(driver));
        Assert.Equal(before + 1, DriverDownloads());

        CheckChromium();
        Assert.Equal(before + 1, DriverDownloads());
    }
}
