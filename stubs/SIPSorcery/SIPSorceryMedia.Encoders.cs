// Stand-in for SIPSorceryMedia.Encoders (video codecs for the SIPSorcery VoIP stack), which is not served.
// The kiosk only imports its namespace; no member is used.
namespace SIPSorceryMedia.Encoders;

internal static class EncodersNamespace
{
}
