/*
 * Runs an in-process ASP.NET Core server on a free loopback port for the kiosk tests. A POST
 * endpoint hands out this server's Jwt and queues each request body, and a SignalR hub accepts
 * only that Jwt. Every hub method the kiosk invokes is recorded in one shared HubLog, which tests
 * poll with WaitAsync, while Clients lets a test call the kiosk back. Setting Refuse makes the hub
 * answer 401 until it is cleared. BaseUri is valid only after StartAsync has finished.
 */
using System.Collections.Concurrent;
using System.Net;
using System.Text.Json;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Hosting.Server;
using Microsoft.AspNetCore.Hosting.Server.Features;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.SignalR;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Logging;

namespace Kiosk.Tests;

// The kiosk's server for the tests, on 127.0.0.1: the IoT JWT endpoint (iot-token/api/jwt) and the IoT hub
// (hubs/iot), which takes only the JWT it issued and records every hub method the kiosk calls.
internal sealed class IotHubServer : IAsyncDisposable
{
    private readonly WebApplication _app;

    private IotHubServer(WebApplication app)
    {
        _app = app;
    }

    /// <summary>
    /// Unique per server, so a token from another server or run is refused.
    /// </summary>
    public string Jwt { get; } = "jwt-" + Guid.NewGuid().ToString("N");
    /// <summary>
    /// Filled in by StartAsync once Kestrel has bound its port.
    /// </summary>
    public Uri BaseUri { get; private set; } = null!;
    public ConcurrentQueue<JsonElement> JwtRequests { get; } = new();
    public HubLog Log => _app.Services.GetRequiredService<HubLog>();
    public IHubClients Clients => _app.Services.GetRequiredService<IHubContext<IotHub>>().Clients;

    /// <summary>While set, the hub answers 401.</summary>
    public volatile bool Refuse;

    public static async Task<IotHubServer> StartAsync()
    {
        var builder = WebApplication.CreateSlimBuilder();
        builder.Logging.ClearProviders();
        // Port 0 lets the OS pick a free port; the actual one is read back after start.
        builder.WebHost.UseKestrel(options => options.Listen(IPAddress.Loopback, 0));
        builder.Services.AddSignalR();
        // SignalR creates a new hub instance per call, so the log is a singleton that collects
        // calls across instances and connections.
        builder.Services.AddSingleton<HubLog>();
        var app = builder.Build();
        var server = new IotHubServer(app);
        // Checks the hub path before SignalR sees the request. Returning without calling next ends
        // the request with the 401.
        app.Use(async (context, next) =>
        {
            if (context.Request.Path.StartsWithSegments("/hubs/iot"))
            {
                var header = context.Request.Headers.Authorization.ToString();
                // The token comes from a Bearer header or, failing that, from the access_token
                // query value that SignalR clients use on transports that cannot set headers.
                var token = header.StartsWith("Bearer ", StringComparison.Ordinal) ? header[7..] : context.Request.Query["access_token"].ToString();
                if (server.Refuse || token != server.Jwt)
                {
                    context.Response.StatusCode = StatusCodes.Status401Unauthorized;
                    return;
                }
            }

            await next();
        });
        app.MapPost("/iot-token/api/jwt", async (HttpRequest request) =>
        {
            // The body is kept so a test can check what the kiosk sent.
            server.JwtRequests.Enqueue(await JsonSerializer.DeserializeAsync<JsonElement>(request.Body));
            return Results.Json(new { token = server.Jwt, expiresAt = DateTimeOffset.UtcNow.AddHours(1) });
        });
        app.MapHub<IotHub>("/hubs/iot");
        await app.StartAsync();
        // Read after StartAsync, because before binding the address would still carry port 0.
        var address = app.Services.GetRequiredService<IServer>().Features.Get<IServerAddressesFeature>()!.Addresses.First();
        server.BaseUri = new Uri(address.Replace("[::1]", "127.0.0.1") + "/");
        return server;
    }

    public async ValueTask DisposeAsync()
    {
        // The server is stopped first so open connections close before the app's services are
        // disposed.
        await _app.StopAsync();
        await _app.DisposeAsync();
    }
}

internal sealed record HubCall(string Method, object?[] Args);

internal sealed class HubLog
{
    private readonly List<HubCall> _calls = new();

    public ConcurrentDictionary<string, HubCallerContext> Connections { get; } = new();

    /// <summary>
    /// Hub methods run on server threads while tests read, so every access to the list takes its
    /// lock.
    /// </summary>
    public void Add(string method, params object?[] args)
    {
        lock (_calls)
        {
            _calls.Add(new HubCall(method, args));
        }
    }

    public List<HubCall> All(string method)
    {
        lock (_calls)
        {
            // Returns a copy, so callers can enumerate it outside the lock.
            return _calls.Where(c => c.Method == method).ToList();
        }
    }

    /// <summary>The first call of <paramref name="method"/> that matches, waiting up to 10 s for it.</summary>
    public async Task<HubCall> WaitAsync(string method, Func<HubCall, bool>? match = null)
    {
        // Polls every 20 ms, about 500 times, for roughly 10 s. A null match accepts any call of
        // that method.
        for (var waited = 0; waited < 10_000; waited += 20)
        {
            var call = All(method).FirstOrDefault(c => match?.Invoke(c) ?? true);
            if (call != null)
            {
                return call;
            }

            await Task.Delay(20);
        }

        throw new TimeoutException($"The kiosk did not call {method}.");
    }
}

internal sealed class IotHub(HubLog log) : Hub
{
    public override Task OnConnectedAsync()
    {
        // Connections are keyed by id and removed on disconnect, so the map holds only live
        // connections.
        log.Connections[Context.ConnectionId] = Context;
        return Task.CompletedTask;
    }

    public override Task OnDisconnectedAsync(Exception? exception)
    {
        log.Connections.TryRemove(Context.ConnectionId, out _);
        return Task.CompletedTask;
    }

    /// <summary>
    /// Each method logs under its own name with its arguments in order, which is what All and
    /// WaitAsync match on.
    /// </summary>
    public void RegisterDevice(string deviceId) => log.Add(nameof(RegisterDevice), deviceId);

    public void SendSdp(string viewerId, string type, string sdp) => log.Add(nameof(SendSdp), viewerId, type, sdp);

    public void SendIce(string viewerId, string candidate, string sdpMid, int sdpMlineIndex) =>
        log.Add(nameof(SendIce), viewerId, candidate, sdpMid, sdpMlineIndex);

    public void SendCallState(string state, string message) => log.Add(nameof(SendCallState), state, message);

    public void SendDeviceSettings(string viewerId, string requestId, JsonElement settings) =>
        log.Add(nameof(SendDeviceSettings), viewerId, requestId, settings);

    /// <summary>
    /// The connection id is logged as well, so a test can tell which connection answered.
    /// </summary>
    public void SendDeviceSettingsStatus(string viewerId, string requestId, bool ok, string message) =>
        log.Add(nameof(SendDeviceSettingsStatus), viewerId, requestId, ok, message, Context.ConnectionId);
}
