// Stand-in for SUSILib's SUSI_WDT: the board's two watchdog timers (0 and 1), their settings kept in Board.
// Nothing counts down and nothing resets the machine.
namespace SUSILib;

public static unsafe class SUSI_WDT
{
    public static bool SusiWDGetRange(uint* min, uint* max, uint* step)
    {
        *min = Board.WdtMin;
        *max = Board.WdtMax;
        *step = Board.WdtStep;
        return true;
    }

    // The timeout must lie in the range on a step; the delay may not exceed the maximum.
    public static bool SusiWDSetConfigEx(byte id, uint delayMs, uint timeoutMs)
    {
        if (id >= Board.Watchdogs.Length || timeoutMs < Board.WdtMin || timeoutMs > Board.WdtMax
            || (timeoutMs - Board.WdtMin) % Board.WdtStep != 0 || delayMs > Board.WdtMax)
            return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        var watchdog = Board.Watchdogs[id];
        watchdog.Delay = delayMs;
        watchdog.Timeout = timeoutMs;
        watchdog.Running = true;
        return true;
    }

    public static bool SusiWDTriggerEx(byte id)
    {
        if (id >= Board.Watchdogs.Length) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if (!Board.Watchdogs[id].Running) return SUSIWrapper.Fail(SUSIWrapper.ErrorNotReady);
        Board.Watchdogs[id].Triggers++;
        return true;
    }

    public static bool SusiWDDisableEx(byte id)
    {
        if (id >= Board.Watchdogs.Length) return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        Board.Watchdogs[id].Running = false;
        return true;
    }
}
