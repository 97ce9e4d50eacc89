// Example host: shows the seven board hardware pages in one Form, one tab each.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Kiosk;

public static class Program
{
    [STAThread]
    public static void Main()
    {
        Application.EnableVisualStyles();
        var tabs = new TabControl { Dock = DockStyle.Fill };
        AddPage(tabs, "Core", new PageCore());
        AddPage(tabs, "GPIO", new PageGPIOEX());
        AddPage(tabs, "I2C", new PageMultiIIC());
        AddPage(tabs, "Power saving", new PagePowerSaving());
        AddPage(tabs, "SMBus", new PageSMBus());
        AddPage(tabs, "Backlight", new PageVC());
        AddPage(tabs, "Watchdog", new PageWDT());
        var form = new Form { Text = "Board hardware pages", ClientSize = new Size(632, 450) };
        form.Controls.Add(tabs);
        Application.Run(form);
    }

    private static void AddPage(TabControl tabs, string title, UserControl page)
    {
        var tab = new TabPage(title);
        page.Size = new Size(624, 420);
        // Mono draws no caption on the pages' 20 px buttons at the default 8.25 pt; 8 pt fits.
        page.Font = new Font(page.Font.FontFamily, 8f);
        tab.Controls.Add(page);
        tabs.TabPages.Add(tab);
    }
}
