/*
 * Wraps one SignalR hub connection, turning each hub message into a C# event and each outgoing hub
 * method into a Task-returning call. The constructor builds the connection and binds every handler
 * before anything can start it, so subscribers attach to the events and then call StartAsync.
 * Handlers run on the SignalR client's receive path, not on a UI thread. The connection and
 * _applyReplySent link ApplyDeviceSettings, SendDeviceSettingsStatusAsync and StopAsync, so a stop
 * that follows an apply waits briefly for the status reply to go out.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.AspNetCore.SignalR.Client;

namespace kiosk.muin;

/// <summary>
/// The kiosk's connection to the server's IoT hub (SignalR). Hub methods the kiosk calls:
/// RegisterDevice, SendSdp, SendIce, SendCallState, SendDeviceSettings, SendDeviceSettingsStatus.
/// Hub messages it listens for: StartWebRtc, ReceiveSdp, ReceiveIce, RequestDeviceSettings, ApplyDeviceSettings,
/// MuinScheduleRefresh, RequestDoorOpenAudio, RequestCallAction, RequestCallState, RequestKioskSystemAction,
/// RequestKioskVncStart, RequestKioskVncStop.
/// </summary>
public sealed class SignalRClient : IAsyncDisposable
{
    /// <summary>
    /// Built by the hub protocol's deserializer from the single argument of RequestKioskVncStart
    /// and handed unchanged to KioskVncStartRequested.
    /// </summary>
    public sealed class KioskVncCommand
    {
        public string? SessionId { get; set; }
        public int ReversePort { get; set; }
        public string? ReverseHost { get; set; }
        public int ReverseSshPort { get; set; }
        public string? ReverseSshUser { get; set; }
        public string? WebAppBaseUrl { get; set; }
        public string? ReversePublicBaseUrl { get; set; }
        public int IdleTimeoutSeconds { get; set; }
        public int CertTtlDays { get; set; }
        public string? ProvisionKey { get; set; }
        public int VncPort { get; set; }
        public string VncPassword { get; set; } = string.Empty;
        public int VncSecurityMode { get; set; }
    }

    /// <summary>
    /// Built once in the constructor; every On handler and lifecycle callback is bound to it there,
    /// before StartAsync can run.
    /// </summary>
    private readonly HubConnection _connection;
    // The status reply to the last settings apply: a restart the apply asks for stops the connection after it.
    private TaskCompletionSource? _applyReplySent;

    /// <summary>
    /// Every event is raised with ?.Invoke, so a hub message that arrives while nothing is
    /// subscribed is dropped.
    /// </summary>
    public event Action<string>? StartWebRtcReceived;
    public event Action<string, string, string>? ReceiveSdp;
    public event Action<string, string, string, int>? ReceiveIce;
    public event Action<string, string>? DeviceSettingsRequested;
    public event Action<string, string, KioskDeviceSettings>? ApplyDeviceSettingsReceived;
    public event Action? MuinScheduleRefreshReceived;
    public event Action? DoorOpenAudioRequested;
    public event Action<string>? CallActionRequested;
    public event Action? CallStateRequested;
    public event Action<string>? KioskSystemActionRequested;
    public event Action<KioskVncCommand>? KioskVncStartRequested;
    public event Action<string>? KioskVncStopRequested;
    public event Action? Reconnected;
    public event Action<Exception?>? Reconnecting;
    public event Action<Exception?>? Closed;

    /// <param name="hubUri">The hub's address (the IoT base with hubs/iot).</param>
    /// <param name="accessTokenFactory">Gives the bearer token (the IoT JWT) for each connect.</param>
    /// <param name="autoReconnect">Let the connection reconnect by itself; the caller may run its own retry loop instead.</param>
    public SignalRClient(Uri hubUri, Func<Task<string?>> accessTokenFactory, bool autoReconnect)
    {
        var builder = new HubConnectionBuilder()
            .WithUrl(hubUri, options => options.AccessTokenProvider = accessTokenFactory);
        // Without automatic reconnect, a dropped connection goes straight to Closed and
        // Reconnecting/Reconnected never fire, which leaves reconnecting to the caller's own loop.
        if (autoReconnect)
        {
            builder.WithAutomaticReconnect();
        }

        _connection = builder.Build();
        // The generic arguments must match the number and types of the arguments the hub sends for
        // each method name.
        _connection.On<string>("StartWebRtc", viewerId => StartWebRtcReceived?.Invoke(viewerId));
        _connection.On<string, string, string>("ReceiveSdp", (from, type, sdp) => ReceiveSdp?.Invoke(from, type, sdp));
        _connection.On<string, string, string, int>("ReceiveIce", (from, candidate, sdpMid, sdpMlineIndex) =>
            ReceiveIce?.Invoke(from, candidate, sdpMid, sdpMlineIndex));
        _connection.On<string, string>("RequestDeviceSettings", (viewerId, requestId) =>
            DeviceSettingsRequested?.Invoke(viewerId, requestId));
        _connection.On<string, string, KioskDeviceSettings>("ApplyDeviceSettings", (viewerId, requestId, settings) =>
        {
            // Created before the event is raised, so a status reply sent from inside a handler
            // completes this instance. Asynchronous continuations keep StopAsync from resuming
            // inline inside SendDeviceSettingsStatusAsync's finally block.
            _applyReplySent = new TaskCompletionSource(TaskCreationOptions.RunContinuationsAsynchronously);
            ApplyDeviceSettingsReceived?.Invoke(viewerId, requestId, settings);
        });
        _connection.On("MuinScheduleRefresh", () => MuinScheduleRefreshReceived?.Invoke());
        _connection.On("RequestDoorOpenAudio", () => DoorOpenAudioRequested?.Invoke());
        _connection.On<string>("RequestCallAction", action => CallActionRequested?.Invoke(action));
        _connection.On("RequestCallState", () => CallStateRequested?.Invoke());
        _connection.On<string>("RequestKioskSystemAction", action => KioskSystemActionRequested?.Invoke(action));
        _connection.On<KioskVncCommand>("RequestKioskVncStart", command => KioskVncStartRequested?.Invoke(command));
        _connection.On<string>("RequestKioskVncStop", sessionId => KioskVncStopRequested?.Invoke(sessionId));
        // The connection's Task-returning callbacks are adapted to plain events and return at
        // once, so a subscriber cannot hold up reconnection or closing.
        _connection.Reconnecting += ex =>
        {
            Reconnecting?.Invoke(ex);
            return Task.CompletedTask;
        };
        _connection.Reconnected += _ =>
        {
            Reconnected?.Invoke();
            return Task.CompletedTask;
        };
        _connection.Closed += ex =>
        {
            Closed?.Invoke(ex);
            return Task.CompletedTask;
        };
    }

    public HubConnectionState State => _connection.State;

    /// <summary>
    /// Automatic reconnect does not cover this first start; if it fails, the returned task faults
    /// and the caller has to retry.
    /// </summary>
    public Task StartAsync(CancellationToken cancellationToken = default) => _connection.StartAsync(cancellationToken);

    public async Task StopAsync()
    {
        // With no apply seen, Task.CompletedTask ends the wait at once. After an apply that asks
        // for a restart, the wait ends when the status reply completes _applyReplySent or after 10
        // s, whichever comes first, and then the connection stops.
        await Task.WhenAny(_applyReplySent?.Task ?? Task.CompletedTask, Task.Delay(TimeSpan.FromSeconds(10))).ConfigureAwait(false);
        await _connection.StopAsync().ConfigureAwait(false);
    }

    /// <summary>
    /// InvokeAsync completes when the hub method returns and faults if the hub throws or the
    /// connection is not active.
    /// </summary>
    public Task RegisterDeviceAsync(string deviceId, CancellationToken cancellationToken = default)
        => _connection.InvokeAsync("RegisterDevice", deviceId, cancellationToken);

    public Task SendSdpAsync(string viewerId, string type, string sdp)
        => _connection.InvokeAsync("SendSdp", viewerId, type, sdp);

    public Task SendIceAsync(string viewerId, string candidate, string sdpMid, int sdpMlineIndex)
        => _connection.InvokeAsync("SendIce", viewerId, candidate, sdpMid, sdpMlineIndex);

    public Task SendCallStateAsync(string state, string message)
        => _connection.InvokeAsync("SendCallState", state, message);

    public Task SendDeviceSettingsAsync(string viewerId, string requestId, KioskDeviceSettings settings)
        => _connection.InvokeAsync("SendDeviceSettings", viewerId, requestId, settings);

    public async Task SendDeviceSettingsStatusAsync(string viewerId, string requestId, bool ok, string message)
    {
        try
        {
            await _connection.InvokeAsync("SendDeviceSettingsStatus", viewerId, requestId, ok, message).ConfigureAwait(false);
        }
        finally
        {
            // Runs in finally, so a failed send also releases StopAsync instead of leaving it to
            // wait the full 10 s. TrySetResult ignores repeated completion.
            _applyReplySent?.TrySetResult();
        }
    }

    /// <summary>
    /// Disposing does not wait for a pending settings status reply; only StopAsync does.
    /// </summary>
    public ValueTask DisposeAsync() => _connection.DisposeAsync();
}
