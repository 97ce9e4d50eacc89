// Stand-in for SIPSorceryMedia.Abstractions (the media interfaces of the SIPSorcery VoIP stack), which is not
// served. Only the types the kiosk and the stand-in VoIPMediaSession use.
namespace SIPSorceryMedia.Abstractions;

public readonly struct AudioFormat
{
    public AudioFormat(int formatId, string formatName, int clockRate, int channelCount)
    {
        FormatID = formatId;
        FormatName = formatName;
        ClockRate = clockRate;
        ChannelCount = channelCount;
    }

    public int FormatID { get; }
    public string FormatName { get; }
    public int ClockRate { get; }
    public int ChannelCount { get; }

    public override string ToString() => $"{FormatName}/{ClockRate}/{ChannelCount}";
}

public interface IAudioEncoder
{
    List<AudioFormat> SupportedFormats { get; }
    byte[] EncodeAudio(short[] pcm, AudioFormat format);
    short[] DecodeAudio(byte[] encodedSample, AudioFormat format);
}

public interface IAudioSource
{
    /// <summary>Raised with (duration in RTP units, encoded sample) for each block of audio to send.</summary>
    event Action<uint, byte[]>? OnAudioSourceEncodedSample;

    List<AudioFormat> GetAudioSourceFormats();
    void SetAudioSourceFormat(AudioFormat audioFormat);
    Task StartAudio();
    Task CloseAudio();
}

public interface IAudioSink
{
    List<AudioFormat> GetAudioSinkFormats();
    void SetAudioSinkFormat(AudioFormat audioFormat);
    Task StartAudioSink();
    Task CloseAudioSink();
}
