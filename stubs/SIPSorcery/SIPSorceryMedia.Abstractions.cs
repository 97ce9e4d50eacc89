// Stand-in for SIPSorceryMedia.Abstractions (the media interfaces of the SIPSorcery VoIP stack), which is not
// served. Only the types the kiosk and the stand-in VoIPMediaSession use.
namespace SIPSorceryMedia.Abstractions;

public readonly struct AudioFormat
{
    public AudioFormat(string formatName, int clockRate)
    {
        FormatName = formatName;
        ClockRate = clockRate;
    }

    public string FormatName { get; }
    public int ClockRate { get; }
}

public interface IAudioSource
{
    List<AudioFormat> GetAudioSourceFormats();
    Task StartAudio();
    Task CloseAudio();
}

public interface IAudioSink
{
    List<AudioFormat> GetAudioSinkFormats();
    Task StartAudioSink();
    Task CloseAudioSink();
}
