/*
 * Builds a SIP media session whose audio source is a HybridAudioSource over a SharedAudioSource
 * and a fake microphone, decodes every encoded sample the hybrid raises, and checks what goes out.
 * With the microphone silent, viewer audio queued on the shared source goes out alone. Once the
 * microphone raises samples, its blocks carry the viewer audio mixed in.
 */
using System.Collections.Concurrent;
using kiosk;
using SIPSorcery.Media;
using SIPSorceryMedia.Windows;
using Xunit;

namespace Kiosk.Tests;

// The live-view viewer's audio (DeviceAgent.LocalAudioFrameReady -> SharedAudioSource) in the SIP call's
// audio source, wired as MainWindow.StartCallAsync wires it.
public sealed class SipAudioTests
{
    /// <summary>
    /// Speak raises PCM through the endpoint's encoded-sample event as if it had been captured,
    /// with the sample count as the duration, so 160 samples report 160.
    /// </summary>
    private sealed class Microphone() : WindowsAudioEndPoint(new AudioEncoder(), -1, -1, false, false)
    {
        public void Speak(short[] pcm) => RaiseEncodedSample((uint)pcm.Length, new AudioEncoder().EncodeAudio(pcm, default));
    }

    [Fact]
    public async Task The_viewers_audio_is_sent_alone_and_mixed_with_the_microphone()
    {
        using var shared = new SharedAudioSource();
        var microphone = new Microphone();
        using var hybrid = new HybridAudioSource(shared, microphone);
        using var session = new VoIPMediaSession(new MediaEndPoints { AudioSource = hybrid, AudioSink = microphone });
        session.OnAudioFormatsNegotiated += formats =>
        {
            // The first negotiated format is given to both the microphone and the hybrid, so the
            // source encodes in the format the session agreed on.
            microphone.SetAudioSinkFormat(formats[0]);
            hybrid.SetAudioSourceFormat(formats[0]);
        };
        var sent = new ConcurrentQueue<(uint Duration, short[] Pcm)>();
        // Each block the hybrid emits is decoded straight back to PCM. A concurrent queue is used
        // because the loop below reads it while the event adds to it.
        hybrid.OnAudioSourceEncodedSample += (duration, sample) => sent.Enqueue((duration, new AudioEncoder().DecodeAudio(sample, default)));
        await session.Start();

        // 20 ms of 48 kHz stereo from the viewer (left 6000, right 10000): one 20 ms block of 8 kHz mono.
        shared.EnqueueExternalSamples(Enumerable.Range(0, 1920).Select(i => (short)(i % 2 == 0 ? 6000 : 10000)).ToArray(), 48000, 2);
        // Polls up to 100 times at 10 ms, about one second, until the first block arrives.
        for (var i = 0; i < 100 && sent.IsEmpty; i++)
        {
            await Task.Delay(10);
        }

        var (duration, alone) = Assert.Single(sent);
        // 160 samples is 20 ms at 8 kHz.
        Assert.Equal(160u, duration);
        // The range is centred on 8000, the mean of the left 6000 and the right 10000, with room
        // for codec loss.
        Assert.All(alone, s => Assert.InRange(s, 7600, 8400));

        // While the microphone sends, its blocks carry the viewer's audio.
        microphone.Speak(new short[160]);
        // One 20 ms block of 8 kHz mono (160 samples) of the value 1000, queued between the two
        // microphone blocks.
        shared.EnqueueExternalSamples(Enumerable.Repeat((short)1000, 160).ToArray(), 8000, 1);
        microphone.Speak(Enumerable.Repeat((short)2000, 160).ToArray());

        var mixed = sent.Last().Pcm;
        // Three blocks: the viewer's block alone, the silent microphone block, then the 2000
        // microphone block, so the queued viewer block is not sent on its own.
        Assert.Equal(3, sent.Count);
        // Centred on 3000, which is 2000 from the microphone plus 1000 from the viewer.
        Assert.All(mixed, s => Assert.InRange(s, 2850, 3150));
        session.Close("end");
    }
}
