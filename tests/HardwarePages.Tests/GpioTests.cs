/*
 * Drives the GPIO page through its buttons and checks both what the page shows and the board's
 * Direction and Levels bit masks, where bit n is pin n and a set direction bit means input. Every
 * test starts at power-on, so direction is 0x3F and levels are 0. Single mode picks a pin by
 * index, and multiple mode takes a binary mask typed with the highest pin first. Run returns ""
 * when no message box came up.
 */
using Kiosk;
using SUSILib;
using Xunit;

namespace HardwarePages.Tests;

// The stand-in's board: 8 pins, pins 0-3 configurable, 0-5 inputs and 6-7 outputs at power-on. Values are binary.
public class GpioTests : PageTest
{
    [Fact]
    public void PinCount()
    {
        using var page = Ui.Open<PageGPIOEX>();

        Assert.Equal("", page.Run("buttonIOEXGetPinCount_Click"));

        // Both counts come from the power-on direction 0x3F: its six set bits give 6 inputs, and
        // the clear pins 6 and 7 give 2 outputs.
        Assert.Equal(("6", "2"), (page.Shows("textBoxIOEXNumIn"), page.Shows("textBoxIOEXNumOut")));
    }

    [Fact]
    public void DirectionOfOnePinAndOfAMask()
    {
        using var page = Ui.Open<PageGPIOEX>();
        page.Check("radioButton_SinglePin");
        page.Set("textBox_SinglePin", "2");
        page.Set("textBox_Direction", "0");
        Assert.Equal("", page.Run("buttonIOEXSetDirection_Click"));
        // Direction 0 makes pin 2 an output by clearing bit 2: 0x3F & ~0x04 = 0x3B.
        Assert.Equal(0x3Bu, Board.Direction);

        page.Check("radioButton_MultiplePin");
        page.Set("textBox_MultiPin", "1111");
        page.Set("textBox_Direction", "0011");
        Assert.Equal("", page.Run("buttonIOEXSetDirection_Click"));

        // Mask 1111 covers pins 0-3, and 0011 makes pins 0-1 inputs and pins 2-3 outputs, while
        // pins 4-5 keep their bits (0x30 | 0x03 = 0x33). The box then shows the direction without
        // leading zeros.
        Assert.Equal("11", page.Shows("textBox_Direction"));
        Assert.Equal(0x33u, Board.Direction);
    }

    [Fact]
    public void ReadAndWriteOnePin()
    {
        // 0x3E makes pin 0 an output and leaves pins 1-5 as inputs; 0x10 sets input pin 4 high.
        Board.Direction = 0x3E;
        Board.Levels = 0x10;
        using var page = Ui.Open<PageGPIOEX>();
        page.Check("radioButton_SinglePin");
        page.Set("textBox_SinglePin", "0");
        page.Set("textBox_Status", "1");
        Assert.Equal("", page.Run("buttonIOEXWrite_Click"));
        Assert.Equal(0x11u, Board.Levels);

        page.Set("textBox_SinglePin", "4");
        page.Set("textBox_Status", "");
        Assert.Equal("", page.Run("buttonIOEXRead_Click"));

        // The read fills the emptied status box with pin 4's level, which is 1 from 0x10.
        Assert.Equal("1", page.Shows("textBox_Status"));
    }

    [Fact]
    public void ReadAndWriteMultiplePins()
    {
        using var page = Ui.Open<PageGPIOEX>();
        page.Set("textBox_MultiPin", "11000000");
        // Mask 11000000 picks output pins 7 and 6, and status 10000000 drives pin 7 high and pin 6
        // low.
        page.Set("textBox_Status", "10000000");
        Assert.Equal("", page.Run("buttonIOEXWrite_Click"));
        // Raises input pin 0 on the board itself, outside the page.
        Board.Levels |= 0x01;

        page.Set("textBox_MultiPin", "11000001");
        Assert.Equal("", page.Run("buttonIOEXRead_Click"));

        // The read mask adds pin 0, and the result follows the mask's layout: pin 7 high, pin 6
        // low, pin 0 high.
        Assert.Equal("10000001", page.Shows("textBox_Status"));
    }

    [Fact]
    public void MasksOfTheTickedKinds()
    {
        using var page = Ui.Open<PageGPIOEX>();
        page.Check("checkBoxIOEXFullPin");
        page.Check("checkBoxIOEXIOConfigurable");
        page.Check("checkBoxIOEXIODirection");
        Assert.Equal("", page.Run("buttonIOEXGetMask_Click"));
        // All 8 pins, the configurable pins 0-3 and the power-on direction 0x3F, each written in
        // binary.
        Assert.Equal(("11111111", "1111", "111111"),
            (page.Shows("textBox_AllPin"), page.Shows("textBox_Configurable"), page.Shows("textBox_DirectionNow")));

        page.Check("checkBoxIOEXIOConfigurable", false);
        page.Run("buttonIOEXGetMask_Click");

        // A kind that is unticked gets its box cleared on the next fetch.
        Assert.Equal("", page.Shows("textBox_Configurable"));
    }

    [Fact]
    public void FailedCallsReportTheirError()
    {
        using var page = Ui.Open<PageGPIOEX>();
        page.Check("radioButton_SinglePin");
        page.Set("textBox_SinglePin", "4");
        page.Set("textBox_Status", "1");
        // Pin 4 is an input at power-on, so the write fails and the page shows the error code.
        Assert.Equal("SusiIOWriteEx failed! ErrorCode = 4", page.Run("buttonIOEXWrite_Click"));

        page.Set("textBox_SinglePin", "6");
        page.Set("textBox_Direction", "1");
        // Pin 6 lies outside the configurable pins 0-3.
        Assert.Equal("SusiIOSetDirection failed! ErrorCode = 4", page.Run("buttonIOEXSetDirection_Click"));

        page.Check("radioButton_MultiplePin");
        page.Set("textBox_MultiPin", "100000000");
        Assert.Equal("SusiIOReadMultiEx failed! ErrorCode = 2", page.Run("buttonIOEXRead_Click"));
        // A nine-digit mask names a pin beyond the eighth, and the failed calls leave Levels at
        // its power-on 0.
        Assert.Equal(0u, Board.Levels);
    }
}
