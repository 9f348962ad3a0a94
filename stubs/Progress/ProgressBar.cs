// Stand-in for pmsProgressBar.exe, the program's own progress helper, which is not in the tree.
// 004's and 013's report loops start it through pmsSetProcess, as
// Shell(StartupPath & "\pmsProgressBar.exe >>" & Title & "|PMS|" & Details), keep its process id,
// ask pmsProcessStatus on every further record (which ends the loop, after killing it, once the
// helper's window title is "X") and kill it with pmsCloseProcess when the report is done.
// So it shows the title and details, runs until it is killed (or the program that started it has
// ended), and Cancel turns its title to "X".
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

static class PmsProgressBar
{
    [STAThread]
    static void Main(string[] args)
    {
        string line = string.Join(" ", args);
        if (line.StartsWith(">>")) line = line.Substring(2);
        int cut = line.IndexOf("|PMS|");
        var f = new Form
        {
            Text = cut < 0 ? line : line.Substring(0, cut), ClientSize = new Size(380, 100), ControlBox = false,
            FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterScreen, ShowInTaskbar = false
        };
        var details = new Label { Text = cut < 0 ? "" : line.Substring(cut + 5), Location = new Point(10, 10), Size = new Size(360, 20) };
        var bar = new ProgressBar { Style = ProgressBarStyle.Marquee, Location = new Point(10, 35), Size = new Size(360, 20) };
        var cancel = new Button { Text = "Cancel", Location = new Point(295, 65) };
        cancel.Click += (s, e) => { f.Text = "X"; cancel.Enabled = false; };
        f.Controls.AddRange(new Control[] { details, bar, cancel });
        // The starting program's id, from /proc on Linux (field 4 of /proc/self/stat).
        string stat = File.Exists("/proc/self/stat") ? File.ReadAllText("/proc/self/stat") : "";
        int parent = stat == "" ? 0 : int.Parse(stat.Substring(stat.LastIndexOf(')') + 2).Split(' ')[1]);
        var watch = new Timer { Interval = 1000, Enabled = parent > 1 };
        watch.Tick += (s, e) => { if (!File.Exists("/proc/" + parent + "/stat")) f.Close(); };
        Application.Run(f);
    }
}
