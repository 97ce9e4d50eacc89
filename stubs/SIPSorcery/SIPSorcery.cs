// Stand-in for SIPSorcery (a SIP and VoIP stack), which is not served. A plain stand-in that lets the kiosk's call
// code run: it does not speak SIP on the network. A call to a SIP URI is placed, rings, is answered at once and
// starts its media session; Hangup or Cancel ends it. The far end (the staff's phone) is
// SIPUserAgent.ReceiveRemoteDtmf / ReceiveRemoteHangup, which raise OnDtmfTone and OnCallHungup.
using SIPSorcery.Net;
using SIPSorceryMedia.Abstractions;

namespace SIPSorcery.SIP
{
    public sealed class SIPURI
    {
        private readonly string _text;

        private SIPURI(string text) => _text = text;

        /// <summary>Parses sip:[user@]host[:port][;params] (or sips:).</summary>
        public static bool TryParse(string? value, out SIPURI uri)
        {
            uri = null!;
            var text = value?.Trim();
            if (string.IsNullOrEmpty(text) || text.Any(char.IsWhiteSpace))
            {
                return false;
            }

            var colon = text.IndexOf(':');
            if (colon <= 0)
            {
                return false;
            }

            var scheme = text[..colon].ToLowerInvariant();
            if (scheme != "sip" && scheme != "sips")
            {
                return false;
            }

            var rest = text[(colon + 1)..];
            var semi = rest.IndexOf(';');
            var parameters = semi >= 0 ? rest[semi..] : string.Empty;
            var host = semi >= 0 ? rest[..semi] : rest;
            var at = host.LastIndexOf('@');
            if (at == 0)
            {
                return false;
            }

            var user = host[..(at + 1)];
            host = host[(at + 1)..];
            var port = string.Empty;
            var portSep = host.LastIndexOf(':');
            if (portSep >= 0)
            {
                if (!int.TryParse(host[(portSep + 1)..], out var p) || p < 1 || p > 65535)
                {
                    return false;
                }

                port = ":" + p;
                host = host[..portSep];
            }

            if (host.Length == 0 || host.Contains(':'))
            {
                return false;
            }

            uri = new SIPURI($"{scheme}:{user}{host}{port}{parameters}");
            return true;
        }

        public override string ToString() => _text;
    }

    /// <summary>The SIP transport layer. The stand-in opens no socket.</summary>
    public sealed class SIPTransport
    {
        internal bool IsShutdown { get; private set; }

        public void Shutdown() => IsShutdown = true;
    }
}

namespace SIPSorcery.SIP.App
{
    public class SIPUserAgent
    {
        private readonly SIPTransport _transport;
        private RTPSession? _mediaSession;
        private string _remoteUri = string.Empty;

        public SIPUserAgent(SIPTransport transport)
        {
            _transport = transport;
        }

        public event Action<string>? ClientCallAnswered;
        public event Action<string, string>? ClientCallFailed;
        public event Action? OnCallHungup;
        public event Action<byte, int>? OnDtmfTone;

        public bool IsCalling { get; private set; }
        public bool IsRinging { get; private set; }
        public bool IsCallActive { get; private set; }

        /// <summary>
        /// username and password are ignored, while SIPSorcery's user agent uses them to answer an
        /// authentication challenge; no challenge ever comes here.
        /// </summary>
        public async Task<bool> Call(string dst, string username, string password, RTPSession mediaSession)
        {
            if (IsCalling || IsCallActive || _transport.IsShutdown)
            {
                return false;
            }

            if (!SIPURI.TryParse(dst, out var uri))
            {
                ClientCallFailed?.Invoke(dst, "Invalid destination URI.");
                return false;
            }

            _remoteUri = uri.ToString();
            _mediaSession = mediaSession;
            IsCalling = true;
            await Task.Yield();
            if (!IsCalling)
            {
                return false;
            }

            IsRinging = true;
            await Task.Yield();
            if (!IsCalling)
            {
                return false;
            }

            IsRinging = false;
            IsCalling = false;
            IsCallActive = true;
            await mediaSession.Start().ConfigureAwait(false);
            ClientCallAnswered?.Invoke(_remoteUri);
            return true;
        }

        public void Cancel()
        {
            if (!IsCalling)
            {
                return;
            }

            IsCalling = false;
            IsRinging = false;
            _mediaSession?.Close("cancelled");
            ClientCallFailed?.Invoke(_remoteUri, "Call cancelled.");
        }

        public void Hangup()
        {
            if (!IsCallActive)
            {
                return;
            }

            IsCallActive = false;
            _mediaSession?.Close("hangup");
            OnCallHungup?.Invoke();
        }

        /// <summary>The far end pressed a key during the call.</summary>
        public void ReceiveRemoteDtmf(byte tone, int duration)
        {
            if (IsCallActive)
            {
                OnDtmfTone?.Invoke(tone, duration);
            }
        }

        /// <summary>The far end hung up.</summary>
        public void ReceiveRemoteHangup() => Hangup();
    }
}

namespace SIPSorcery.Net
{
    public class RTPSession : IDisposable
    {
        public bool AcceptRtpFromAny { get; set; }
        protected bool IsClosed { get; private set; }

        /// <summary>
        /// Opens nothing and completes at once, while SIPSorcery's RTPSession starts its RTP and
        /// RTCP channels here.
        /// </summary>
        public virtual Task Start() => Task.CompletedTask;

        /// <summary>
        /// Only marks the session closed, while SIPSorcery's Close also sends an RTCP BYE and
        /// closes its channels.
        /// </summary>
        public virtual void Close(string reason)
        {
            IsClosed = true;
        }

        public void Dispose()
        {
            if (!IsClosed)
            {
                Close("disposed");
            }
        }
    }
}

namespace SIPSorcery.Media
{
    public class MediaEndPoints
    {
        public IAudioSource? AudioSource { get; set; }
        public IAudioSink? AudioSink { get; set; }
    }

    /// <summary>G.711 mu-law (PCMU, 8 kHz mono).</summary>
    public class AudioEncoder
    {
        private const int Bias = 0x84;
        private const int Clip = 32635;

        /// <summary>
        /// Lists PCMU only, while SIPSorcery's AudioEncoder also supports other codecs such as PCMA
        /// and G722.
        /// </summary>
        internal List<AudioFormat> SupportedFormats { get; } = new() { new AudioFormat("PCMU", 8000) };
        /// <summary>
        /// format is ignored and every sample is encoded as mu-law, while SIPSorcery's encoder
        /// chooses the codec by the format's name.
        /// </summary>
        public byte[] EncodeAudio(short[] pcm, AudioFormat format)
        {
            var encoded = new byte[pcm.Length];
            for (var i = 0; i < pcm.Length; i++)
            {
                int sample = pcm[i];
                var sign = sample < 0 ? 0x80 : 0;
                sample = Math.Min(Math.Abs(sample), Clip) + Bias;
                var exponent = 7;
                for (var mask = 0x4000; (sample & mask) == 0 && exponent > 0; mask >>= 1)
                {
                    exponent--;
                }

                var mantissa = (sample >> (exponent + 3)) & 0x0F;
                encoded[i] = (byte)~(sign | (exponent << 4) | mantissa);
            }

            return encoded;
        }

        /// <summary>
        /// format is ignored here as well, and every byte is decoded as mu-law.
        /// </summary>
        public short[] DecodeAudio(byte[] encodedSample, AudioFormat format)
        {
            var pcm = new short[encodedSample.Length];
            for (var i = 0; i < encodedSample.Length; i++)
            {
                var value = ~encodedSample[i] & 0xFF;
                var exponent = (value >> 4) & 0x07;
                var magnitude = ((((value & 0x0F) << 3) + Bias) << exponent) - Bias;
                pcm[i] = (short)((value & 0x80) != 0 ? -magnitude : magnitude);
            }

            return pcm;
        }
    }

    public class VoIPMediaSession : RTPSession
    {
        private readonly MediaEndPoints _media;

        public VoIPMediaSession(MediaEndPoints mediaEndPoint)
        {
            _media = mediaEndPoint;
        }

        public event Action<List<AudioFormat>>? OnAudioFormatsNegotiated;

        /// <summary>Formats that both the source and the sink offer, in the source's order.</summary>
        public override async Task Start()
        {
            await base.Start().ConfigureAwait(false);
            // SIPSorcery matches the local formats against the remote party's SDP; with no remote
            // party here, the local sink's formats are matched instead.
            var formats = _media.AudioSource?.GetAudioSourceFormats() ?? new List<AudioFormat>();
            var sinkFormats = _media.AudioSink?.GetAudioSinkFormats();
            if (sinkFormats != null)
            {
                formats = formats.Where(f => sinkFormats.Any(s => string.Equals(s.FormatName, f.FormatName, StringComparison.OrdinalIgnoreCase) && s.ClockRate == f.ClockRate)).ToList();
            }

            OnAudioFormatsNegotiated?.Invoke(formats);
            if (_media.AudioSource != null)
            {
                await _media.AudioSource.StartAudio().ConfigureAwait(false);
            }

            if (_media.AudioSink != null)
            {
                await _media.AudioSink.StartAudioSink().ConfigureAwait(false);
            }
        }

        public override void Close(string reason)
        {
            if (IsClosed)
            {
                return;
            }

            base.Close(reason);
            _media.AudioSource?.CloseAudio();
            _media.AudioSink?.CloseAudioSink();
        }
    }
}

namespace SIPSorcery.Sys
{
    // The kiosk imports this namespace; it uses none of its members.
    internal static class SysNamespace
    {
    }
}
