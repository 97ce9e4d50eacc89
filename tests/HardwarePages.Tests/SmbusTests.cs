/*
 * Runs each SMBus protocol the page offers against the device at 7-bit 0x50 on bus 2, reached
 * through Device. OpenAt types the 8-bit address 0xa0, ticks a protocol radio button, sets the
 * register offset and, when given, the hex data. Each test then only runs Write, Read or another
 * button and checks the result box and the device's registers, pointer or blocks.
 */
using Kiosk;
using SUSILib;
using Xunit;

namespace HardwarePages.Tests;

// The stand-in's SMBus has devices at 7-bit 0x2d and 0x50, typed as 8-bit 0x5a and 0xa0. Data is typed in hex.
public class SmbusTests : PageTest
{
    private static I2cDevice Device => Board.Buses[2][0x50];

    private static PageSMBus OpenAt(string protocol, string offset = "0x0", string data = null)
    {
        var page = Ui.Open<PageSMBus>();
        page.Set("textBoxSMSlaveAddr", "0xa0");
        page.Check(protocol);
        page.Set("textBoxSMRegOffset", offset);
        if (data != null) page.Set("textBoxSMBInputData", data);
        return page;
    }

    [Fact]
    public void QuickReadAndWriteFindTheDevice()
    {
        using var page = OpenAt("radioButtonSMQuick");

        Assert.Equal("", page.Run("buttonSMRead_Click"));
        Assert.Equal("", page.Run("buttonSMWrite_Click"));
    }

    [Fact]
    public void ByteSendSetsThePointerAndReceiveReadsOnFromIt()
    {
        Device.Registers[5] = 0x7e;
        using var page = OpenAt("radioButtonSMByte", data: "05");

        Assert.Equal("", page.Run("buttonSMWrite_Click"));
        Assert.Equal("", page.Run("buttonSMRead_Click"));

        Assert.Equal("7E", page.Shows("textBoxSMResult"));
        // Send byte 05 moves the pointer to 5. Receive returns register 5 in upper-case hex and
        // moves the pointer on to 6.
        Assert.Equal(6, Device.Pointer);
    }

    [Fact]
    public void ByteDataIsWrittenAndReadBack()
    {
        using var page = OpenAt("radioButtonSMByteData", "0x10", "ab");

        Assert.Equal("", page.Run("buttonSMWrite_Click"));
        Assert.Equal("", page.Run("buttonSMRead_Click"));

        Assert.Equal("AB", page.Shows("textBoxSMResult"));
        // Byte data goes to the typed offset, here register 0x10.
        Assert.Equal(0xab, Device.Registers[0x10]);
    }

    [Fact]
    public void WordIsWrittenAndReadBackLowByteFirst()
    {
        using var page = OpenAt("radioButtonSMWordData", "0x20", "34 12");

        Assert.Equal("", page.Run("buttonSMWrite_Click"));
        Assert.Equal("", page.Run("buttonSMRead_Click"));

        Assert.Equal("34 12", page.Shows("textBoxSMResult"));
        // The first typed byte is the low one and goes to the offset; the second goes to offset +
        // 1.
        Assert.Equal(new byte[] { 0x34, 0x12 }, new[] { Device.Registers[0x20], Device.Registers[0x21] });
    }

    [Fact]
    public void BlockIsWrittenAndReadBackWithItsLength()
    {
        using var page = OpenAt("radioButtonSMBlockData", "0x30", "01 02 0c");
        page.Set("textBoxSMBlockData", "3");
        Assert.Equal("", page.Run("buttonSMWrite_Click"));

        page.Set("textBoxSMBlockData", "8");
        Assert.Equal("", page.Run("buttonSMRead_Click"));

        // The write sends 3 bytes. The read asks for up to 8 but gets the 3 stored, and the length
        // box is reset to the count returned. Block bytes show in lower case, each followed by a
        // space.
        Assert.Equal(("1 2 c ", "3"), (page.Shows("textBoxSMResult"), page.Shows("textBoxSMBlockData")));
    }

    [Fact]
    public void I2CBlockIsWrittenToRegistersAndReadBack()
    {
        using var page = OpenAt("radioButtonSMBI2CBlockData", "0x40", "0a 0b");
        page.Set("textBoxSMBI2CBlockData", "2");

        Assert.Equal("", page.Run("buttonSMWrite_Click"));
        Assert.Equal("", page.Run("buttonSMRead_Click"));

        Assert.Equal("a b ", page.Shows("textBoxSMResult"));
        // The I2C block lands in consecutive registers starting at 0x40.
        Assert.Equal(0x0b, Device.Registers[0x41]);
    }

    [Fact]
    public void ScanListsTheDevicesPresent()
    {
        using var page = Ui.Open<PageSMBus>();

        Assert.Equal("", page.Run("buttonSMScan_Click"));

        // Scan lists the devices found by their 8-bit addresses: 0x2d becomes 0x5a and 0x50
        // becomes 0xa0.
        Assert.Equal("0x5a,0xa0", page.Shows("textBoxSMResult"));
    }

    [Fact]
    public void ResetReportsDone()
    {
        Device.Pointer = 9;
        using var page = Ui.Open<PageSMBus>();

        Assert.Equal("", page.Run("buttonSMBreset_Click"));

        Assert.Equal("Reset Done", page.Shows("textBoxSMResult"));
        // Reset moves the device pointer from 9 back to 0.
        Assert.Equal(0, Device.Pointer);
    }

    [Fact]
    public void FailedCallsReportTheirError()
    {
        using var page = OpenAt("radioButtonSMByteData", data: "01");
        // Replaces the 0xa0 typed by OpenAt with an address where no device answers.
        page.Set("textBoxSMSlaveAddr", "0x10");

        Assert.Equal("SusiSMBusReadByte failed! ErrorCode = 3", page.Run("buttonSMRead_Click"));
        Assert.Equal("SusiSMBusWriteByte failed! ErrorCode = 3", page.Run("buttonSMWrite_Click"));
        page.Check("radioButtonSMQuick");
        // After the protocol changes, the quick read fails the same way.
        Assert.Equal("SusiSMBusReadQuick failed! ErrorCode = 3", page.Run("buttonSMRead_Click"));
    }

    [Fact]
    public void WritesRefuseDataThatDoesNotFit()
    {
        using var page = OpenAt("radioButtonSMWordData", data: "12 34 56");
        // Word data holds at most two bytes, so three are refused with the page's format message.
        Assert.Equal("SusiSMBusWriteWord: Input data format failed", page.Run("buttonSMWrite_Click"));

        page.Check("radioButtonSMBlockData");
        page.Set("textBoxSMBlockData", "2");
        page.Set("textBoxSMBInputData", "");
        // A block length of 2 with no data typed is refused.
        Assert.Equal("SMBus_WriteBlock(): Input data length enough.", page.Run("buttonSMWrite_Click"));

        // Neither refused write stored a block.
        Assert.Empty(Device.Blocks);
    }
}
