// Stand-in for SIPSorceryMedia.Windows (Windows speaker and microphone for the SIPSorcery VoIP stack), which is
// not served and needs Windows audio devices. A plain end point: it negotiates its encoder's formats, and with no
// audio device here it captures and plays nothing.
using SIPSorceryMedia.Abstractions;

namespace SIPSorceryMedia.Windows;

public class WindowsAudioEndPoint : IAudioSource, IAudioSink
{
    private readonly IAudioEncoder _encoder;

    public WindowsAudioEndPoint(IAudioEncoder audioEncoder, int audioOutDeviceIndex = -1, int audioInDeviceIndex = -1, bool disableSource = false, bool disableSink = false)
    {
        _encoder = audioEncoder;
        AudioOutDeviceIndex = audioOutDeviceIndex;
        AudioInDeviceIndex = audioInDeviceIndex;
        DisableSource = disableSource;
        DisableSink = disableSink;
    }

    public event Action<uint, byte[]>? OnAudioSourceEncodedSample;

    public int AudioOutDeviceIndex { get; }
    public int AudioInDeviceIndex { get; }
    public bool DisableSource { get; }
    public bool DisableSink { get; }
    public AudioFormat? SourceFormat { get; private set; }
    public AudioFormat? SinkFormat { get; private set; }
    public bool IsStarted { get; private set; }

    public List<AudioFormat> GetAudioSourceFormats() => new(_encoder.SupportedFormats);

    public List<AudioFormat> GetAudioSinkFormats() => new(_encoder.SupportedFormats);

    public void SetAudioSourceFormat(AudioFormat audioFormat) => SourceFormat = audioFormat;

    public void SetAudioSinkFormat(AudioFormat audioFormat) => SinkFormat = audioFormat;

    public Task StartAudio()
    {
        IsStarted = !DisableSource || IsStarted;
        return Task.CompletedTask;
    }

    public Task StartAudioSink()
    {
        IsStarted = !DisableSink || IsStarted;
        return Task.CompletedTask;
    }

    public Task CloseAudio()
    {
        IsStarted = false;
        return Task.CompletedTask;
    }

    public Task CloseAudioSink() => CloseAudio();

    // No microphone on this stand-in: nothing raises OnAudioSourceEncodedSample.
    protected void RaiseEncodedSample(uint durationRtpUnits, byte[] sample) => OnAudioSourceEncodedSample?.Invoke(durationRtpUnits, sample);
}
