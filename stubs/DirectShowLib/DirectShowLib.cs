// Stand-in for DirectShowLib (the .NET wrapper of Windows DirectShow COM video capture), which is not served
// and needs Windows COM. Only the members the kiosk calls. It enumerates no devices, so the kiosk's DirectShow
// capture reports "invalid-device" and never builds a graph.
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace DirectShowLib;

public sealed class DsDevice
{
    private DsDevice(string name, IMoniker mon)
    {
        Name = name;
        Mon = mon;
    }

    public string Name { get; }
    public IMoniker Mon { get; }

    // No capture devices on this stand-in.
    public static DsDevice[] GetDevicesOfCat(Guid category) => Array.Empty<DsDevice>();
}

public static class FilterCategory
{
    /// <summary>
    /// These GUIDs are this stub's own and differ from DirectShow's real category, media type and
    /// format GUIDs, so they compare equal only within code built against this stub.
    /// </summary>
    public static readonly Guid VideoInputDevice = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a01");
}

public static class MediaType
{
    public static readonly Guid Video = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a07");
}

public static class MediaSubType
{
    public static readonly Guid MJPG = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a08");
    public static readonly Guid YUY2 = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a09");
    public static readonly Guid RGB24 = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a02");
}

public static class FormatType
{
    public static readonly Guid VideoInfo = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a03");
    public static readonly Guid VideoInfo2 = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a04");
}

public static class PinCategory
{
    public static readonly Guid Capture = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a05");
    public static readonly Guid Preview = new("6e0f3a41-2b7c-4d55-9a1e-0c4b5f7d2a06");
}

public class AMMediaType
{
    public Guid majorType;
    public Guid subType;
    public Guid formatType;
    public IntPtr formatPtr;
}

/// <summary>
/// Four fields, where Windows' BITMAPINFOHEADER has eleven, so this layout does not match a real
/// format block; the video info headers below likewise lack the rectangles, rates and frame time
/// that come before the header in DirectShow.
/// </summary>
[StructLayout(LayoutKind.Sequential)]
public struct BitmapInfoHeader
{
    public int Width;
    public int Height;
    public short BitCount;
    public int Compression;
}

[StructLayout(LayoutKind.Sequential)]
public class VideoInfoHeader
{
    public BitmapInfoHeader BmiHeader;
}

[StructLayout(LayoutKind.Sequential)]
public class VideoInfoHeader2
{
    public BitmapInfoHeader BmiHeader;
}

public interface IBaseFilter
{
}

public interface IMediaSample
{
}

public interface IFilterGraph2
{
    int AddFilter(IBaseFilter filter, string name);
}

public interface IMediaControl
{
    int Run();
    int Stop();
}

public interface ICaptureGraphBuilder2
{
    int SetFiltergraph(IFilterGraph2 graph);
    int RenderStream(Guid category, Guid type, object source, IBaseFilter compressor, IBaseFilter renderer);
    int FindInterface(Guid category, Guid type, IBaseFilter filter, Guid riid, out object? found);
}

public interface ISampleGrabberCB
{
    int SampleCB(double sampleTime, IMediaSample pSample);
    int BufferCB(double sampleTime, IntPtr pBuffer, int bufferLen);
}

public interface ISampleGrabber
{
    int SetOneShot(bool oneShot);
    int SetMediaType(AMMediaType mediaType);
    int GetConnectedMediaType(AMMediaType mediaType);
    int SetBufferSamples(bool bufferThem);
    int SetCallback(ISampleGrabberCB callback, int whichMethodToCallback);
}

public interface IAMStreamConfig
{
    int SetFormat(AMMediaType mediaType);
    int GetNumberOfCapabilities(out int count, out int size);
    int GetStreamCaps(int index, out AMMediaType? mediaType, IntPtr streamCaps);
}

// COM classes: on Windows these create DirectShow filters. The stand-in has no devices, so nothing builds them.
public class FilterGraph
{
}

public class CaptureGraphBuilder2
{
}

public class SampleGrabber
{
}

public class NullRenderer
{
}

public static class DsError
{
    public static void ThrowExceptionForHR(int hr)
    {
        if (hr < 0)
        {
            Marshal.ThrowExceptionForHR(hr);
        }
    }
}

public static class DsUtils
{
    public static void FreeAMMediaType(AMMediaType? mediaType)
    {
        if (mediaType == null || mediaType.formatPtr == IntPtr.Zero)
        {
            return;
        }

        Marshal.FreeCoTaskMem(mediaType.formatPtr);
        mediaType.formatPtr = IntPtr.Zero;
    }
}
