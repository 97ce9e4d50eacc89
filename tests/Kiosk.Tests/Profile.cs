using System.Diagnostics;
using System.Runtime.CompilerServices;
using Xunit;

// The kiosk's classes keep their paths in static fields: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Kiosk.Tests;

// A throw-away profile for this test run, set before any kiosk class reads a path: HOME (Documents, Desktop,
// ~/.config, ~/.local/share) and TMPDIR. The kiosk processes the tests start inherit it.
internal static class Profile
{
    public static string Root { get; private set; } = "";
    public static string Home => Path.Combine(Root, "home");
    public static string Temp => Path.Combine(Root, "tmp");
    public static string LogPath => Path.Combine(Home, "Desktop", "kiosk.log");
    public static string BaseDir => AppContext.BaseDirectory;

    [ModuleInitializer]
    internal static void Init()
    {
        Root = Directory.CreateTempSubdirectory("kiosk-tests-").FullName;
        Directory.CreateDirectory(Path.Combine(Home, "Documents"));
        Directory.CreateDirectory(Path.Combine(Home, "Desktop"));
        Directory.CreateDirectory(Path.Combine(Home, ".config"));
        Directory.CreateDirectory(Path.Combine(Home, ".local", "share"));
        Directory.CreateDirectory(Temp);
        Environment.SetEnvironmentVariable("HOME", Home);
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", null);
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", null);
        Environment.SetEnvironmentVariable("XDG_DOCUMENTS_DIR", null);
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", null);
        Environment.SetEnvironmentVariable("TMPDIR", Temp);
        Environment.SetEnvironmentVariable("DEVICE_ID", null);
        AppDomain.CurrentDomain.ProcessExit += (_, _) =>
        {
            try
            {
                Directory.Delete(Root, true);
            }
            catch
            {
                // best effort
            }
        };
    }

    public static string Make(params string[] parts)
    {
        return Directory.CreateDirectory(Path.Combine(Root, Path.Combine(parts))).FullName;
    }

    public static string ReadLog()
    {
        if (!File.Exists(LogPath))
        {
            return "";
        }
        using var reader = new StreamReader(new FileStream(LogPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite));
        return reader.ReadToEnd();
    }

    // The limits are stretched threefold: a loaded machine (the whole suite runs at once) starts processes slowly.
    public static void WaitFor(Func<bool> condition, int seconds, string what)
    {
        var until = DateTime.UtcNow.AddSeconds(seconds * 3);
        while (!condition() && DateTime.UtcNow < until)
        {
            Thread.Sleep(100);
        }
        Assert.True(condition(), "timed out waiting for " + what);
    }

    // Live processes of that name (a child nobody has reaped yet still has it).
    public static int[] Live(string name, Func<string, bool>? commandLine = null)
    {
        return Process.GetProcessesByName(name).Select(p => p.Id).Where(pid =>
        {
            try
            {
                var stat = File.ReadAllText($"/proc/{pid}/stat");
                var state = stat[stat.LastIndexOf(')') + 2];
                return state != 'Z' && state != 'X'
                    && (commandLine == null || commandLine(File.ReadAllText($"/proc/{pid}/cmdline").Replace('\0', ' ')));
            }
            catch
            {
                return false;
            }
        }).ToArray();
    }

    public static void Kill(int pid)
    {
        try
        {
            Process.GetProcessById(pid).Kill(true);
        }
        catch
        {
            // already gone
        }
    }
}
