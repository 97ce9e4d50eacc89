// Stand-in for H264Sharp (an H.264 encoder wrapper), which is not served. The kiosk only imports its namespace;
// no member is used.
namespace H264Sharp;

internal static class H264SharpNamespace
{
}
