/*
 * Opens the backlight page and checks what its labels and slider show and what its buttons and
 * radio buttons do to the board's brightness and screen state. Board values are set before
 * Ui.Open, so the page shows them once open, and each Run or Check result is compared with the
 * expected message, empty for none.
 */
using System.Windows.Forms;
using Kiosk;
using SUSILib;
using Xunit;

namespace HardwarePages.Tests;

// The stand-in's backlight: range 0..100 in steps of 10, at 50 after power-on.
public class BacklightTests : PageTest
{
    [Fact]
    public void RangeAndBrightnessAreShown()
    {
        using var page = Ui.Open<PageVC>();

        Assert.Equal(("0", "100", "50"), (page.Shows("labelVCBrightMin"), page.Shows("labelVCBrightMax"), page.Shows("labelVCBrightNow")));
        var slider = page.Get<TrackBar>("trackBarVCBright");
        Assert.Equal((0, 100, 10, 50), (slider.Minimum, slider.Maximum, slider.SmallChange, slider.Value));
    }

    [Fact]
    public void UpAndDownStepTheBrightnessWithinTheRange()
    {
        // From 95 one step up lands on 100, not 105: the page stops at the maximum, so a second Up
        // reports the limit and leaves 100, and Down then gives 90.
        Board.Bright = 95;
        using var page = Ui.Open<PageVC>();

        Assert.Equal("", page.Run("buttonVCBrightUp_Click"));
        Assert.Equal(100, Board.Bright);
        Assert.Equal("SUSI VC: Reach max value", page.Run("buttonVCBrightUp_Click"));
        Assert.Equal("", page.Run("buttonVCBrightDown_Click"));

        Assert.Equal((90, "90"), (Board.Bright, page.Shows("labelVCBrightNow")));
    }

    [Fact]
    public void ScreenOffAndOn()
    {
        using var page = Ui.Open<PageVC>();

        Assert.Equal("", page.Check("radioButtonVCOff"));
        Assert.False(Board.ScreenOn);
        Assert.Equal("", page.Check("radioButtonVCOn"));
        Assert.True(Board.ScreenOn);
    }

    [Fact]
    public void BrightnessOutOfRangeIsPulledToTheMaximum()
    {
        Board.Bright = 200;
        using var page = Ui.Open<PageVC>();

        Assert.Equal((100, "100"), (Board.Bright, page.Shows("labelVCBrightNow")));
    }

    [Fact]
    public void BacklightWithoutStepsDisablesTheSlider()
    {
        Board.BrightStep = 0;
        using var page = Ui.Open<PageVC>();

        Assert.False(page.Get<Control>("groupBox_Brightness").Enabled);
    }
}
