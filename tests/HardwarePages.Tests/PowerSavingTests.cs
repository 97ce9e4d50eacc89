/*
 * Opens the power-saving page on a 4-CPU board and checks that its sliders, speed-control box and
 * CPU timer read from and write to the board. Control changes are wrapped in Ui.Boxes because
 * their change handlers make the board calls and may show a message.
 */
using System.Windows.Forms;
using Kiosk;
using SUSILib;
using Xunit;

namespace HardwarePages.Tests;

// The stand-in's board has 4 CPUs for on-demand throttling.
public class PowerSavingTests : PageTest
{
    [Fact]
    public void ThrottlingLevelsAreShownAndSet()
    {
        Board.Throttling = 3;
        Board.OnDemandThrottling[0] = 2;
        using var page = Ui.Open<PagePowerSaving>();
        var throttling = page.Get<TrackBar>("trackBar_Throttling");
        var onDemand = page.Get<TrackBar>("trackBar_OnDemandThrottling");
        // The on-demand slider shows CPU 0's level.
        Assert.Equal((3, 2), (throttling.Value, onDemand.Value));

        Assert.Equal("", Ui.Boxes(() => throttling.Value = 5));
        Assert.Equal("", Ui.Boxes(() => onDemand.Value = 6));

        Assert.Equal(5, Board.Throttling);
        // Moving the on-demand slider writes its level to all four CPUs.
        Assert.Equal(new byte[] { 6, 6, 6, 6 }, Board.OnDemandThrottling);
    }

    [Fact]
    public void SpeedControlPoliciesAreWrittenAndReadBack()
    {
        using var page = Ui.Open<PagePowerSaving>();
        var ac = page.Get<ComboBox>("comboBox_PWR_AC");
        var dc = page.Get<ComboBox>("comboBox_PWR_DC");
        Assert.Equal("", page.Check("checkBox_SpeedEn"));
        Assert.True(Board.SpeedActive);
        // Ticking the box turns speed control on at the board, and both policies read back as
        // Maximum.
        Assert.Equal(("Maximum", "Maximum"), (ac.Text, dc.Text));

        Assert.Equal("", Ui.Boxes(() => ac.SelectedIndex = 1));
        Assert.Equal("", Ui.Boxes(() => dc.SelectedIndex = 2));
        Assert.Equal("", page.Check("checkBox_SpeedEn", false));
        Assert.False(Board.SpeedActive);
        Assert.Equal("", page.Check("checkBox_SpeedEn"));

        // Index 1 reads back as Dynamic and index 2 as Minimum after the off-and-on cycle.
        Assert.Equal(("Dynamic", "Minimum"), (ac.Text, dc.Text));
    }

    [Fact]
    public void CpuUsageIsShownInPercent()
    {
        using var page = Ui.Open<PagePowerSaving>();

        Assert.Equal("", page.Run("timer_CPUInfo_Tick"));

        Assert.InRange(int.Parse(page.Shows("label_CPUUsage")), 0, 100);
    }

    [Fact]
    public void FailedCallReportsAndDisablesItsSlider()
    {
        Board.OnDemandThrottling = new byte[0];
        PagePowerSaving page = null;

        // The page is built directly because Ui.Open asserts that no box is shown. The empty
        // per-CPU array makes the on-demand read fail.
        Assert.Equal("SUSIPlusCpuGetOnDemandThrottling() failed", Ui.Boxes(() => page = new PagePowerSaving()));

        Assert.False(page.Get<TrackBar>("trackBar_OnDemandThrottling").Enabled);
        Assert.True(page.Get<TrackBar>("trackBar_Throttling").Enabled);
        // Disposed by hand, since no using statement covers it.
        page.Dispose();
    }
}
