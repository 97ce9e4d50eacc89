/*
 * Tests IotJwtTokenProvider against JwtEndpoint, a small HttpListener server on a free loopback
 * port. The endpoint records each request's path and body and answers with the replies queued by
 * Reply, in order, or with 404 and "{}" once the queue is empty. The tests queue replies in
 * several response shapes to check how tokens and expiry times are read and when a cached token is
 * reused. They also check which failures give null and a log line.
 */
using System.Collections.Concurrent;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.Json;
using kiosk;
using Xunit;

namespace Kiosk.Tests;

// The JWT endpoint of the IoT server, on this machine: it answers each request with the next queued reply.
internal sealed class JwtEndpoint : IDisposable
{
    private readonly HttpListener _listener = new();
    private readonly ConcurrentQueue<(int Status, string Body)> _replies = new();

    public JwtEndpoint()
    {
        // HttpListener cannot bind port 0, so a TcpListener finds a free port first and then
        // releases it.
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        var port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        BaseUri = new Uri($"http://127.0.0.1:{port}/");
        _listener.Prefixes.Add(BaseUri.ToString());
        _listener.Start();
        // Serving runs in the background for the endpoint's whole lifetime.
        _ = Task.Run(ServeAsync);
    }

    public Uri BaseUri { get; }
    public List<(string Path, string Body)> Requests { get; } = new();

    public void Reply(int status, object body) => _replies.Enqueue((status, JsonSerializer.Serialize(body)));

    private async Task ServeAsync()
    {
        while (_listener.IsListening)
        {
            HttpListenerContext context;
            try
            {
                context = await _listener.GetContextAsync();
            }
            catch
            {
                return;
            }
            // The body is recorded before the reply is sent, so Requests already holds it when the
            // client gets its answer.
            using (var reader = new StreamReader(context.Request.InputStream))
            {
                lock (Requests)
                {
                    Requests.Add((context.Request.Url!.AbsolutePath, reader.ReadToEnd()));
                }
            }
            var (status, body) = _replies.TryDequeue(out var reply) ? reply : (404, "{}");
            context.Response.StatusCode = status;
            var bytes = Encoding.UTF8.GetBytes(body);
            context.Response.OutputStream.Write(bytes);
            context.Response.Close();
        }
    }

    public void Dispose() => _listener.Close();
}

public class IotJwtTokenProviderTests
{
    [Fact]
    public async Task Token_IsFetchedWithTheSeed_ReadInEachForm_AndRefreshedOnlyWithin2MinutesOfExpiry()
    {
        using var server = new JwtEndpoint();
        var now = DateTimeOffset.UtcNow;
        // jwt-a expires in 90 s, inside the 2-minute window, so the next call fetches again.
        // jwt-b, with exp in Unix seconds, does the same. jwt-c, with expires_at in Unix
        // milliseconds, lasts an hour and is kept.
        server.Reply(200, new { token = "jwt-a", expiresAt = now.AddSeconds(90).ToString("O") });
        server.Reply(200, new { data = new { access_token = "jwt-b", exp = now.AddSeconds(90).ToUnixTimeSeconds() } });
        server.Reply(200, new { accessToken = "jwt-c", expires_at = now.AddHours(1).ToUnixTimeMilliseconds() });
        server.Reply(200, new { token = "jwt-d" });
        // The last argument is a log sink; here it drops every message.
        var provider = new IotJwtTokenProvider(server.BaseUri, "seed-token", "seed-secret", "kiosk-1", _ => { });

        Assert.Equal("jwt-a", await provider.GetTokenAsync());
        Assert.Equal("jwt-b", await provider.GetTokenAsync());
        Assert.Equal("jwt-c", await provider.GetTokenAsync());
        Assert.Equal("jwt-c", await provider.GetTokenAsync());
        // Four calls make three fetches, because the fourth call reused jwt-c.
        Assert.Equal(3, server.Requests.Count);
        Assert.Equal("/iot-token/api/jwt", server.Requests[0].Path);
        // The constructor's seed token, secret and device id are sent as token, secret and
        // deviceId.
        using (var body = JsonDocument.Parse(server.Requests[0].Body))
        {
            Assert.Equal("seed-token", body.RootElement.GetProperty("token").GetString());
            Assert.Equal("seed-secret", body.RootElement.GetProperty("secret").GetString());
            Assert.Equal("kiosk-1", body.RootElement.GetProperty("deviceId").GetString());
        }

        // No expiry given: five minutes are assumed, so the token is kept.
        var second = new IotJwtTokenProvider(server.BaseUri, "seed-token", "seed-secret", "kiosk-1", _ => { });
        Assert.Equal("jwt-d", await second.GetTokenAsync());
        Assert.Equal("jwt-d", await second.GetTokenAsync());
        Assert.Equal(4, server.Requests.Count);
    }

    [Fact]
    public async Task Failures_GiveNoToken_AndAreLogged()
    {
        var log = new List<string>();
        using var server = new JwtEndpoint();
        server.Reply(500, new { message = "down" });
        server.Reply(200, new { ok = true });
        var provider = new IotJwtTokenProvider(server.BaseUri, "seed-token", "seed-secret", "kiosk-1", log.Add);

        // The 500 gives null and a log line naming the status. The failure is not cached, so the
        // next call fetches again and gets a 200 that holds no token in any form.
        Assert.Null(await provider.GetTokenAsync());
        Assert.Null(await provider.GetTokenAsync());
        // With the endpoint closed, the request itself fails, giving null and a third log line.
        server.Dispose();
        Assert.Null(await provider.GetTokenAsync());

        Assert.Equal(3, log.Count);
        Assert.Contains("500", log[0]);
        Assert.Contains("no token", log[1]);

        // An empty seed token gives null without adding a log line.
        var unseeded = new IotJwtTokenProvider(server.BaseUri, "", "seed-secret", "kiosk-1", log.Add);
        Assert.Null(await unseeded.GetTokenAsync());
        Assert.Equal(3, log.Count);
    }
}
