// Stand-in for SUSILib's SUSI_Core: boot counter, run timer and boot-fail guard of the board (state in Board).
namespace SUSILib;

public struct SSCORE_RUNTIMER
{
    public uint dwOPFlag;
    public int isRunning;
    public int isAutorun;
    public uint dwTimeContinual;
    public uint dwTimeTotal;
}

public static unsafe class SUSI_Core
{
    private const uint Get = 0, Set = 1;

    // flags: 0x01 status (enabled), 0x02 value (count). Only flagged values are read or written.
    public static bool SusiCoreAccessBootCounter(uint mode, uint flags, bool* pEnable, uint* pCount)
    {
        if (mode > Set || (flags & ~3u) != 0 || pEnable == null || pCount == null)
            return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if (mode == Get)
        {
            if ((flags & 1) != 0) *pEnable = Board.BootCounterEnabled;
            if ((flags & 2) != 0) *pCount = Board.BootCounter;
        }
        else
        {
            if ((flags & 1) != 0) Board.BootCounterEnabled = *(byte*)pEnable != 0;
            if ((flags & 2) != 0) Board.BootCounter = *pCount;
        }
        return true;
    }

    // flags: 0x01 running, 0x02 autorun (each 0 or 1), 0x04 continual-on minutes, 0x08 total-on minutes.
    public static bool SusiCoreAccessRunTimer(uint mode, ref SSCORE_RUNTIMER rt)
    {
        var flags = rt.dwOPFlag;
        if (mode > Set || (flags & ~0xFu) != 0)
            return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        ref var board = ref Board.RunTimer;
        if (mode == Get)
        {
            if ((flags & 1) != 0) rt.isRunning = board.isRunning;
            if ((flags & 2) != 0) rt.isAutorun = board.isAutorun;
            if ((flags & 4) != 0) rt.dwTimeContinual = board.dwTimeContinual;
            if ((flags & 8) != 0) rt.dwTimeTotal = board.dwTimeTotal;
            return true;
        }
        if (((flags & 1) != 0 && (uint)rt.isRunning > 1) || ((flags & 2) != 0 && (uint)rt.isAutorun > 1))
            return SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
        if ((flags & 1) != 0) board.isRunning = rt.isRunning;
        if ((flags & 2) != 0) board.isAutorun = rt.isAutorun;
        if ((flags & 4) != 0) board.dwTimeContinual = rt.dwTimeContinual;
        if ((flags & 8) != 0) board.dwTimeTotal = rt.dwTimeTotal;
        return true;
    }

    public static bool SusiCoreEnableBootfail()
    {
        Board.BootFailEnabled = true;
        return true;
    }

    public static bool SusiCoreDisableBootfail()
    {
        Board.BootFailEnabled = false;
        return true;
    }

    // A refresh only counts while the guard is armed.
    public static bool SusiCoreRefreshBootfail()
    {
        if (!Board.BootFailEnabled) return SUSIWrapper.Fail(SUSIWrapper.ErrorNotReady);
        Board.BootFailRefreshes++;
        return true;
    }
}
