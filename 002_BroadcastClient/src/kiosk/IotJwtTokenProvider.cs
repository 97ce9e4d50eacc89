/*
 * Obtains and caches a short-lived JWT for IoT calls by posting the device's token, secret and id
 * to an endpoint derived from a base URI. GetTokenAsync returns the cached token while it is more
 * than two minutes from expiry, and otherwise refreshes under a one-slot semaphore, checking again
 * after the wait so that concurrent callers trigger only one request. Refresh failures are
 * reported through the optional log callback and leave the previous token and expiry in place, so
 * callers receive the old token or null. The parser accepts the token and expiry either at the top
 * level or inside a data object, under several alternative property names.
 */
using System.Net.Http.Json;
using System.Text.Json;

namespace kiosk;

public sealed class IotJwtTokenProvider
{
    /// <summary>
    /// One HttpClient is shared by all instances; hitting its 15-second timeout throws, and the
    /// catch in RefreshTokenAsync handles that.
    /// </summary>
    private static readonly HttpClient Http = new()
    {
        Timeout = TimeSpan.FromSeconds(15)
    };

    private readonly string _jwtEndpoint;
    private readonly string _token;
    private readonly string _secret;
    private readonly string _deviceId;
    private readonly Action<string>? _log;
    private readonly TimeSpan _refreshSkew = TimeSpan.FromMinutes(2);
    private string? _jwtToken;
    private DateTimeOffset _expiresAtUtc = DateTimeOffset.MinValue;
    private readonly SemaphoreSlim _refreshLock = new(1, 1);

    public IotJwtTokenProvider(Uri baseUri, string token, string secret, string deviceId, Action<string>? log = null)
    {
        // Resolved as a relative URI, so a base path without a trailing slash loses its last
        // segment before iot-token/api/jwt is appended.
        _jwtEndpoint = new Uri(baseUri, "iot-token/api/jwt").ToString();
        _token = token;
        _secret = secret;
        _deviceId = deviceId;
        _log = log;
    }

    public async Task<string?> GetTokenAsync()
    {
        // When any credential is blank, no request is made and null is returned on every call.
        if (string.IsNullOrWhiteSpace(_token) ||
            string.IsNullOrWhiteSpace(_secret) ||
            string.IsNullOrWhiteSpace(_deviceId))
        {
            return null;
        }

        if (IsTokenValid())
        {
            return _jwtToken;
        }

        await _refreshLock.WaitAsync().ConfigureAwait(false);
        try
        {
            // Checked again after acquiring the lock because another caller may have refreshed
            // while this one waited.
            if (IsTokenValid())
            {
                return _jwtToken;
            }

            await RefreshTokenAsync().ConfigureAwait(false);
            // Returned even when the refresh failed, which gives the earlier token, now inside the
            // skew window, or null.
            return _jwtToken;
        }
        finally
        {
            _refreshLock.Release();
        }
    }

    private bool IsTokenValid()
    {
        if (string.IsNullOrWhiteSpace(_jwtToken))
        {
            return false;
        }

        var now = DateTimeOffset.UtcNow;
        // Example: with expiry at 12:10 and the clock at 12:08:30, 12:10 > 12:10:30 is false, so a
        // refresh starts two minutes early.
        return _expiresAtUtc > now.Add(_refreshSkew);
    }

    private async Task RefreshTokenAsync()
    {
        var payload = new
        {
            token = _token,
            secret = _secret,
            deviceId = _deviceId
        };

        using var content = new StringContent(
            JsonSerializer.Serialize(payload),
            System.Text.Encoding.UTF8,
            "application/json");

        try
        {
            using var response = await Http.PostAsync(_jwtEndpoint, content).ConfigureAwait(false);
            var body = await response.Content.ReadAsStringAsync().ConfigureAwait(false);
            if (!response.IsSuccessStatusCode)
            {
                _log?.Invoke($"IoT JWT request failed: {(int)response.StatusCode} {response.ReasonPhrase}");
                return;
            }

            if (!TryParseJwtResponse(body, out var token, out var expiresAt))
            {
                _log?.Invoke("IoT JWT response has no token.");
                return;
            }

            _jwtToken = token;
            _expiresAtUtc = expiresAt;
        }
        catch (Exception ex)
        {
            // caller will retry on later requests
            _log?.Invoke("IoT JWT request failed: " + ex.Message);
        }
    }

    private static bool TryParseJwtResponse(string json, out string token, out DateTimeOffset expiresAt)
    {
        token = string.Empty;
        expiresAt = DateTimeOffset.MinValue;
        if (string.IsNullOrWhiteSpace(json))
        {
            return false;
        }

        // Malformed JSON makes Parse throw; that case and a non-object root both reach the catch
        // in RefreshTokenAsync and are logged.
        using var document = JsonDocument.Parse(json);
        if (TryGetTokenAndExpiry(document.RootElement, out token, out expiresAt))
        {
            return true;
        }

        if (document.RootElement.TryGetProperty("data", out var data) &&
            TryGetTokenAndExpiry(data, out token, out expiresAt))
        {
            return true;
        }

        return false;
    }

    private static bool TryGetTokenAndExpiry(JsonElement element, out string token, out DateTimeOffset expiresAt)
    {
        token = string.Empty;
        expiresAt = DateTimeOffset.MinValue;

        token = TryGetStringIgnoreCase(element, "token", "accessToken", "access_token") ?? string.Empty;
        if (string.IsNullOrWhiteSpace(token))
        {
            return false;
        }

        if (!TryGetDateTimeOffset(element, out expiresAt))
        {
            // Without a readable expiry the token is kept for 5 minutes, which with the 2-minute
            // skew means it is reused for about 3 minutes.
            expiresAt = DateTimeOffset.UtcNow.AddMinutes(5);
        }

        return true;
    }

    private static bool TryGetDateTimeOffset(JsonElement element, out DateTimeOffset expiresAt)
    {
        expiresAt = DateTimeOffset.MinValue;
        if (!TryGetPropertyIgnoreCase(element, new[] { "expiresAt", "expires_at", "exp" }, out var value))
        {
            return false;
        }

        if (value.ValueKind == JsonValueKind.String)
        {
            var raw = value.GetString();
            // Parsed with the current culture; text with no offset is read as local time.
            if (DateTimeOffset.TryParse(raw, out expiresAt))
            {
                return true;
            }
        }
        else if (value.ValueKind == JsonValueKind.Number && value.TryGetInt64(out var epoch))
        {
            // Values above 10^12 are read as milliseconds, so 1700000000000 and 1700000000 map to
            // the same instant.
            expiresAt = epoch > 1000000000000
                ? DateTimeOffset.FromUnixTimeMilliseconds(epoch)
                : DateTimeOffset.FromUnixTimeSeconds(epoch);
            return true;
        }

        return false;
    }

    private static string? TryGetStringIgnoreCase(JsonElement element, params string[] names)
    {
        if (TryGetPropertyIgnoreCase(element, names, out var value) &&
            value.ValueKind == JsonValueKind.String)
        {
            return value.GetString();
        }

        return null;
    }

    private static bool TryGetPropertyIgnoreCase(JsonElement element, string[] names, out JsonElement value)
    {
        // Properties form the outer loop and names the inner one, so the first matching property
        // in the JSON wins, not the first name in the list.
        foreach (var property in element.EnumerateObject())
        {
            foreach (var name in names)
            {
                if (string.Equals(property.Name, name, StringComparison.OrdinalIgnoreCase))
                {
                    value = property.Value;
                    return true;
                }
            }
        }

        value = default;
        return false;
    }
}
