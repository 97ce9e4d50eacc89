using System.Diagnostics;
using System.Text.Json;
using Xunit;

namespace Kiosk.Watchdog.Tests;

// One throw-away install folder and profile (HOME, XDG folders, TMPDIR) for runs of the built watchdog.
// The target is a copy of /bin/cat: a native program whose process name and main module match its path;
// it keeps running on the open stdin pipe of the process that starts it.
internal sealed class Sandbox : IDisposable
{
    private readonly List<Process> _started = new();

    public Sandbox()
    {
        Root = Directory.CreateTempSubdirectory("kiosk-watchdog-").FullName;
        AppDir = Make("app");
        DataDir = Make("data", "kiosk");
        TargetName = "kt" + Guid.NewGuid().ToString("N")[..8];
        TargetPath = Path.Combine(AppDir, TargetName);
        File.Copy("/bin/cat", TargetPath);
    }

    public string Root { get; }
    public string AppDir { get; }
    public string DataDir { get; }
    public string TargetName { get; }
    public string TargetPath { get; }
    public string StatePath => Path.Combine(DataDir, "update.state.json");
    public string MarkerPath => Path.Combine(DataDir, "update.inprogress");

    public string Make(params string[] parts)
    {
        return Directory.CreateDirectory(Path.Combine(Root, Path.Combine(parts))).FullName;
    }

    public string Log(string? baseDir = null)
    {
        var path = Path.Combine(baseDir ?? AppDir, "logs", "watchdog.log");
        if (!File.Exists(path))
        {
            return "";
        }
        using var reader = new StreamReader(new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite));
        return reader.ReadToEnd();
    }

    public Process Start(string program, params string[] args)
    {
        var startInfo = new ProcessStartInfo(program) { UseShellExecute = false, RedirectStandardInput = true };
        foreach (var arg in args)
        {
            startInfo.ArgumentList.Add(arg);
        }
        startInfo.Environment["HOME"] = Make("home");
        startInfo.Environment["XDG_DATA_HOME"] = Make("data");
        startInfo.Environment["XDG_CONFIG_HOME"] = Make("config");
        startInfo.Environment["XDG_CACHE_HOME"] = Make("cache");
        startInfo.Environment["TMPDIR"] = Make("tmp");
        var process = Process.Start(startInfo)!;
        _started.Add(process);
        return process;
    }

    public Process Watchdog(params string[] args)
    {
        return Start(Path.Combine(AppContext.BaseDirectory, "Kiosk.Watchdog"), args);
    }

    public Process ApplyUpdate(params string[] args)
    {
        var process = Watchdog(args.Prepend("--update-apply").ToArray());
        Assert.True(process.WaitForExit(30000), "update apply did not finish");
        return process;
    }

    // Live target processes (an exited child that nobody has reaped yet still has the name).
    public int[] Targets()
    {
        return Process.GetProcessesByName(TargetName).Select(p => p.Id).Where(IsAlive).ToArray();
    }

    public static void WriteState(string path, string? pending, DateTimeOffset checkedAt)
    {
        File.WriteAllText(path, JsonSerializer.Serialize(new
        {
            LastAppliedVersion = "1.0",
            PendingVersion = pending,
            LastCheckedAtUtc = checkedAt
        }));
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

    public void Dispose()
    {
        foreach (var process in _started)
        {
            try
            {
                process.Kill(true);
                process.WaitForExit(5000);
            }
            catch
            {
                // already gone
            }
        }
        foreach (var process in Process.GetProcessesByName(TargetName))
        {
            try
            {
                process.Kill();
            }
            catch
            {
                // already gone
            }
        }
        try
        {
            Directory.Delete(Root, true);
        }
        catch
        {
            // best effort
        }
    }

    private static bool IsAlive(int pid)
    {
        try
        {
            var stat = File.ReadAllText($"/proc/{pid}/stat");
            var state = stat[stat.LastIndexOf(')') + 2];
            return state != 'Z' && state != 'X';
        }
        catch
        {
            return false;
        }
    }
}
