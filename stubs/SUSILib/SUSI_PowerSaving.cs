// Stand-in for SUSILib's SUSI_PowerSaving: throttling, per-CPU on-demand throttling and speed-control policies
// of the board (state in Board). Throttling calls return 0 on failure; speed calls return a negative value.
// GetCurrentProcess gives the calling process's pseudo handle; the processor speed is this machine's, from /proc/cpuinfo.
using System;
using System.Globalization;
using System.IO;

namespace SUSILib;

public static class SUSI_PowerSaving
{
    private const byte MaxLevel = 7, MaxPolicy = 3, KeepPolicy = 255;

    public static IntPtr GetCurrentProcess() => new IntPtr(-1);

    public static int SUSIPlusCpuGetThrottling(ref byte level)
    {
        level = Board.Throttling;
        return 1;
    }

    public static int SUSIPlusCpuSetThrottling(byte level)
    {
        if (level > MaxLevel) return Failed(SUSIWrapper.ErrorInvalidParameter);
        // Only the stored level changes; where the library throttles the processor, nothing here
        // slows a clock.
        Board.Throttling = level;
        return 1;
    }

    public static int SUSIPlusCpuGetOnDemandThrottling(IntPtr proc, byte cpu, ref byte level)
    {
        if (cpu >= Board.OnDemandThrottling.Length) return Failed(SUSIWrapper.ErrorNotSupported);
        level = Board.OnDemandThrottling[cpu];
        return 1;
    }

    public static int SUSIPlusCpuSetOnDemandThrottling(IntPtr proc, byte cpu, byte level)
    {
        if (cpu >= Board.OnDemandThrottling.Length) return Failed(SUSIWrapper.ErrorNotSupported);
        if (level > MaxLevel) return Failed(SUSIWrapper.ErrorInvalidParameter);
        Board.OnDemandThrottling[cpu] = level;
        return 1;
    }

    public static bool SusiPlusSpeedIsActive() => Board.SpeedActive;

    public static int SusiPlusSpeedSetActive()
    {
        Board.SpeedActive = true;
        return 0;
    }

    public static int SusiPlusSpeedSetInactive()
    {
        Board.SpeedActive = false;
        return 0;
    }

    public static int SusiPlusSpeedRead(ref byte ac, ref byte dc)
    {
        ac = Board.PolicyAc;
        dc = Board.PolicyDc;
        return 0;
    }

    // A policy of 255 leaves that supply's policy as it is.
    public static int SusiPlusSpeedWrite(byte ac, byte dc)
    {
        if ((ac > MaxPolicy && ac != KeepPolicy) || (dc > MaxPolicy && dc != KeepPolicy))
        {
            SUSIWrapper.Fail(SUSIWrapper.ErrorInvalidParameter);
            return -1;
        }
        if (ac != KeepPolicy) Board.PolicyAc = ac;
        if (dc != KeepPolicy) Board.PolicyDc = dc;
        return 0;
    }

    public static float SusiPlusGetProcessorSpeed()
    {
        if (!File.Exists("/proc/cpuinfo")) return 0;
        foreach (var line in File.ReadAllLines("/proc/cpuinfo"))
        {
            if (line.StartsWith("cpu MHz", StringComparison.Ordinal))
                return float.Parse(line.Substring(line.IndexOf(':') + 1).Trim(), CultureInfo.InvariantCulture);
        }
        return 0;
    }

    private static int Failed(uint error)
    {
        SUSIWrapper.Fail(error);
        return 0;
    }
}
