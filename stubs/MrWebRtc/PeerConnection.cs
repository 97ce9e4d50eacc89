// Stand-in for the WebRTC peer connection of the mrwebrtc native library (Microsoft.MixedReality.WebRTC), which is
// Windows-only and not served. A plain stand-in that lets the kiosk's live-view code run, with no media on the
// network: it makes and checks offers and answers (their m-lines and mids), hands out one host candidate per m-line,
// takes the far end's candidates, counts the video frames it is given, and ends with Close. The viewer's side is
// ReceiveRemoteAudio and ReceiveRemoteHangup.
using System.Text;

namespace Microsoft.MixedReality.WebRTC;

public enum PeerConnectionState
{
    New,
    Connected,
    Closed
}

public sealed class PeerConnection : IDisposable
{
    private readonly List<(string Kind, string Mid)> _localMedia = new();
    private readonly List<string> _remoteCandidates = new();
    private readonly string _iceUfrag = Guid.NewGuid().ToString("N")[..8];
    private string _signalingState = "stable";
    private List<(string Kind, string Mid)>? _remoteMedia;
    private bool _localDescriptionSet;

    /// <summary>(type "offer"|"answer", sdp)</summary>
    public event Action<string, string>? LocalDescriptionReady;

    /// <summary>(candidate, sdpMid, sdpMlineIndex)</summary>
    public event Action<string, string, int>? LocalCandidateReady;

    public event Action<PeerConnectionState>? StateChanged;

    /// <summary>(sampleRate, channels, 16-bit samples) of the far end's audio.</summary>
    public event Action<int, int, short[]>? RemoteAudioFrameReady;

    public PeerConnectionState State { get; private set; } = PeerConnectionState.New;
    public long VideoFramesSent { get; private set; }

    public void AddVideoTrack() => _localMedia.Add(("video", _localMedia.Count.ToString()));

    public void AddAudioTrack(int inputDeviceIndex, int outputDeviceIndex) => _localMedia.Add(("audio", _localMedia.Count.ToString()));

    public void CreateOffer()
    {
        EnsureOpen();
        if (_signalingState != "stable" || _localMedia.Count == 0)
        {
            throw new InvalidOperationException($"Cannot offer in state {_signalingState} with {_localMedia.Count} tracks.");
        }

        _signalingState = "have-local-offer";
        SendLocalDescription("offer", _localMedia);
    }

    public void CreateAnswer()
    {
        EnsureOpen();
        if (_signalingState != "have-remote-offer" || _remoteMedia == null)
        {
            throw new InvalidOperationException($"Cannot answer in state {_signalingState}.");
        }

        _signalingState = "stable";
        SendLocalDescription("answer", _remoteMedia);
        TryConnect();
    }

    public Task SetRemoteDescriptionAsync(string type, string sdp)
    {
        EnsureOpen();
        var media = ParseMedia(sdp);
        switch (type?.Trim().ToLowerInvariant())
        {
            case "offer" when _signalingState == "stable":
                _signalingState = "have-remote-offer";
                break;
            case "answer" when _signalingState == "have-local-offer":
                if (!media.SequenceEqual(_localMedia))
                {
                    throw new InvalidOperationException("The answer does not match the offer's m-lines.");
                }

                _signalingState = "stable";
                break;
            default:
                throw new InvalidOperationException($"Cannot take a remote {type} in state {_signalingState}.");
        }

        _remoteMedia = media;
        TryConnect();
        // The description is applied before the task is returned already completed, where the
        // mrwebrtc library applies it in native code and completes the task later.
        return Task.CompletedTask;
    }

    public void AddIceCandidate(string candidate, string sdpMid, int sdpMlineIndex)
    {
        EnsureOpen();
        if (_remoteMedia == null)
        {
            throw new InvalidOperationException("A candidate came before the remote description.");
        }

        if (string.IsNullOrWhiteSpace(candidate) || !_remoteMedia.Any(m => m.Mid == sdpMid) && (sdpMlineIndex < 0 || sdpMlineIndex >= _remoteMedia.Count))
        {
            throw new ArgumentException("The candidate names no m-line of the remote description.");
        }

        _remoteCandidates.Add(candidate);
        TryConnect();
    }

    /// <summary>Takes one BGR24 frame for the video track; sent only while connected.</summary>
    public void SendVideoFrame(byte[] bgr, int width, int height)
    {
        if (State == PeerConnectionState.Connected && width > 0 && height > 0 && bgr.Length >= width * height * 3)
        {
            VideoFramesSent++;
        }
    }

    /// <summary>The viewer sent audio.</summary>
    public void ReceiveRemoteAudio(int sampleRate, int channels, short[] samples)
    {
        if (State == PeerConnectionState.Connected)
        {
            RemoteAudioFrameReady?.Invoke(sampleRate, channels, samples);
        }
    }

    /// <summary>The viewer left.</summary>
    public void ReceiveRemoteHangup() => Close();

    public void Close()
    {
        if (State == PeerConnectionState.Closed)
        {
            return;
        }

        State = PeerConnectionState.Closed;
        StateChanged?.Invoke(State);
    }

    public void Dispose() => Close();

    private void SendLocalDescription(string type, List<(string Kind, string Mid)> media)
    {
        var sdp = new StringBuilder();
        sdp.Append("v=0\r\no=- ").Append(Environment.TickCount64).Append(" 2 IN IP4 127.0.0.1\r\ns=-\r\nt=0 0\r\n");
        sdp.Append("a=group:BUNDLE ").Append(string.Join(' ', media.Select(m => m.Mid))).Append("\r\n");
        foreach (var (kind, mid) in media)
        {
            sdp.Append("m=").Append(kind).Append(" 9 UDP/TLS/RTP/SAVPF ").Append(kind == "video" ? "96" : "111").Append("\r\n");
            sdp.Append("c=IN IP4 0.0.0.0\r\na=mid:").Append(mid).Append("\r\na=ice-ufrag:").Append(_iceUfrag).Append("\r\n");
            sdp.Append(kind == "video" ? "a=sendonly\r\na=rtpmap:96 H264/90000\r\n" : "a=sendrecv\r\na=rtpmap:111 opus/48000/2\r\n");
        }

        var firstDescription = !_localDescriptionSet;
        _localDescriptionSet = true;
        LocalDescriptionReady?.Invoke(type, sdp.ToString());
        // Candidates are made up here, one loopback host candidate per m-line and only with the
        // first local description, where the library gathers them through ICE from the machine's
        // network interfaces.
        if (firstDescription)
        {
            for (var i = 0; i < media.Count; i++)
            {
                LocalCandidateReady?.Invoke($"candidate:1 1 udp 2122260223 127.0.0.1 {50000 + i} typ host ufrag {_iceUfrag}", media[i].Mid, i);
            }
        }
    }

    private static List<(string Kind, string Mid)> ParseMedia(string sdp)
    {
        if (string.IsNullOrWhiteSpace(sdp) || !sdp.TrimStart().StartsWith("v=0", StringComparison.Ordinal))
        {
            throw new FormatException("Not an SDP.");
        }

        var media = new List<(string Kind, string Mid)>();
        foreach (var line in sdp.Split('\n').Select(l => l.Trim()))
        {
            if (line.StartsWith("m=", StringComparison.Ordinal))
            {
                media.Add((line[2..].Split(' ')[0], media.Count.ToString()));
            }
            else if (line.StartsWith("a=mid:", StringComparison.Ordinal) && media.Count > 0)
            {
                media[^1] = (media[^1].Kind, line["a=mid:".Length..]);
            }
        }

        return media.Count > 0 ? media : throw new FormatException("The SDP has no m-line.");
    }

    private void TryConnect()
    {
        if (State == PeerConnectionState.New && _signalingState == "stable" && _localDescriptionSet && _remoteMedia != null && _remoteCandidates.Count > 0)
        {
            // Connected is reached as soon as signalling is stable, both descriptions are set and
            // one remote candidate has come, with no connectivity checks, unlike the library,
            // which reports a connection only after an ICE candidate pair succeeds.
            State = PeerConnectionState.Connected;
            StateChanged?.Invoke(State);
        }
    }

    private void EnsureOpen()
    {
        if (State == PeerConnectionState.Closed)
        {
            throw new ObjectDisposedException(nameof(PeerConnection));
        }
    }
}
