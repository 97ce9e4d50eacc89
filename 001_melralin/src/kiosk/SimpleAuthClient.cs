/*
 * Checks a phone number against the server for door opening and turns every answer into a
 * SimpleAuthResult. It never throws: transport errors, timeouts and unreadable bodies all become a
 * Failed outcome with a message.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Text.Json;
using System.Threading.Tasks;

namespace kiosk;

/// <summary>
/// Authorized only comes from a success status with ok true; the two refusal values come from the
/// reason text, and everything else maps to Failed.
/// </summary>
internal enum SimpleAuthOutcome
{
    Authorized,
    NoRecentAccess,
    NotRegistered,
    Failed
}

internal sealed class SimpleAuthWorker
{
    public int WorkerId { get; set; }
    public string? Name { get; set; }
    public string? Phone { get; set; }
}

internal sealed class SimpleAuthAttendance
{
    public string? State { get; set; }
    public bool CanClockIn { get; set; }
    public bool CanClockOut { get; set; }
    public bool CanBreakStart { get; set; }
    public bool CanBreakEnd { get; set; }
}

/// <summary>
/// Worker and Attendance are filled only for Authorized; every other outcome carries null for both.
/// </summary>
internal sealed record SimpleAuthResult(
    SimpleAuthOutcome Outcome,
    string? Message,
    SimpleAuthWorker? Worker,
    SimpleAuthAttendance? Attendance);

/// <summary>
/// Simple authentication by phone number for <see cref="SimpleAuthWindow"/>:
/// POST {base}iot-token/api/simple-auth with {"phone"}; the answer is {ok, message, reason, worker, attendance},
/// reason "no_recent_access" or "not_registered" on a refusal. A worker's answer carries the worker and the
/// attendance state for the attendance panel.
/// </summary>
internal static class SimpleAuthClient
{
    /// <summary>
    /// One client is shared by every call; the 10 s timeout surfaces as an exception that the outer
    /// catch turns into Failed.
    /// </summary>
    private static readonly HttpClient Http = new() { Timeout = TimeSpan.FromSeconds(10) };
    /// <summary>
    /// Case-insensitive matching lets lower-case JSON keys such as ok and worker bind to these
    /// properties.
    /// </summary>
    private static readonly JsonSerializerOptions JsonOptions = new() { PropertyNameCaseInsensitive = true };

    public static async Task<SimpleAuthResult> AuthenticateAsync(Uri baseUri, string jwt, string phone)
    {
        try
        {
            using var request = new HttpRequestMessage(HttpMethod.Post, new Uri(baseUri, "iot-token/api/simple-auth"))
            {
                Content = new StringContent(JsonSerializer.Serialize(new { phone }), Encoding.UTF8, "application/json")
            };
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", jwt);

            using var response = await Http.SendAsync(request).ConfigureAwait(false);
            var body = await response.Content.ReadAsStringAsync().ConfigureAwait(false);
            SimpleAuthResponse? parsed = null;
            try
            {
                // An empty or malformed body leaves parsed null, which leads to Failed with the
                // built-in text.
                parsed = string.IsNullOrWhiteSpace(body) ? null : JsonSerializer.Deserialize<SimpleAuthResponse>(body, JsonOptions);
            }
            catch (JsonException)
            {
            }

            // Both checks are needed: ok true on an error status, or ok false on a success status,
            // is handled as a refusal.
            if (response.IsSuccessStatusCode && parsed?.Ok == true)
            {
                return new SimpleAuthResult(SimpleAuthOutcome.Authorized, parsed.Message, parsed.Worker, parsed.Attendance);
            }

            var outcome = ParseReason(parsed?.Reason);
            // The server's message takes precedence; the built-in text for each outcome is used
            // only when the server sends none.
            var message = parsed?.Message ?? outcome switch
            {
                SimpleAuthOutcome.NoRecentAccess => "최근 이용 기록이 없습니다.",
                SimpleAuthOutcome.NotRegistered => "등록되지 않은 번호입니다.",
                _ => "간편 인증에 실패했습니다."
            };
            return new SimpleAuthResult(outcome, message, null, null);
        }
        catch (Exception ex)
        {
            return new SimpleAuthResult(SimpleAuthOutcome.Failed, "간편 인증 요청에 실패했습니다. " + ex.Message, null, null);
        }
    }

    private static SimpleAuthOutcome ParseReason(string? reason)
    {
        // Underscores and hyphens are stripped and case is folded, so no_recent_access,
        // No-Recent-Access and norecentaccess all match; null or unknown reasons give Failed.
        var key = (reason ?? string.Empty).Replace("_", string.Empty).Replace("-", string.Empty).ToLowerInvariant();
        return key switch
        {
            "norecentaccess" => SimpleAuthOutcome.NoRecentAccess,
            "notregistered" => SimpleAuthOutcome.NotRegistered,
            _ => SimpleAuthOutcome.Failed
        };
    }

    private sealed class SimpleAuthResponse
    {
        public bool Ok { get; set; }
        public string? Message { get; set; }
        public string? Reason { get; set; }
        public SimpleAuthWorker? Worker { get; set; }
        public SimpleAuthAttendance? Attendance { get; set; }
    }
}
