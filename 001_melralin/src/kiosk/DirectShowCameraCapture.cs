/*
 * Builds a DirectShow graph that routes one video input device through a sample grabber into a
 * null renderer, and keeps a copy of the newest frame for polling. Start enumerates devices and
 * tries to switch the source to a preferred stream format. It then connects the pins, reads the
 * connected frame geometry into the public properties and runs the graph. From then on DirectShow
 * calls BufferCB for each sample, which copies the bytes into a shared buffer under _sync, and
 * TryGetLatestFrame hands callers a clone of that buffer under the same lock. Dispose stops the
 * graph, releases the COM objects and drops the buffer, and Start also calls it when any step
 * throws.
 */
using System.Runtime.InteropServices;
using DirectShowLib;

namespace kiosk;

/// <summary>
/// DirectShow-based camera capture.
/// </summary>
internal sealed class DirectShowCameraCapture : ISampleGrabberCB, IDisposable
{
    /// <summary>
    /// Resolutions in priority order for TrySetPreferredFormat: every subtype at 1280x720 is tried
    /// before anything at 1920x1080.
    /// </summary>
    private static readonly (int Width, int Height)[] PreferredResolutions =
    [
        (1280, 720),
        (1920, 1080),
        (640, 480),
        (320, 240),
    ];

    /// <summary>
    /// Subtypes in priority order; the array index doubles as the rank returned by GetSubtypeRank,
    /// so reordering changes both selection passes.
    /// </summary>
    private static readonly Guid[] PreferredSubtypes =
    [
        MediaSubType.MJPG,
        MediaSubType.YUY2,
        MediaSubType.RGB24,
    ];

    private readonly int _deviceIndex;
    /// <summary>
    /// Guards _buffer, _hasFrame and LastFrameUtc, which BufferCB writes on the graph's streaming
    /// thread while TryGetLatestFrame and Dispose touch them from the caller's thread.
    /// </summary>
    private readonly object _sync = new();

    private IFilterGraph2? _graph;
    private ICaptureGraphBuilder2? _graphBuilder;
    private IMediaControl? _mediaControl;
    private ISampleGrabber? _sampleGrabber;
    private IBaseFilter? _sourceFilter;
    private IBaseFilter? _grabberFilter;
    private IBaseFilter? _nullRenderer;

    /// <summary>
    /// Frame bytes from the last callback; the array only grows, so after a smaller frame it can be
    /// longer than the data it holds.
    /// </summary>
    private byte[]? _buffer;
    private bool _hasFrame;
    private bool _disposed;

    public int Width { get; private set; }
    public int Height { get; private set; }
    public int Stride { get; private set; }
    public bool IsBottomUp { get; private set; }
    public string FourCc { get; private set; } = "UNKNOWN";
    public DateTimeOffset LastFrameUtc { get; private set; } = DateTimeOffset.MinValue;

    public DirectShowCameraCapture(int deviceIndex)
    {
        _deviceIndex = deviceIndex;
    }

    /// <summary>
    /// Returns true only when the graph is built and running, and summary then reports the
    /// connected size, stride, orientation and FourCC. An out-of-range index returns false with an
    /// error summary before anything is created. Any exception disposes whatever was built and
    /// returns false, leaving the summary as first set.
    /// </summary>
    public bool Start(out string summary)
    {
        summary = $"index={_deviceIndex} api=DirectShow";
        try
        {
            var devices = DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice);
            if (_deviceIndex < 0 || _deviceIndex >= devices.Length)
            {
                summary = $"index={_deviceIndex} api=DirectShow error=invalid-device";
                return false;
            }

            _graph = (IFilterGraph2)new FilterGraph();
            _graphBuilder = (ICaptureGraphBuilder2)new CaptureGraphBuilder2();
            _graphBuilder.SetFiltergraph(_graph);
            _mediaControl = (IMediaControl)_graph;

            var device = devices[_deviceIndex];
            var filterGuid = typeof(IBaseFilter).GUID;
            device.Mon.BindToObject(null, null, ref filterGuid, out var src);
            _sourceFilter = (IBaseFilter)src;

            _graph.AddFilter(_sourceFilter, "Video Capture");

            _sampleGrabber = (ISampleGrabber)new SampleGrabber();
            _grabberFilter = (IBaseFilter)_sampleGrabber;
            _graph.AddFilter(_grabberFilter, "SampleGrabber");

            // Asks the grabber for uncompressed RGB24 video, so RenderStream can insert converters
            // between the source's own format and the grabber.
            var mediaType = new AMMediaType
            {
                majorType = MediaType.Video,
                subType = MediaSubType.RGB24,
                formatType = FormatType.VideoInfo,
            };

            _sampleGrabber.SetMediaType(mediaType);
            // Runs before RenderStream, while the source's pins are still unconnected; failure
            // here only leaves the device default in place.
            TryConfigureStreamFormat();

            _nullRenderer = (IBaseFilter)new NullRenderer();
            _graph.AddFilter(_nullRenderer, "NullRenderer");

            var renderResult = _graphBuilder.RenderStream(
                PinCategory.Capture,
                MediaType.Video,
                _sourceFilter,
                _grabberFilter,
                _nullRenderer);

            // Only S_OK (0) counts as success here. Any other HRESULT retries through the Preview
            // pin, and the result of that second attempt decides whether ThrowExceptionForHR below
            // aborts Start.
            if (renderResult != 0)
            {
                DeviceLogger.Error($"DirectShow RenderStream failed on Capture pin: hr=0x{renderResult:X8}, falling back to Preview pin.");
                renderResult = _graphBuilder.RenderStream(
                    PinCategory.Preview,
                    MediaType.Video,
                    _sourceFilter,
                    _grabberFilter,
                    _nullRenderer);
            }

            DsError.ThrowExceptionForHR(renderResult);

            _sampleGrabber.SetBufferSamples(false);
            _sampleGrabber.SetOneShot(false);
            // Mode 1 selects BufferCB rather than SampleCB. With buffering and one-shot both off,
            // every sample is pushed to the callback as it arrives.
            _sampleGrabber.SetCallback(this, 1);

            var connected = new AMMediaType();
            _sampleGrabber.GetConnectedMediaType(connected);
            try
            {
                // If the connected type carries no parsable video header, Width, Height and Stride
                // stay 0 and FourCc stays "UNKNOWN", yet Start still runs the graph.
                if (TryGetVideoFormat(connected, out var format))
                {
                    Width = format.Width;
                    Height = Math.Abs(format.Height);
                    // A positive biHeight marks a bottom-up DIB whose first row in memory is the
                    // bottom of the picture; Height keeps only the magnitude.
                    IsBottomUp = format.Height > 0;
                    // Bits per pixel become whole bytes, floored at 1: 24 gives 3, while 12 or 0
                    // give 1.
                    var bytesPerPixel = Math.Max(1, format.BitCount / 8);
                    // Rounds each row up to a multiple of 4 bytes, as DIB rows are padded: width
                    // 1278 at 3 bytes is 3834, plus 3 is 3837, masked down to 3836.
                    Stride = ((Width * bytesPerPixel) + 3) & ~3;
                    FourCc = FormatFourCc(format.Compression);
                }
            }
            finally
            {
                DsUtils.FreeAMMediaType(connected);
            }

            _mediaControl.Run();
            summary = $"index={_deviceIndex} api=DirectShow size={Width}x{Height} stride={Stride} bottomUp={IsBottomUp} fourcc={FourCc}";
            return true;
        }
        catch
        {
            Dispose();
            return false;
        }
    }

    /// <summary>
    /// Tries the Capture pin first and the Preview pin second. Exceptions are logged and swallowed
    /// so Start continues with whatever format the device already has.
    /// </summary>
    private void TryConfigureStreamFormat()
    {
        try
        {
            if (TryConfigureStreamFormat(PinCategory.Capture))
            {
                return;
            }

            if (TryConfigureStreamFormat(PinCategory.Preview))
            {
                return;
            }

            DeviceLogger.Info("DirectShow stream format not changed (using default).");
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("DirectShow stream format configuration failed", ex);
        }
    }

    /// <summary>
    /// Returns false when the pin category exposes no IAMStreamConfig or when no candidate format
    /// could be set.
    /// </summary>
    private bool TryConfigureStreamFormat(Guid pinCategory)
    {
        if (_graphBuilder == null || _sourceFilter == null)
        {
            return false;
        }

        _graphBuilder.FindInterface(
            pinCategory,
            MediaType.Video,
            _sourceFilter,
            typeof(IAMStreamConfig).GUID,
            out var configObject);

        if (configObject is not IAMStreamConfig config)
        {
            return false;
        }

        if (!TrySelectStreamFormat(config, out var selected))
        {
            return false;
        }

        DeviceLogger.Info($"DirectShow format selected: {selected}");
        return true;
    }

    /// <summary>
    /// Reads every capability, keeps the ones with a parsable video header, and runs them through
    /// the exact-match pass and then the best-available pass. The caps buffer is allocated once at
    /// the size the driver reports and reused for each GetStreamCaps call. Each returned media type
    /// is owned here: unparsable ones are freed at once, and candidates are freed in the finally
    /// block, which runs only after SetFormat has used the chosen one.
    /// </summary>
    private static bool TrySelectStreamFormat(IAMStreamConfig config, out string selected)
    {
        selected = string.Empty;

        if (config.GetNumberOfCapabilities(out var count, out var sizeOfCaps) != 0 || count <= 0 || sizeOfCaps <= 0)
        {
            return false;
        }

        var caps = Marshal.AllocCoTaskMem(sizeOfCaps);
        try
        {
            var candidates = new List<StreamFormatCandidate>(count);

            try
            {
                for (var i = 0; i < count; i++)
                {
                    if (config.GetStreamCaps(i, out var mediaType, caps) != 0 || mediaType == null)
                    {
                        continue;
                    }

                    if (!TryGetVideoFormat(mediaType, out var info))
                    {
                        DsUtils.FreeAMMediaType(mediaType);
                        continue;
                    }

                    candidates.Add(new StreamFormatCandidate(mediaType, info));
                }

                if (candidates.Count == 0)
                {
                    return false;
                }

                if (TrySetPreferredFormat(config, candidates, out selected))
                {
                    return true;
                }

                if (TrySetBestAvailableFormat(config, candidates, out selected))
                {
                    return true;
                }

                return false;
            }
            finally
            {
                foreach (var candidate in candidates)
                {
                    DsUtils.FreeAMMediaType(candidate.MediaType);
                }
            }
        }
        finally
        {
            Marshal.FreeCoTaskMem(caps);
        }
    }

    /// <summary>
    /// Resolution is the outer loop and subtype the inner one, so position in PreferredResolutions
    /// outweighs subtype. A candidate whose SetFormat fails is skipped and the search goes on.
    /// </summary>
    private static bool TrySetPreferredFormat(IAMStreamConfig config, List<StreamFormatCandidate> candidates, out string selected)
    {
        selected = string.Empty;

        foreach (var target in PreferredResolutions)
        {
            var width = target.Width;
            var height = target.Height;

            foreach (var subtype in PreferredSubtypes)
            {
                foreach (var candidate in candidates)
                {
                    if (candidate.Width != width || candidate.Height != height || candidate.Subtype != subtype)
                    {
                        continue;
                    }

                    if (config.SetFormat(candidate.MediaType) == 0)
                    {
                        selected = $"{candidate.Width}x{candidate.Height} {FormatSubtype(candidate.Subtype)}";
                        return true;
                    }
                }
            }
        }

        return false;
    }

    /// <summary>
    /// Picks the lowest subtype rank and, within that rank, the largest area; for example YUY2
    /// 640x480 (rank 1) beats RGB24 1920x1080 (rank 2). Only this one format is tried.
    /// </summary>
    private static bool TrySetBestAvailableFormat(IAMStreamConfig config, List<StreamFormatCandidate> candidates, out string selected)
    {
        selected = string.Empty;

        StreamFormatCandidate? best = null;
        var bestRank = int.MaxValue;

        foreach (var candidate in candidates)
        {
            var rank = GetSubtypeRank(candidate.Subtype);
            if (best == null || rank < bestRank || (rank == bestRank && candidate.Area > best.Area))
            {
                best = candidate;
                bestRank = rank;
            }
        }

        if (best != null && config.SetFormat(best.MediaType) == 0)
        {
            selected = $"{best.Width}x{best.Height} {FormatSubtype(best.Subtype)}";
            return true;
        }

        return false;
    }

    private static int GetSubtypeRank(Guid subtype)
    {
        for (var i = 0; i < PreferredSubtypes.Length; i++)
        {
            if (PreferredSubtypes[i] == subtype)
            {
                return i;
            }
        }

        // Subtypes outside the preferred list share the worst rank, one past the last index.
        return PreferredSubtypes.Length;
    }

    /// <summary>
    /// Handles both VIDEOINFOHEADER and VIDEOINFOHEADER2 layouts; any other format type, or a
    /// missing format block, yields false. Height is copied with its sign.
    /// </summary>
    private static bool TryGetVideoFormat(AMMediaType mediaType, out VideoFormatInfo info)
    {
        info = default;
        if (mediaType.formatPtr == IntPtr.Zero)
        {
            return false;
        }

        if (mediaType.formatType == FormatType.VideoInfo)
        {
            var header = (VideoInfoHeader)Marshal.PtrToStructure(mediaType.formatPtr, typeof(VideoInfoHeader))!;
            info = new VideoFormatInfo(
                header.BmiHeader.Width,
                header.BmiHeader.Height,
                header.BmiHeader.Compression,
                header.BmiHeader.BitCount);
            return true;
        }

        if (mediaType.formatType == FormatType.VideoInfo2)
        {
            var header = (VideoInfoHeader2)Marshal.PtrToStructure(mediaType.formatPtr, typeof(VideoInfoHeader2))!;
            info = new VideoFormatInfo(
                header.BmiHeader.Width,
                header.BmiHeader.Height,
                header.BmiHeader.Compression,
                header.BmiHeader.BitCount);
            return true;
        }

        return false;
    }

    private static string FormatSubtype(Guid subtype)
    {
        if (subtype == MediaSubType.MJPG)
        {
            return "MJPG";
        }

        if (subtype == MediaSubType.YUY2)
        {
            return "YUY2";
        }

        if (subtype == MediaSubType.RGB24)
        {
            return "RGB24";
        }

        return subtype.ToString();
    }

    public bool TryGetLatestFrame(out byte[] buffer, out int width, out int height, out int stride, out bool bottomUp)
    {
        lock (_sync)
        {
            if (_disposed || !_hasFrame || _buffer == null)
            {
                buffer = Array.Empty<byte>();
                width = 0;
                height = 0;
                stride = 0;
                bottomUp = false;
                return false;
            }

            // A clone is returned so the next callback cannot overwrite the caller's copy. It is
            // the whole buffer, which may be longer than Stride times Height.
            buffer = (byte[])_buffer.Clone();
            width = Width;
            height = Height;
            stride = Stride;
            bottomUp = IsBottomUp;
            return true;
        }
    }

    /// <summary>
    /// Unused because SetCallback selected BufferCB; it accepts and ignores every sample.
    /// </summary>
    int ISampleGrabberCB.SampleCB(double sampleTime, IMediaSample pSample)
    {
        return 0;
    }

    /// <summary>
    /// Called per sample on the streaming thread. It always returns 0, dropping empty buffers and
    /// anything that arrives after Dispose.
    /// </summary>
    int ISampleGrabberCB.BufferCB(double sampleTime, IntPtr pBuffer, int bufferLen)
    {
        if (bufferLen <= 0 || pBuffer == IntPtr.Zero)
        {
            return 0;
        }

        lock (_sync)
        {
            if (_disposed)
            {
                return 0;
            }

            // Reallocates only when the incoming frame is larger than the buffer, so steady
            // streaming reuses one array.
            if (_buffer == null || _buffer.Length < bufferLen)
            {
                _buffer = new byte[bufferLen];
            }

            Marshal.Copy(pBuffer, _buffer, 0, bufferLen);
            _hasFrame = true;
            LastFrameUtc = DateTimeOffset.UtcNow;
        }

        return 0;
    }

    /// <summary>
    /// Runs once, and later calls return immediately. The graph is stopped before its filters are
    /// released, and each release swallows its own errors so one failure cannot skip the rest.
    /// </summary>
    public void Dispose()
    {
        if (_disposed)
        {
            return;
        }

        _disposed = true;

        try
        {
            _mediaControl?.Stop();
        }
        catch
        {
        }

        ReleaseComObject(_nullRenderer);
        ReleaseComObject(_grabberFilter);
        ReleaseComObject(_sampleGrabber);
        ReleaseComObject(_sourceFilter);
        ReleaseComObject(_mediaControl);
        ReleaseComObject(_graphBuilder);
        ReleaseComObject(_graph);

        lock (_sync)
        {
            _buffer = null;
            _hasFrame = false;
        }
    }

    private static void ReleaseComObject(object? target)
    {
        try
        {
            if (target != null && Marshal.IsComObject(target))
            {
                Marshal.ReleaseComObject(target);
            }
        }
        catch
        {
        }
    }

    /// <summary>
    /// Reads the compression field as four characters, lowest byte first, so a value whose bytes
    /// are 'M','J','P','G' from low to high prints "MJPG". Zero is the uncompressed BI_RGB code,
    /// and any control character makes it fall back to the decimal number.
    /// </summary>
    internal static string FormatFourCc(int value)
    {
        if (value == 0)
        {
            return "BI_RGB";
        }

        var chars = new[]
        {
            (char)(value & 0xFF),
            (char)((value >> 8) & 0xFF),
            (char)((value >> 16) & 0xFF),
            (char)((value >> 24) & 0xFF),
        };

        foreach (var ch in chars)
        {
            if (char.IsControl(ch))
            {
                return value.ToString();
            }
        }

        return new string(chars);
    }

    /// <summary>
    /// Raw BITMAPINFOHEADER fields; Height keeps its sign so callers can tell bottom-up from
    /// top-down.
    /// </summary>
    private readonly struct VideoFormatInfo
    {
        public VideoFormatInfo(int width, int height, int compression, int bitCount)
        {
            Width = width;
            Height = height;
            Compression = compression;
            BitCount = bitCount;
        }

        public int Width { get; }
        public int Height { get; }
        public int Compression { get; }
        public int BitCount { get; }
    }

    /// <summary>
    /// Owns the AMMediaType it wraps until TrySelectStreamFormat frees it. Height is made positive
    /// so size comparisons ignore row order.
    /// </summary>
    private sealed class StreamFormatCandidate
    {
        public StreamFormatCandidate(AMMediaType mediaType, VideoFormatInfo info)
        {
            MediaType = mediaType;
            Width = info.Width;
            Height = Math.Abs(info.Height);
            Subtype = mediaType.subType;
            Area = Width * Height;
        }

        public AMMediaType MediaType { get; }
        public int Width { get; }
        public int Height { get; }
        public Guid Subtype { get; }
        public int Area { get; }
    }
}
