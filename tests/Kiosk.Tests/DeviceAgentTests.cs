/*
 * Runs the kiosk's DeviceAgent against a local SignalR hub and checks each exchange from both
 * sides: the hub's log of the calls the agent made, and the statuses the agent raises.
 * InitializeAsync sets DEVICE_ID before building the agent, starts the hub and queues every
 * SignalRStatusChanged into _statuses. DisposeAsync disposes the agent before the hub and restores
 * the saved variable. Tests start the agent with Settings, push hub messages through Clients.All,
 * then wait on the log or on the statuses, since the agent's replies arrive asynchronously.
 */
using System.Collections.Concurrent;
using System.Diagnostics;
using System.Text.Json;
using kiosk;
using Microsoft.AspNetCore.SignalR;
using Xunit;
using State = kiosk.DeviceAgent.SignalRState;

namespace Kiosk.Tests;

// The device agent against a SignalR hub on 127.0.0.1 (IotHubServer): the kiosk's own classes as the program joins
// them, the server reached through the WebAppBaseUrl setting.
public sealed class DeviceAgentTests : IAsyncLifetime
{
    /// <summary>
    /// The value put into DEVICE_ID; the agent registers under it and sends it in its JWT request.
    /// </summary>
    private const string DeviceId = "kiosk-test-01";
    /// <summary>
    /// Holds every status the agent reported, in order. It is never cleared during a test, so a
    /// wait must match a specific state, message or count.
    /// </summary>
    private readonly ConcurrentQueue<(State State, string Message)> _statuses = new();
    /// <summary>
    /// Read when the test class is built, before InitializeAsync overwrites it, so DisposeAsync can
    /// put it back; a null value removes the variable.
    /// </summary>
    private readonly string? _savedDeviceId = Environment.GetEnvironmentVariable("DEVICE_ID");
    private IotHubServer _server = null!;
    private DeviceAgent _agent = null!;

    public async Task InitializeAsync()
    {
        Environment.SetEnvironmentVariable("DEVICE_ID", DeviceId);
        _server = await IotHubServer.StartAsync();
        _agent = new DeviceAgent(new PreviewFrameBuffer());
        _agent.SignalRStatusChanged += (state, message) => _statuses.Enqueue((state, message));
    }

    public async Task DisposeAsync()
    {
        _agent.Dispose();
        await _server.DisposeAsync();
        Environment.SetEnvironmentVariable("DEVICE_ID", _savedDeviceId);
    }

    /// <summary>
    /// The default token carries a Bearer prefix and extra spaces, and the default secret has
    /// spaces, so the tests see the agent trim both.
    /// </summary>
    private AppSettings Settings(string token = "Bearer  tok-1 ", string secret = " sec-1 ") => new()
    {
        IotToken = token,
        IotSecretKey = secret,
        WebAppBaseUrl = _server.BaseUri.ToString()
    };

    private async Task StartRegisteredAsync()
    {
        await _agent.StartAsync(Settings());
        // Checked right after the await, so Registered was already raised by the time StartAsync
        // returned.
        Assert.Contains(_statuses, s => s.State == State.Registered);
    }

    /// <summary>
    /// Polls every 20 ms and returns the first status ever raised that matches. On timeout, the
    /// exception lists all statuses seen.
    /// </summary>
    private async Task<(State State, string Message)> WaitStatusAsync(Func<(State State, string Message), bool> match, int seconds)
    {
        var clock = Stopwatch.StartNew();
        while (clock.Elapsed < TimeSpan.FromSeconds(seconds))
        {
            foreach (var status in _statuses)
            {
                if (match(status))
                {
                    return status;
                }
            }

            await Task.Delay(20);
        }

        throw new TimeoutException("Statuses: " + string.Join(" | ", _statuses.Select(s => $"{s.State} {s.Message}")));
    }

    [Fact]
    public async Task Start_needs_token_and_secret_and_sends_the_bare_token_for_the_jwt()
    {
        await _agent.StartAsync(Settings(secret: "  "));
        // A secret or a token of only spaces each stops the start with a Disabled status and sends
        // no JWT request.
        await _agent.StartAsync(Settings(token: " "));

        Assert.Equal(
            new[] { (State.Disabled, "SignalR: token/secret missing"), (State.Disabled, "SignalR: token/secret missing") },
            _statuses.ToArray());
        Assert.Empty(_server.JwtRequests);

        await _agent.StartAsync(Settings());

        var jwtRequest = Assert.Single(_server.JwtRequests);
        // The prefix and spaces are gone: only tok-1 and sec-1 reach the JWT endpoint.
        Assert.Equal("tok-1", jwtRequest.GetProperty("token").GetString());
        Assert.Equal("sec-1", jwtRequest.GetProperty("secret").GetString());
        Assert.Equal(DeviceId, jwtRequest.GetProperty("deviceId").GetString());
        Assert.Contains((State.Connected, "SignalR: connected"), _statuses);
    }

    [Fact]
    public async Task Start_registers_the_device_on_the_hub()
    {
        await _agent.StartAsync(Settings());

        var call = Assert.Single(_server.Log.All("RegisterDevice"));
        Assert.Equal(DeviceId, call.Args[0]);
        // The registered message names the id and its source, here the environment variable.
        Assert.Equal((State.Registered, $"SignalR: registered ({DeviceId}) [env:DEVICE_ID]"), _statuses.Last());
    }

    [Fact]
    public async Task A_lost_connection_is_retried_with_backoff_until_registered_again()
    {
        await StartRegisteredAsync();
        // From here on the hub refuses connections, and aborting the single live connection makes
        // the agent lose it.
        _server.Refuse = true;
        Assert.Single(_server.Log.Connections).Value.Abort();

        await WaitStatusAsync(s => s.State == State.Disconnected, 5);
        var refused = await WaitStatusAsync(s => s.State == State.Error, 10);
        var refusedAt = Stopwatch.StartNew();
        // The refused reconnect surfaces as an Error whose message carries the 401.
        Assert.Contains("401", refused.Message);
        _server.Refuse = false;

        await WaitStatusAsync(s => s.Message == "SignalR: reconnect retry 2", 10);
        // Retry 2 comes at least 3.5 s after the refusal, so the agent waits between attempts.
        Assert.True(refusedAt.Elapsed >= TimeSpan.FromSeconds(3.5), $"retried after {refusedAt.Elapsed}");
        await _server.Log.WaitAsync("RegisterDevice", c => _server.Log.All("RegisterDevice").Count == 2);
        // Two Registered statuses mean the agent registered again after the loss.
        await WaitStatusAsync(s => s.State == State.Registered && _statuses.Count(x => x.State == State.Registered) == 2, 5);
    }

    [Fact]
    public async Task A_viewer_gets_the_offer_and_candidates_and_its_answer_and_offer_are_taken()
    {
        await StartRegisteredAsync();

        await _server.Clients.All.SendAsync("StartWebRtc", "viewer-1");

        var offer = await _server.Log.WaitAsync("SendSdp", c => (string)c.Args[0]! == "viewer-1");
        Assert.Equal("offer", offer.Args[1]);
        var offerSdp = (string)offer.Args[2]!;
        Assert.Contains("m=video", offerSdp);
        Assert.Contains("m=audio", offerSdp);
        // ICE calls carry the viewer, the candidate, the media id and the line index. Waiting for
        // id "1" at index 1 ensures the candidates for the second media line have gone out.
        await _server.Log.WaitAsync("SendIce", c => (string)c.Args[0]! == "viewer-1" && (string)c.Args[2]! == "1" && (int)c.Args[3]! == 1);
        var ice = _server.Log.All("SendIce")[0];
        Assert.StartsWith("candidate:", (string)ice.Args[1]!);
        // The first candidate belongs to media id "0".
        Assert.Equal("0", ice.Args[2]);

        // The viewer answers and sends its candidate; then it offers again and gets an answer (which an
        // unanswered offer of the kiosk's would refuse).
        await _server.Clients.All.SendAsync("ReceiveSdp", "viewer-1", "answer", offerSdp);
        await _server.Clients.All.SendAsync("ReceiveIce", "viewer-1", "candidate:9 1 udp 1 127.0.0.1 9 typ host", "0", 0);
        await _server.Clients.All.SendAsync("ReceiveSdp", "viewer-2", "offer", offerSdp);
        await _server.Clients.All.SendAsync("ReceiveSdp", "viewer-1", "offer", offerSdp);

        var answer = await _server.Log.WaitAsync("SendSdp", c => (string)c.Args[1]! == "answer");
        Assert.Equal("viewer-1", answer.Args[0]);
        Assert.Contains("m=video", (string)answer.Args[2]!);
        // There are only two SDP calls: the first offer and the answer to viewer-1. viewer-2,
        // which never got StartWebRtc, received nothing.
        Assert.Equal(2, _server.Log.All("SendSdp").Count);
    }

    [Fact]
    public async Task Settings_are_read_and_applied_through_the_handlers_with_a_status_reply()
    {
        KioskDeviceSettings? applied = null;
        // Supplies the snapshot that is sent back on RequestDeviceSettings.
        _agent.SettingsSnapshotProvider = () => new KioskDeviceSettings
        {
            SipServer = "sip.local",
            CameraIndex = 1,
            AudioOutputOptions = new List<KioskDeviceOption> { new() { Index = -1, Name = "기본 출력 장치" } }
        };
        // As the window's handler: it applies on its own thread and, for a new audio device, restarts the agent in
        // the background (RestartDeviceAgent) before it finishes saving and returns.
        _agent.SettingsApplyHandler = settings => Task.Run(async () =>
        {
            applied = settings;
            _ = Task.Run(() => _agent.RestartAsync(Settings()));
            await Task.Delay(10);
            return (true, "원격 설정이 저장되었습니다.");
        });
        await StartRegisteredAsync();
        var connection = Assert.Single(_server.Log.Connections).Key;

        await _server.Clients.All.SendAsync("RequestDeviceSettings", "viewer-1", "req-1");
        var sent = await _server.Log.WaitAsync("SendDeviceSettings");
        // The reply echoes the viewer and the request id, then carries the snapshot as JSON with
        // camel-case names.
        Assert.Equal(new object?[] { "viewer-1", "req-1" }, sent.Args[..2]);
        var snapshot = (JsonElement)sent.Args[2]!;
        Assert.Equal("sip.local", snapshot.GetProperty("sipServer").GetString());
        Assert.Equal(1, snapshot.GetProperty("cameraIndex").GetInt32());
        Assert.Equal("기본 출력 장치", snapshot.GetProperty("audioOutputOptions")[0].GetProperty("name").GetString());

        // Sends just two fields, with a request id padded by spaces.
        await _server.Clients.All.SendAsync("ApplyDeviceSettings", "viewer-1", " req-2 ", new { sipServer = "sip.remote", cameraRotation = 2 });
        var status = await _server.Log.WaitAsync("SendDeviceSettingsStatus");
        // The id comes back trimmed, together with the handler's result and message. The last
        // value equals the key of the single connection logged at start.
        Assert.Equal(new object?[] { "viewer-1", "req-2", true, "원격 설정이 저장되었습니다.", connection }, status.Args);
        Assert.Equal("sip.remote", applied!.SipServer);
        Assert.Equal(2, applied.CameraRotation);
        Assert.Null(applied.SipUsername);
        // Fields missing from the request arrive as null, not as defaults.
        Assert.Null(applied.CameraIndex);
        await _server.Log.WaitAsync("RegisterDevice", c => _server.Log.All("RegisterDevice").Count == 2);
        // The handler's background restart shows up as a second registration on the hub.
        await WaitStatusAsync(s => s.State == State.Registered && _statuses.Count(x => x.State == State.Registered) == 2, 5);
    }

    [Fact]
    public async Task Settings_requests_without_a_handler_or_with_a_failing_one_get_a_failed_status()
    {
        await StartRegisteredAsync();

        await _server.Clients.All.SendAsync("RequestDeviceSettings", "viewer-1", "req-1");
        await _server.Clients.All.SendAsync("ApplyDeviceSettings", "viewer-1", "req-2", new { sipServer = "x" });
        // No provider or handler is set yet, so both requests get failed statuses.
        await _server.Log.WaitAsync("SendDeviceSettingsStatus", c => (string)c.Args[1]! == "req-2");
        _agent.SettingsSnapshotProvider = () => throw new InvalidOperationException("camera list");
        _agent.SettingsApplyHandler = _ => throw new InvalidOperationException("dispatcher");
        await _server.Clients.All.SendAsync("RequestDeviceSettings", "viewer-1", "req-3");
        // A request id that is only spaces makes the agent generate a 32-character one.
        await _server.Clients.All.SendAsync("ApplyDeviceSettings", "viewer-1", " ", new { sipServer = "x" });

        // Waits for the generated id's status, the only one not among the three typed ids.
        await _server.Log.WaitAsync("SendDeviceSettingsStatus", c => (string)c.Args[1]! is not ("req-1" or "req-2" or "req-3"));
        await _server.Log.WaitAsync("SendDeviceSettingsStatus", c => (string)c.Args[1]! == "req-3");
        var statuses = _server.Log.All("SendDeviceSettingsStatus").ToDictionary(c => (string)c.Args[1]!, c => ((bool)c.Args[2]!, (string)c.Args[3]!));
        Assert.Equal((false, "설정 정보를 확인할 수 없습니다."), statuses["req-1"]);
        Assert.Equal((false, "설정 적용을 지원하지 않습니다."), statuses["req-2"]);
        Assert.Equal((false, "설정 불러오기 중 오류가 발생했습니다."), statuses["req-3"]);
        var generated = Assert.Single(statuses.Keys, k => k.Length == 32);
        Assert.Equal((false, "설정 적용 중 오류가 발생했습니다."), statuses[generated]);
        // No snapshot was sent at all: failures reply only through the status call.
        Assert.Empty(_server.Log.All("SendDeviceSettings"));

        // A handler that fails after the connection is lost: its status cannot go out, and the kiosk carries on.
        _agent.SettingsApplyHandler = async _ =>
        {
            _server.Refuse = true;
            Assert.Single(_server.Log.Connections).Value.Abort();
            await WaitStatusAsync(s => s.State == State.Disconnected, 5);
            throw new InvalidOperationException("dispatcher");
        };
        await _server.Clients.All.SendAsync("ApplyDeviceSettings", "viewer-1", "req-4", new { sipServer = "x" });
        await WaitStatusAsync(s => s.State == State.Error, 10);
        _server.Refuse = false;
        await _server.Log.WaitAsync("RegisterDevice", c => _server.Log.All("RegisterDevice").Count == 2);
        // The count is still four: the status for req-4 never went out, yet the agent reconnected.
        Assert.Equal(4, _server.Log.All("SendDeviceSettingsStatus").Count);
    }

    [Fact]
    public async Task Hub_commands_are_raised_as_the_agents_events_and_the_call_state_goes_back()
    {
        var raised = new ConcurrentQueue<string>();
        DeviceAgent.KioskVncStartCommand? vnc = null;
        _agent.MuinScheduleRefreshRequested += () => raised.Enqueue("schedule");
        _agent.DoorOpenAudioRequested += () => raised.Enqueue("door-audio");
        _agent.CallActionRequested += action => raised.Enqueue("call:" + action);
        _agent.CallStateRequested += () => raised.Enqueue("call-state");
        _agent.KioskSystemActionRequested += action => raised.Enqueue("system:" + action);
        _agent.KioskVncStartRequested += command =>
        {
            vnc = command;
            raised.Enqueue("vnc-start");
        };
        _agent.KioskVncStopRequested += sessionId => raised.Enqueue("vnc-stop:" + sessionId);
        await StartRegisteredAsync();

        await _server.Clients.All.SendAsync("MuinScheduleRefresh");
        await _server.Clients.All.SendAsync("RequestDoorOpenAudio");
        await _server.Clients.All.SendAsync("RequestCallAction", "hangup");
        await _server.Clients.All.SendAsync("RequestCallState");
        await _server.Clients.All.SendAsync("RequestKioskSystemAction", "restart-app");
        await _server.Clients.All.SendAsync("RequestKioskVncStart", new { sessionId = "s1", reversePort = 22001, vncPort = 5900, vncPassword = "pw", vncSecurityMode = 3 });
        await _server.Clients.All.SendAsync("RequestKioskVncStop", "s1");
        _agent.ReportCallState("connected", "통화 중");

        var state = await _server.Log.WaitAsync("SendCallState");
        // ReportCallState reaches the hub as SendCallState with both strings unchanged.
        Assert.Equal(new object?[] { "connected", "통화 중" }, state.Args);
        // Waits up to 250 × 20 ms = 5 s for all seven events.
        for (var i = 0; i < 250 && raised.Count < 7; i++)
        {
            await Task.Delay(20);
        }

        // The events come in the order the hub sent them, each with its argument.
        Assert.Equal(
            new[] { "schedule", "door-audio", "call:hangup", "call-state", "system:restart-app", "vnc-start", "vnc-stop:s1" },
            raised.ToArray());
        Assert.Equal("s1", vnc!.SessionId);
        Assert.Equal(22001, vnc.ReversePort);
        Assert.Equal("vnc_tunnel", vnc.ReverseSshUser);
        // Fields the hub did not send take the agent's own values: vnc_tunnel as the SSH user and
        // an empty provision key.
        Assert.Equal(string.Empty, vnc.ProvisionKey);
        Assert.Equal("pw", vnc.VncPassword);
        // The security mode sent as 3 arrives as 0.
        Assert.Equal(0, vnc.VncSecurityMode);
    }
}
