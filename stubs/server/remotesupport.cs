// Stand-in for the two remote support tools (remote1.exe, remote2.exe) that the launcher's settings dialog
// downloads and starts: a small .NET window, captioned with its own file name, that opens a support session
// with a new six-digit code, shows it with this PC's name for the helper on the phone, and records the session
// in remotesupport.log beside itself.
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

static class RemoteSupport
{
    [STAThread]
    static void Main()
    {
        string exe = System.Reflection.Assembly.GetEntryAssembly().Location;
        string name = Path.GetFileNameWithoutExtension(exe);
        string code = new Random().Next(100000, 1000000).ToString();
        File.AppendAllText(Path.Combine(Path.GetDirectoryName(exe), "remotesupport.log"),
            string.Format("{0:yyyy-MM-dd HH:mm:ss} {1} session {2} {3}\n", DateTime.Now, name, code, Environment.MachineName));
        var form = new Form { Text = name, ClientSize = new Size(320, 100), StartPosition = FormStartPosition.CenterScreen };
        form.Controls.Add(new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter,
            Text = "원격 지원 연결 대기 중\n접속 코드: " + code + "\n" + Environment.MachineName });
        Application.Run(form);
    }
}
