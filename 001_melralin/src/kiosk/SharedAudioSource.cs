using System;
using System.Collections.Generic;

namespace kiosk;

/// <summary>
/// Audio handed in from outside the SIP call (the live-view viewer's voice), kept as mono 16-bit PCM at the
/// call's sample rate until <see cref="HybridAudioSource"/> mixes it into what the call sends.
/// </summary>
public sealed class SharedAudioSource : IDisposable
{
    private const int MaxBufferedMilliseconds = 500;
    private readonly object _sync = new();
    private readonly Queue<short> _samples = new();
    private int _sampleRate = 8000;
    private bool _disposed;

    /// <summary>The call's sample rate; a change drops what is buffered.</summary>
    public int SampleRate
    {
        get
        {
            lock (_sync)
            {
                return _sampleRate;
            }
        }
        set
        {
            lock (_sync)
            {
                if (value > 0 && value != _sampleRate)
                {
                    _sampleRate = value;
                    _samples.Clear();
                }
            }
        }
    }

    public int Available
    {
        get
        {
            lock (_sync)
            {
                return _samples.Count;
            }
        }
    }

    /// <summary>Takes interleaved samples at any rate and channel count, mixed down to mono and resampled.</summary>
    public void EnqueueExternalSamples(short[] samples, int sampleRate, int channels)
    {
        if (samples == null || sampleRate <= 0 || channels <= 0 || samples.Length < channels)
        {
            return;
        }

        lock (_sync)
        {
            if (_disposed)
            {
                return;
            }

            var frames = samples.Length / channels;
            var outCount = (int)((long)frames * _sampleRate / sampleRate);
            for (var i = 0; i < outCount; i++)
            {
                var position = (double)i * sampleRate / _sampleRate;
                var first = (int)position;
                var next = Math.Min(first + 1, frames - 1);
                var a = MonoSample(samples, first, channels);
                var b = MonoSample(samples, next, channels);
                _samples.Enqueue((short)Math.Round(a + ((b - a) * (position - first))));
            }

            var max = _sampleRate * MaxBufferedMilliseconds / 1000;
            while (_samples.Count > max)
            {
                _samples.Dequeue();
            }
        }
    }

    /// <summary>Fills <paramref name="buffer"/> with what is buffered and silence after it; returns how many samples were buffered.</summary>
    public int Read(short[] buffer)
    {
        lock (_sync)
        {
            var count = Math.Min(buffer.Length, _samples.Count);
            for (var i = 0; i < buffer.Length; i++)
            {
                buffer[i] = i < count ? _samples.Dequeue() : (short)0;
            }

            return count;
        }
    }

    public void Dispose()
    {
        lock (_sync)
        {
            _disposed = true;
            _samples.Clear();
        }
    }

    private static double MonoSample(short[] samples, int frame, int channels)
    {
        var sum = 0;
        for (var c = 0; c < channels; c++)
        {
            sum += samples[(frame * channels) + c];
        }

        return sum / (double)channels;
    }
}
