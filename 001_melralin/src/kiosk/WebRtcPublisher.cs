/*
 * Runs at most one WebRTC peer connection, serialising start, stop and remote signalling through
 * one semaphore. StartSessionAsync tears down any current session, builds a peer whose SDP and ICE
 * events are tagged with that viewer's id, adds tracks, points the frame buffer at WebRTC, starts
 * a background loop that pushes camera frames, and then creates the offer. The caller relays
 * LocalSdpReady and IceCandidateReady through signalling and feeds the viewer's replies back
 * through HandleRemoteSdpAsync and HandleRemoteIce. Messages for any other viewer are ignored. A
 * session ends on StopSessionAsync, on a new session, when the peer reports Closed, or on Dispose,
 * and each end raises SessionStopped once.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.MixedReality.WebRTC;

namespace kiosk.muin;

/// <summary>
/// Publishes the camera (frames from <see cref="PreviewFrameBuffer"/>) and the kiosk's audio to one remote viewer
/// over a WebRTC peer connection. The kiosk makes the offer; SDP and ICE go through the caller's signalling.
/// A new viewer replaces the current one.
/// </summary>
public sealed class WebRtcPublisher : IDisposable
{
    private readonly PreviewFrameBuffer _frameBuffer;
    private readonly bool _lowSpecMode;
    /// <summary>
    /// A semaphore rather than lock because HandleRemoteSdpAsync awaits while holding it.
    /// </summary>
    private readonly SemaphoreSlim _sync = new(1, 1);
    private PeerConnection? _peer;
    private string? _viewerId;
    private CancellationTokenSource? _frameLoopCts;
    private bool _disposed;

    public event Action<string, string, string>? LocalSdpReady;
    public event Action<string, string, string, int>? IceCandidateReady;
    public event Action<string?>? SessionStopped;
    /// <summary>
    /// Raised with the peer's remote audio frames as sample rate, channel count and samples.
    /// </summary>
    public event Action<int, int, short[]>? LocalAudioFrameReady;

    public WebRtcPublisher(PreviewFrameBuffer frameBuffer, bool lowSpecMode)
    {
        _frameBuffer = frameBuffer;
        _lowSpecMode = lowSpecMode;
    }

    public int AudioInputDeviceIndex { get; set; } = -1;

    public int AudioOutputDeviceIndex { get; set; } = -1;

    /// <summary>
    /// Also sets the frame loop's pacing: 15 fps gives about 66.7 ms between frames, 10 fps gives
    /// 100 ms.
    /// </summary>
    private int TargetFps => _lowSpecMode ? 10 : 15;

    public async Task StartSessionAsync(string viewerId)
    {
        NativeLibraryLoader.EnsureMrWebRtcLoaded();
        await _sync.WaitAsync().ConfigureAwait(false);
        try
        {
            if (_disposed)
            {
                return;
            }

            // Any existing session is stopped first, raising its SessionStopped before the new
            // peer exists.
            StopSessionCore();

            var peer = new PeerConnection();
            _peer = peer;
            _viewerId = viewerId;
            // These handlers capture the local viewerId, so late events from a replaced peer still
            // carry that peer's viewer rather than the current one.
            peer.LocalDescriptionReady += (type, sdp) => LocalSdpReady?.Invoke(viewerId, type, sdp);
            peer.LocalCandidateReady += (candidate, sdpMid, sdpMlineIndex) => IceCandidateReady?.Invoke(viewerId, candidate, sdpMid, sdpMlineIndex);
            peer.RemoteAudioFrameReady += (sampleRate, channels, samples) => LocalAudioFrameReady?.Invoke(sampleRate, channels, samples);
            // Capturing peer lets OnPeerStateChanged tell whether this peer is still the current
            // one when it closes.
            peer.StateChanged += state => OnPeerStateChanged(peer, state);
            peer.AddVideoTrack();
            // Device indices are read here, so changing them only affects the next session.
            peer.AddAudioTrack(AudioInputDeviceIndex, AudioOutputDeviceIndex);

            _frameBuffer.SetTargetFps(TargetFps);
            // Low-spec mode caps frames at 640x360, otherwise at 1280x720.
            _frameBuffer.SetMaxResolution(_lowSpecMode ? 640 : 1280, _lowSpecMode ? 360 : 720);
            _frameBuffer.EnableWebRtcFrames(true);
            _frameLoopCts = new CancellationTokenSource();
            var token = _frameLoopCts.Token;
            // The loop receives this peer and token rather than reading the fields, so it keeps
            // feeding its own peer until its token is cancelled.
            _ = Task.Run(() => RunFrameLoopAsync(peer, token), token);

            DeviceLogger.Info($"WebRTC session start: viewer={viewerId}");
            // The offer is created after both tracks are added, so the local SDP describes video
            // and audio.
            peer.CreateOffer();
        }
        finally
        {
            _sync.Release();
        }
    }

    public async Task StopSessionAsync()
    {
        await _sync.WaitAsync().ConfigureAwait(false);
        try
        {
            StopSessionCore();
        }
        finally
        {
            _sync.Release();
        }
    }

    public async Task HandleRemoteSdpAsync(string fromViewerId, string type, string sdp)
    {
        await _sync.WaitAsync().ConfigureAwait(false);
        try
        {
            // A null result means the SDP belongs to a viewer other than the current one and is
            // dropped.
            var peer = PeerFor(fromViewerId);
            if (peer == null)
            {
                return;
            }

            // The viewer normally sends an answer to the kiosk's offer; only a remote offer makes
            // the kiosk answer.
            await peer.SetRemoteDescriptionAsync(type, sdp).ConfigureAwait(false);
            if (string.Equals(type, "offer", StringComparison.OrdinalIgnoreCase))
            {
                peer.CreateAnswer();
            }
        }
        finally
        {
            _sync.Release();
        }
    }

    public void HandleRemoteIce(string fromViewerId, string candidate, string sdpMid, int sdpMlineIndex)
    {
        _sync.Wait();
        try
        {
            PeerFor(fromViewerId)?.AddIceCandidate(candidate, sdpMid, sdpMlineIndex);
        }
        finally
        {
            _sync.Release();
        }
    }

    public void Dispose()
    {
        if (_disposed)
        {
            return;
        }

        // Blocks until any session is stopped, and only then marks the publisher disposed so later
        // StartSessionAsync calls return at once.
        StopSessionAsync().GetAwaiter().GetResult();
        _disposed = true;
    }

    private PeerConnection? PeerFor(string viewerId)
    {
        // The viewer id must match exactly under ordinal comparison; a message with no session or
        // from another viewer is logged and yields null.
        if (_peer == null || !string.Equals(_viewerId, viewerId, StringComparison.Ordinal))
        {
            DeviceLogger.Info($"WebRTC message ignored: viewer={viewerId} active={_viewerId ?? "none"}");
            return null;
        }

        return _peer;
    }

    private void OnPeerStateChanged(PeerConnection peer, PeerConnectionState state)
    {
        DeviceLogger.Info($"WebRTC state: {state}");
        if (state == PeerConnectionState.Closed)
        {
            // The viewer left: end the session unless it was already replaced or stopped.
            _ = Task.Run(async () =>
            {
                await _sync.WaitAsync().ConfigureAwait(false);
                try
                {
                    if (ReferenceEquals(_peer, peer))
                    {
                        StopSessionCore();
                    }
                }
                finally
                {
                    _sync.Release();
                }
            });
        }
    }

    private void StopSessionCore()
    {
        var peer = _peer;
        var viewerId = _viewerId;
        // Returns when no session exists, which is why repeated stops raise SessionStopped only
        // once per session.
        if (peer == null)
        {
            return;
        }

        _peer = null;
        _viewerId = null;
        // The frame loop is cancelled and WebRTC frames are turned off before the peer is
        // disposed, so the loop stops sending to it.
        _frameLoopCts?.Cancel();
        _frameLoopCts?.Dispose();
        _frameLoopCts = null;
        _frameBuffer.EnableWebRtcFrames(false);
        peer.Dispose();
        DeviceLogger.Info($"WebRTC session stopped: viewer={viewerId}");
        SessionStopped?.Invoke(viewerId);
    }

    private async Task RunFrameLoopAsync(PeerConnection peer, CancellationToken cancellationToken)
    {
        // The loop waits up to 1 s for a new frame, sends it if one can be copied, then always
        // sleeps one interval, so it never exceeds TargetFps.
        var frameInterval = TimeSpan.FromMilliseconds(1000.0 / TargetFps);
        try
        {
            while (!cancellationToken.IsCancellationRequested)
            {
                if (await _frameBuffer.WaitForFrameAsync(TimeSpan.FromSeconds(1)).ConfigureAwait(false)
                    && _frameBuffer.TryCopyBgrFrame(out var buffer, out var width, out var height))
                {
                    peer.SendVideoFrame(buffer, width, height);
                }

                // Cancellation ends this delay with OperationCanceledException, caught below as a
                // normal stop.
                await Task.Delay(frameInterval, cancellationToken).ConfigureAwait(false);
            }
        }
        catch (OperationCanceledException)
        {
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("WebRTC frame loop failed", ex);
        }
    }
}
