/*
 * Keeps a target executable running by starting a second copy of it in watchdog mode.
 * EnsureStarted launches that copy with the watchdog argument, the target path and the update
 * state path, and TryHandleWatchdog picks those arguments up at startup and runs the loop. The
 * loop polls without end, pausing while a stop file exists or an update looks in progress, and
 * otherwise restarts the target when no matching process is found.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace kiosk;

internal static class WatchdogService
{
    private const string WatchdogArg = "--watchdog";
    private const string MutexName = @"Global\kiosk-watchdog";

    /// <summary>
    /// Returns false, leaving normal startup to the caller, unless args[0] matches WatchdogArg
    /// ignoring case and a target path follows; otherwise it blocks in RunWatchdog.
    /// </summary>
    public static bool TryHandleWatchdog(string[] args)
    {
        if (args.Length < 2 || !string.Equals(args[0], WatchdogArg, StringComparison.OrdinalIgnoreCase))
        {
            return false;
        }

        var targetExe = args[1];
        var statePath = args.Length > 2
            ? args[2]
            : UpdateState.ResolveStatePath();

        RunWatchdog(targetExe, statePath);
        return true;
    }

    public static void EnsureStarted()
    {
        try
        {
            using var mutex = new Mutex(false, MutexName);
            if (!mutex.WaitOne(0))
            {
                return;
            }

            var targetExe = ResolveCurrentExePath();
            if (string.IsNullOrWhiteSpace(targetExe))
            {
                return;
            }

            // The child is this same executable, so it re-enters through TryHandleWatchdog; a path
            // such as C:\Program Files\kiosk\kiosk.exe gets quoted because of its space.
            var args = $"{WatchdogArg} {Quote(targetExe)} {Quote(UpdateState.ResolveStatePath())}";
            var psi = new ProcessStartInfo
            {
                FileName = targetExe,
                Arguments = args,
                WorkingDirectory = AppContext.BaseDirectory,
                UseShellExecute = false,
                CreateNoWindow = true,
            };

            Process.Start(psi);
            DeviceLogger.Info("Watchdog process started.");
        }
        catch
        {
            // Ignore watchdog start failures silently.
        }
    }

    private static void RunWatchdog(string targetExe, string statePath)
    {
        try
        {
            // Zero-timeout probe: only the process that gets the mutex monitors, and a second
            // watchdog returns at once.
            using var mutex = new Mutex(false, MutexName);
            if (!mutex.WaitOne(0))
            {
                return;
            }

            while (true)
            {
                // While a stop file exists the target is neither checked nor restarted, and
                // monitoring resumes within 5 seconds of the file being cleared.
                if (WatchdogStopSignal.IsStopRequested())
                {
                    Thread.Sleep(TimeSpan.FromSeconds(5));
                    continue;
                }

                // An update hold pauses restarts, except on the first pass, where it is logged and
                // ignored so the target is checked once at watchdog start.
                if (IsUpdateInProgress(statePath))
                {
                    if (!_firstPass)
                    {
                        Thread.Sleep(TimeSpan.FromSeconds(5));
                        continue;
                    }

                    DeviceLogger.Info("Update hold ignored on first pass.");
                }

                _firstPass = false;
                var proc = FindRunningProcess(targetExe);
                if (proc == null)
                {
                    TryStartTarget(targetExe);
                    Thread.Sleep(TimeSpan.FromSeconds(5));
                    continue;
                }

                try
                {
                    // Waiting up to 1 second doubles as the poll interval and returns early on
                    // exit, so a restart follows quickly.
                    proc.WaitForExit(1000);
                }
                catch
                {
                    // Ignore wait failures and keep monitoring.
                }
            }
        }
        catch
        {
            // Ignore watchdog runtime failures.
        }
    }

    /// <summary>
    /// A pending version last checked 45 minutes ago no longer blocks, while one with no check time
    /// blocks until it is cleared; a marker file blocks regardless.
    /// </summary>
    private static bool IsUpdateInProgress(string statePath)
    {
        try
        {
            var markerPath = UpdateState.ResolveUpdateMarkerPath();
            if (File.Exists(markerPath))
            {
                return true;
            }

            var state = UpdateState.Load(statePath);
            if (string.IsNullOrWhiteSpace(state.PendingVersion))
            {
                return false;
            }

            if (state.LastCheckedAtUtc.HasValue
                && DateTimeOffset.UtcNow - state.LastCheckedAtUtc.Value > TimeSpan.FromMinutes(30))
            {
                DeviceLogger.Info("Pending update stale; allowing restart.");
                return false;
            }

            return true;
        }
        catch
        {
            // If state cannot be read, don't block restart.
            return false;
        }
    }

    /// <summary>
    /// Matches by name without extension first (C:\Apps\kiosk.exe gives kiosk), then by full path;
    /// the watchdog's own process shares that name and is skipped.
    /// </summary>
    private static Process? FindRunningProcess(string targetExe)
    {
        try
        {
            var name = Path.GetFileNameWithoutExtension(targetExe);
            if (string.IsNullOrWhiteSpace(name))
            {
                return null;
            }

            var currentId = Environment.ProcessId;
            foreach (var proc in Process.GetProcessesByName(name))
            {
                if (proc.Id == currentId)
                {
                    continue;
                }

                if (IsSameProcess(proc, targetExe))
                {
                    return proc;
                }
            }
        }
        catch
        {
            // Ignore process lookup failures.
        }

        return null;
    }

    /// <summary>
    /// Processes whose MainModule cannot be read count as not matching.
    /// </summary>
    private static bool IsSameProcess(Process proc, string targetExe)
    {
        try
        {
            var fileName = proc.MainModule?.FileName;
            if (string.IsNullOrWhiteSpace(fileName))
            {
                return false;
            }

            var normalized = Path.GetFullPath(fileName);
            var target = Path.GetFullPath(targetExe);
            return string.Equals(normalized, target, StringComparison.OrdinalIgnoreCase);
        }
        catch
        {
            return false;
        }
    }

    private static void TryStartTarget(string targetExe)
    {
        try
        {
            var psi = new ProcessStartInfo
            {
                FileName = targetExe,
                WorkingDirectory = Path.GetDirectoryName(targetExe) ?? AppContext.BaseDirectory,
                UseShellExecute = false,
            };
            Process.Start(psi);
            DeviceLogger.Info("Watchdog restarted target process.");
        }
        catch
        {
            // Ignore start failures; retry on next loop.
        }
    }

    private static string? ResolveCurrentExePath()
    {
        var exe = Environment.ProcessPath;
        if (exe != null)
        {
            return exe;
        }

        var module = Process.GetCurrentProcess().MainModule;
        return module?.FileName;
    }

    /// <summary>
    /// Inner quotes are escaped with a backslash; empty input becomes an explicit empty argument.
    /// </summary>
    private static string Quote(string value)
    {
        if (string.IsNullOrEmpty(value))
        {
            return "\"\"";
        }

        if (value.Contains(' ') || value.Contains('"'))
        {
            return "\"" + value.Replace("\"", "\\\"") + "\"";
        }

        return value;
    }

    private static bool _firstPass = true;
}
