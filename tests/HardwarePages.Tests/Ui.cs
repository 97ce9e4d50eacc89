using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using SUSILib;
using Xunit;

// All pages share one board (static state): run the tests one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace HardwarePages.Tests;

// Each test starts on a board just powered on.
public abstract class PageTest
{
    protected PageTest() => Board.PowerOn();
}

// Drives a page as its user does: sets its controls and runs its own handlers by name. Every MessageBox the page
// shows is read and closed while it is up, so none is left waiting; the calls return the texts shown ("" if none).
internal static class Ui
{
    private const BindingFlags Members = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

    public static T Open<T>() where T : UserControl, new()
    {
        T page = null;
        Assert.Equal("", Boxes(() => page = new T()));
        return page;
    }

    public static string Boxes(Action action)
    {
        var shown = new List<string>();
        using var timer = new Timer { Interval = 20 };
        timer.Tick += (s, e) =>
        {
            foreach (var box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
            {
                shown.Add((string)box.GetType().GetField("msgbox_text", Members).GetValue(box));
                box.Close();
            }
        };
        timer.Start();
        action();
        timer.Stop();
        return string.Join("\n", shown);
    }

    public static string Run(this UserControl page, string handler, EventArgs args = null) =>
        Boxes(() => page.GetType().GetMethod(handler, Members).Invoke(page, new object[] { null, args ?? EventArgs.Empty }));

    public static T Get<T>(this UserControl page, string name) => (T)page.GetType().GetField(name, Members).GetValue(page);

    public static string Shows(this UserControl page, string name) => page.Get<Control>(name).Text;

    public static string Set(this UserControl page, string name, string text) => Boxes(() => page.Get<Control>(name).Text = text);

    // A check box is set through CheckState, as a click does: Mono raises no CheckStateChanged for Checked.
    public static string Check(this UserControl page, string name, bool on = true) => Boxes(() =>
    {
        if (page.Get<Control>(name) is RadioButton radio) radio.Checked = on;
        else page.Get<CheckBox>(name).CheckState = on ? CheckState.Checked : CheckState.Unchecked;
    });
}
