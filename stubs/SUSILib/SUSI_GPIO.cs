// Stand-in for SUSILib's SUSI_GPIO: the board's GPIO pins (directions and levels in Board). A direction bit of 1 means input.
namespace SUSILib;

public static unsafe class SUSI_GPIO
{
    private const uint PinFull = 0x1, Configurable = 0x2, DirectionMask = 0x20;

    private static uint AllPins => (1u << Board.PinCount) - 1;

    public static bool SusiIOCountEx(uint* nIn, uint* nOut)
    {
        uint inputs = 0;
        for (var pin = 0; pin < Board.PinCount; pin++) inputs += (Board.Direction >> pin) & 1;
        *nIn = inputs;
        *nOut = (uint)Board.PinCount - inputs;
        return true;
    }

    public static bool SusiIOSetDirection(byte pin, byte dir, uint* outDir)
    {
        if (pin >= Board.PinCount || dir > 1) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if ((Board.ConfigurableMask & (1u << pin)) == 0) return SUSIWrapper.Fail(SUSIWrapper.ErrorNotSupported);
        Board.Direction = (Board.Direction & ~(1u << pin)) | ((uint)dir << pin);
        *outDir = (Board.Direction >> pin) & 1;
        return true;
    }

    public static bool SusiIOSetDirectionMulti(uint mask, uint* inOutDir)
    {
        if (mask == 0 || (mask & ~AllPins) != 0) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if ((mask & ~Board.ConfigurableMask) != 0) return SUSIWrapper.Fail(SUSIWrapper.ErrorNotSupported);
        Board.Direction = (Board.Direction & ~mask) | (*inOutDir & mask);
        *inOutDir = Board.Direction & mask;
        return true;
    }

    /// <summary>
    /// The level comes from Board.Levels, not from the pin: unlike the library, which reads the
    /// line on the board, an input pin here shows only what was stored for it.
    /// </summary>
    public static bool SusiIOReadEx(byte pin, uint* val)
    {
        if (pin >= Board.PinCount) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        *val = (Board.Levels >> pin) & 1;
        return true;
    }

    public static bool SusiIOReadMultiEx(uint mask, uint* val)
    {
        if (mask == 0 || (mask & ~AllPins) != 0) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        *val = Board.Levels & mask;
        return true;
    }

    // Only output pins can be driven.
    public static bool SusiIOWriteEx(byte pin, int val)
    {
        if (pin >= Board.PinCount || (uint)val > 1) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if ((Board.Direction & (1u << pin)) != 0) return SUSIWrapper.Fail(SUSIWrapper.ErrorNotSupported);
        // Only the stored bit changes, and no line is driven.
        Board.Levels = (Board.Levels & ~(1u << pin)) | ((uint)val << pin);
        return true;
    }

    public static bool SusiIOWriteMultiEx(uint mask, uint val)
    {
        if (mask == 0 || (mask & ~AllPins) != 0) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if ((mask & Board.Direction) != 0) return SUSIWrapper.Fail(SUSIWrapper.ErrorNotSupported);
        Board.Levels = (Board.Levels & ~mask) | (val & mask);
        return true;
    }

    public static bool SusiIOQueryMask(uint flag, uint* mask)
    {
        switch (flag)
        {
            case PinFull: *mask = AllPins; return true;
            case Configurable: *mask = Board.ConfigurableMask; return true;
            case DirectionMask: *mask = Board.Direction & AllPins; return true;
            default: return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        }
    }
}
