/*
 * Holds the kiosk's static helpers: choosing a device identifier, playing keypad tones, writing
 * the local log and reading a device ID from settings or a token. DeviceIdProvider walks a fixed
 * chain of sources and returns the first value that survives Normalize, writing a value to disk
 * only when it had to generate one. DtmfTonePlayer synthesizes all twelve tone buffers once at
 * type initialization and plays them asynchronously through NAudio. DeviceLogger serializes
 * appends to one file chosen at startup and trims it to its newest bytes once it reaches a size
 * cap, swallowing every I/O failure.
 */
using System.IO;
using System.Net.NetworkInformation;
using System.Text.Json;
using Microsoft.Win32;
using System.Security.Principal;

namespace kiosk;

public static class DeviceIdProvider
{
    private const int MaxLength = 64;
    private static readonly string PersistedPath = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
        "Alrizo",
        "device-id.txt");

    /// <summary>
    /// Order of precedence: appsettings.json beside the executable, the settings store file, the
    /// DEVICE_ID variable, the registry MachineGuid, the persisted file, then a new ID. Every value
    /// passes through Normalize before it wins, and source names where it came from. Because
    /// MachineGuid comes before the persisted file, the file is read only when the registry value
    /// is missing or normalizes to nothing.
    /// </summary>
    public static string GetStableDeviceId(out string source)
    {
        if (TryGetFromAppSettings(out var appSettingsId))
        {
            source = "appsettings.json";
            return appSettingsId;
        }

        if (TryGetFromSettingsStore(out var storedId, out var storedSource))
        {
            source = storedSource;
            return storedId;
        }

        if (TryNormalize(Environment.GetEnvironmentVariable("DEVICE_ID"), out var envId))
        {
            source = "env:DEVICE_ID";
            return envId;
        }

        if (TryNormalize(ReadMachineGuid(), out var machineId))
        {
            source = "machine-guid";
            return machineId;
        }

        if (TryNormalize(ReadPersistedDeviceId(), out var persistedId))
        {
            source = "persisted";
            return persistedId;
        }

        var generated = GenerateFallbackDeviceId();
        source = "generated";
        PersistDeviceId(generated);
        return generated;
    }

    private static bool TryGetFromAppSettings(out string deviceId)
    {
        deviceId = string.Empty;
        var path = Path.Combine(AppContext.BaseDirectory, "appsettings.json");
        if (!File.Exists(path))
        {
            return false;
        }

        try
        {
            using var doc = JsonDocument.Parse(File.ReadAllText(path));
            var root = doc.RootElement;
            // Accepts either a literal top-level key "Device:Id" or a nested Device object with an
            // Id. Both lookups ignore case, and only string values count.
            if (TryNormalize(TryGetStringIgnoreCase(root, "Device:Id"), out deviceId))
            {
                return true;
            }

            if (TryGetPropertyIgnoreCase(root, "Device", out var deviceElement)
                && deviceElement.ValueKind == JsonValueKind.Object
                && TryNormalize(TryGetStringIgnoreCase(deviceElement, "Id"), out deviceId))
            {
                return true;
            }
        }
        catch (Exception)
        {
            // Ignore malformed local runtime settings.
        }

        return false;
    }

    private static bool TryGetFromSettingsStore(out string deviceId, out string source)
    {
        deviceId = string.Empty;
        // This default is reported only on a false result, which the caller ignores.
        source = "settings";

        if (TryNormalize(ReadSettingsStoreDeviceId(), out deviceId))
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
            return Registry.GetValue(
                @"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Cryptography",
                "MachineGuid",
                null) as string;
        }
        catch (Exception)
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
        catch (Exception)
        {
            return null;
        }
    }

    /// <summary>
    /// Returns the raw string without normalizing it, and a blank flat "Device:Id" falls through to
    /// the nested form. A malformed file or a non-object root throws inside the try and yields
    /// null.
    /// </summary>
    private static string? ReadSettingsStoreDeviceId()
    {
        try
        {
            var configPath = SettingsStore.ConfigPathForRead;
            if (!File.Exists(configPath))
            {
                return null;
            }

            using var doc = JsonDocument.Parse(File.ReadAllText(configPath));
            var root = doc.RootElement;

            var configured = TryGetStringIgnoreCase(root, "Device:Id");
            if (!string.IsNullOrWhiteSpace(configured))
            {
                return configured;
            }

            if (TryGetPropertyIgnoreCase(root, "Device", out var deviceElement)
                && deviceElement.ValueKind == JsonValueKind.Object)
            {
                return TryGetStringIgnoreCase(deviceElement, "Id");
            }
        }
        catch (Exception)
        {
            // Ignore malformed settings-store data.
        }

        return null;
    }

    private static void PersistDeviceId(string deviceId)
    {
        try
        {
            var dir = Path.GetDirectoryName(PersistedPath);
            if (!string.IsNullOrWhiteSpace(dir))
            {
                Directory.CreateDirectory(dir);
            }

            File.WriteAllText(PersistedPath, deviceId);
        }
        catch (Exception)
        {
            // Persisting is best-effort only.
        }
    }

    /// <summary>
    /// Joins the normalized machine name and a 32-hex-digit GUID; for example "KIOSK 01" becomes
    /// "KIOSK_01-" plus 32 digits, 41 characters. The later checks retry with a "device-" prefix
    /// and finally skip normalization if the result would be empty.
    /// </summary>
    private static string GenerateFallbackDeviceId()
    {
        var machine = Normalize(Environment.MachineName);
        if (string.IsNullOrWhiteSpace(machine))
        {
            machine = "device";
        }

        var randomPart = Guid.NewGuid().ToString("N");
        var primary = Normalize($"{machine}-{randomPart}");
        if (string.IsNullOrWhiteSpace(primary))
        {
            primary = Normalize($"device-{Guid.NewGuid():N}");
        }

        if (string.IsNullOrWhiteSpace(primary))
        {
            primary = $"device-{Guid.NewGuid():N}";
        }

        return primary;
    }

    private static bool TryNormalize(string? raw, out string normalized)
    {
        normalized = Normalize(raw);
        return !string.IsNullOrWhiteSpace(normalized);
    }

    /// <summary>
    /// Keeps ASCII letters, digits, '-' and '_' and turns every other character into '_'. It then
    /// trims underscores, cuts to MaxLength and trims again, since the cut may end on one. For
    /// example " Lobby Kiosk #2 " becomes "Lobby_Kiosk__2", and null or blank input returns an
    /// empty string.
    /// </summary>
    private static string Normalize(string? raw)
    {
        if (string.IsNullOrWhiteSpace(raw))
        {
            return string.Empty;
        }

        var trimmed = raw.Trim();
        var sb = new System.Text.StringBuilder(trimmed.Length);
        foreach (var ch in trimmed)
        {
            if (ch <= 127 && (char.IsLetterOrDigit(ch) || ch == '-' || ch == '_'))
            {
                sb.Append(ch);
            }
            else if (char.IsWhiteSpace(ch))
            {
                sb.Append('_');
            }
            else
            {
                sb.Append('_');
            }
        }

        var normalized = sb.ToString().Trim('_');
        if (normalized.Length > MaxLength)
        {
            normalized = normalized[..MaxLength];
        }

        return normalized.Trim('_');
    }

    private static string? TryGetStringIgnoreCase(JsonElement element, string name)
    {
        if (TryGetPropertyIgnoreCase(element, name, out var value)
            && value.ValueKind == JsonValueKind.String)
        {
            return value.GetString();
        }

        return null;
    }

    /// <summary>
    /// Linear scan in document order, so the first name matching case-insensitively wins.
    /// EnumerateObject throws when the element is not an object, which the callers' try blocks
    /// absorb.
    /// </summary>
    private static bool TryGetPropertyIgnoreCase(JsonElement element, string name, out JsonElement value)
    {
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

internal static class DtmfTonePlayer
{
    private const int SampleRate = 8000;
    private const int DurationMs = 120;
    private const int FadeMs = 5;
    private const double Volume = 0.25;
    private static readonly NAudio.Wave.WaveFormat ToneFormat = new(SampleRate, 16, 1);
    /// <summary>
    /// Each key pairs a row frequency with a column frequency from the keypad grid. All twelve
    /// buffers of 960 samples are built during type initialization.
    /// </summary>
    private static readonly Dictionary<char, byte[]> ToneCache = new()
    {
        ['1'] = BuildTone(697, 1209),
        ['2'] = BuildTone(697, 1336),
        ['3'] = BuildTone(697, 1477),
        ['4'] = BuildTone(770, 1209),
        ['5'] = BuildTone(770, 1336),
        ['6'] = BuildTone(770, 1477),
        ['7'] = BuildTone(852, 1209),
        ['8'] = BuildTone(852, 1336),
        ['9'] = BuildTone(852, 1477),
        ['0'] = BuildTone(941, 1336),
        ['*'] = BuildTone(941, 1209),
        ['#'] = BuildTone(941, 1477),
    };

    /// <summary>
    /// Returns at once and plays in the background; unknown keys and blank tags are ignored. An
    /// index outside -1 to DeviceCount-1 falls back to -1, the default device. Output and stream
    /// are disposed in the PlaybackStopped handler after playback, or in the catch when setup
    /// throws.
    /// </summary>
    public static void PlayForKey(string keyTag, int outputDeviceIndex = -1)
    {
        if (string.IsNullOrWhiteSpace(keyTag))
        {
            return;
        }

        var key = ResolveKey(keyTag);
        if (!ToneCache.TryGetValue(key, out var pcm))
        {
            return;
        }

        NAudio.Wave.WaveOutEvent? output = null;
        NAudio.Wave.RawSourceWaveStream? stream = null;

        try
        {
            output = new NAudio.Wave.WaveOutEvent();
            stream = new NAudio.Wave.RawSourceWaveStream(new MemoryStream(pcm, false), ToneFormat);

            var device = outputDeviceIndex;
            if (device < -1 || device >= NAudio.Wave.WaveOut.DeviceCount)
            {
                device = -1;
            }

            output.DeviceNumber = device;
            output.Init(stream);
            output.PlaybackStopped += (_, _) =>
            {
                stream.Dispose();
                output.Dispose();
            };
            output.Play();
        }
        catch
        {
            stream?.Dispose();
            output?.Dispose();
        }
    }

    /// <summary>
    /// "back" and "clear" map to '#' and '*'; any other tag uses its first character, so "12" plays
    /// '1'.
    /// </summary>
    private static char ResolveKey(string keyTag)
    {
        return keyTag switch
        {
            "back" => '#',
            "clear" => '*',
            _ => keyTag[0],
        };
    }

    /// <summary>
    /// Produces 16-bit little-endian mono PCM: 8000 Hz for 120 ms is 960 samples, 1920 bytes. The
    /// two sines sum to at most 2 and are scaled by 0.5 times Volume, a peak of a quarter of full
    /// scale, so the clamp only matters if the constants change.
    /// </summary>
    private static byte[] BuildTone(double lowHz, double highHz)
    {
        var sampleCount = SampleRate * DurationMs / 1000;
        var fadeSampleCount = FadeMs * SampleRate / 1000;
        var pcm = new byte[sampleCount * 2];

        for (var i = 0; i < sampleCount; i++)
        {
            var t = i / (double)SampleRate;
            var sample =
                (Math.Sin(2 * Math.PI * lowHz * t) +
                 Math.Sin(2 * Math.PI * highHz * t));

            var envelope = 1.0;
            // With FadeMs 5 the fade is 40 samples. Sample 20 gets 0.5 on the way in, and samples
            // 921 to 959 fall from 0.975 to 0.025 on the way out, softening clicks at both ends.
            if (fadeSampleCount > 0)
            {
                if (i < fadeSampleCount)
                {
                    envelope = i / (double)fadeSampleCount;
                }
                else if (i > sampleCount - fadeSampleCount)
                {
                    envelope = (sampleCount - i) / (double)fadeSampleCount;
                }
            }

            var amp = sample * (0.5 * Volume) * envelope;
            var clipped = (int)(amp * short.MaxValue);
            if (clipped > short.MaxValue)
            {
                clipped = short.MaxValue;
            }
            else if (clipped < short.MinValue)
            {
                clipped = short.MinValue;
            }

            var s = (short)clipped;
            var index = i * 2;
            pcm[index] = (byte)(s & 0xFF);
            pcm[index + 1] = (byte)((s >> 8) & 0xFF);
        }

        return pcm;
    }
}

public static class DeviceLogger
{
    private const long MaxLogBytes = 10 * 1024 * 1024;
    private const long RetainedLogBytes = 9 * 1024 * 1024;
    private static readonly object Sync = new();
    /// <summary>
    /// Chosen once at type initialization: logs\kiosk.log under the base directory when that folder
    /// already exists, otherwise kiosk.log on the desktop.
    /// </summary>
    private static readonly string LogPath = BuildLogPath();

    private static string BuildLogPath()
    {
        try
        {
            var basePath = AppContext.BaseDirectory;
            if (!string.IsNullOrWhiteSpace(basePath))
            {
                var logDir = Path.Combine(basePath, "logs");
                if (Directory.Exists(logDir))
                {
                    return Path.Combine(logDir, "kiosk.log");
                }
            }
        }
        catch
        {
            // Fall back.
        }

        return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "kiosk.log");
    }

    public static void Info(string message) => WriteLine("INFO", message);
    public static void Warn(string message) => WriteLine("WARN", message);
    public static void Error(string message, Exception? ex = null)
    {
        var details = ex == null
            ? message
            : $"{message} ({ex.GetType().Name}: {ex.Message})";
        WriteLine("ERROR", details);
    }

    /// <summary>
    /// Writes the summary line, then each non-empty line of the exception text as its own ERROR
    /// entry with its own timestamp; a null exception falls back to Error.
    /// </summary>
    public static void ErrorWithStack(string message, Exception ex)
    {
        if (ex == null)
        {
            Error(message);
            return;
        }

        WriteLine("ERROR", $"{message} ({ex.GetType().Name}: {ex.Message})");
        var lines = ex.ToString().Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);
        foreach (var line in lines)
        {
            WriteLine("ERROR", line);
        }
    }

    /// <summary>
    /// The lock serializes writers within this process. The directory is recreated if missing and
    /// the file is trimmed before each append, and any failure drops the line silently.
    /// </summary>
    private static void WriteLine(string level, string message)
    {
        var timestamp = DateTimeOffset.UtcNow.ToString("o");
        var line = $"{timestamp} [{level}] {message}";
        lock (Sync)
        {
            try
            {
                var dir = Path.GetDirectoryName(LogPath);
                if (!string.IsNullOrWhiteSpace(dir))
                {
                    Directory.CreateDirectory(dir);
                }

                TrimIfNeeded(LogPath);
                File.AppendAllText(LogPath, line + Environment.NewLine);
            }
            catch
            {
                // Ignore logging failures.
            }
        }
    }

    /// <summary>
    /// Once the file reaches MaxLogBytes, only the last RetainedLogBytes are kept; for example a
    /// 10.5 MiB file is cut from its 1.5 MiB offset, which can start mid-line. The tail is copied
    /// to a .trim file and moved over the original. On failure the temp file is removed and the
    /// original is left as it was.
    /// </summary>
    private static void TrimIfNeeded(string path)
    {
        var tempPath = path + ".trim";
        try
        {
            var info = new FileInfo(path);
            if (!info.Exists || info.Length < MaxLogBytes)
            {
                return;
            }

            var retainedBytes = Math.Min(RetainedLogBytes, info.Length);
            var start = Math.Max(0L, info.Length - retainedBytes);

            using (var source = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                source.Seek(start, SeekOrigin.Begin);
                using (var target = new FileStream(tempPath, FileMode.Create, FileAccess.Write, FileShare.None))
                {
                    source.CopyTo(target);
                    target.Flush(true);
                }
            }

            File.Move(tempPath, path, true);
        }
        catch
        {
            try
            {
                if (File.Exists(tempPath))
                {
                    File.Delete(tempPath);
                }
            }
            catch
            {
                // Ignore cleanup failures.
            }
        }
    }
}

public static class DeviceIdentityResolver
{
    /// <summary>
    /// Trims and strips a case-insensitive "Bearer " prefix, so " bearer abc " becomes "abc". Blank
    /// input returns null.
    /// </summary>
    public static string? NormalizeToken(string? token)
    {
        if (string.IsNullOrWhiteSpace(token))
        {
            return null;
        }

        var normalized = token.Trim();
        if (normalized.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase))
        {
            normalized = normalized["Bearer ".Length..].Trim();
        }

        return string.IsNullOrWhiteSpace(normalized) ? null : normalized;
    }

    /// <summary>
    /// A configured IotDeviceId wins. Otherwise the token's claims are read, taking the first
    /// deviceId or device_id claim in token order and falling back to sub. Returns null when no
    /// token is set, when it isn't a readable JWT, or when the chosen claim is blank.
    /// </summary>
    public static string? ResolveDeviceId(AppSettings settings)
    {
        if (!string.IsNullOrWhiteSpace(settings.IotDeviceId))
        {
            return settings.IotDeviceId.Trim();
        }

        var token = NormalizeToken(settings.IotToken);
        if (string.IsNullOrWhiteSpace(token))
        {
            return null;
        }

        var handler = new System.IdentityModel.Tokens.Jwt.JwtSecurityTokenHandler();
        if (!handler.CanReadToken(token))
        {
            return null;
        }

        var jwt = handler.ReadJwtToken(token);
        var deviceClaim = jwt.Claims.FirstOrDefault(claim =>
            string.Equals(claim.Type, "deviceId", StringComparison.OrdinalIgnoreCase) ||
            string.Equals(claim.Type, "device_id", StringComparison.OrdinalIgnoreCase));

        if (deviceClaim == null)
        {
            deviceClaim = jwt.Claims.FirstOrDefault(claim =>
                string.Equals(claim.Type, "sub", StringComparison.OrdinalIgnoreCase));
        }

        if (!string.IsNullOrWhiteSpace(deviceClaim?.Value))
        {
            return deviceClaim.Value.Trim();
        }

        return null;
    }
}
