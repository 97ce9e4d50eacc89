// Stand-in for SIPSorceryMedia.Windows (Windows speaker and microphone for the SIPSorcery VoIP stack), which is
// not served and needs Windows audio devices. A plain end point: it offers its encoder's formats, and with no
// audio device here it captures and plays nothing.
using SIPSorcery.Media;
using SIPSorceryMedia.Abstractions;

namespace SIPSorceryMedia.Windows;

public class WindowsAudioEndPoint : IAudioSource, IAudioSink
{
    private readonly AudioEncoder _encoder;

    public WindowsAudioEndPoint(AudioEncoder audioEncoder, int audioOutDeviceIndex = -1, int audioInDeviceIndex = -1, bool disableSource = false, bool disableSink = false)
    {
        _encoder = audioEncoder;
    }

    public event Action<uint, byte[]>? OnAudioSourceEncodedSample;

    public List<AudioFormat> GetAudioSourceFormats() => new(_encoder.SupportedFormats);

    public List<AudioFormat> GetAudioSinkFormats() => new(_encoder.SupportedFormats);

    public void SetAudioSourceFormat(AudioFormat audioFormat)
    {
    }

    public void SetAudioSinkFormat(AudioFormat audioFormat)
    {
    }

    public Task StartAudio() => Task.CompletedTask;

    public Task StartAudioSink() => Task.CompletedTask;

    public Task CloseAudio() => Task.CompletedTask;

    public Task CloseAudioSink() => Task.CompletedTask;

    // No microphone on this stand-in: only a test's microphone (a subclass) raises OnAudioSourceEncodedSample.
    protected void RaiseEncodedSample(uint durationRtpUnits, byte[] sample) => OnAudioSourceEncodedSample?.Invoke(durationRtpUnits, sample);
}
