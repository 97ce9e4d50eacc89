/*
 * Connects a kiosk to a SignalR hub and relays WebRTC signalling between remote viewers and a
 * local WebRTC publisher. StartAsync checks the token, secret, device id and base address. It then
 * builds a JWT token provider and SignalR client, subscribes to hub events, tries one
 * connect-and-register, and starts a background loop that keeps the connection registered. Most
 * hub events are re-raised as this agent's own events unless it is disposed. Viewer SDP and ICE go
 * to the publisher, and the publisher's SDP and ICE go back through the hub only for viewers
 * tracked in _activeViewers. A single-permit semaphore serializes every connect-and-register
 * attempt made by the start path, the reconnected handler and the loop.
 */
using System;
using System.Security.Principal;
using kiosk.muin;
using System.Collections.Concurrent;
using System.Threading;
using System.Threading.Tasks;

namespace kiosk
{
    /// <summary>
    /// The publisher lives as long as the agent. The SignalR client, token provider and connection
    /// loop are created in StartAsync and torn down in StopAsync, so RestartAsync can rebuild them.
    /// </summary>
    public sealed class DeviceAgent : IDisposable
    {
        /// <summary>
        /// Values reported through SignalRStatusChanged. Registered is raised only after
        /// RegisterDeviceAsync succeeds, and Error only when a connect or register attempt throws
        /// something other than a cancellation.
        /// </summary>
        public enum SignalRState
        {
            Disabled,
            Connecting,
            Connected,
            Registered,
            Reconnecting,
            Disconnected,
            Error
        }

        /// <summary>
        /// Built in OnKioskVncStartRequested from the hub's command, with null strings replaced by
        /// fixed defaults before it reaches KioskVncStartRequested subscribers.
        /// </summary>
        public sealed record KioskVncStartCommand(
            string SessionId,
            int ReversePort,
            string ReverseHost,
            int ReverseSshPort,
            string ReverseSshUser,
            string WebAppBaseUrl,
            string ReversePublicBaseUrl,
            int IdleTimeoutSeconds,
            int CertTtlDays,
            string ProvisionKey,
            int VncPort,
            string VncPassword,
            int VncSecurityMode);

        private readonly WebRtcPublisher _publisher;
        private SignalRClient? _signalR;
        private IotJwtTokenProvider? _jwtProvider;
        /// <summary>
        /// Viewer connection ids that have started a WebRTC session; only the keys matter, and the
        /// stored byte is always 0. Outgoing SDP and ICE for ids not in this set are dropped, and
        /// ids are removed when the publisher reports a stopped session.
        /// </summary>
        private readonly ConcurrentDictionary<string, byte> _activeViewers = new(StringComparer.Ordinal);
        /// <summary>
        /// Lets only one TryConnectAndRegisterAsync run at a time, whether it comes from
        /// StartAsync, the reconnected handler or the background loop.
        /// </summary>
        private readonly SemaphoreSlim _connectionSync = new(1, 1);
        private string? _deviceId;
        private bool _disposed;
        /// <summary>
        /// Set only after a successful RegisterDeviceAsync. It is cleared on reconnecting, closed,
        /// reconnected, a failed attempt, start and stop. The loop treats a Connected state
        /// together with this flag as healthy.
        /// </summary>
        private bool _registered;
        private CancellationTokenSource? _connectionLoopCts;
        private Task? _connectionLoopTask;
        public event Action<SignalRState, string>? SignalRStatusChanged;
        public event Action<int, int, short[]>? LocalAudioFrameReady;
        public event Action? MuinScheduleRefreshRequested;
        public event Action? DoorOpenAudioRequested;
        public event Action<string>? CallActionRequested;
        public event Action? CallStateRequested;
        public event Action<string>? KioskSystemActionRequested;
        public event Action<KioskVncStartCommand>? KioskVncStartRequested;
        public event Action<string>? KioskVncStopRequested;
        /// <summary>
        /// Host-supplied callbacks for remote settings reads and writes. When one is null, the
        /// matching viewer request is answered with a failure status instead of data.
        /// </summary>
        public Func<KioskDeviceSettings>? SettingsSnapshotProvider { get; set; }
        public Func<KioskDeviceSettings, Task<(bool ok, string message)>>? SettingsApplyHandler { get; set; }

        /// <summary>
        /// The publisher's events are wired once here and never detached. The handlers check
        /// _signalR, the viewer set or _disposed before doing anything.
        /// </summary>
        public DeviceAgent(PreviewFrameBuffer previewFrameBuffer, bool lowSpecMode = false)
        {
            _publisher = new WebRtcPublisher(previewFrameBuffer, lowSpecMode);
            _publisher.LocalSdpReady += OnLocalSdpReady;
            _publisher.IceCandidateReady += OnIceCandidateReady;
            _publisher.SessionStopped += OnSessionStopped;
            _publisher.LocalAudioFrameReady += OnLocalAudioFrameReady;
        }

        /// <summary>
        /// Returns without side effects when disposed or already started; RestartAsync gets past
        /// the second check because StopAsync sets _signalR to null. A missing token, secret or
        /// device id, or a base address that is not absolute, reports Disabled and returns before
        /// any client or loop exists.
        /// </summary>
        public async Task StartAsync(AppSettings settings)
        {
            if (_disposed)
            {
                return;
            }

            if (_signalR != null)
            {
                return;
            }

            var token = DeviceIdentityResolver.NormalizeToken(settings.IotToken);
            var secret = settings.IotSecretKey?.Trim();
            if (string.IsNullOrWhiteSpace(token) || string.IsNullOrWhiteSpace(secret))
            {
                RaiseSignalRStatus(SignalRState.Disabled, "SignalR: token/secret missing");
                DeviceLogger.Error("SignalR disabled: token/secret missing");
                return;
            }

            // deviceMethod is used only as a label appended to the first registration status
            // message.
            var deviceId = DeviceIdProvider.GetStableDeviceId(out var deviceMethod);
            if (string.IsNullOrWhiteSpace(deviceId))
            {
                RaiseSignalRStatus(SignalRState.Disabled, "SignalR: deviceId missing");
                DeviceLogger.Error("SignalR disabled: deviceId missing");
                return;
            }

            _deviceId = deviceId;

            // The audio device indexes are set on the publisher before connecting, so a session
            // started by the first viewer already uses them.
            _publisher.AudioInputDeviceIndex = settings.AudioInputDeviceIndex;
            _publisher.AudioOutputDeviceIndex = settings.AudioOutputDeviceIndex;
            AudioDeviceSwitcher.LogDeviceSnapshot(settings.AudioInputDeviceIndex, settings.AudioOutputDeviceIndex);
            AudioDeviceSwitcher.TryAlignCaptureDevice(settings.AudioInputDeviceIndex);
            AudioDeviceSwitcher.TryAlignRenderDevice(settings.AudioOutputDeviceIndex);

            if (!Uri.TryCreate(settings.WebAppBaseUrl, UriKind.Absolute, out var serverUri))
            {
                RaiseSignalRStatus(SignalRState.Disabled, "SignalR: server address missing");
                DeviceLogger.Error("SignalR disabled: WebAppBaseUrl is not an absolute address");
                return;
            }

            // The hub path starts with a slash, so it replaces any path in the base address. Only
            // the scheme, host and port of WebAppBaseUrl carry over.
            var hubUri = new Uri(serverUri, "/hubs/iot");
            // The token provider receives an address with only scheme, host and port, and no path.
            var baseUri = new UriBuilder(hubUri.Scheme, hubUri.Host, hubUri.Port).Uri;
            _jwtProvider = new IotJwtTokenProvider(
                baseUri,
                token,
                secret,
                deviceId,
                message => DeviceLogger.Error(message));

            // The lambda reads _jwtProvider each time it is invoked rather than when the client is
            // built; the field was assigned just above.
            _signalR = new SignalRClient(
                hubUri,
                () => _jwtProvider!.GetTokenAsync(),
                false);

            _signalR.StartWebRtcReceived += OnStartWebRtc;
            _signalR.ReceiveSdp += OnReceiveSdp;
            _signalR.ReceiveIce += OnReceiveIce;
            _signalR.DeviceSettingsRequested += OnDeviceSettingsRequested;
            _signalR.ApplyDeviceSettingsReceived += OnApplyDeviceSettingsReceived;
            _signalR.MuinScheduleRefreshReceived += OnMuinScheduleRefreshReceived;
            _signalR.DoorOpenAudioRequested += OnDoorOpenAudioRequested;
            _signalR.CallActionRequested += OnCallActionRequested;
            _signalR.CallStateRequested += OnCallStateRequested;
            _signalR.KioskSystemActionRequested += OnKioskSystemActionRequested;
            _signalR.KioskVncStartRequested += OnKioskVncStartRequested;
            _signalR.KioskVncStopRequested += OnKioskVncStopRequested;
            _signalR.Reconnected += OnSignalRReconnected;
            _signalR.Reconnecting += OnSignalRReconnecting;
            _signalR.Closed += OnSignalRClosed;

            // Reset before the first attempt so that a flag left over from an earlier run cannot
            // make the loop treat the new client as registered.
            _registered = false;

            // The result of this first attempt is ignored; if it fails, the loop started on the
            // next line keeps retrying.
            await TryConnectAndRegisterAsync(
                SignalRState.Connecting,
                "SignalR: connecting",
                "SignalR: connected",
                $"[{deviceMethod}]").ConfigureAwait(false);

            StartConnectionLoop();
        }

        /// <summary>
        /// Stops completely before starting again, so new settings get a new client and token
        /// provider. A disposed agent does nothing.
        /// </summary>
        public async Task RestartAsync(AppSettings settings)
        {
            if (_disposed)
            {
                return;
            }

            await StopAsync().ConfigureAwait(false);
            await StartAsync(settings).ConfigureAwait(false);
        }

        /// <summary>
        /// The loop is cancelled and awaited first, so no attempt is still running against the
        /// client that is about to be disposed. Hub handlers are detached before the client stops,
        /// so OnSignalRClosed does not fire for this stop; the single Disconnected status is raised
        /// at the end instead.
        /// </summary>
        private async Task StopAsync()
        {
            await StopConnectionLoopAsync().ConfigureAwait(false);

            if (_signalR != null)
            {
                try
                {
                    _signalR.StartWebRtcReceived -= OnStartWebRtc;
                    _signalR.ReceiveSdp -= OnReceiveSdp;
                    _signalR.ReceiveIce -= OnReceiveIce;
                    _signalR.DeviceSettingsRequested -= OnDeviceSettingsRequested;
                    _signalR.ApplyDeviceSettingsReceived -= OnApplyDeviceSettingsReceived;
                    _signalR.MuinScheduleRefreshReceived -= OnMuinScheduleRefreshReceived;
                    _signalR.DoorOpenAudioRequested -= OnDoorOpenAudioRequested;
                    _signalR.CallActionRequested -= OnCallActionRequested;
                    _signalR.CallStateRequested -= OnCallStateRequested;
                    _signalR.KioskSystemActionRequested -= OnKioskSystemActionRequested;
                    _signalR.KioskVncStartRequested -= OnKioskVncStartRequested;
                    _signalR.KioskVncStopRequested -= OnKioskVncStopRequested;
                    _signalR.Reconnected -= OnSignalRReconnected;
                    _signalR.Reconnecting -= OnSignalRReconnecting;
                    _signalR.Closed -= OnSignalRClosed;
                    await _signalR.StopAsync().ConfigureAwait(false);
                }
                catch (Exception ex)
                {
                    DeviceLogger.Error("SignalR stop failed", ex);
                }

                // Runs even if detaching or stopping threw, because that catch only logs.
                await _signalR.DisposeAsync().ConfigureAwait(false);
                _signalR = null;
            }

            _registered = false;
            _jwtProvider = null;

            // Stopping the session and clearing the viewer set means each viewer needs a new
            // StartWebRtc before any signalling is sent to it again.
            await _publisher.StopSessionAsync().ConfigureAwait(false);
            _activeViewers.Clear();
            RaiseSignalRStatus(SignalRState.Disconnected, "SignalR: stopped");
            DeviceLogger.Info("SignalR stopped");
        }

        /// <summary>
        /// This handler and the ones like it only relay to the agent's own events, and they ignore
        /// notifications once Dispose has set _disposed.
        /// </summary>
        private void OnMuinScheduleRefreshReceived()
        {
            if (_disposed)
            {
                return;
            }

            MuinScheduleRefreshRequested?.Invoke();
        }

        private void OnDoorOpenAudioRequested()
        {
            if (_disposed)
            {
                return;
            }

            DoorOpenAudioRequested?.Invoke();
        }

        private void OnCallActionRequested(string action)
        {
            if (_disposed)
            {
                return;
            }

            CallActionRequested?.Invoke(action);
        }

        private void OnCallStateRequested()
        {
            if (_disposed)
            {
                return;
            }

            CallStateRequested?.Invoke();
        }

        private void OnKioskSystemActionRequested(string action)
        {
            if (_disposed)
            {
                return;
            }

            KioskSystemActionRequested?.Invoke(action);
        }

        /// <summary>
        /// A null command is ignored. Any VncSecurityMode other than 1, such as 2 or -1, is passed
        /// on as 0.
        /// </summary>
        private void OnKioskVncStartRequested(SignalRClient.KioskVncCommand command)
        {
            if (_disposed || command == null)
            {
                return;
            }

            KioskVncStartRequested?.Invoke(new KioskVncStartCommand(
                command.SessionId ?? string.Empty,
                command.ReversePort,
                command.ReverseHost ?? "api.service.example",
                command.ReverseSshPort,
                command.ReverseSshUser ?? "vnc_tunnel",
                command.WebAppBaseUrl ?? "https://pc.service.example",
                command.ReversePublicBaseUrl ?? "https://api.service.example:7443",
                command.IdleTimeoutSeconds,
                command.CertTtlDays,
                command.ProvisionKey ?? string.Empty,
                command.VncPort,
                command.VncPassword,
                command.VncSecurityMode == 1 ? 1 : 0));
        }

        private void OnKioskVncStopRequested(string sessionId)
        {
            if (_disposed)
            {
                return;
            }

            KioskVncStopRequested?.Invoke(sessionId);
        }

        /// <summary>
        /// The connection is already up after a reconnect, so TryConnectAndRegisterAsync skips
        /// StartAsync and only registers again. It waits on _connectionSync if the loop is in the
        /// middle of an attempt.
        /// </summary>
        private async void OnSignalRReconnected()
        {
            _registered = false;

            await TryConnectAndRegisterAsync(
                SignalRState.Reconnecting,
                "SignalR: reconnected",
                "SignalR: reconnected").ConfigureAwait(false);
        }

        /// <summary>
        /// Clearing the flag makes the loop's next pass run a connect-and-register attempt instead
        /// of idling. The status text includes the exception message when one is given.
        /// </summary>
        private void OnSignalRReconnecting(Exception? ex)
        {
            _registered = false;
            var reason = ex?.Message;
            RaiseSignalRStatus(
                SignalRState.Reconnecting,
                string.IsNullOrWhiteSpace(reason) ? "SignalR: reconnecting" : $"SignalR: reconnecting ({reason})");
            DeviceLogger.Info(
                string.IsNullOrWhiteSpace(reason) ? "SignalR reconnecting" : $"SignalR reconnecting: {reason}");
        }

        /// <summary>
        /// Reports Disconnected. The loop keeps running, and because the state is no longer
        /// Connected, its next attempt calls StartAsync.
        /// </summary>
        private void OnSignalRClosed(Exception? ex)
        {
            _registered = false;
            var reason = ex?.Message;
            RaiseSignalRStatus(
                SignalRState.Disconnected,
                string.IsNullOrWhiteSpace(reason) ? "SignalR: disconnected" : $"SignalR: disconnected ({reason})");
            DeviceLogger.Info(string.IsNullOrWhiteSpace(reason) ? "SignalR disconnected" : $"SignalR disconnected: {reason}");
        }

        /// <summary>
        /// The viewer is added before the publisher session starts, so SDP and ICE emitted during
        /// startup pass the active-viewer checks in OnLocalSdpReady and OnIceCandidateReady.
        /// Nothing awaits this handler, so exceptions are caught and logged here.
        /// </summary>
        private async void OnStartWebRtc(string viewerConnectionId)
        {
            if (_disposed)
            {
                return;
            }

            try
            {
                DeviceLogger.Info($"StartWebRtc received: viewer={viewerConnectionId}");
                _activeViewers[viewerConnectionId] = 0;
                await _publisher.StartSessionAsync(viewerConnectionId).ConfigureAwait(false);
            }
            catch (Exception ex)
            {
                DeviceLogger.Error("StartWebRtc handling failed", ex);
            }
        }

        /// <summary>
        /// Remote SDP is passed to the publisher whether or not the sender is in _activeViewers;
        /// only blank sender ids are filtered out.
        /// </summary>
        private async void OnReceiveSdp(string fromConnectionId, string type, string sdp)
        {
            if (string.IsNullOrWhiteSpace(fromConnectionId))
            {
                return;
            }

            try
            {
                await _publisher.HandleRemoteSdpAsync(fromConnectionId, type, sdp).ConfigureAwait(false);
            }
            catch (Exception)
            {
            }
        }

        private void OnReceiveIce(string fromConnectionId, string candidate, string sdpMid, int sdpMlineIndex)
        {
            if (string.IsNullOrWhiteSpace(fromConnectionId))
            {
                return;
            }

            try
            {
                _publisher.HandleRemoteIce(fromConnectionId, candidate, sdpMid, sdpMlineIndex);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Sends the publisher's SDP back to the viewer through the hub. It is skipped when there
        /// is no client, when the viewer id is blank or unknown, or when the SDP is blank; the
        /// unknown-viewer and blank-SDP cases are logged.
        /// </summary>
        private async void OnLocalSdpReady(string viewerId, string type, string sdp)
        {
            if (_signalR == null || string.IsNullOrWhiteSpace(viewerId))
            {
                return;
            }

            if (!_activeViewers.ContainsKey(viewerId))
            {
                DeviceLogger.Info($"SendSdp skipped: viewer not active viewer={viewerId}");
                return;
            }

            try
            {
                if (string.IsNullOrWhiteSpace(sdp))
                {
                    DeviceLogger.Error($"SendSdp skipped: empty SDP type={type}");
                    return;
                }

                var safeSdp = sdp ?? string.Empty;
                var sdpLength = safeSdp.Length;
                DeviceLogger.Info($"SendSdp call: viewer={viewerId} type={type} length={sdpLength}");
                await _signalR.SendSdpAsync(viewerId, type, safeSdp).ConfigureAwait(false);
                DeviceLogger.Info($"SendSdp ok: viewer={viewerId} type={type} length={sdpLength}");
            }
            catch (Exception ex)
            {
                DeviceLogger.Error("SendSdp failed", ex);
            }
        }

        /// <summary>
        /// Mirrors OnLocalSdpReady for ICE candidates, and additionally skips blank candidates.
        /// </summary>
        private async void OnIceCandidateReady(string viewerId, string candidate, string sdpMid, int sdpMlineIndex)
        {
            if (_signalR == null || string.IsNullOrWhiteSpace(viewerId))
            {
                return;
            }

            if (!_activeViewers.ContainsKey(viewerId))
            {
                DeviceLogger.Info($"SendIce skipped: viewer not active viewer={viewerId}");
                return;
            }

            if (string.IsNullOrWhiteSpace(candidate))
            {
                DeviceLogger.Info($"SendIce skipped: empty candidate viewer={viewerId}");
                return;
            }

            try
            {
                // When sdpMid is blank, the m-line index as text is used as the mid; for example,
                // index 0 with no mid sends "0".
                var mid = string.IsNullOrWhiteSpace(sdpMid) ? sdpMlineIndex.ToString() : sdpMid;
                DeviceLogger.Info($"SendIce call: viewer={viewerId} mid={mid} index={sdpMlineIndex} length={candidate?.Length ?? 0}");
                await _signalR.SendIceAsync(viewerId, candidate, mid, sdpMlineIndex).ConfigureAwait(false);
                DeviceLogger.Info($"SendIce ok: viewer={viewerId} mid={mid} index={sdpMlineIndex} length={candidate?.Length ?? 0}");
            }
            catch (Exception ex)
            {
                DeviceLogger.Error("SendIce failed", ex);
            }
        }

        /// <summary>
        /// A null or blank id means the publisher stopped without naming a viewer, so every viewer
        /// is forgotten. Otherwise only that viewer is removed and the others keep receiving
        /// signalling.
        /// </summary>
        private void OnSessionStopped(string? stoppedViewerId)
        {
            if (string.IsNullOrWhiteSpace(stoppedViewerId))
            {
                _activeViewers.Clear();
                return;
            }

            _activeViewers.TryRemove(stoppedViewerId, out _);
        }

        private void RaiseSignalRStatus(SignalRState state, string message)
        {
            SignalRStatusChanged?.Invoke(state, message);
        }

        /// <summary>
        /// Relays captured audio frames from the publisher to subscribers with the same arguments.
        /// </summary>
        private void OnLocalAudioFrameReady(int sampleRate, int channels, short[] samples)
        {
            if (_disposed)
            {
                return;
            }

            LocalAudioFrameReady?.Invoke(sampleRate, channels, samples);
        }

        /// <summary>
        /// Answers a viewer's settings read with the host snapshot. A missing provider or a null
        /// snapshot produces a failure status instead. If reading or sending throws, a second
        /// failure status is sent, and only a failure of that send is logged.
        /// </summary>
        private async void OnDeviceSettingsRequested(string viewerConnectionId, string requestId)
        {
            if (_signalR == null || string.IsNullOrWhiteSpace(viewerConnectionId) || _disposed)
            {
                return;
            }

            // A blank request id gets a fresh GUID, so every reply carries an id.
            var normalizedRequestId = NormalizeRequestId(requestId);
            try
            {
                var snapshot = SettingsSnapshotProvider?.Invoke();
                if (snapshot == null)
                {
                    await _signalR.SendDeviceSettingsStatusAsync(
                        viewerConnectionId,
                        normalizedRequestId,
                        ok: false,
                        "설정 정보를 확인할 수 없습니다.").ConfigureAwait(false);
                    return;
                }

                await _signalR.SendDeviceSettingsAsync(
                    viewerConnectionId,
                    normalizedRequestId,
                    snapshot).ConfigureAwait(false);
            }
            catch (Exception)
            {
                try
                {
                    await _signalR.SendDeviceSettingsStatusAsync(
                        viewerConnectionId,
                        normalizedRequestId,
                        ok: false,
                        "설정 불러오기 중 오류가 발생했습니다.").ConfigureAwait(false);
                }
                catch (Exception ex)
                {
                    DeviceLogger.Error("SendDeviceSettingsStatus failed", ex);
                }
            }
        }

        /// <summary>
        /// Applies settings pushed by a viewer through SettingsApplyHandler and replies with one
        /// status that carries the handler's ok flag and message. Null settings or a missing
        /// handler are reported as failures without calling anything. The handler is read once into
        /// a local, so the checked value is the one that is called.
        /// </summary>
        private async void OnApplyDeviceSettingsReceived(string viewerConnectionId, string requestId, KioskDeviceSettings settings)
        {
            if (_signalR == null || string.IsNullOrWhiteSpace(viewerConnectionId) || _disposed)
            {
                return;
            }

            var normalizedRequestId = NormalizeRequestId(requestId);
            if (settings == null)
            {
                await _signalR.SendDeviceSettingsStatusAsync(
                    viewerConnectionId,
                    normalizedRequestId,
                    ok: false,
                    "설정 값을 확인할 수 없습니다.").ConfigureAwait(false);
                return;
            }

            var applyHandler = SettingsApplyHandler;
            if (applyHandler == null)
            {
                await _signalR.SendDeviceSettingsStatusAsync(
                    viewerConnectionId,
                    normalizedRequestId,
                    ok: false,
                    "설정 적용을 지원하지 않습니다.").ConfigureAwait(false);
                return;
            }

            try
            {
                var (ok, message) = await applyHandler(settings).ConfigureAwait(false);
                await _signalR.SendDeviceSettingsStatusAsync(
                    viewerConnectionId,
                    normalizedRequestId,
                    ok,
                    message).ConfigureAwait(false);
            }
            catch (Exception)
            {
                try
                {
                    await _signalR.SendDeviceSettingsStatusAsync(
                        viewerConnectionId,
                        normalizedRequestId,
                        ok: false,
                        "설정 적용 중 오류가 발생했습니다.").ConfigureAwait(false);
                }
                catch (Exception ex)
                {
                    DeviceLogger.Error("SendDeviceSettingsStatus failed", ex);
                }
            }
        }

        /// <summary>
        /// Unwraps one level of AggregateException. For an HTTP failure that has a status code, it
        /// prefixes the number and the name; for example, a 401 yields "401 Unauthorized: "
        /// followed by the exception message.
        /// </summary>
        private static string BuildConnectErrorMessage(Exception ex)
        {
            var actual = ex is AggregateException aggregate && aggregate.InnerException != null
                ? aggregate.InnerException
                : ex;

            if (actual is System.Net.Http.HttpRequestException httpEx)
            {
                if (httpEx.StatusCode != null)
                {
                    return $"{(int)httpEx.StatusCode.Value} {httpEx.StatusCode.Value}: {httpEx.Message}";
                }

                return httpEx.Message;
            }

            return actual.Message;
        }

        /// <summary>
        /// Trims surrounding whitespace. A null, empty or whitespace-only id becomes a new GUID
        /// written as 32 hex digits without dashes (the "N" format).
        /// </summary>
        private static string NormalizeRequestId(string? requestId)
        {
            if (!string.IsNullOrWhiteSpace(requestId))
            {
                return requestId.Trim();
            }

            return Guid.NewGuid().ToString("N");
        }

        /// <summary>
        /// The returned task is not awaited, so the caller never waits for the send to finish.
        /// </summary>
        public void ReportCallState(string state, string message)
        {
            if (_signalR == null || _disposed)
            {
                return;
            }

            _signalR.SendCallStateAsync(state, message);
        }

        /// <summary>
        /// _disposed is set first so that hub and publisher handlers firing during teardown return
        /// early. StopAsync then runs to completion synchronously before the publisher and the
        /// semaphore are disposed, because the loop being stopped may still hold the semaphore and
        /// StopAsync stops the publisher session.
        /// </summary>
        public void Dispose()
        {
            if (_disposed)
            {
                return;
            }

            _disposed = true;
            StopAsync().GetAwaiter().GetResult();
            _publisher.Dispose();
            _connectionSync.Dispose();
        }

        /// <summary>
        /// Does nothing if a loop is still running. A finished loop, such as one that ended by
        /// cancellation, is replaced, and the previous token source is disposed first.
        /// </summary>
        private void StartConnectionLoop()
        {
            if (_disposed || _signalR == null)
            {
                return;
            }

            if (_connectionLoopTask != null && !_connectionLoopTask.IsCompleted)
            {
                return;
            }

            _connectionLoopCts?.Dispose();
            _connectionLoopCts = new CancellationTokenSource();
            var token = _connectionLoopCts.Token;
            // The token is also passed to Task.Run, so a cancellation before the loop begins
            // leaves the task cancelled. StopConnectionLoopAsync absorbs that as
            // OperationCanceledException.
            _connectionLoopTask = Task.Run(() => RunConnectionLoopAsync(token), token);
        }

        /// <summary>
        /// The fields are cleared before awaiting, so a StartConnectionLoop called after this
        /// returns creates a fresh loop. Cancelling makes the loop's Task.Delay throw
        /// OperationCanceledException, which is expected and ignored; any other exception is
        /// logged.
        /// </summary>
        private async Task StopConnectionLoopAsync()
        {
            var cts = _connectionLoopCts;
            var task = _connectionLoopTask;

            _connectionLoopCts = null;
            _connectionLoopTask = null;

            if (cts == null)
            {
                return;
            }

            try
            {
                cts.Cancel();
                if (task != null)
                {
                    await task.ConfigureAwait(false);
                }
            }
            catch (OperationCanceledException)
            {
            }
            catch (Exception ex)
            {
                DeviceLogger.Error("SignalR connection loop stop failed", ex);
            }
            finally
            {
                cts.Dispose();
            }
        }

        /// <summary>
        /// While Connected and registered, the loop just waits 5 seconds and checks again.
        /// Otherwise it attempts to connect and register. After a failure it waits 2 + 2 × attempt
        /// seconds, capped at 30: 4, 6, 8 and so on, reaching 30 on the 14th consecutive failure.
        /// The first attempt after a healthy period is labelled Connecting and later ones
        /// Reconnecting with their count.
        /// </summary>
        private async Task RunConnectionLoopAsync(CancellationToken cancellationToken)
        {
            var attempt = 0;
            while (!cancellationToken.IsCancellationRequested && !_disposed)
            {
                // A local copy, so the null check and the state read use the same client even if
                // StopAsync clears the field meanwhile.
                var signalR = _signalR;
                if (signalR == null)
                {
                    break;
                }

                if (signalR.State == Microsoft.AspNetCore.SignalR.Client.HubConnectionState.Connected &&
                    _registered)
                {
                    attempt = 0;
                    await Task.Delay(TimeSpan.FromSeconds(5), cancellationToken).ConfigureAwait(false);
                    continue;
                }

                attempt++;
                var connectStatus = attempt == 1 ? SignalRState.Connecting : SignalRState.Reconnecting;
                var connectMessage = attempt == 1
                    ? "SignalR: reconnect check"
                    : $"SignalR: reconnect retry {attempt}";

                var result = await TryConnectAndRegisterAsync(
                    connectStatus,
                    connectMessage,
                    "SignalR: connected",
                    registerSourceLabel: null,
                    cancellationToken).ConfigureAwait(false);

                // A success resets the count, so the next failure starts again with a 4-second
                // wait.
                if (result)
                {
                    attempt = 0;
                    await Task.Delay(TimeSpan.FromSeconds(5), cancellationToken).ConfigureAwait(false);
                    continue;
                }

                var backoffSeconds = Math.Min(30, 2 + (attempt * 2));
                await Task.Delay(TimeSpan.FromSeconds(backoffSeconds), cancellationToken).ConfigureAwait(false);
            }
        }

        /// <summary>
        /// Returns true only after RegisterDeviceAsync succeeds. State is checked before and again
        /// after acquiring the semaphore, because StopAsync or Dispose may have run while waiting.
        /// StartAsync is skipped when already connected, so only registration is repeated.
        /// Cancellation returns false without an Error status, while other failures report Error
        /// and clear _registered.
        /// </summary>
        private async Task<bool> TryConnectAndRegisterAsync(
            SignalRState connectStatus,
            string connectMessage,
            string connectedMessage,
            string? registerSourceLabel = null,
            CancellationToken cancellationToken = default)
        {
            if (_signalR == null || string.IsNullOrWhiteSpace(_deviceId) || _disposed)
            {
                return false;
            }

            try
            {
                await _connectionSync.WaitAsync(cancellationToken).ConfigureAwait(false);
            }
            catch (OperationCanceledException)
            {
                return false;
            }

            try
            {
                if (_signalR == null || string.IsNullOrWhiteSpace(_deviceId) || _disposed)
                {
                    return false;
                }

                if (_signalR.State != Microsoft.AspNetCore.SignalR.Client.HubConnectionState.Connected)
                {
                    RaiseSignalRStatus(connectStatus, connectMessage);
                    DeviceLogger.Info(connectMessage);
                    await _signalR.StartAsync(cancellationToken).ConfigureAwait(false);
                    RaiseSignalRStatus(SignalRState.Connected, connectedMessage);
                    DeviceLogger.Info(connectedMessage);
                }

                // The token returned here is not used by this method.
                if (_jwtProvider != null)
                {
                    await _jwtProvider.GetTokenAsync().ConfigureAwait(false);
                }

                DeviceLogger.Info($"RegisterDevice call: deviceId={_deviceId}");
                await _signalR.RegisterDeviceAsync(_deviceId!, cancellationToken).ConfigureAwait(false);

                // Only the first call from StartAsync passes a label, so only that registration
                // status shows how the device id was obtained.
                var suffix = string.IsNullOrWhiteSpace(registerSourceLabel)
                    ? string.Empty
                    : $" {registerSourceLabel}";
                RaiseSignalRStatus(SignalRState.Registered, $"SignalR: registered ({_deviceId}){suffix}");
                DeviceLogger.Info($"RegisterDevice succeeded: deviceId={_deviceId}");
                _registered = true;
                return true;
            }
            catch (OperationCanceledException)
            {
                return false;
            }
            catch (Exception ex)
            {
                _registered = false;
                var detail = BuildConnectErrorMessage(ex);
                RaiseSignalRStatus(SignalRState.Error, $"SignalR: connect failed ({detail})");
                DeviceLogger.Error($"SignalR connect/register failed: {detail}", ex);
                return false;
            }
            finally
            {
                // Reached only after a successful wait, because a cancelled WaitAsync returns from
                // the earlier try before this block is entered.
                _connectionSync.Release();
            }
        }
    }
}
