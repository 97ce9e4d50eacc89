/*
 * Holds the most recent camera frame, downscaled if a limit is set, so a streaming consumer can
 * copy it out as packed 3-byte BGR pixels. A producer calls UpdateFromBgr for each captured frame.
 * Frames arriving faster than the target rate are dropped. The rest are resized if needed, copied
 * into a back Mat, and swapped into the front Mat under a lock. A consumer calls TryCopyBgrFrame
 * to copy the front Mat into a reusable byte array. Nothing is stored until
 * EnableWebRtcFrames(true) is called. Disabling or disposing clears the frame flag, so both
 * readers report no frame.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using OpenCvSharp;

namespace kiosk
{
    /// <summary>
    /// Maintains the latest camera frame for WebRTC.
    /// </summary>
    public sealed class PreviewFrameBuffer : IDisposable
    {
        /// <summary>
        /// Guards the buffer and settings fields. The pixel copy into the back buffer runs outside
        /// it.
        /// </summary>
        private readonly object _sync = new();
        /// <summary>
        /// The front Mat holds the last complete frame read by consumers. The back Mat is the one
        /// being filled by the producer.
        /// </summary>
        private Mat? _frontBgr;
        private Mat? _backBgr;
        private Mat? _resizeBuffer;
        private bool _webRtcEnabled;
        private bool _hasFrame;
        private int _width;
        private int _height;
        private int _maxWidth;
        private int _maxHeight;
        private int _resizeWidth;
        private int _resizeHeight;
        private long _lastUpdateTicks;
        /// <summary>
        /// At the default 15 fps, a Stopwatch.Frequency of 10,000,000 would give 666,666 ticks
        /// between accepted frames.
        /// </summary>
        private long _minFrameIntervalTicks = Stopwatch.Frequency / DefaultWebRtcFps;
        private byte[]? _streamBuffer;
        private int _streamWidth;
        private int _streamHeight;
        private bool _disposed;
        private const int BytesPerPixel = 3;
        private const int DefaultWebRtcFps = 15;

        public void EnableWebRtcFrames(bool enabled)
        {
            lock (_sync)
            {
                if (_disposed)
                    return;
                _webRtcEnabled = enabled;
                if (!enabled)
                {
                    // Clearing the flag means that after re-enabling, consumers wait for a fresh
                    // frame instead of reading a stale one.
                    _hasFrame = false;
                    return;
                }
                // Resetting the last-update time lets the very next frame pass the rate check.
                _lastUpdateTicks = 0;
            }
        }

        public void SetTargetFps(int fps)
        {
            // Zero or negative values are ignored and the previous interval stays. Other values
            // are clamped to 1..60, e.g. 120 becomes 60, giving an interval of Frequency/60 ticks.
            if (fps <= 0)
                return;
            var fpsValue = Math.Clamp(fps, 1, 60);
            var interval = (long)(Stopwatch.Frequency / (double)fpsValue);
            lock (_sync)
            {
                _minFrameIntervalTicks = interval;
            }
        }

        /// <summary>Maximum width/height for WebRTC stream (0 = no scaling).</summary>
        public void SetMaxResolution(int maxWidth, int maxHeight)
        {
            lock (_sync)
            {
                _maxWidth = maxWidth;
                _maxHeight = maxHeight;
            }
        }

        public async Task<bool> WaitForFrameAsync(TimeSpan timeout)
        {
            var start = Stopwatch.GetTimestamp();
            while (Stopwatch.GetElapsedTime(start) < timeout)
            {
                lock (_sync)
                {
                    if (_disposed)
                        return false;
                    if (_hasFrame)
                        return true;
                }
                // Polls every 50 ms, so it can return up to about 50 ms after a frame arrives. It
                // returns false once the timeout elapses or the buffer is disposed.
                await Task.Delay(50).ConfigureAwait(false);
            }
            return false;
        }

        public void UpdateFromBgr(Mat bgrFrame)
        {
            if (_disposed || !_webRtcEnabled)
                return;

            var now = Stopwatch.GetTimestamp();
            // Frames arriving sooner than the minimum interval after the last accepted one are
            // dropped before any scaling or copying.
            if (now - _lastUpdateTicks < _minFrameIntervalTicks)
                return;

            _lastUpdateTicks = now;

            int scaledWidth, scaledHeight;
            // The source is either the caller's Mat itself or the shared resize buffer.
            var source = GetScaledFrame(bgrFrame, out scaledWidth, out scaledHeight);
            Mat dst;
            lock (_sync)
            {
                // A change in scaled size reallocates both Mats, discarding the previous front
                // frame.
                EnsureBuffers(scaledWidth, scaledHeight);
                dst = _backBgr!;
            }

            // The copy runs outside the lock and touches only the back buffer, so TryCopyBgrFrame
            // is not blocked while pixels are copied.
            source.CopyTo(dst);

            // Swapping publishes the new frame as front, and the old front becomes the next back
            // buffer.
            lock (_sync)
            {
                (_frontBgr, _backBgr) = (_backBgr!, _frontBgr!);
                _width = scaledWidth;
                _height = scaledHeight;
                _hasFrame = true;
            }
        }

        public bool TryCopyBgrFrame(out byte[] buffer, out int width, out int height)
        {
            lock (_sync)
            {
                if (_disposed || !_webRtcEnabled || !_hasFrame || _frontBgr == null)
                {
                    buffer = Array.Empty<byte>();
                    width = 0;
                    height = 0;
                    return false;
                }

                // The array is reused while the dimensions stay the same, so callers receive the
                // same instance each time and its contents are overwritten by the next successful
                // call.
                EnsureStreamBuffer(_width, _height);
                if (_streamBuffer == null)
                {
                    buffer = Array.Empty<byte>();
                    width = 0;
                    height = 0;
                    return false;
                }

                // For example, 640x480 gives 921,600 bytes. The byte count assumes the front Mat
                // stores its rows packed without padding.
                var byteCount = _width * _height * BytesPerPixel;
                Marshal.Copy(_frontBgr.Data, _streamBuffer, 0, byteCount);
                buffer = _streamBuffer;
                width = _width;
                height = _height;
                return true;
            }
        }

        private void EnsureBuffers(int width, int height)
        {
            // Both Mats are kept when their size already matches and reallocated otherwise.
            if (_frontBgr != null && _backBgr != null &&
                _frontBgr.Width == width &&
                _frontBgr.Height == height &&
                _backBgr.Width == width &&
                _backBgr.Height == height)
            {
                return;
            }

            _frontBgr?.Dispose();
            _backBgr?.Dispose();
            _frontBgr = new Mat(height, width, MatType.CV_8UC3);
            _backBgr = new Mat(height, width, MatType.CV_8UC3);
        }

        private Mat GetScaledFrame(Mat bgrFrame, out int width, out int height)
        {
            int maxWidth;
            int maxHeight;
            lock (_sync)
            {
                maxWidth = _maxWidth;
                maxHeight = _maxHeight;
            }

            // No scaling happens when either limit is zero or negative, or when the frame already
            // fits within both limits.
            if (maxWidth <= 0 || maxHeight <= 0 ||
                (bgrFrame.Width <= maxWidth && bgrFrame.Height <= maxHeight))
            {
                width = bgrFrame.Width;
                height = bgrFrame.Height;
                return bgrFrame;
            }

            // The smaller ratio keeps the aspect ratio and meets both limits. For example,
            // 1920x1080 with a 1280x720 limit gives scale 0.6667 and a 1280x720 result.
            var scale = Math.Min(
                maxWidth / (double)bgrFrame.Width,
                maxHeight / (double)bgrFrame.Height);

            // The minimum of 2 keeps the even rounding below above zero. Odd results drop by one,
            // e.g. 641 becomes 640.
            width = Math.Max(2, (int)Math.Round(bgrFrame.Width * scale));
            height = Math.Max(2, (int)Math.Round(bgrFrame.Height * scale));

            // WebRTC I420 pipeline requires even dimensions.
            width -= width % 2;
            height -= height % 2;

            if (width <= 0 || height <= 0)
            {
                width = bgrFrame.Width;
                height = bgrFrame.Height;
                return bgrFrame;
            }

            EnsureResizeBuffer(width, height);
            // Area interpolation suits this path, which only shrinks frames. The returned Mat is
            // the shared buffer and is overwritten by the next resize.
            Cv2.Resize(bgrFrame, _resizeBuffer!, new Size(width, height), 0, 0, InterpolationFlags.Area);
            return _resizeBuffer!;
        }

        private void EnsureResizeBuffer(int width, int height)
        {
            if (_resizeBuffer != null &&
                _resizeWidth == width &&
                _resizeHeight == height)
            {
                return;
            }

            _resizeBuffer?.Dispose();
            _resizeBuffer = new Mat(height, width, MatType.CV_8UC3);
            _resizeWidth = width;
            _resizeHeight = height;
        }

        private void EnsureStreamBuffer(int width, int height)
        {
            if (_streamBuffer != null && _streamWidth == width && _streamHeight == height)
                return;

            // The array is sized exactly width*height*3 bytes to match the copy in
            // TryCopyBgrFrame.
            _streamBuffer = new byte[width * height * BytesPerPixel];
            _streamWidth = width;
            _streamHeight = height;
        }

        public void Dispose()
        {
            lock (_sync)
            {
                // With this flag set, later UpdateFromBgr, TryCopyBgrFrame and WaitForFrameAsync
                // calls return early.
                _disposed = true;
                _webRtcEnabled = false;
                _hasFrame = false;
                _frontBgr?.Dispose();
                _backBgr?.Dispose();
                _frontBgr = null;
                _backBgr = null;
                _resizeBuffer?.Dispose();
                _resizeBuffer = null;
                _streamBuffer = null;
                _streamWidth = 0;
                _streamHeight = 0;
            }
        }
    }
}
