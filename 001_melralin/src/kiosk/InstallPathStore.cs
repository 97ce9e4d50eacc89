/*
 * Returns the stored install path when it names an existing file. A missing, blank or stale entry,
 * or a read error (which is logged), falls back to the given exe path.
 */
using System;
using System.IO;

namespace kiosk;

/// <summary>
/// The kiosk's install path, kept beside the update state (%LOCALAPPDATA%/kiosk/install.path).
/// </summary>
internal static class InstallPathStore
{
    private const string FileName = "install.path";

    public static string ResolveTargetExe(string targetExe)
    {
        try
        {
            var path = Path.Combine(UpdateState.ResolveBaseDirectory(), FileName);
            if (File.Exists(path))
            {
                // Trimmed, so a trailing newline in the file does not break the lookup.
                var stored = File.ReadAllText(path).Trim();
                if (!string.IsNullOrWhiteSpace(stored) && File.Exists(stored))
                {
                    return stored;
                }
            }
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Install path read failed: " + ex.Message);
        }

        return targetExe;
    }
}
