/*
 * Shares a stop request between processes through a file that may sit in two places: a
 * KioskAutoRecovery folder under the common application data folder and the application base
 * folder. TryCreate writes to the first place that succeeds, IsStopRequested reports true if any
 * copy exists, and Clear removes every copy; WatchdogService polls IsStopRequested to pause
 * restarts.
 */
using System;
using System.IO;

namespace kiosk;

internal static class WatchdogStopSignal
{
    private const string DirectoryName = "KioskAutoRecovery";
    private const string FileName = "kiosk.stop";

    public static void TryCreate()
    {
        foreach (var path in GetCandidatePaths())
        {
            if (TryWrite(path))
            {
                return;
            }
        }
    }

    public static bool IsStopRequested()
    {
        foreach (var path in GetCandidatePaths())
        {
            if (File.Exists(path))
            {
                return true;
            }
        }

        return false;
    }

    public static void Clear()
    {
        foreach (var path in GetCandidatePaths())
        {
            TryDelete(path);
        }
    }

    private static bool TryWrite(string path)
    {
        try
        {
            var directory = Path.GetDirectoryName(path);
            if (!string.IsNullOrWhiteSpace(directory))
            {
                Directory.CreateDirectory(directory);
            }

            // The content is an ISO 8601 round-trip timestamp; the checks here only test that the
            // file exists.
            File.WriteAllText(path, DateTimeOffset.UtcNow.ToString("o"));
            DeviceLogger.Info($"Exit signal created: {path}");
            return true;
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Exit signal write failed.", ex);
            return false;
        }
    }

    private static void TryDelete(string path)
    {
        try
        {
            if (File.Exists(path))
            {
                File.Delete(path);
            }
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Exit signal delete failed.", ex);
        }
    }

    /// <summary>
    /// When the common data folder cannot be resolved, only the base-folder path is returned, so
    /// writing, checking and clearing all fall back to it.
    /// </summary>
    private static string[] GetCandidatePaths()
    {
        var common = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
        if (!string.IsNullOrWhiteSpace(common))
        {
            return new[]
            {
                Path.Combine(common, DirectoryName, FileName),
                Path.Combine(AppContext.BaseDirectory, FileName),
            };
        }

        return new[]
        {
            Path.Combine(AppContext.BaseDirectory, FileName),
        };
    }
}
