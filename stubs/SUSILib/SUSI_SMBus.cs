// Stand-in for SUSILib's SUSI_SMBus: SMBus protocols on bus 2 of Board. Addresses are 8-bit, except ScanDevice,
// which takes the 7-bit address. Byte, word and I2C block data use the device's registers; SMBus blocks are
// stored per command; send/receive byte set and read the register pointer.
namespace SUSILib;

public static unsafe class SUSI_SMBus
{
    private const uint Bus = 2;
    private const int MaxBlock = 32;

    private static I2cDevice Device(byte addr) => Board.Device(Bus, addr);

    /// <summary>
    /// Only whether Board holds a device at this address on bus 2 decides the answer; unlike the
    /// library, no quick command goes out on a bus, so read and write act alike.
    /// </summary>
    public static bool SusiSMBusReadQuick(byte a) => Device(a) != null || SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);

    public static bool SusiSMBusWriteQuick(byte a) => SusiSMBusReadQuick(a);

    public static bool SusiSMBusReceiveByte(byte a, byte* r)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        *r = device.Registers[device.Pointer++];
        return true;
    }

    public static bool SusiSMBusSendByte(byte a, byte d)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        device.Pointer = d;
        return true;
    }

    public static bool SusiSMBusReadByte(byte a, byte off, byte* r)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        *r = device.Registers[off];
        return true;
    }

    public static bool SusiSMBusWriteByte(byte a, byte off, byte d)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        device.Registers[off] = d;
        return true;
    }

    // Low byte at the offset, high byte at the next register.
    public static bool SusiSMBusReadWord(byte a, byte off, ushort* r)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        *r = (ushort)(device.Registers[off] | device.Registers[(byte)(off + 1)] << 8);
        return true;
    }

    public static bool SusiSMBusWriteWord(byte a, byte off, ushort d)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        device.Registers[off] = (byte)d;
        device.Registers[(byte)(off + 1)] = (byte)(d >> 8);
        return true;
    }

    public static int SusiSMBusScanDevice(byte addr7)
    {
        if (addr7 > 127)
        {
            SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
            return -1;
        }
        return Device((byte)(addr7 << 1)) != null ? 1 : 0;
    }

    // A bus reset leaves every device's register pointer at 0.
    public static bool SusiSMBusReset()
    {
        foreach (var device in Board.Buses[Bus].Values) device.Pointer = 0;
        return true;
    }

    // *len goes in as the buffer's size and comes out as the number of bytes read.
    public static bool SusiSMBusReadBlock(byte a, byte off, byte* buf, byte* len)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        var block = device.Blocks.TryGetValue(off, out var stored) ? stored : new byte[0];
        var n = block.Length < *len ? block.Length : *len;
        for (var i = 0; i < n; i++) buf[i] = block[i];
        *len = (byte)n;
        return true;
    }

    public static bool SusiSMBusWriteBlock(byte a, byte off, byte* buf, byte len)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        if (len > MaxBlock) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        var block = new byte[len];
        for (var i = 0; i < len; i++) block[i] = buf[i];
        device.Blocks[off] = block;
        return true;
    }

    public static bool SusiSMBusI2CReadBlock(byte a, byte off, byte* buf, byte* len)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        if (*len > MaxBlock) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        for (var i = 0; i < *len; i++) buf[i] = device.Registers[(byte)(off + i)];
        return true;
    }

    public static bool SusiSMBusI2CWriteBlock(byte a, byte off, byte* buf, byte len)
    {
        var device = Device(a);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        if (len > MaxBlock) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        for (var i = 0; i < len; i++) device.Registers[(byte)(off + i)] = buf[i];
        return true;
    }
}
