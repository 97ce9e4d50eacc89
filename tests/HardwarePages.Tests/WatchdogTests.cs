/*
 * Drives the watchdog page through start, refresh and stop, and checks the board's watchdogs and
 * which buttons the page enables. Started opens the page, types a delay and a timeout, and asserts
 * that Start shows no message. Buttons reads whether Start, Refresh and Stop are enabled, in that
 * order.
 */
using System.Windows.Forms;
using Kiosk;
using SUSILib;
using Xunit;

namespace HardwarePages.Tests;

// The stand-in's watchdogs take timeouts of 1000..255000 ms in steps of 1000. WDTOUT2 (the default) is watchdog 0.
public class WatchdogTests : PageTest
{
    private static PageWDT Started(string delay = "2000", string timeout = "5000")
    {
        var page = Ui.Open<PageWDT>();
        page.Set("textBoxWDTDelay", delay);
        page.Set("textBoxWDTTimeOut", timeout);
        Assert.Equal("", page.Run("buttonWDTStart_Click"));
        return page;
    }

    private static (bool, bool, bool) Buttons(PageWDT page) => (page.Get<Button>("buttonWDTStart").Enabled,
        page.Get<Button>("buttonWDTRefresh").Enabled, page.Get<Button>("buttonWDTStop").Enabled);

    [Fact]
    public void RangeIsShownAndOnlyStartIsOffered()
    {
        using var page = Ui.Open<PageWDT>();

        Assert.Equal(("1000", "255000", "1000"), (page.Shows("textBoxWDTMin"), page.Shows("textBoxWDTMax"), page.Shows("textBoxWDTStep")));
        // Before any start, only Start is enabled.
        Assert.Equal((true, false, false), Buttons(page));
    }

    [Fact]
    public void StartArmsTheWatchdog()
    {
        using var page = Started();

        var watchdog = Board.Watchdogs[0];
        Assert.Equal((true, 2000u, 5000u), (watchdog.Running, watchdog.Delay, watchdog.Timeout));
        // The time left at start is delay plus timeout: 2000 + 5000 = 7000.
        Assert.Equal("7000", page.Shows("textBoxWDTLeft"));
        // While the watchdog runs, only Refresh and Stop are enabled.
        Assert.Equal((false, true, true), Buttons(page));
    }

    [Fact]
    public void RefreshTriggersTheWatchdog()
    {
        using var page = Started();

        Assert.Equal("", page.Run("buttonWDTRefresh_Click"));

        Assert.Equal(1, Board.Watchdogs[0].Triggers);
        // A refresh counts one trigger and leaves just the timeout, 5000, remaining.
        Assert.Equal("5000", page.Shows("textBoxWDTLeft"));
    }

    [Fact]
    public void StopDisablesTheWatchdog()
    {
        using var page = Started();

        Assert.Equal("", page.Run("buttonWDTStop_Click"));

        Assert.False(Board.Watchdogs[0].Running);
        // Stop brings the buttons back to Start only.
        Assert.Equal((true, false, false), Buttons(page));
    }

    [Fact]
    public void WdtOut1IsWatchdogOne_AndStaysTheOneRefreshedAndStopped()
    {
        using var page = Ui.Open<PageWDT>();
        page.Check("radioButtonWDTOUT1");
        page.Set("textBoxWDTTimeOut", "3000");

        Assert.Equal("", page.Run("buttonWDTStart_Click"));

        Assert.Equal((false, true), (Board.Watchdogs[0].Running, Board.Watchdogs[1].Running));

        page.Check("radioButtonWDTOUT2");
        Assert.Equal("", page.Run("buttonWDTRefresh_Click"));
        Assert.Equal("", page.Run("buttonWDTStop_Click"));
        // With the radio switched back to WDTOUT2, refresh and stop still act on watchdog 1, the
        // one that was started.
        Assert.Equal((1, false), (Board.Watchdogs[1].Triggers, Board.Watchdogs[1].Running));
    }

    [Fact]
    public void FailedCallsReportTheirError()
    {
        using var page = Ui.Open<PageWDT>();
        // The fields as the page opens them make the config call fail, and the buttons stay as
        // they were.
        Assert.Equal("SusiWDSetConfig failed! ErrorCode = 2", page.Run("buttonWDTStart_Click"));
        Assert.Equal((true, false, false), Buttons(page));

        page.Set("textBoxWDTTimeOut", "5000");
        page.Run("buttonWDTStart_Click");
        Board.Watchdogs[0].Running = false;
        // Clearing Running behind the page's back makes the trigger fail with code 5.
        Assert.Equal("SusiWDTrigger failed! ErrorCode = 5", page.Run("buttonWDTRefresh_Click"));
    }
}
