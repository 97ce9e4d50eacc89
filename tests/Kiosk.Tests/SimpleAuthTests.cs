/*
 * Tests SimpleAuthClient.AuthenticateAsync against a minimal ASP.NET Core server on a free
 * loopback port that fakes the simple-auth endpoint. The reply depends only on the phone number.
 * One number is a known worker and two are refusals with different reason spellings. Another gets
 * a 500 whose body still says ok, and every other number gets a plain-text 502. xUnit builds a new
 * instance for each test, so each test gets its own server and request queue through
 * InitializeAsync and DisposeAsync.
 */
using System.Collections.Concurrent;
using System.Net;
using System.Text.Json;
using kiosk;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Hosting.Server;
using Microsoft.AspNetCore.Hosting.Server.Features;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Logging;
using Xunit;

namespace Kiosk.Tests;

// Door open by simple authentication, the step before the door-open call: SimpleAuthWindow's request
// (SimpleAuthClient) against an IoT server on 127.0.0.1 that knows one worker and two refused numbers.
public sealed class SimpleAuthTests : IAsyncLifetime
{
    /// <summary>
    /// The server records this token but never checks it.
    /// </summary>
    private const string Jwt = "jwt-simple-auth";
    private WebApplication _app = null!;
    private Uri _baseUri = null!;
    /// <summary>
    /// Filled on server threads while the test reads, hence a concurrent queue.
    /// </summary>
    private readonly ConcurrentQueue<(string Auth, string Phone)> _requests = new();

    public async Task InitializeAsync()
    {
        var builder = WebApplication.CreateSlimBuilder();
        builder.Logging.ClearProviders();
        builder.WebHost.UseKestrel(options => options.Listen(IPAddress.Loopback, 0));
        _app = builder.Build();
        _app.MapPost("/iot-token/api/simple-auth", async (HttpRequest request) =>
        {
            using var body = await JsonDocument.ParseAsync(request.Body);
            var phone = body.RootElement.GetProperty("phone").GetString() ?? "";
            // The raw Authorization header is recorded so the test can see the prefix the client
            // adds.
            _requests.Enqueue((request.Headers.Authorization.ToString(), phone));
            return phone switch
            {
                "01012345678" => Results.Json(new
                {
                    ok = true,
                    worker = new { workerId = 7, name = "Kim", phone },
                    attendance = new { state = "off", canClockIn = true, canClockOut = false, canBreakStart = false, canBreakEnd = false }
                }),
                "01000000000" => Results.Json(new { ok = false, reason = "no_recent_access", message = "no visit" }, statusCode: 403),
                "01011111111" => Results.Json(new { ok = false, reason = "NotRegistered" }, statusCode: 404),
                "01022222222" => Results.Json(new { ok = true }, statusCode: 500),
                _ => Results.Text("gateway down", statusCode: 502)
            };
        });
        await _app.StartAsync();
        // Read after start, once the bound port is known.
        var address = _app.Services.GetRequiredService<IServer>().Features.Get<IServerAddressesFeature>()!.Addresses.First();
        _baseUri = new Uri(address + "/");
    }

    public async Task DisposeAsync() => await _app.DisposeAsync();

    [Fact]
    public async Task A_worker_is_authorized_with_the_attendance_state()
    {
        var result = await SimpleAuthClient.AuthenticateAsync(_baseUri, Jwt, "01012345678");

        Assert.Equal(SimpleAuthOutcome.Authorized, result.Outcome);
        Assert.Equal(7, result.Worker!.WorkerId);
        Assert.Equal("Kim", result.Worker.Name);
        Assert.True(result.Attendance!.CanClockIn);
        Assert.False(result.Attendance.CanClockOut);
        // Exactly one request was made, carrying "Bearer " plus the token, and the phone as sent.
        Assert.Equal(("Bearer " + Jwt, "01012345678"), Assert.Single(_requests));
    }

    [Fact]
    public async Task Refusals_give_their_reason_and_message()
    {
        var noRecent = await SimpleAuthClient.AuthenticateAsync(_baseUri, Jwt, "01000000000");
        // The server's message is passed through together with the outcome.
        Assert.Equal((SimpleAuthOutcome.NoRecentAccess, "no visit"), (noRecent.Outcome, noRecent.Message));

        // Reason spelled another way, no message: the outcome's own text.
        var notRegistered = await SimpleAuthClient.AuthenticateAsync(_baseUri, Jwt, "01011111111");
        Assert.Equal(SimpleAuthOutcome.NotRegistered, notRegistered.Outcome);
        Assert.False(string.IsNullOrWhiteSpace(notRegistered.Message));

        // "ok" in a failed answer does not authorize; a body that is not JSON is a plain failure.
        var serverError = await SimpleAuthClient.AuthenticateAsync(_baseUri, Jwt, "01022222222");
        Assert.Equal(SimpleAuthOutcome.Failed, serverError.Outcome);
        var gateway = await SimpleAuthClient.AuthenticateAsync(_baseUri, Jwt, "0109");
        Assert.Equal(SimpleAuthOutcome.Failed, gateway.Outcome);
        Assert.Null(gateway.Worker);
    }

    [Fact]
    public async Task An_unreachable_server_is_a_failure_not_an_exception()
    {
        var port = _baseUri.Port;
        // Stopping frees the port, so a request to it finds nothing listening. DisposeAsync still
        // runs on the stopped app afterwards.
        await _app.StopAsync();

        var result = await SimpleAuthClient.AuthenticateAsync(new Uri($"http://127.0.0.1:{port}/"), Jwt, "01012345678");

        Assert.Equal(SimpleAuthOutcome.Failed, result.Outcome);
        // The message starts with the client's fixed failure text.
        Assert.StartsWith("간편 인증 요청에 실패했습니다.", result.Message);
    }
}
