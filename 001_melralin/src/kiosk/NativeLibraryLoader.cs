/*
 * Loads the native mrwebrtc library at most once per process. It checks fixed paths for the
 * process architecture, then falls back to a recursive search of the output directory. If no copy
 * sits in the base directory, it copies the found file there and loads that copy with
 * NativeLibrary.Load. Failures are logged and leave the loaded flag false, so a later call tries
 * again.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace kiosk;

public static class NativeLibraryLoader
{
    private static readonly object Sync = new object();
    /// <summary>
    /// Set only after a successful load, and checked both outside and inside the lock
    /// (double-checked locking).
    /// </summary>
    private static bool _mrLoaded;

    public static void EnsureMrWebRtcLoaded()
    {
        // This lock-free fast path skips the search once the library is loaded.
        if (_mrLoaded)
        {
            return;
        }

        lock (Sync)
        {
            if (_mrLoaded)
            {
                return;
            }

            // The candidate list is logged whether or not a file was found, which helps diagnose
            // missing deployments.
            var (path, candidates) = FindMrWebRtcPath();
            DeviceLogger.Info($"mrwebrtc search: arch={(Environment.Is64BitProcess ? "x64" : "x86")} base={AppContext.BaseDirectory} candidates=[{string.Join(';', candidates)}]");
            if (string.IsNullOrWhiteSpace(path))
            {
                DeviceLogger.Error("mrwebrtc load failed: file not found in output runtimes", null);
                return;
            }

            try
            {
                var loadPath = EnsureInBaseDirectory(path);
                NativeLibrary.Load(loadPath);
                _mrLoaded = true;
                DeviceLogger.Info("mrwebrtc loaded from: " + loadPath);
            }
            catch (Exception ex)
            {
                DeviceLogger.Error("mrwebrtc load failed: " + path, ex);
            }
        }
    }

    private static (string? Path, string[] Candidates) FindMrWebRtcPath()
    {
        var baseDirectory = AppContext.BaseDirectory;
        // The win10-* runtime folder is checked before the win-* folder, so a DLL in the former
        // wins.
        var legacyRid = Environment.Is64BitProcess ? "win10-x64" : "win10-x86";
        var candidates = new[]
        {
            Path.Combine(baseDirectory, "mrwebrtc.dll"),
            Path.Combine(baseDirectory, "runtimes", legacyRid, "native", "mrwebrtc.dll"),
            Path.Combine(baseDirectory, "runtimes", Environment.Is64BitProcess ? "win-x64" : "win-x86", "native", "mrwebrtc.dll")
        };

        foreach (var candidate in candidates)
        {
            if (File.Exists(candidate))
            {
                return (candidate, candidates);
            }
        }

        // The recursive fallback returns the first match in enumeration order, or null when there
        // is none.
        return (Directory.EnumerateFiles(baseDirectory, "mrwebrtc.dll", SearchOption.AllDirectories).FirstOrDefault(), candidates);
    }

    private static string EnsureInBaseDirectory(string path)
    {
        try
        {
            var target = Path.Combine(AppContext.BaseDirectory, "mrwebrtc.dll");
            // An existing file at the target is kept, not overwritten. When the found path is
            // already the target, no copy happens.
            if (!File.Exists(target))
            {
                File.Copy(path, target, true);
                DeviceLogger.Info("mrwebrtc copied to base directory: " + target);
            }
            return target;
        }
        catch
        {
            // Any copy failure falls back to loading the file from where it was found.
            return path;
        }
    }
}
