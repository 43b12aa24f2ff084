// Stand-in for the HSMS log monitor that the main window starts ("..\logmon2\logmon2.exe" <IP>).
// Not the monitor: a window that says which address it was given and stays until it is closed.
using System;
using System.Drawing;
using System.Windows.Forms;

static class LogMon2
{
    [STAThread]
    static void Main(string[] args)
    {
        string ip = args.Length > 0 ? args[0] : "(none)";
        Form f = new Form { Text = "logmon2 - HSMS log monitor (stand-in)", ClientSize = new Size(360, 60) };
        f.Controls.Add(new Label { Text = "monitoring " + ip, AutoSize = true, Location = new Point(12, 20) });
        Console.WriteLine("logmon2 stand-in: monitoring " + ip);
        Application.Run(f);
    }
}
