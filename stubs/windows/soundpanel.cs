// Stand-in for Windows' sound control panel (control.exe mmsys.cpl) and volume mixer (sndvol.exe), which the
// launcher's speaker and volume icons start from c:\windows\system32 (under MONO_IOMAP=all: /windows/system32, where
// scripts/common.sh puts this program under both names). The panel lists the audio devices that the Audiodevice.dll
// stand-in keeps ($AUDIODEVICE_STATE, "*" before the default); a double click makes one the default. The mixer's
// slider is a plain stand-in: no sound device stands behind it.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

class SoundPanel
{
    [STAThread]
    static void Main()
    {
        string state = Environment.GetEnvironmentVariable("AUDIODEVICE_STATE") ?? Path.Combine(Environment.GetEnvironmentVariable("HOME"), "audiodevice.txt");
        bool mixer = Path.GetFileNameWithoutExtension(Environment.GetCommandLineArgs()[0]) == "sndvol";
        var form = new Form { Text = mixer ? "Volume Mixer" : "Sound", Width = 320, Height = 220 };
        if (mixer)
        {
            form.Controls.Add(new TrackBar { Dock = DockStyle.Fill, Maximum = 100, Value = 50 });
        }
        else
        {
            var lines = File.Exists(state) ? File.ReadAllLines(state).Where(l => l != "").ToList() : new System.Collections.Generic.List<string>();
            var list = new ListBox { Dock = DockStyle.Fill };
            foreach (var l in lines) list.Items.Add(l.TrimStart('*'));
            list.SelectedIndex = lines.FindIndex(l => l.StartsWith("*"));
            list.DoubleClick += (s, e) => File.WriteAllLines(state, lines.Select((l, i) => (i == list.SelectedIndex ? "*" : "") + l.TrimStart('*')));
            form.Controls.Add(list);
        }
        Application.Run(form);
    }
}
