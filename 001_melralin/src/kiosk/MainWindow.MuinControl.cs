/*
 * Sends authenticated POST requests to the IoT API for attendance actions, control-state changes
 * and door opening, each with the caller's JWT as a bearer token over QrHttp. Every method turns
 * exceptions and error responses into a result value with a Korean message instead of throwing.
 * The server's "message" or "Message" field is used, through TryExtractMessage, when one is
 * present.
 */
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text.Json;
using System.Windows;
using System.Windows.Threading;
using NAudio.Wave;
using System.Text;
using System.Threading.Tasks;
using System.Net;

namespace kiosk;

public partial class MainWindow
{
    private async Task<AttendanceActionResponse> SendAttendanceActionAsync(Uri baseUri, string jwt, int workerId, string action)
    {
        // Anonymous-type property names are serialized as written, so the body is
        // {"workerId":…,"action":…}.
        var requestBody = JsonSerializer.Serialize(new
        {
            workerId,
            action
        });

        using var request = new HttpRequestMessage(
            HttpMethod.Post,
            new Uri(baseUri, "iot-token/api/muin-attendance/action"))
        {
            Content = new StringContent(requestBody, Encoding.UTF8, "application/json")
        };

        request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", jwt);

        try
        {
            using var response = await QrHttp.SendAsync(request).ConfigureAwait(false);
            var responseBody = await response.Content.ReadAsStringAsync().ConfigureAwait(false);

            if (!string.IsNullOrWhiteSpace(responseBody))
            {
                // A parsed body is returned as it is, even when the HTTP status failed. Only an
                // empty body or a null result lets the status code decide Ok. A JsonException
                // falls into the catch below.
                var parsed = JsonSerializer.Deserialize<AttendanceActionResponse>(responseBody, QrJsonOptions);
                if (parsed != null)
                {
                    return parsed;
                }
            }

            return new AttendanceActionResponse
            {
                Ok = response.IsSuccessStatusCode,
                Message = response.IsSuccessStatusCode ? null : TryExtractMessage(responseBody) ?? "근태 처리에 실패했습니다."
            };
        }
        catch (Exception ex)
        {
            return new AttendanceActionResponse
            {
                Ok = false,
                Message = "근태 요청에 실패했습니다. " + ex.Message
            };
        }
    }

    private async Task<(bool Success, string? Message)> SendMuinControlStateAsync(Uri baseUri, string jwt, bool isActive)
    {
        // Only the status code matters, and any body on success is ignored.
        var body = JsonSerializer.Serialize(new { isActive });
        using var request = new HttpRequestMessage(HttpMethod.Post, new Uri(baseUri, MuinControlStateEndpoint))
        {
            Content = new StringContent(body, Encoding.UTF8, "application/json")
        };

        request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", jwt);

        try
        {
            using var response = await QrHttp.SendAsync(request).ConfigureAwait(false);
            var raw = await response.Content.ReadAsStringAsync().ConfigureAwait(false);

            if (!response.IsSuccessStatusCode)
            {
                return (false, TryExtractMessage(raw) ?? "통제 상태 변경에 실패했습니다.");
            }

            return (true, null);
        }
        catch (Exception ex)
        {
            return (false, "통제 설정 요청에 실패했습니다. " + ex.Message);
        }
    }

    private async Task<(bool success, string? error)> SendDoorOpenCommandAsync(Uri baseUri, string jwt)
    {
        // The request has no body, and success depends only on the status code.
        using var request = new HttpRequestMessage(
            HttpMethod.Post,
            new Uri(baseUri, "iot-token/api/door-open"));

        request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", jwt);
        try
        {
            using var response = await QrHttp.SendAsync(request).ConfigureAwait(false);
            var raw = await response.Content.ReadAsStringAsync().ConfigureAwait(false);

            if (!response.IsSuccessStatusCode)
            {
                var message = TryExtractMessage(raw) ?? "문열기 요청에 실패했습니다.";
                return (false, message);
            }
        }
        catch (Exception ex)
        {
            return (false, "문열기 요청에 실패했습니다. " + ex.Message);
        }

        return (true, null);
    }

    /// <summary>
    /// Checks lowercase "message" first, then "Message". Invalid JSON, or a root that is not an
    /// object, throws and returns null. Non-string values also return null.
    /// </summary>
    private static string? TryExtractMessage(string json)
    {
        if (string.IsNullOrWhiteSpace(json))
        {
            return null;
        }

        try
        {
            using var document = JsonDocument.Parse(json);
            if (document.RootElement.TryGetProperty("message", out var messageElement) &&
                messageElement.ValueKind == JsonValueKind.String)
            {
                return messageElement.GetString();
            }
            if (document.RootElement.TryGetProperty("Message", out var messageElement2) &&
                messageElement2.ValueKind == JsonValueKind.String)
            {
                return messageElement2.GetString();
            }
        }
        catch
        {
            return null;
        }

        return null;
    }
}
