/*
 * Exercises the multi-byte I2C page against register-file devices. Each test types the 8-bit
 * address, fills the data or count boxes, runs a button handler and then checks either the
 * registers or the shown result. Device(bus) reaches the device at 7-bit 0x50 on the given bus,
 * and bus 1 is the one the page uses while it exists.
 */
using System.Windows.Forms;
using Kiosk;
using SUSILib;
using Xunit;

namespace HardwarePages.Tests;

// The stand-in's devices are register files: a write's first byte sets the register pointer, reads go on from it.
// Addresses are typed in the 8-bit form: the device at 7-bit 0x50 is 0xa0.
public class IicTests : PageTest
{
    private static I2cDevice Device(uint bus) => Board.Buses[bus][0x50];

    private static PageMultiIIC OpenAt(string address)
    {
        var page = Ui.Open<PageMultiIIC>();
        page.Set("textBoxMultiIICSlaveAddr", address);
        return page;
    }

    [Fact]
    public void WriteStoresFromTheFirstByte()
    {
        using var page = OpenAt("0xa0");
        page.Set("textBoxMultiIICInputData", "10 ab cd");
        // The write count follows the typed bytes: three hex tokens give 3.
        Assert.Equal("3", page.Shows("textBoxMultiIICWriteNum"));

        Assert.Equal("", page.Run("buttonMultiIICWrite_Click"));

        // The first byte, 0x10, becomes the pointer, so 0xab lands in register 0x10 and 0xcd in
        // 0x11.
        Assert.Equal(new byte[] { 0xab, 0xcd }, new[] { Device(1).Registers[0x10], Device(1).Registers[0x11] });
    }

    [Fact]
    public void ReadGoesOnFromThePointer()
    {
        Device(1).Registers[0] = 0x0f;
        Device(1).Registers[1] = 0x80;
        using var page = OpenAt("0xa0");
        page.Set("textBoxMultiIICReadNum", "3");

        Assert.Equal("", page.Run("buttonMultiIICRead_Click"));

        // Three bytes are read from pointer 0. Each shows in lower-case hex with no leading zero
        // and a trailing space.
        Assert.Equal("f 80 0 ", page.Shows("textBoxMultiIICResult"));
    }

    [Fact]
    public void WriteThenReadCombined()
    {
        Device(1).Registers[0x21] = 0x5a;
        using var page = OpenAt("0xa0");
        page.Set("textBoxMultiIICInputData", "21");
        page.Set("textBoxMultiIICReadNum", "1");

        // In the same call, the written 21 sets the pointer and the one-byte read returns register
        // 0x21.
        Assert.Equal("", page.Run("buttonMultiIICWRCombine_Click"));

        Assert.Equal("5a ", page.Shows("textBoxMultiIICResult"));
    }

    [Fact]
    public void UsesTheBusFoundAtStart()
    {
        // Bus 1 is removed before the page opens, so the page picks the SMBus bus and the write
        // reaches the device on bus 2.
        Board.Buses.Remove(1);
        using var page = OpenAt("0xa0");
        Assert.True(page.Get<RadioButton>("radioButtonMultiIICSMBus").Checked);
        page.Set("textBoxMultiIICInputData", "00 77");

        page.Run("buttonMultiIICWrite_Click");

        Assert.Equal(0x77, Device(2).Registers[0]);
        Board.Buses.Clear();
        using var none = Ui.Open<PageMultiIIC>();
        // When there is no bus at all, the multi-byte group stays disabled.
        Assert.False(none.Get<Control>("groupBox_MultiBytesAccess").Enabled);
    }

    [Fact]
    public void InputTakesHexBytesOnly()
    {
        using var page = OpenAt("0xa0");
        page.Set("textBoxMultiIICInputData", "12");
        page.Set("textBoxMultiIICInputData", "12 345");
        // A token longer than two hex digits is refused: the box keeps the last accepted text and
        // its count.
        Assert.Equal(("12", "1"), (page.Shows("textBoxMultiIICInputData"), page.Shows("textBoxMultiIICWriteNum")));

        var key = new KeyPressEventArgs('g');
        page.Run("textBoxMultiIICInputData_KeyPress", key);
        // A key that is not hex is marked handled, so it never reaches the box.
        Assert.True(key.Handled);
    }

    [Fact]
    public void FailedCallsReportTheirError()
    {
        using var page = OpenAt("0x10");
        page.Set("textBoxMultiIICReadNum", "1");

        Assert.Equal("SusiIICRead failed! ErrorCode = 3", page.Run("buttonMultiIICRead_Click"));
        Assert.Equal("SusiIICWrite failed! ErrorCode = 3", page.Run("buttonMultiIICWrite_Click"));
        Assert.Equal("SusiIICWriteReadCombine failed! ErrorCode = 3", page.Run("buttonMultiIICWRCombine_Click"));
        // No device answers at 0x10, so each call reports error 3 and the result box stays empty.
        Assert.Equal("", page.Shows("textBoxMultiIICResult"));
    }
}
