// Stand-in for the Windows chromedriver.exe that the programs run and unpack: a .NET program (Mono runs it
// as "chromedriver.exe" even without the executable bit an unpacked file lacks) that becomes this machine's
// chromedriver ($CHROMEDRIVER, default /usr/bin/chromedriver) with the same arguments, in the same process.
using System;
using System.Runtime.InteropServices;

static class ChromeDriver
{
    [DllImport("libc", SetLastError = true)]
    static extern int execv(string path, string[] argv);

    static int Main(string[] args)
    {
        var argv = new string[args.Length + 2];
        argv[0] = Environment.GetEnvironmentVariable("CHROMEDRIVER") ?? "/usr/bin/chromedriver";
        args.CopyTo(argv, 1);
        execv(argv[0], argv);
        Console.Error.WriteLine("chromedriver.exe: cannot run " + argv[0]);
        return 127;
    }
}
