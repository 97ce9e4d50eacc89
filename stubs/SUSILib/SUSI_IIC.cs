// Stand-in for SUSILib's SUSI_IIC: I2C transfers on bus 1 (primary) or 2 (SMBus) to the register devices in Board.
// Addresses are 8-bit (the 7-bit address shifted left). A write's first byte sets the device's register pointer,
// the rest are stored from there on; a read returns bytes from the pointer on. Both move the pointer.
namespace SUSILib;

public static unsafe class SUSI_IIC
{
    public static int SusiIICAvailable()
    {
        var mask = 0;
        foreach (var bus in Board.Buses.Keys) mask |= (int)bus;
        return mask;
    }

    public static bool SusiIICRead(uint type, byte addr, byte* buf, uint n)
    {
        var device = Board.Device(type, addr);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        if (n > 0 && buf == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        for (var i = 0; i < n; i++) buf[i] = device.Registers[device.Pointer++];
        return true;
    }

    public static bool SusiIICWrite(uint type, byte addr, byte* buf, uint n)
    {
        var device = Board.Device(type, addr);
        if (device == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorNoDevice);
        if (n > 0 && buf == null) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if (n > 0) device.Pointer = buf[0];
        for (var i = 1; i < n; i++) device.Registers[device.Pointer++] = buf[i];
        return true;
    }

    public static bool SusiIICWriteReadCombine(uint type, byte addr, byte* wr, uint wn, byte* rd, uint rn) =>
        SusiIICWrite(type, addr, wr, wn) && SusiIICRead(type, addr, rd, rn);
}
