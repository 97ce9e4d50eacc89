/*
 * Mixes a SharedAudioSource into a Windows microphone on two paths. The microphone callback
 * decodes each block to 16-bit PCM, adds the shared samples and re-encodes it. A 20 ms timer sends
 * shared audio alone once the microphone has been quiet for 100 ms. Both paths need the format set
 * in SetAudioSourceFormat; before that, microphone blocks pass through unchanged and the timer
 * sends nothing.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using SIPSorcery.Media;
using SIPSorceryMedia.Abstractions;
using SIPSorceryMedia.Windows;

namespace kiosk;

/// <summary>
/// The SIP call's audio source: the kiosk microphone (the Windows audio end point) with the audio of a
/// <see cref="SharedAudioSource"/> mixed in. While the microphone sends, each of its blocks carries the mix;
/// while it is silent, the shared audio is sent on its own in 20 ms blocks.
/// </summary>
public sealed class HybridAudioSource : IAudioSource, IDisposable
{
    private const int FrameMilliseconds = 20;
    private const int MicrophoneIdleMilliseconds = 100;
    private readonly SharedAudioSource _shared;
    private readonly WindowsAudioEndPoint _endPoint;
    private readonly AudioEncoder _encoder = new();
    private readonly object _sync = new();
    private AudioFormat? _format;
    private Timer? _timer;
    private long _lastMicrophoneTicks;
    private bool _disposed;

    public event Action<uint, byte[]>? OnAudioSourceEncodedSample;

    public HybridAudioSource(SharedAudioSource shared, WindowsAudioEndPoint endPoint)
    {
        _shared = shared;
        _endPoint = endPoint;
        _endPoint.OnAudioSourceEncodedSample += OnMicrophoneSample;
    }

    public List<AudioFormat> GetAudioSourceFormats() => _endPoint.GetAudioSourceFormats();

    public void SetAudioSourceFormat(AudioFormat audioFormat)
    {
        lock (_sync)
        {
            _format = audioFormat;
        }

        _shared.SampleRate = audioFormat.ClockRate;
        _endPoint.SetAudioSourceFormat(audioFormat);
    }

    public async Task StartAudio()
    {
        await _endPoint.StartAudio().ConfigureAwait(false);
        lock (_sync)
        {
            if (!_disposed)
            {
                // The timer is created once and never after Dispose. The _disposed check under the
                // lock covers a StartAudio that finishes after Dispose.
                _timer ??= new Timer(_ => SendSharedOnly(), null, FrameMilliseconds, FrameMilliseconds);
            }
        }
    }

    public Task CloseAudio()
    {
        StopTimer();
        return _endPoint.CloseAudio();
    }

    public void Dispose()
    {
        lock (_sync)
        {
            _disposed = true;
        }

        StopTimer();
        _endPoint.OnAudioSourceEncodedSample -= OnMicrophoneSample;
    }

    private void OnMicrophoneSample(uint durationRtpUnits, byte[] sample)
    {
        // Stamped first, so even a block that cannot be mixed holds off the shared-only timer for
        // 100 ms.
        Interlocked.Exchange(ref _lastMicrophoneTicks, Environment.TickCount64);
        AudioFormat? format;
        lock (_sync)
        {
            format = _format;
        }

        if (format is { } f)
        {
            var pcm = _encoder.DecodeAudio(sample, f);
            var shared = new short[pcm.Length];
            // Mixing only happens when the shared source returned samples; a short read leaves the
            // rest of the buffer zero. Sums are clamped to 16 bits, e.g. 30000 + 10000 → 32767.
            if (_shared.Read(shared) > 0)
            {
                for (var i = 0; i < pcm.Length; i++)
                {
                    pcm[i] = (short)Math.Clamp(pcm[i] + shared[i], short.MinValue, short.MaxValue);
                }

                sample = _encoder.EncodeAudio(pcm, f);
            }
        }

        OnAudioSourceEncodedSample?.Invoke(durationRtpUnits, sample);
    }

    private void SendSharedOnly()
    {
        AudioFormat format;
        lock (_sync)
        {
            if (_disposed || _format is null)
            {
                return;
            }

            format = _format.Value;
        }

        // _lastMicrophoneTicks starts at 0, so before the first microphone block the idle test
        // always passes.
        if (Environment.TickCount64 - Interlocked.Read(ref _lastMicrophoneTicks) < MicrophoneIdleMilliseconds || _shared.Available == 0)
        {
            return;
        }

        // One frame is ClockRate × 20 / 1000 samples, e.g. 8000 Hz → 160. The same count is passed
        // as the duration in RTP units.
        var pcm = new short[format.ClockRate * FrameMilliseconds / 1000];
        _shared.Read(pcm);
        OnAudioSourceEncodedSample?.Invoke((uint)pcm.Length, _encoder.EncodeAudio(pcm, format));
    }

    private void StopTimer()
    {
        Timer? timer;
        lock (_sync)
        {
            timer = _timer;
            _timer = null;
        }

        timer?.Dispose();
    }
}
