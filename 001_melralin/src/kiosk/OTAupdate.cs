/*
 * Applies a staged self-update to the kiosk install in a second process, and keeps small persisted
 * update bookkeeping. BuildApplyArgs writes the argument string that TryHandleUpdateApply later
 * parses. ApplyUpdate waits for the launching process to exit, backs up the settings file, stops
 * helper processes under the install directory, copies staged files over it, restores settings,
 * records the applied version and relaunches the executable. UpdateState stores version data as
 * JSON under the local application data folder and flags an update in progress with a marker file;
 * its file operations swallow failures. RuntimeResolver maps the current OS and process
 * architecture to a runtime identifier string.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Principal;

namespace kiosk;

internal static class RuntimeResolver
{
    /// <summary>
    /// The OS is checked first, then the architecture. Unknown architectures fall back to the x64
    /// identifier of that OS: 32-bit ARM on Windows yields "win-x64", and X86 on Linux yields
    /// "linux-x64". Null is returned only on an OS other than Windows, Linux or macOS.
    /// </summary>
    public static string? GetRuntimeId()
    {
        if (RuntimeInformation.IsOSPlatform(OSPlatform.Windows))
        {
            return RuntimeInformation.ProcessArchitecture switch
            {
                Architecture.X86 => "win-x86",
                Architecture.X64 => "win-x64",
                Architecture.Arm64 => "win-arm64",
                _ => "win-x64"
            };
        }

        if (RuntimeInformation.IsOSPlatform(OSPlatform.Linux))
        {
            return RuntimeInformation.ProcessArchitecture switch
            {
                Architecture.X64 => "linux-x64",
                Architecture.Arm64 => "linux-arm64",
                Architecture.Arm => "linux-arm",
                _ => "linux-x64"
            };
        }

        if (RuntimeInformation.IsOSPlatform(OSPlatform.OSX))
        {
            return RuntimeInformation.ProcessArchitecture switch
            {
                Architecture.Arm64 => "osx-arm64",
                _ => "osx-x64"
            };
        }

        return null;
    }
}

/// <summary>
/// Serialized with System.Text.Json using the default property names, so renaming a property
/// orphans values already saved under the old name.
/// </summary>
internal sealed class UpdateState
{
    public string? LastAppliedVersion { get; set; }
    public string? PendingVersion { get; set; }
    public DateTimeOffset? LastCheckedAtUtc { get; set; }

    /// <summary>
    /// Creates the folder on every call, so callers that build paths from it can write at once;
    /// CreateDirectory does nothing when the folder exists.
    /// </summary>
    public static string ResolveBaseDirectory()
    {
        var baseDir = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "kiosk");
        Directory.CreateDirectory(baseDir);
        return baseDir;
    }

    public static string ResolveStatePath()
    {
        return Path.Combine(ResolveBaseDirectory(), "update.state.json");
    }

    public static string ResolveUpdateMarkerPath()
    {
        return Path.Combine(ResolveBaseDirectory(), "update.inprogress");
    }

    /// <summary>
    /// Any exception while checking the marker counts as no update in progress.
    /// </summary>
    public static bool IsUpdateInProgress()
    {
        try
        {
            return File.Exists(ResolveUpdateMarkerPath());
        }
        catch
        {
            return false;
        }
    }

    public static void CreateUpdateMarker()
    {
        try
        {
            // The content is the UTC creation time in round-trip format, but IsUpdateInProgress
            // only tests whether the file exists.
            File.WriteAllText(ResolveUpdateMarkerPath(), DateTimeOffset.UtcNow.ToString("O"));
        }
        catch
        {
            // Best-effort marker only.
        }
    }

    public static void ClearUpdateMarker()
    {
        try
        {
            var path = ResolveUpdateMarkerPath();
            if (File.Exists(path))
            {
                File.Delete(path);
            }
        }
        catch
        {
            // Best-effort cleanup only.
        }
    }

    /// <summary>
    /// A missing file, an unreadable file, invalid JSON or a JSON null all give a fresh state with
    /// every property null.
    /// </summary>
    public static UpdateState Load(string path)
    {
        try
        {
            if (File.Exists(path))
            {
                var json = File.ReadAllText(path);
                return System.Text.Json.JsonSerializer.Deserialize<UpdateState>(json) ?? new UpdateState();
            }
        }
        catch
        {
            // Ignore parse issues and return empty state.
        }

        return new UpdateState();
    }

    /// <summary>
    /// Serializes the whole instance and overwrites the file. Failures are silent, so callers
    /// cannot tell whether the state was written.
    /// </summary>
    public void Save(string path)
    {
        try
        {
            var directory = Path.GetDirectoryName(path);
            if (!string.IsNullOrWhiteSpace(directory))
            {
                Directory.CreateDirectory(directory);
            }

            var json = System.Text.Json.JsonSerializer.Serialize(this, new System.Text.Json.JsonSerializerOptions
            {
                WriteIndented = true
            });
            File.WriteAllText(path, json);
        }
        catch
        {
            // Ignore persistence failures.
        }
    }
}

internal static class UpdateApplier
{
    private const string ApplyArg = "--update-apply";
    /// <summary>
    /// Files with these names, in any subdirectory and in any letter case, are never copied from
    /// staging, so the installed copy survives an update.
    /// </summary>
    private static readonly HashSet<string> PreserveFileNames = new(StringComparer.OrdinalIgnoreCase)
    {
        "config.json"
    };
    /// <summary>
    /// Matching is by prefix, so both "Kiosk.VncAgent.exe" and "Kiosk.VncAgent.dll" count as agent
    /// files; these are copied only when the include-agent flag is set.
    /// </summary>
    private static readonly string[] AgentFilePrefixes =
    {
        "Kiosk.ControlApi",
        "Kiosk.VncAgent"
    };

    /// <summary>
    /// Returns false, letting normal startup continue, unless there are at least six arguments and
    /// the first is the apply switch in any case. A pid that fails to parse becomes 0, which skips
    /// waiting for the parent. The seventh argument is optional; without it, agent files are left
    /// alone.
    /// </summary>
    public static bool TryHandleUpdateApply(string[] args)
    {
        if (args.Length < 6)
        {
            return false;
        }

        if (!string.Equals(args[0], ApplyArg, StringComparison.OrdinalIgnoreCase))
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
    /// Argument order must match what TryHandleUpdateApply reads: switch, staging dir, target exe,
    /// pid, version, state path, then "1" or "0". A staging path such as C:\My Stage is wrapped in
    /// quotes, so it stays one argument when the new process splits its command line.
    /// </summary>
    public static string BuildApplyArgs(string stagingDir, string targetExe, int parentPid, string versionKey, string statePath, bool includeAgent)
    {
        return string.Join(' ', new[]
        {
            ApplyArg,
            Quote(stagingDir),
            Quote(targetExe),
            parentPid.ToString(),
            Quote(versionKey),
            Quote(statePath),
            includeAgent ? "1" : "0"
        });
    }

    private static void ApplyUpdate(string stagingDir, string targetExe, int parentPid, string versionKey, string statePath, bool includeAgent)
    {
        DeviceLogger.Info("Update apply mode started.");

        if (string.IsNullOrWhiteSpace(stagingDir) || !Directory.Exists(stagingDir))
        {
            DeviceLogger.Error("Staging directory missing; aborting update.");
            return;
        }

        if (string.IsNullOrWhiteSpace(targetExe))
        {
            DeviceLogger.Error("Target executable path missing; aborting update.");
            return;
        }

        // A stored install path may replace the exe passed on the command line, and the stored one
        // wins from here on.
        var resolvedExe = InstallPathStore.ResolveTargetExe(targetExe);
        if (!string.Equals(resolvedExe, targetExe, StringComparison.OrdinalIgnoreCase))
        {
            DeviceLogger.Info("Update apply using stored install path: " + resolvedExe);
        }

        targetExe = resolvedExe;

        var tempPath = Path.GetTempPath();
        // Both paths are normalized and compared case-insensitively; a target under the system
        // temp folder stops the update before any file is touched.
        if (string.IsNullOrWhiteSpace(targetExe) || IsPathUnder(tempPath, targetExe))
        {
            DeviceLogger.Error("Target executable path invalid; aborting update.");
            return;
        }

        // The settings copy is taken before any file changes, so both the success path and the
        // failure path can put it back.
        var configBackup = BackupSettingsFile();

        if (parentPid > 0)
        {
            try
            {
                var parent = Process.GetProcessById(parentPid);
                if (!parent.HasExited)
                {
                    DeviceLogger.Info($"Waiting for parent process to exit (pid={parentPid}).");
                    // Waits at most 60 seconds; if the parent is still running after that, the
                    // update goes ahead anyway.
                    parent.WaitForExit(60000);
                }
            }
            catch
            {
                // Ignore if not accessible.
            }
        }

        // The fallback covers GetDirectoryName returning null, as it does for a root path.
        var targetDir = Path.GetDirectoryName(targetExe) ?? AppContext.BaseDirectory;

        try
        {
            // Helpers are stopped first so their files can be overwritten, and settings are
            // restored after the copy. On failure the version is not recorded, but the marker is
            // still cleared and whatever executable is now in place, possibly partly overwritten,
            // is relaunched.
            StopAgentProcesses(targetDir);
            CopyDirectory(stagingDir, targetDir, includeAgent);
            RestoreSettingsFile(configBackup);
            UpdateState.ClearUpdateMarker();
            UpdateStateApplied(statePath, versionKey);
            StartNewProcess(targetExe, targetDir);
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Update apply failed: " + ex.Message);
            RestoreSettingsFile(configBackup);
            UpdateState.ClearUpdateMarker();
            StartNewProcess(targetExe, targetDir);
        }
        finally
        {
            // The staging directory and the settings backup are deleted whether the apply
            // succeeded or failed.
            TryCleanup(stagingDir);
            TryCleanup(configBackup);
        }
    }

    private static string? BackupSettingsFile()
    {
        try
        {
            var configPath = SettingsStore.ConfigPathForWrite;
            if (string.IsNullOrWhiteSpace(configPath) || !File.Exists(configPath))
            {
                return null;
            }

            // A GUID in the name keeps each backup distinct inside the shared temp folder.
            var backupPath = Path.Combine(Path.GetTempPath(), $"kiosk-config-backup-{Guid.NewGuid():N}.json");
            File.Copy(configPath, backupPath, true);
            return backupPath;
        }
        catch
        {
            return null;
        }
    }

    private static void RestoreSettingsFile(string? backupPath)
    {
        try
        {
            if (string.IsNullOrWhiteSpace(backupPath) || !File.Exists(backupPath))
            {
                return;
            }

            var configPath = SettingsStore.ConfigPathForWrite;
            if (string.IsNullOrWhiteSpace(configPath))
            {
                return;
            }

            var dir = Path.GetDirectoryName(configPath);
            if (!string.IsNullOrWhiteSpace(dir))
            {
                Directory.CreateDirectory(dir);
            }

            File.Copy(backupPath, configPath, true);
        }
        catch
        {
            // Ignore restore failures.
        }
    }

    private static void CopyDirectory(string sourceDir, string targetDir, bool includeAgent)
    {
        // Subdirectories are created first, mirroring the staging tree. Target paths come from
        // replacing the staging path text with the target directory: with staging S and target T,
        // S\sub\a.dll becomes T\sub\a.dll.
        foreach (var dir in Directory.GetDirectories(sourceDir, "*", SearchOption.AllDirectories))
        {
            var targetSubDir = dir.Replace(sourceDir, targetDir);
            Directory.CreateDirectory(targetSubDir);
        }

        foreach (var file in Directory.GetFiles(sourceDir, "*", SearchOption.AllDirectories))
        {
            var fileName = Path.GetFileName(file);
            if (!string.IsNullOrWhiteSpace(fileName) && PreserveFileNames.Contains(fileName))
            {
                continue;
            }

            if (!includeAgent && IsAgentFile(fileName))
            {
                continue;
            }

            var targetFile = file.Replace(sourceDir, targetDir);
            var targetParent = Path.GetDirectoryName(targetFile);
            if (!string.IsNullOrWhiteSpace(targetParent))
            {
                Directory.CreateDirectory(targetParent);
            }

            // Existing files in the install directory are overwritten; files that exist only in
            // the target are left in place.
            File.Copy(file, targetFile, true);
        }

        DeviceLogger.Info("Update files copied.");
    }

    private static bool IsAgentFile(string fileName)
    {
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
    /// After trimming, "1", "true", "yes" or "include-agent" in any case give true; anything else,
    /// such as "0" or "no", gives false.
    /// </summary>
    private static bool ParseIncludeAgentFlag(string raw)
    {
        if (string.IsNullOrWhiteSpace(raw))
        {
            return false;
        }

        var value = raw.Trim();
        return string.Equals(value, "1", StringComparison.OrdinalIgnoreCase)
               || string.Equals(value, "true", StringComparison.OrdinalIgnoreCase)
               || string.Equals(value, "yes", StringComparison.OrdinalIgnoreCase)
               || string.Equals(value, "include-agent", StringComparison.OrdinalIgnoreCase);
    }

    private static bool IsPathUnder(string root, string candidate)
    {
        if (string.IsNullOrWhiteSpace(root) || string.IsNullOrWhiteSpace(candidate))
        {
            return false;
        }

        try
        {
            // Adding a trailing separator stops a sibling such as /tmp2 from matching the root
            // /tmp. With root "/tmp/", "/tmp/app/kiosk" starts with "/tmp/" and is under it. Any
            // path exception gives false.
            var normalizedRoot = Path.GetFullPath(root.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)) + Path.DirectorySeparatorChar;
            var normalizedCandidate = Path.GetFullPath(candidate);
            return normalizedCandidate.StartsWith(normalizedRoot, StringComparison.OrdinalIgnoreCase);
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Only processes whose executable is the copy inside the target directory are stopped;
    /// same-named processes started from other locations keep running.
    /// </summary>
    private static void StopAgentProcesses(string targetDir)
    {
        var controlPath = Path.Combine(targetDir, "Kiosk.ControlApi.exe");
        var vncPath = Path.Combine(targetDir, "Kiosk.VncAgent.exe");
        StopProcessesByPath("Kiosk.ControlApi", controlPath);
        StopProcessesByPath("Kiosk.VncAgent", vncPath);
    }

    private static void StopProcessesByPath(string processName, string expectedPath)
    {
        if (string.IsNullOrWhiteSpace(processName) || string.IsNullOrWhiteSpace(expectedPath))
        {
            return;
        }

        var fullPath = Path.GetFullPath(expectedPath);
        foreach (var process in Process.GetProcessesByName(processName))
        {
            try
            {
                // Reading MainModule can throw for processes this one cannot inspect; the catch
                // below then skips that process.
                var modulePath = process.MainModule?.FileName;
                if (string.IsNullOrWhiteSpace(modulePath))
                {
                    continue;
                }

                var normalized = Path.GetFullPath(modulePath);
                if (!string.Equals(normalized, fullPath, StringComparison.OrdinalIgnoreCase))
                {
                    continue;
                }

                if (!process.HasExited)
                {
                    // Kills the whole process tree, then waits up to 5 seconds for exit before
                    // moving to the next match.
                    process.Kill(entireProcessTree: true);
                    process.WaitForExit(5000);
                }
            }
            catch
            {
                // Ignore and continue.
            }
        }
    }

    /// <summary>
    /// Nothing is recorded if the path or the version is blank. Otherwise LastAppliedVersion is set
    /// and PendingVersion cleared, while LastCheckedAtUtc keeps the value loaded from the file.
    /// </summary>
    private static void UpdateStateApplied(string statePath, string versionKey)
    {
        if (string.IsNullOrWhiteSpace(statePath) || string.IsNullOrWhiteSpace(versionKey))
        {
            return;
        }

        var state = UpdateState.Load(statePath);
        state.LastAppliedVersion = versionKey;
        state.PendingVersion = null;
        state.Save(statePath);
    }

    /// <summary>
    /// With UseShellExecute false the exe is started directly, with the install directory as its
    /// working directory. A launch failure is only logged, so the update process just ends.
    /// </summary>
    private static void StartNewProcess(string exePath, string workingDir)
    {
        try
        {
            var startInfo = new ProcessStartInfo
            {
                FileName = exePath,
                UseShellExecute = false,
                WorkingDirectory = workingDir
            };
            Process.Start(startInfo);
            DeviceLogger.Info("Updated process started.");
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Failed to start updated process: " + ex.Message);
        }
    }

    /// <summary>
    /// Handles a directory, deleted recursively, or a single file. A blank path does nothing, and
    /// errors are logged without being thrown.
    /// </summary>
    private static void TryCleanup(string? path)
    {
        try
        {
            if (!string.IsNullOrWhiteSpace(path) && Directory.Exists(path))
            {
                Directory.Delete(path, true);
            }
            else if (!string.IsNullOrWhiteSpace(path) && File.Exists(path))
            {
                File.Delete(path);
            }
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Cleanup failed: " + ex.Message);
        }
    }

    /// <summary>
    /// An empty value becomes a pair of quotes so its argument slot is kept. Values containing a
    /// space or a quote are wrapped, with inner quotes backslash-escaped: a"b becomes "a\"b". Any
    /// other value is returned unchanged.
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
}
