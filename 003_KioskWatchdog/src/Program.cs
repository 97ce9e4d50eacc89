/*
 * Keeps one target executable running on a kiosk and, when started with the update-apply argument
 * layout, installs a staged update instead. In watchdog mode Main takes a named mutex so only one
 * watchdog loops. Every three seconds it checks the stop-signal files, whether the target exists,
 * stale or duplicate instances and update holds, then relaunches the target under a 20-second
 * cooldown. In apply mode it backs up the settings file, stops the target, other watchdogs and the
 * two agent processes, copies the payload over the install directory, restores settings, records
 * the applied version and starts the target. Both modes share the update marker and state file
 * under local application data.
 */
using System.Diagnostics;
using System.Text.Json;
using System.Threading;

namespace Kiosk.Watchdog;

internal static class Program
{
    /// <summary>
    /// The "Global\" prefix puts the mutex in the machine-wide namespace, so a second watchdog in
    /// any session fails the zero-wait acquire and exits.
    /// </summary>
    private const string MutexName = "Global\\kiosk-watchdog-external";
    private const string ApplyArg = "--update-apply";
    private static readonly TimeSpan LoopDelay = TimeSpan.FromSeconds(3);
    /// <summary>
    /// Matched on the bare file name at any depth and case-insensitively, so a payload's
    /// config.json in any subfolder is never copied over the installed one.
    /// </summary>
    private static readonly HashSet<string> PreserveFileNames = new(StringComparer.OrdinalIgnoreCase)
    {
        "config.json"
    };
    /// <summary>
    /// Prefix match on file names, so an agent's exe, dll and other files sharing the prefix are
    /// all skipped together unless the include-agent flag is set.
    /// </summary>
    private static readonly string[] AgentFilePrefixes = new[]
    {
        "Kiosk.ControlApi",
        "Kiosk.VncAgent"
    };
    private static readonly TimeSpan RestartCooldown = TimeSpan.FromSeconds(20);
    /// <summary>
    /// MinValue makes the first restart attempt pass the cooldown check; the field is updated after
    /// every start attempt, whether or not it succeeded.
    /// </summary>
    private static DateTimeOffset _lastRestartAttemptUtc = DateTimeOffset.MinValue;

    public static void Main(string[] args)
    {
        try
        {
            // Apply mode is checked before the mutex, so an apply run is not blocked by a running
            // watchdog; it stops such watchdogs itself.
            if (TryHandleUpdateApply(args))
            {
                return;
            }
            // The using declaration holds the mutex until Main returns, which in watchdog mode is
            // only on an exception, since the loop never breaks.
            using var mutex = new Mutex(false, MutexName);
            if (!mutex.WaitOne(0))
            {
                return;
            }

            var options = WatchdogOptions.Parse(args);
            if (string.IsNullOrWhiteSpace(options.TargetExe))
            {
                return;
            }

            // Base directory precedence: the --base value, then the target's own folder, then this
            // program's directory; logs and the local stop signal live there.
            var baseDir = !string.IsNullOrWhiteSpace(options.BaseDirectory)
                ? options.BaseDirectory
                : Path.GetDirectoryName(options.TargetExe) ?? AppContext.BaseDirectory;
            var targetExe = options.TargetExe;
            var statePath = !string.IsNullOrWhiteSpace(options.StatePath)
                ? options.StatePath
                : ResolveStatePath();
            var logger = new WatchdogLogger(baseDir);
            logger.Write("Watchdog started.");

            // Lets the first pass ignore any update hold, so a leftover marker or pending version
            // cannot stop the initial launch.
            var firstPass = true;
            while (true)
            {
                // While a fresh stop file exists the watchdog neither restarts nor kills anything,
                // and it logs the signal on every pass.
                if (IsStopRequested(baseDir, logger))
                {
                    Thread.Sleep(LoopDelay);
                    continue;
                }
                if (!File.Exists(targetExe))
                {
                    logger.Write($"Target executable not found: {targetExe}");
                    Thread.Sleep(LoopDelay);
                    continue;
                }

                // Runs before the update check, so stale or duplicate instances can be terminated
                // even on passes where an update hold then skips the restart.
                var running = ResolveSingleTargetProcess(targetExe, logger);
                // Only the final else keeps the hold. Example: marker 5 s old and target down
                // keeps holding; at 11 s the restart goes ahead. markerAge is null when the hold
                // comes from PendingVersion in the state file rather than the marker.
                if (IsUpdateInProgress(statePath, logger, out var markerAge, out var pendingStale))
                {
                    if (firstPass)
                    {
                        logger.Write("Update hold ignored on first pass.");
                    }
                    else if (pendingStale)
                    {
                        logger.Write("Pending update stale; allowing restart.");
                    }
                    else if (running == null && !markerAge.HasValue)
                    {
                        logger.Write("Pending update present but target down; allowing restart.");
                    }
                    else if (running == null && markerAge.HasValue && markerAge.Value > TimeSpan.FromSeconds(10))
                    {
                        logger.Write("Update marker present but target down; allowing restart.");
                    }
                    else
                    {
                        Thread.Sleep(LoopDelay);
                        // Set here because continue skips the reset at the bottom of the loop.
                        firstPass = false;
                        continue;
                    }
                }

                if (running == null)
                {
                    // Measured from the last start attempt. With a 3 s loop, a start at t is
                    // followed by the next attempt on the first pass after t+20 s.
                    if (DateTimeOffset.UtcNow - _lastRestartAttemptUtc < RestartCooldown)
                    {
                        logger.Write("Restart throttled to avoid duplicate instances.");
                    }
                    else
                    {
                        // Looks again by name only. Processes just killed by
                        // ResolveSingleTargetProcess may still be exiting, and any same-named
                        // process delays the start.
                        var existing = GetTargetProcesses(targetExe);
                        if (existing.Count > 0)
                        {
                            logger.Write($"Target processes still running ({existing.Count}); restart delayed.");
                        }
                        else
                        {
                            TryStartTarget(targetExe, baseDir, logger);
                            _lastRestartAttemptUtc = DateTimeOffset.UtcNow;
                        }
                    }
                }

                firstPass = false;
                Thread.Sleep(LoopDelay);
            }
        }
        catch
        {
            // ignore
        }
    }

    /// <summary>
    /// Layout: flag, staging dir, target exe, parent pid, version key, state path, then an optional
    /// include-agent flag. Fewer than six arguments means watchdog mode. An unparseable pid becomes
    /// 0, which skips the wait.
    /// </summary>
    private static bool TryHandleUpdateApply(string[] args)
    {
        if (args.Length < 6 || !string.Equals(args[0], ApplyArg, StringComparison.OrdinalIgnoreCase))
        {
            return false;
        }
        var stagingDir = args[1];
        var targetExe = args[2];
        _ = int.TryParse(args[3], out var parentPid);
        var versionKey = args[4];
        var statePath = args[5];
        var includeAgent = args.Length >= 7 && ParseIncludeAgentFlag(args[6]);
        ApplyUpdate(stagingDir, targetExe, parentPid, versionKey, statePath, includeAgent);
        return true;
    }

    /// <summary>
    /// Processes are stopped before copying so their files are not locked. On failure the settings
    /// are still restored, the marker cleared and the target restarted, but the state file is not
    /// touched, so PendingVersion stays. Staging and backup are deleted either way.
    /// </summary>
    private static void ApplyUpdate(string stagingDir, string targetExe, int parentPid, string versionKey, string statePath, bool includeAgent)
    {
        // Apply mode always installs into the target's folder; no --base override applies here.
        var baseDir = Path.GetDirectoryName(targetExe) ?? AppContext.BaseDirectory;
        var logger = new WatchdogLogger(baseDir);
        logger.Write("Update apply mode started.");

        if (string.IsNullOrWhiteSpace(stagingDir) || !Directory.Exists(stagingDir))
        {
            logger.Write("Staging directory missing; aborting update.");
            return;
        }
        if (string.IsNullOrWhiteSpace(targetExe))
        {
            logger.Write("Target executable path missing; aborting update.");
            return;
        }

        // The backup is null when the settings file is missing or the copy failed, and the later
        // restore then does nothing.
        var backupPath = BackupSettingsFile(logger);
        WaitForParentExit(parentPid, logger);
        StopRunningTarget(targetExe, logger);
        StopRunningWatchdog(baseDir, logger);
        StopRunningControlApi(baseDir, logger);
        StopRunningVncAgent(baseDir, logger);
        var payloadRoot = NormalizePayloadRoot(stagingDir, targetExe, logger);

        try
        {
            CopyDirectory(payloadRoot, baseDir, includeAgent, logger);
            RestoreSettingsFile(backupPath, logger);
            ClearUpdateMarker();
            UpdateStateApplied(statePath, versionKey, logger);
            StartNewProcess(targetExe, baseDir, logger);
        }
        catch (Exception ex)
        {
            logger.Write("Update apply failed: " + ex.Message);
            RestoreSettingsFile(backupPath, logger);
            ClearUpdateMarker();
            StartNewProcess(targetExe, baseDir, logger);
        }
        finally
        {
            TryCleanup(stagingDir, logger);
            TryCleanup(backupPath, logger);
        }
    }

    /// <summary>
    /// Waits at most 60 s. A non-positive pid or one that no longer exists (GetProcessById throws)
    /// returns at once.
    /// </summary>
    private static void WaitForParentExit(int parentPid, WatchdogLogger logger)
    {
        if (parentPid <= 0)
        {
            return;
        }
        try
        {
            var proc = Process.GetProcessById(parentPid);
            if (!proc.HasExited)
            {
                logger.Write($"Waiting for parent process to exit (pid={parentPid}).");
                proc.WaitForExit(60000);
            }
        }
        catch
        {
            // ignore
        }
    }

    /// <summary>
    /// Matches by process name only, so every process with the target's file name is stopped,
    /// wherever it runs from.
    /// </summary>
    private static void StopRunningTarget(string targetExe, WatchdogLogger logger)
    {
        try
        {
            TerminateTargetProcesses(GetTargetProcesses(targetExe), "target", logger);
        }
        catch
        {
            // ignore
        }
    }

    private static void StopRunningWatchdog(string baseDir, WatchdogLogger logger)
    {
        try
        {
            // Stops only watchdogs whose executable is in baseDir, and never the current process.
            var watchdogPath = Path.Combine(baseDir, "Kiosk.Watchdog.exe");
            foreach (var proc in Process.GetProcessesByName("Kiosk.Watchdog"))
            {
                if (proc.Id == Process.GetCurrentProcess().Id)
                {
                    continue;
                }
                if (!IsSameProcess(proc, watchdogPath))
                {
                    continue;
                }
                TryTerminate(proc, "watchdog", logger);
            }
        }
        catch
        {
            // ignore
        }
    }

    private static void StopRunningControlApi(string baseDir, WatchdogLogger logger)
    {
        try
        {
            var apiPath = Path.Combine(baseDir, "Kiosk.ControlApi.exe");
            // A same-named process from another folder, or one whose module path cannot be read,
            // is left running.
            foreach (var proc in Process.GetProcessesByName("Kiosk.ControlApi"))
            {
                if (!IsSameProcess(proc, apiPath))
                {
                    continue;
                }
                TryTerminate(proc, "control-api", logger);
            }
        }
        catch
        {
            // ignore
        }
    }

    private static void StopRunningVncAgent(string baseDir, WatchdogLogger logger)
    {
        try
        {
            var agentPath = Path.Combine(baseDir, "Kiosk.VncAgent.exe");
            foreach (var proc in Process.GetProcessesByName("Kiosk.VncAgent"))
            {
                if (!IsSameProcess(proc, agentPath))
                {
                    continue;
                }
                TryTerminate(proc, "vnc-agent", logger);
            }
        }
        catch
        {
            // ignore
        }
    }

    /// <summary>
    /// Kill(true) ends the whole process tree, then waits up to 5 s. A failure is only logged, so
    /// callers carry on with the remaining steps.
    /// </summary>
    private static void TryTerminate(Process proc, string label, WatchdogLogger logger)
    {
        try
        {
            logger.Write($"Stopping {label} process (pid={proc.Id}).");
            proc.Kill(true);
            proc.WaitForExit(5000);
        }
        catch (Exception ex)
        {
            logger.Write($"Failed to stop {label} process: {ex.Message}");
        }
    }

    /// <summary>
    /// Finds the folder that directly holds the target's file name. It takes the staging root
    /// first, then the sole subfolder when there is exactly one, for example staging\app\Kiosk.exe
    /// gives staging\app. Otherwise it falls back to the staging root.
    /// </summary>
    private static string NormalizePayloadRoot(string stagingDir, string targetExe, WatchdogLogger logger)
    {
        try
        {
            var targetName = Path.GetFileName(targetExe);
            if (!string.IsNullOrWhiteSpace(targetName))
            {
                var direct = Path.Combine(stagingDir, targetName);
                if (File.Exists(direct))
                {
                    return stagingDir;
                }
            }
            var dirs = Directory.GetDirectories(stagingDir);
            if (dirs.Length == 1)
            {
                var nested = dirs[0];
                if (!string.IsNullOrWhiteSpace(targetName) && File.Exists(Path.Combine(nested, targetName)))
                {
                    logger.Write($"Normalized payload root: {nested}");
                    return nested;
                }
            }
        }
        catch
        {
            // ignore
        }
        return stagingDir;
    }

    private static string? BackupSettingsFile(WatchdogLogger logger)
    {
        try
        {
            var sourcePath = ResolveSettingsPath();
            if (string.IsNullOrWhiteSpace(sourcePath) || !File.Exists(sourcePath))
            {
                return null;
            }
            var tempDir = Path.GetTempPath();
            // The GUID in "N" format gives each backup a unique temp name, so concurrent or
            // repeated runs never collide.
            var backupPath = Path.Combine(tempDir, $"kiosk-config-backup-{Guid.NewGuid():N}.json");
            File.Copy(sourcePath, backupPath, true);
            return backupPath;
        }
        catch (Exception ex)
        {
            logger.Write("Failed to backup settings: " + ex.Message);
            return null;
        }
    }

    /// <summary>
    /// Overwrites the settings path with the backup and recreates its folder if it no longer
    /// exists. Errors are logged, never thrown.
    /// </summary>
    private static void RestoreSettingsFile(string? backupPath, WatchdogLogger logger)
    {
        try
        {
            if (string.IsNullOrWhiteSpace(backupPath) || !File.Exists(backupPath))
            {
                return;
            }
            var targetPath = ResolveSettingsPath();
            if (string.IsNullOrWhiteSpace(targetPath))
            {
                return;
            }
            var targetDir = Path.GetDirectoryName(targetPath);
            if (!string.IsNullOrWhiteSpace(targetDir))
            {
                Directory.CreateDirectory(targetDir);
            }
            File.Copy(backupPath, targetPath, true);
        }
        catch (Exception ex)
        {
            logger.Write("Failed to restore settings: " + ex.Message);
        }
    }

    /// <summary>
    /// The settings file sits in a fixed subfolder of the current user's Documents, outside the
    /// install directory.
    /// </summary>
    private static string ResolveSettingsPath()
    {
        var documents = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);
        return Path.Combine(documents, "키오스크", "config.json");
    }

    /// <summary>
    /// Makes two passes: all subfolders first, including empty ones, then the files. Targets swap
    /// the source path for the destination, for example stage\lib\x.dll goes to install\lib\x.dll.
    /// </summary>
    private static void CopyDirectory(string sourceDir, string targetDir, bool includeAgent, WatchdogLogger logger)
    {
        foreach (var dir in Directory.GetDirectories(sourceDir, "*", SearchOption.AllDirectories))
        {
            var targetSubDir = dir.Replace(sourceDir, targetDir);
            Directory.CreateDirectory(targetSubDir);
        }

        foreach (var file in Directory.GetFiles(sourceDir, "*", SearchOption.AllDirectories))
        {
            var name = Path.GetFileName(file);
            if (!string.IsNullOrWhiteSpace(name) && PreserveFileNames.Contains(name))
            {
                continue;
            }
            // Without the flag, agent binaries keep their installed versions while everything else
            // is replaced.
            if (!includeAgent && IsAgentFile(name))
            {
                continue;
            }
            var targetFile = file.Replace(sourceDir, targetDir);
            var destDir = Path.GetDirectoryName(targetFile);
            if (!string.IsNullOrWhiteSpace(destDir))
            {
                Directory.CreateDirectory(destDir);
            }
            CopyWithRetry(file, targetFile);
        }

        logger.Write("Update files copied.");
    }

    private static bool IsAgentFile(string? fileName)
    {
        if (string.IsNullOrWhiteSpace(fileName))
        {
            return false;
        }

        foreach (var prefix in AgentFilePrefixes)
        {
            if (fileName.StartsWith(prefix, StringComparison.OrdinalIgnoreCase))
            {
                return true;
            }
        }

        return false;
    }

    /// <summary>
    /// Accepts "1", "true", "yes" or "include-agent", trimmed and case-insensitive; anything else,
    /// including empty, means false.
    /// </summary>
    private static bool ParseIncludeAgentFlag(string raw)
    {
        if (string.IsNullOrWhiteSpace(raw))
        {
            return false;
        }
        var normalized = raw.Trim();
        return string.Equals(normalized, "1", StringComparison.OrdinalIgnoreCase)
               || string.Equals(normalized, "true", StringComparison.OrdinalIgnoreCase)
               || string.Equals(normalized, "yes", StringComparison.OrdinalIgnoreCase)
               || string.Equals(normalized, "include-agent", StringComparison.OrdinalIgnoreCase);
    }

    /// <summary>
    /// Attempts 0–3 retry after 300 ms on lock or access errors. A fifth failure, or any other
    /// exception, propagates to ApplyUpdate's catch and ends the copy partway.
    /// </summary>
    private static void CopyWithRetry(string source, string dest)
    {
        for (var attempt = 0; attempt < 5; attempt++)
        {
            try
            {
                File.Copy(source, dest, true);
                return;
            }
            catch (IOException) when (attempt < 4)
            {
                Thread.Sleep(300);
            }
            catch (UnauthorizedAccessException) when (attempt < 4)
            {
                Thread.Sleep(300);
            }
        }
        File.Copy(source, dest, true);
    }

    /// <summary>
    /// Reads, changes and writes the file, so other fields such as LastCheckedAtUtc survive.
    /// Clearing PendingVersion ends the watchdog's pending-update hold. It does nothing if the path
    /// or version key is empty.
    /// </summary>
    private static void UpdateStateApplied(string statePath, string? versionKey, WatchdogLogger logger)
    {
        if (string.IsNullOrWhiteSpace(statePath) || string.IsNullOrWhiteSpace(versionKey))
        {
            return;
        }

        try
        {
            var snapshot = new UpdateStateSnapshot();
            if (File.Exists(statePath))
            {
                var raw = File.ReadAllText(statePath);
                if (!string.IsNullOrWhiteSpace(raw))
                {
                    // A JSON null literal falls back to an empty snapshot. Malformed JSON throws,
                    // is logged, and leaves the file unchanged.
                    snapshot = JsonSerializer.Deserialize<UpdateStateSnapshot>(raw) ?? snapshot;
                }
            }

            snapshot.LastAppliedVersion = versionKey;
            snapshot.PendingVersion = null;
            var dir = Path.GetDirectoryName(statePath);
            if (!string.IsNullOrWhiteSpace(dir))
            {
                Directory.CreateDirectory(dir);
            }
            var json = JsonSerializer.Serialize(snapshot, new JsonSerializerOptions { WriteIndented = true });
            File.WriteAllText(statePath, json);
        }
        catch (Exception ex)
        {
            logger.Write("Failed to update state: " + ex.Message);
        }
    }

    private static void ClearUpdateMarker()
    {
        try
        {
            var markerPath = ResolveUpdateMarkerPath();
            if (File.Exists(markerPath))
            {
                File.Delete(markerPath);
            }
        }
        catch
        {
            // ignore
        }
    }

    /// <summary>
    /// Launches without waiting or checking that the new process stays up; the watchdog loop
    /// handles later crashes.
    /// </summary>
    private static void StartNewProcess(string exePath, string workingDir, WatchdogLogger logger)
    {
        try
        {
            var startInfo = new ProcessStartInfo
            {
                FileName = exePath,
                WorkingDirectory = workingDir,
                UseShellExecute = false
            };
            Process.Start(startInfo);
            logger.Write("Updated process started.");
        }
        catch (Exception ex)
        {
            logger.Write("Failed to start updated process: " + ex.Message);
        }
    }

    /// <summary>
    /// Removes a directory recursively or a single file; a null path, as with no settings backup,
    /// is ignored.
    /// </summary>
    private static void TryCleanup(string? path, WatchdogLogger logger)
    {
        try
        {
            if (string.IsNullOrWhiteSpace(path))
            {
                return;
            }
            if (Directory.Exists(path))
            {
                Directory.Delete(path, true);
                return;
            }
            if (File.Exists(path))
            {
                File.Delete(path);
            }
        }
        catch (Exception ex)
        {
            logger.Write("Cleanup failed: " + ex.Message);
        }
    }

    /// <summary>
    /// Checks both paths in order. A signal older than 12 hours is deleted and ignored, so a
    /// forgotten stop file eventually stops blocking restarts.
    /// </summary>
    private static bool IsStopRequested(string baseDir, WatchdogLogger logger)
    {
        foreach (var path in GetStopSignalPaths(baseDir))
        {
            if (!File.Exists(path))
            {
                continue;
            }
            if (IsSignalStale(path, TimeSpan.FromHours(12)))
            {
                TryDelete(path, logger, "stale stop signal");
                continue;
            }
            logger.Write($"Stop signal detected: {path}");
            return true;
        }

        return false;
    }

    /// <summary>
    /// The machine-wide ProgramData location is tried first, then the install folder.
    /// </summary>
    private static IEnumerable<string> GetStopSignalPaths(string baseDir)
    {
        var programData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
        if (!string.IsNullOrWhiteSpace(programData))
        {
            yield return Path.Combine(programData, "KioskAutoRecovery", "kiosk.stop");
        }

        yield return Path.Combine(baseDir, "kiosk.stop");
    }

    /// <summary>
    /// Returns true when the marker exists and is at most 30 minutes old. It also returns true when
    /// the state file has a non-empty PendingVersion, a LastCheckedAtUtc within 30 minutes or
    /// absent, and a last write within 10 minutes. Example: checked 5 min ago but written 12 min
    /// ago sets pendingStale and returns false. Errors mean no hold.
    /// </summary>
    private static bool IsUpdateInProgress(string statePath, WatchdogLogger logger, out TimeSpan? markerAge, out bool pendingStale)
    {
        markerAge = null;
        pendingStale = false;
        try
        {
            var markerPath = ResolveUpdateMarkerPath();
            if (File.Exists(markerPath))
            {
                markerAge = GetFileAge(markerPath);
                // An expired marker is deleted and treated as no hold, and the state file is not
                // consulted on that pass.
                if (markerAge.HasValue && markerAge.Value > TimeSpan.FromMinutes(30))
                {
                    TryDelete(markerPath, logger, "stale update marker");
                    return false;
                }
                logger.Write("Update marker detected; holding restart.");
                return true;
            }

            if (!File.Exists(statePath))
            {
                return false;
            }
            var raw = File.ReadAllText(statePath);
            if (string.IsNullOrWhiteSpace(raw))
            {
                return false;
            }
            using var doc = JsonDocument.Parse(raw);
            if (doc.RootElement.TryGetProperty("PendingVersion", out var pending))
            {
                if (pending.ValueKind == JsonValueKind.String && !string.IsNullOrWhiteSpace(pending.GetString()))
                {
                    var lastChecked = GetLastCheckedUtc(doc.RootElement);
                    if (lastChecked.HasValue && DateTimeOffset.UtcNow - lastChecked.Value > TimeSpan.FromMinutes(30))
                    {
                        pendingStale = true;
                        return false;
                    }
                    var fileAge = GetFileAge(statePath);
                    if (fileAge.HasValue && fileAge.Value > TimeSpan.FromMinutes(10))
                    {
                        pendingStale = true;
                        return false;
                    }

                    logger.Write("Pending update detected; holding restart.");
                    return true;
                }
            }
        }
        catch
        {
            // ignore
        }
        return false;
    }

    /// <summary>
    /// Age comes from the last write time; null if the file info cannot be read, which callers
    /// treat as unknown.
    /// </summary>
    private static TimeSpan? GetFileAge(string path)
    {
        try
        {
            var info = new FileInfo(path);
            return DateTimeOffset.UtcNow - info.LastWriteTimeUtc;
        }
        catch
        {
            return null;
        }
    }

    /// <summary>
    /// A missing, non-string or unparseable value returns null, and the 30-minute check then falls
    /// through to the file-age check.
    /// </summary>
    private static DateTimeOffset? GetLastCheckedUtc(JsonElement root)
    {
        if (root.TryGetProperty("LastCheckedAtUtc", out var lastChecked)
            && lastChecked.ValueKind == JsonValueKind.String
            && DateTimeOffset.TryParse(lastChecked.GetString(), out var parsed))
        {
            return parsed;
        }

        return null;
    }

    /// <summary>
    /// When the age cannot be read it returns false, so the signal is honoured rather than deleted.
    /// </summary>
    private static bool IsSignalStale(string path, TimeSpan maxAge)
    {
        try
        {
            var info = new FileInfo(path);
            return DateTimeOffset.UtcNow - info.LastWriteTimeUtc > maxAge;
        }
        catch
        {
            return false;
        }
    }

    private static void TryDelete(string path, WatchdogLogger logger, string reason)
    {
        try
        {
            if (File.Exists(path))
            {
                File.Delete(path);
                logger.Write($"Deleted {reason}: {path}");
            }
        }
        catch (Exception ex)
        {
            logger.Write($"Failed to delete {reason}: {path} ({ex.Message})");
        }
    }

    /// <summary>
    /// Same-named processes running the target path, or whose path cannot be read, are kept; others
    /// are stale and killed. If more than one is kept, all are killed and null is returned.
    /// Example: two from the target path and one from elsewhere kills all three, and the loop later
    /// starts one fresh instance.
    /// </summary>
    private static Process? ResolveSingleTargetProcess(string targetExe, WatchdogLogger logger)
    {
        try
        {
            var processes = GetTargetProcesses(targetExe);
            if (processes.Count == 0)
            {
                return null;
            }

            var keep = new List<Process>();
            var stale = new List<Process>();
            foreach (var proc in processes)
            {
                if (IsSameProcess(proc, targetExe) || !CanReadMainModulePath(proc))
                {
                    keep.Add(proc);
                }
                else
                {
                    stale.Add(proc);
                }
            }

            if (stale.Count > 0)
            {
                logger.Write($"Stale target processes detected ({stale.Count}). Terminating.");
                TerminateTargetProcesses(stale, "stale target", logger);
            }

            if (keep.Count > 1)
            {
                logger.Write($"Duplicate target instances detected ({keep.Count}). Terminating all.");
                TerminateTargetProcesses(keep, "duplicate target", logger);
                keep.Clear();
            }

            return keep.Count == 1 ? keep[0] : null;
        }
        catch
        {
            return null;
        }
    }

    /// <summary>
    /// Looks up by file name without extension, so C:\Kiosk\Kiosk.App.exe looks up "Kiosk.App". An
    /// empty name or a lookup error gives an empty list.
    /// </summary>
    private static List<Process> GetTargetProcesses(string targetExe)
    {
        try
        {
            var name = Path.GetFileNameWithoutExtension(targetExe);
            if (string.IsNullOrWhiteSpace(name))
            {
                return new List<Process>();
            }
            return Process.GetProcessesByName(name).ToList();
        }
        catch
        {
            return new List<Process>();
        }
    }

    private static void TerminateTargetProcesses(IEnumerable<Process> processes, string label, WatchdogLogger logger)
    {
        foreach (var proc in processes)
        {
            TryTerminate(proc, label, logger);
        }
    }

    /// <summary>
    /// Compares full paths case-insensitively. If the main module cannot be read, it returns false
    /// rather than throwing.
    /// </summary>
    private static bool IsSameProcess(Process proc, string targetExe)
    {
        try
        {
            var path = proc.MainModule?.FileName;
            if (string.IsNullOrWhiteSpace(path))
            {
                return false;
            }
            return string.Equals(Path.GetFullPath(path), Path.GetFullPath(targetExe), StringComparison.OrdinalIgnoreCase);
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Separates unreadable processes from those on another path, so the former are kept rather
    /// than killed as stale.
    /// </summary>
    private static bool CanReadMainModulePath(Process proc)
    {
        try
        {
            return !string.IsNullOrWhiteSpace(proc.MainModule?.FileName);
        }
        catch
        {
            return false;
        }
    }

    private static void TryStartTarget(string targetExe, string workingDir, WatchdogLogger logger)
    {
        try
        {
            var startInfo = new ProcessStartInfo
            {
                FileName = targetExe,
                WorkingDirectory = workingDir,
                UseShellExecute = false
            };
            Process.Start(startInfo);
            logger.Write("Target restarted.");
        }
        catch (Exception ex)
        {
            logger.Write($"Restart failed: {ex.Message}");
        }
    }

    /// <summary>
    /// Creates the folder on each call. It shares the folder with the update marker, under the
    /// current user's local application data.
    /// </summary>
    private static string ResolveStatePath()
    {
        var baseDir = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "kiosk");
        Directory.CreateDirectory(baseDir);
        return Path.Combine(baseDir, "update.state.json");
    }

    private static string ResolveUpdateMarkerPath()
    {
        var baseDir = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "kiosk");
        Directory.CreateDirectory(baseDir);
        return Path.Combine(baseDir, "update.inprogress");
    }

    /// <summary>
    /// Property names match the keys IsUpdateInProgress reads, "PendingVersion" and
    /// "LastCheckedAtUtc", under default System.Text.Json naming.
    /// </summary>
    private sealed class UpdateStateSnapshot
    {
        public string? LastAppliedVersion { get; set; }
        public string? PendingVersion { get; set; }
        public DateTimeOffset? LastCheckedAtUtc { get; set; }
    }
}
