/*
 * Drives the core page's boot counter, run timer and boot-fail buttons, checking both what the
 * text boxes show after a Get and what the board holds. The round-trip tests clear the boxes
 * between Set and Get, so the values that pass can only have come back from the board. The last
 * test checks that board failures and unparsable input come back as the page's error messages,
 * with the boot counter left at zero.
 */
using Kiosk;
using SUSILib;
using Xunit;

namespace HardwarePages.Tests;

public class CoreTests : PageTest
{
    [Fact]
    public void BootCounterSetIsReadBack()
    {
        using var page = Ui.Open<PageCore>();
        page.Set("textBoxCoreEnable", "True");
        page.Set("textBoxCoreBootTimes", "42");
        Assert.Equal("", page.Run("buttonCoreBootCounterSet_Click"));
        page.Set("textBoxCoreEnable", "");
        page.Set("textBoxCoreBootTimes", "");

        Assert.Equal("", page.Run("buttonCoreBootCounterGet_Click"));

        Assert.Equal(("True", "42"), (page.Shows("textBoxCoreEnable"), page.Shows("textBoxCoreBootTimes")));
        Assert.Equal((true, 42u), (Board.BootCounterEnabled, Board.BootCounter));
    }

    [Fact]
    public void BootCounterTouchesOnlyTheTickedValues()
    {
        Board.BootCounter = 7;
        using var page = Ui.Open<PageCore>();
        // With the boot-times box unticked, Set writes only the enable flag and Get leaves the
        // count box empty, so the board keeps the 7 set before opening and the typed 99 is
        // dropped.
        page.Check("checkBoxCoreBootTimes", false);
        page.Set("textBoxCoreEnable", "True");
        page.Set("textBoxCoreBootTimes", "99");

        page.Run("buttonCoreBootCounterSet_Click");
        page.Run("buttonCoreBootCounterGet_Click");

        Assert.Equal((true, 7u), (Board.BootCounterEnabled, Board.BootCounter));
        Assert.Equal(("True", ""), (page.Shows("textBoxCoreEnable"), page.Shows("textBoxCoreBootTimes")));
    }

    [Fact]
    public void RunTimerSetIsReadBack()
    {
        using var page = Ui.Open<PageCore>();
        page.Set("textBoxCoreRunning", "0");
        page.Set("textBoxCoreAutorun", "1");
        page.Set("textBoxCoreContinualOn", "15");
        page.Set("textBoxCoreTotalOn", "300");
        Assert.Equal("", page.Run("buttonCoreRunTimerSet_Click"));
        foreach (var box in new[] { "textBoxCoreRunning", "textBoxCoreAutorun", "textBoxCoreContinualOn", "textBoxCoreTotalOn" })
            page.Set(box, "");

        Assert.Equal("", page.Run("buttonCoreRunTimerGet_Click"));

        Assert.Equal(("0", "1", "15", "300"), (page.Shows("textBoxCoreRunning"), page.Shows("textBoxCoreAutorun"),
            page.Shows("textBoxCoreContinualOn"), page.Shows("textBoxCoreTotalOn")));
        Assert.Equal(300u, Board.RunTimer.dwTimeTotal);
    }

    [Fact]
    public void BootFailEnableRefreshDisable()
    {
        using var page = Ui.Open<PageCore>();

        Assert.Equal("", page.Run("buttonCoreBootFailEnable_Click"));
        Assert.True(Board.BootFailEnabled);
        Assert.Equal("", page.Run("buttonCoreBootFailRefresh_Click"));
        Assert.Equal(1, Board.BootFailRefreshes);
        Assert.Equal("", page.Run("buttonCoreBootFailDisable_Click"));
        Assert.False(Board.BootFailEnabled);
    }

    [Fact]
    public void FailedCallsReportTheirError()
    {
        using var page = Ui.Open<PageCore>();

        // Without enabling boot-fail first, the refresh fails with code 5, whereas in
        // BootFailEnableRefreshDisable the refresh after enabling succeeds.
        Assert.Equal("SusiCoreRefreshBootfail failed! ErrorCode = 5", page.Run("buttonCoreBootFailRefresh_Click"));
        foreach (var box in new[] { "textBoxCoreAutorun", "textBoxCoreContinualOn", "textBoxCoreTotalOn" })
            page.Set(box, "1");
        page.Set("textBoxCoreRunning", "2");
        // A running value of 2 makes the set fail with code 2, whereas 0 in RunTimerSetIsReadBack
        // succeeds.
        Assert.Equal("SusiCoreAccessRunTimer(Set) failed! ErrorCode = 2", page.Run("buttonCoreRunTimerSet_Click"));
        page.Set("textBoxCoreBootTimes", "many");
        Assert.StartsWith("[PageCore.cs] buttonCoreBootCounterSet_Click() error", page.Run("buttonCoreBootCounterSet_Click"));
        Assert.Equal(0u, Board.BootCounter);
    }
}
