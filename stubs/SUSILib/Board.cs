// Stand-in for the embedded board behind the driver library SUSILib: the board's state, kept in memory.
// What a page writes through the SUSI_* classes is what it reads back. No hardware is emulated beyond that.
using System.Collections.Generic;

namespace SUSILib;

public static class Board
{
    public static string PlatformName;

    // Core: boot counter, run timer (minutes), boot-fail guard.
    public static bool BootCounterEnabled;
    public static uint BootCounter;
    public static SSCORE_RUNTIMER RunTimer;
    public static bool BootFailEnabled;
    public static int BootFailRefreshes;

    // GPIO: 8 pins; a set Direction bit means input. Levels holds outputs as written and inputs as driven from outside.
    public const int PinCount = 8;
    public static uint ConfigurableMask;
    public static uint Direction;
    public static uint Levels;

    // I2C buses (1 primary, 2 SMBus), each a map of 7-bit address to device.
    public static Dictionary<uint, Dictionary<byte, I2cDevice>> Buses;

    // Backlight and screen.
    public static byte BrightMin, BrightMax, BrightStep, Bright;
    public static bool ScreenOn;

    // Watchdog timers 0 and 1, times in ms.
    public static uint WdtMin, WdtMax, WdtStep;
    public static WatchdogState[] Watchdogs;

    // Power saving: throttling levels 0..7, one on-demand level per CPU, speed control with AC/DC policies 0..3.
    public static byte Throttling;
    public static byte[] OnDemandThrottling;
    public static bool SpeedActive;
    public static byte PolicyAc, PolicyDc;

    static Board() => PowerOn();

    // Puts the board in its state after power-on.
    public static void PowerOn()
    {
        PlatformName = "Stand-in board";
        BootCounterEnabled = false;
        BootCounter = 0;
        RunTimer = new SSCORE_RUNTIMER { isRunning = 1, isAutorun = 1 };
        BootFailEnabled = false;
        BootFailRefreshes = 0;
        ConfigurableMask = 0x0F;
        Direction = 0x3F;
        Levels = 0;
        Buses = new Dictionary<uint, Dictionary<byte, I2cDevice>>
        {
            [1] = new Dictionary<byte, I2cDevice> { [0x50] = new I2cDevice() },
            [2] = new Dictionary<byte, I2cDevice> { [0x2D] = new I2cDevice(), [0x50] = new I2cDevice() },
        };
        BrightMin = 0;
        BrightMax = 100;
        BrightStep = 10;
        Bright = 50;
        ScreenOn = true;
        WdtMin = 1000;
        WdtMax = 255000;
        WdtStep = 1000;
        Watchdogs = new[] { new WatchdogState(), new WatchdogState() };
        Throttling = 0;
        OnDemandThrottling = new byte[4];
        SpeedActive = false;
        PolicyAc = 0;
        PolicyDc = 0;
    }

    // The device that answers to an 8-bit address (the low, read/write bit is ignored) on a bus, or null.
    internal static I2cDevice Device(uint bus, byte address)
    {
        if (!Buses.TryGetValue(bus, out var devices)) return null;
        return devices.TryGetValue((byte)(address >> 1), out var device) ? device : null;
    }
}

// A register device: 256 byte registers with an auto-incrementing pointer, and SMBus blocks stored per command.
public sealed class I2cDevice
{
    public readonly byte[] Registers = new byte[256];
    public byte Pointer;
    public readonly Dictionary<byte, byte[]> Blocks = new Dictionary<byte, byte[]>();
}

public sealed class WatchdogState
{
    public bool Running;
    public uint Delay;
    public uint Timeout;
    public int Triggers;
}
