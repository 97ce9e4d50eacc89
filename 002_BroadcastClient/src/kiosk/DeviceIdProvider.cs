/*
 * Resolves one stable text identifier for this device by trying sources in a fixed order and
 * returning the first that survives normalization, along with a label naming the source. The order
 * is a Device:Id value in the appsettings.json beside the executable, the same key in the settings
 * store file, the DEVICE_ID environment variable, the Windows MachineGuid registry value, an id
 * persisted in a file under common application data, and finally a freshly generated id that is
 * written to that file. Every candidate passes through Normalize, so results hold only ASCII
 * letters, digits, '-' and '_' and are at most 64 characters. Read and write failures are
 * swallowed at each step, so resolution always ends with some id.
 */
using System;
using System.IO;
using System.Linq;
using System.Text.Json;

namespace kiosk;

public static class DeviceIdProvider
{
    private const int MaxLength = 64;
    /// <summary>
    /// Serves both as a fallback source and as the place a generated id is stored; since
    /// MachineGuid is checked first, this file is only read where that registry value is missing or
    /// normalizes to empty.
    /// </summary>
    private static readonly string PersistedPath = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
        "Velzon",
        "device-id.txt");

    /// <summary>
    /// source is assigned on every return path, using one of the fixed labels below.
    /// </summary>
    public static string GetStableDeviceId(out string source)
    {
        if (TryGetFromAppSettings(out var fromAppSettings))
        {
            source = "appsettings.json";
            return fromAppSettings;
        }

        if (TryGetFromSettingsStore(out var fromSettings, out var settingsSource))
        {
            source = settingsSource;
            return fromSettings;
        }

        var envDeviceId = Environment.GetEnvironmentVariable("DEVICE_ID");
        if (TryNormalize(envDeviceId, out var fromEnv))
        {
            source = "env:DEVICE_ID";
            return fromEnv;
        }

        var machineGuid = ReadMachineGuid();
        if (TryNormalize(machineGuid, out var fromMachineGuid))
        {
            source = "machine-guid";
            return fromMachineGuid;
        }

        var persisted = ReadPersistedDeviceId();
        if (TryNormalize(persisted, out var fromPersisted))
        {
            source = "persisted";
            return fromPersisted;
        }

        var generated = GenerateFallbackDeviceId();
        source = "generated";
        // Written before returning so a later run that reaches the persisted step gets the same
        // id; if the write fails, the next such run generates a new one.
        PersistDeviceId(generated);
        return generated;
    }

    private static bool TryGetFromAppSettings(out string deviceId)
    {
        deviceId = string.Empty;
        var jsonPath = Path.Combine(AppContext.BaseDirectory, "appsettings.json");
        if (!File.Exists(jsonPath))
        {
            return false;
        }

        // Parse errors, and a root that is not a JSON object (EnumerateObject throws on it), end
        // up in the catch and give false.
        try
        {
            var json = File.ReadAllText(jsonPath);
            using var document = JsonDocument.Parse(json);
            var root = document.RootElement;

            // First a flat top-level key literally named "Device:Id", then a nested Device object
            // with an Id string; a flat value that normalizes to empty falls through to the nested
            // form.
            var direct = TryGetStringIgnoreCase(root, "Device:Id");
            if (TryNormalize(direct, out deviceId))
            {
                return true;
            }

            if (TryGetPropertyIgnoreCase(root, "Device", out var deviceElement)
                && deviceElement.ValueKind == JsonValueKind.Object)
            {
                var nested = TryGetStringIgnoreCase(deviceElement, "Id");
                if (TryNormalize(nested, out deviceId))
                {
                    return true;
                }
            }
        }
        catch
        {
            // Ignore malformed configuration and continue fallback resolution.
        }

        return false;
    }

    private static bool TryGetFromSettingsStore(out string deviceId, out string source)
    {
        deviceId = string.Empty;
        source = "settings";
        var raw = ReadSettingsStoreDeviceId();
        // The reader returns raw text and normalization happens here, so a value made only of
        // symbols, such as "###", counts as missing.
        if (TryNormalize(raw, out deviceId))
        {
            source = "settings:Device:Id";
            return true;
        }

        return false;
    }

    private static string? ReadMachineGuid()
    {
        try
        {
            // Any exception from the registry read yields null, and a missing or non-string value
            // yields null through the as cast.
            return Microsoft.Win32.Registry.GetValue(
                @"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Cryptography",
                "MachineGuid",
                null) as string;
        }
        catch
        {
            return null;
        }
    }

    private static string? ReadPersistedDeviceId()
    {
        try
        {
            if (!File.Exists(PersistedPath))
            {
                return null;
            }

            return File.ReadAllText(PersistedPath).Trim();
        }
        catch
        {
            return null;
        }
    }

    private static string? ReadSettingsStoreDeviceId()
    {
        try
        {
            var path = SettingsStore.ConfigPathForRead;
            if (!File.Exists(path))
            {
                return null;
            }

            var json = File.ReadAllText(path);
            using var document = JsonDocument.Parse(json);
            var root = document.RootElement;
            var direct = TryGetStringIgnoreCase(root, "Device:Id");
            // Returns the raw flat value when it has any non-whitespace text, otherwise the nested
            // Device.Id; normalization is left to the caller.
            if (!string.IsNullOrWhiteSpace(direct))
            {
                return direct;
            }

            if (TryGetPropertyIgnoreCase(root, "Device", out var deviceElement)
                && deviceElement.ValueKind == JsonValueKind.Object)
            {
                return TryGetStringIgnoreCase(deviceElement, "Id");
            }
        }
        catch
        {
            // Ignore malformed settings store and continue fallback resolution.
        }

        return null;
    }

    private static void PersistDeviceId(string deviceId)
    {
        try
        {
            var directory = Path.GetDirectoryName(PersistedPath);
            if (!string.IsNullOrWhiteSpace(directory))
            {
                Directory.CreateDirectory(directory);
            }

            File.WriteAllText(PersistedPath, deviceId);
        }
        catch
        {
            // Persistence failures should not break runtime.
        }
    }

    private static string GenerateFallbackDeviceId()
    {
        var machine = Normalize(Environment.MachineName);
        if (string.IsNullOrWhiteSpace(machine))
        {
            machine = "device";
        }

        // For example, machine KIOSK-01 gives KIOSK-01- followed by 32 hex digits, 41 characters;
        // a normalized machine name longer than 31 characters pushes the total past 64, so
        // truncation cuts into the random part.
        var random = Guid.NewGuid().ToString("N");
        var candidate = $"{machine}-{random}";
        var normalized = Normalize(candidate);
        if (string.IsNullOrWhiteSpace(normalized))
        {
            normalized = Normalize($"device-{Guid.NewGuid():N}");
        }

        if (string.IsNullOrWhiteSpace(normalized))
        {
            normalized = $"device-{Guid.NewGuid():N}";
        }

        return normalized;
    }

    private static bool TryNormalize(string? raw, out string normalized)
    {
        normalized = Normalize(raw);
        return !string.IsNullOrWhiteSpace(normalized);
    }

    /// <summary>
    /// Example: "  Front Desk #1 " trims to "Front Desk #1", then each space and the '#' become
    /// '_', giving "Front_Desk__1". Any character outside ASCII letters, digits, '-' and '_',
    /// non-ASCII letters included, becomes '_'.
    /// </summary>
    private static string Normalize(string? raw)
    {
        if (string.IsNullOrWhiteSpace(raw))
        {
            return string.Empty;
        }

        var trimmed = raw.Trim();
        var chars = trimmed
            .Select(ch => ch <= 127 && (char.IsLetterOrDigit(ch) || ch == '-' || ch == '_')
                ? ch
                : char.IsWhiteSpace(ch) ? '_' : '_')
            .ToArray();
        var normalized = new string(chars).Trim('_');

        // Truncation can leave a '_' at the new end, which the second trim removes.
        if (normalized.Length > MaxLength)
        {
            normalized = normalized[..MaxLength];
        }

        normalized = normalized.Trim('_');
        return normalized;
    }

    private static string? TryGetStringIgnoreCase(JsonElement element, string name)
    {
        if (TryGetPropertyIgnoreCase(element, name, out var value) &&
            value.ValueKind == JsonValueKind.String)
        {
            return value.GetString();
        }

        return null;
    }

    private static bool TryGetPropertyIgnoreCase(JsonElement element, string name, out JsonElement value)
    {
        // Returns the first property in document order whose name matches ignoring case; a
        // non-object element makes EnumerateObject throw, which every caller's catch absorbs.
        foreach (var property in element.EnumerateObject())
        {
            if (string.Equals(property.Name, name, StringComparison.OrdinalIgnoreCase))
            {
                value = property.Value;
                return true;
            }
        }

        value = default;
        return false;
    }
}
