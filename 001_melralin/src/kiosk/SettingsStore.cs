/*
 * Loads and saves AppSettings as indented JSON in a folder under the user's Documents directory.
 * Resolving the read path copies a config from an older location when the current file is absent.
 * Load falls back from the main file to a backup copy, and then to defaults, which are written out
 * only when no main file exists. Each save first copies stored Iot credentials into blank fields,
 * writes config.json, then mirrors the same JSON into the backup. File and JSON errors are
 * swallowed, so callers see defaults or a silent no-op instead of exceptions.
 */
using System;
using System.IO;
using System.Text.Json;

namespace kiosk;

public static class SettingsStore
{
    private static readonly string ConfigDirectory = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
        "키오스크");

    private static readonly string ConfigPath = Path.Combine(ConfigDirectory, "config.json");

    private static readonly string LegacyDocumentsPath = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
        "kiosk-app",
        "config.json");

    private static readonly string LegacyAppDataPath = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
        "kiosk-app",
        "config.json");

    private static readonly string LegacyBasePath = Path.Combine(AppContext.BaseDirectory, "config.json");

    /// <summary>
    /// Record, for the latest Load, whether the read path existed and whether parsed settings
    /// rather than defaults were returned.
    /// </summary>
    private static bool _lastLoadHadFile;
    private static bool _lastLoadSucceeded;

    /// <summary>
    /// Reading this may copy a legacy file into place as a side effect.
    /// </summary>
    internal static string ConfigPathForRead => ResolveConfigPathForRead();

    internal static string ConfigPathForWrite => ConfigPath;

    internal static string ConfigBackupPath => Path.Combine(ConfigDirectory, "config.bak.json");

    public static AppSettings Load()
    {
        try
        {
            var readPath = ResolveConfigPathForRead();
            _lastLoadHadFile = File.Exists(readPath);
            if (File.Exists(readPath))
            {
                var json = File.ReadAllText(readPath);
                AppSettings? settings = null;
                // Only JsonException is caught here, so a corrupt main file falls through to the
                // backup instead of straight to defaults.
                try
                {
                    settings = JsonSerializer.Deserialize<AppSettings>(json);
                }
                catch (JsonException)
                {
                }
                if (settings != null)
                {
                    _lastLoadSucceeded = true;
                    return settings;
                }
            }

            // A backup that fails to parse throws into the outer catch and leads to defaults. A
            // good backup is also copied over the main file.
            if (File.Exists(ConfigBackupPath))
            {
                var backupJson = File.ReadAllText(ConfigBackupPath);
                var backupSettings = JsonSerializer.Deserialize<AppSettings>(backupJson);
                if (backupSettings != null)
                {
                    TryRestoreBackup();
                    _lastLoadSucceeded = true;
                    return backupSettings;
                }
            }
        }
        catch
        {
        }

        _lastLoadSucceeded = false;
        var defaults = new AppSettings();
        // Writes defaults only when config.json does not exist, so a corrupt main file is left
        // untouched.
        TryEnsureConfigFile(defaults);
        return defaults;
    }

    public static void Save(AppSettings settings)
    {
        SaveUser(settings);
    }

    public static void SaveUser(AppSettings settings)
    {
        try
        {
            // Runs before the write so blank credentials cannot erase stored ones: an incoming
            // empty IotToken picks up the token already on disk.
            ApplyProtectedFields(settings);
            Directory.CreateDirectory(ConfigDirectory);
            var json = JsonSerializer.Serialize(settings, new JsonSerializerOptions { WriteIndented = true });
            File.WriteAllText(ConfigPath, json);
            TryWriteBackup(json);
        }
        catch
        {
        }
    }

    /// <summary>
    /// Unlike SaveUser, this does not merge protected fields, and it never overwrites an existing
    /// file.
    /// </summary>
    public static void SaveIfMissing(AppSettings settings)
    {
        try
        {
            if (File.Exists(ConfigPath))
                return;
            Directory.CreateDirectory(ConfigDirectory);
            var json = JsonSerializer.Serialize(settings, new JsonSerializerOptions { WriteIndented = true });
            File.WriteAllText(ConfigPath, json);
            TryWriteBackup(json);
        }
        catch
        {
        }
    }

    private static void ApplyProtectedFields(AppSettings settings)
    {
        try
        {
            if (!File.Exists(ConfigPath))
                return;
            var existingJson = File.ReadAllText(ConfigPath);
            if (string.IsNullOrWhiteSpace(existingJson))
                return;
            var existing = JsonSerializer.Deserialize<AppSettings>(existingJson);
            if (existing == null)
                return;

            if (string.IsNullOrWhiteSpace(settings.IotLoginId))
                settings.IotLoginId = existing.IotLoginId;
            if (!settings.IotStoreId.HasValue)
                settings.IotStoreId = existing.IotStoreId;
            if (string.IsNullOrWhiteSpace(settings.IotStoreName))
                settings.IotStoreName = existing.IotStoreName;
            if (string.IsNullOrWhiteSpace(settings.IotToken))
                settings.IotToken = existing.IotToken;
            if (string.IsNullOrWhiteSpace(settings.IotSecretKey))
                settings.IotSecretKey = existing.IotSecretKey;
            if (string.IsNullOrWhiteSpace(settings.IotDeviceId))
                settings.IotDeviceId = existing.IotDeviceId;
        }
        catch
        {
        }
    }

    private static void TryEnsureConfigFile(AppSettings defaults)
    {
        try
        {
            if (File.Exists(ConfigPath))
                return;
            Directory.CreateDirectory(ConfigDirectory);
            var json = JsonSerializer.Serialize(defaults, new JsonSerializerOptions { WriteIndented = true });
            File.WriteAllText(ConfigPath, json);
            TryWriteBackup(json);
        }
        catch
        {
        }
    }

    private static void TryWriteBackup(string json)
    {
        try
        {
            Directory.CreateDirectory(ConfigDirectory);
            File.WriteAllText(ConfigBackupPath, json);
        }
        catch
        {
        }
    }

    private static void TryRestoreBackup()
    {
        try
        {
            if (!File.Exists(ConfigBackupPath))
                return;
            Directory.CreateDirectory(ConfigDirectory);
            File.Copy(ConfigBackupPath, ConfigPath, true);
        }
        catch
        {
        }
    }

    /// <summary>
    /// Order: current file, legacy Documents, legacy base directory, legacy AppData. A legacy
    /// candidate that fails to copy passes control to the next one, except AppData, which returns
    /// either way. Every branch returns ConfigPath; the branches differ only in which file, if any,
    /// is copied there first.
    /// </summary>
    private static string ResolveConfigPathForRead()
    {
        if (File.Exists(ConfigPath))
        {
            return ConfigPath;
        }

        if (File.Exists(LegacyDocumentsPath) && TryMigrate(LegacyDocumentsPath))
        {
            return ConfigPath;
        }

        if (File.Exists(LegacyBasePath) && TryMigrate(LegacyBasePath))
        {
            return ConfigPath;
        }

        if (File.Exists(LegacyAppDataPath))
        {
            TryMigrate(LegacyAppDataPath);
            return ConfigPath;
        }

        return ConfigPath;
    }

    /// <summary>
    /// The copy overwrites ConfigPath and leaves the source file in place.
    /// </summary>
    private static bool TryMigrate(string sourcePath)
    {
        try
        {
            Directory.CreateDirectory(ConfigDirectory);
            File.Copy(sourcePath, ConfigPath, true);
            return true;
        }
        catch
        {
            return false;
        }
    }
}
