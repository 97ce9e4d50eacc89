// Stand-in for SUSILib's SUSI_VC: the board's backlight brightness and screen switch (state in Board).
namespace SUSILib;

public static unsafe class SUSI_VC
{
    public static bool SusiVCGetBrightRange(byte* min, byte* max, byte* step)
    {
        *min = Board.BrightMin;
        *max = Board.BrightMax;
        *step = Board.BrightStep;
        return true;
    }

    public static bool SusiVCGetBright(ref byte b)
    {
        b = Board.Bright;
        return true;
    }

    public static bool SusiVCSetBright(byte b)
    {
        if (b < Board.BrightMin || b > Board.BrightMax) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        Board.Bright = b;
        return true;
    }

    public static bool SusiVCScreenOn()
    {
        // Only records the flag in Board; the real call switches the display on.
        Board.ScreenOn = true;
        return true;
    }

    public static bool SusiVCScreenOff()
    {
        Board.ScreenOn = false;
        return true;
    }
}
