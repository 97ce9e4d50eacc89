/*
 * Runs the kiosk camera on a background task and feeds its frames to the preview. It first opens
 * the configured camera through OpenCV. It switches to a DirectShow capture when OpenCV cannot
 * open the camera, when reads keep failing, or when sampled frames stay black or unchanged. It
 * retries after a delay until the token is cancelled. OpenCV frames are rotated and flipped per
 * settings. Frames from either path go through EnsurePreviewFrame, then into _previewFrameBuffer
 * and UpdatePreviewBuffer. Both paths share _cameraFourcc, _cameraFormatLoggedState and
 * _lastCameraErrorUtc, and the last of these rate-limits status messages across both.
 */
using OpenCvSharp;
using Microsoft.AspNetCore.SignalR.Client;
using SIPSorceryMedia.Abstractions;
using System;
using System.Collections.Concurrent;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text.Json;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Runtime.InteropServices;

namespace kiosk;

public partial class MainWindow
{
    private enum CallButtonState
    {
        Ready = 0,
        Connecting = 1,
        Connected = 2,
        Disconnected = 3
    }

    private enum ControlStateIndicator
    {
        Locked = 0,
        Open = 1,
        Controlled = 2
    }

    /// <summary>
    /// Each pass of the outer loop is one open attempt. The loop ends only on cancellation, or when
    /// an exception other than cancellation is logged and shown as a status.
    /// </summary>
    private async Task RunCameraLoop(CancellationToken token)
    {
        try
        {
            DeviceLogger.Info("Camera loop started.");
            // The index is read once, so a later change to CameraIndex is not picked up by this
            // running loop.
            var cameraIndex = _settings.CameraIndex;

            while (!token.IsCancellationRequested)
            {
                // While the backoff deadline lies in the future, the loop sleeps out the remainder
                // and re-checks. For example, with 3 s left it waits 3 s and then tries to open.
                var backoffRemaining = _cameraOpenBackoffUntilUtc - DateTimeOffset.UtcNow;
                if (backoffRemaining > TimeSpan.Zero)
                {
                    await Task.Delay(backoffRemaining, token).ConfigureAwait(false);
                    continue;
                }

                DeviceLogger.Info($"Camera open attempt: index={cameraIndex}.");
                // OpenCV is tried first. If it cannot open the device, DirectShow is tried on the
                // same index before the loop waits and retries.
                if (!TryOpenCamera(cameraIndex, out var capture, out var captureSummary))
                {
                    if (TryOpenDirectShowCapture(cameraIndex, out var dshowCapture, out var dshowSummary))
                    {
                        // The finally block disposes the DirectShow capture even when its loop
                        // throws, including on cancellation.
                        DirectShowCameraCapture? activeCapture = dshowCapture;
                        try
                        {
                            await RunDirectShowCaptureLoopAsync(cameraIndex, dshowCapture, dshowSummary, token).ConfigureAwait(false);
                        }
                        finally
                        {
                            activeCapture?.Dispose();
                        }

                        if (token.IsCancellationRequested)
                        {
                            break;
                        }

                        await Task.Delay(CameraReopenDelay, token).ConfigureAwait(false);
                        continue;
                    }

                    var errorNow = DateTimeOffset.UtcNow;
                    // A status message appears at most once per CameraErrorCooldown, and read and
                    // DirectShow errors share the same cooldown.
                    if (errorNow - _lastCameraErrorUtc >= CameraErrorCooldown)
                    {
                        _lastCameraErrorUtc = errorNow;
                        UpdateStatus("카메라를 열 수 없습니다.");
                    }
                    await Task.Delay(CameraReopenDelay, token).ConfigureAwait(false);
                    continue;
                }

                var switchToDirectShow = false;
                VideoCapture? activeCaptureCv = capture;
                try
                {
                    UpdateStatus($"카메라 연결됨 (#{cameraIndex + 1})");
                    DeviceLogger.Info($"Camera capture started: {captureSummary}.");
                    // OpenCV returns the FourCC property as a double, so it is rounded to an int
                    // before being formatted as a code.
                    _cameraFourcc = DirectShowCameraCapture.FormatFourCc((int)Math.Round(capture.Get(VideoCaptureProperties.FourCC)));
                    // The format-logged state is reset to 0 atomically for each newly opened
                    // capture.
                    Interlocked.Exchange(ref _cameraFormatLoggedState, 0);
                    // These Mats are allocated once per open capture and reused for every frame.
                    using var frame = new Mat();
                    using var rotated = new Mat();
                    using var flipped = new Mat();
                    var readFailures = 0;
                    // firstFrameUtc moves forward on every non-black sample, so the black timeout
                    // is measured from the last bright sample, not from the first frame.
                    var firstFrameUtc = DateTimeOffset.UtcNow;
                    var lastChangeUtc = DateTimeOffset.UtcNow;
                    ulong? lastSignature = null;
                    var sampleIndex = 0;

                    while (!token.IsCancellationRequested)
                    {
                        // Failures are counted consecutively, and any good frame resets the count
                        // to 0.
                        if (!capture.Read(frame) || frame.Empty())
                        {
                            readFailures++;
                            if (readFailures == 1)
                            {
                                DeviceLogger.Error($"Camera read failed: {captureSummary}.");
                            }
                            var readErrorNow = DateTimeOffset.UtcNow;
                            if (readErrorNow - _lastCameraErrorUtc >= CameraErrorCooldown)
                            {
                                _lastCameraErrorUtc = readErrorNow;
                                UpdateStatus("카메라 프레임을 불러올 수 없습니다.");
                            }
                            // After CameraReadFailureThreshold consecutive failures, the OpenCV
                            // capture is abandoned in favour of DirectShow.
                            if (readFailures >= CameraReadFailureThreshold)
                            {
                                DeviceLogger.Error($"Camera read failed {readFailures} times, reopening. ({captureSummary})");
                                switchToDirectShow = true;
                                break;
                            }
                            await Task.Delay(CameraReadRetryDelay, token).ConfigureAwait(false);
                            continue;
                        }

                        readFailures = 0;
                        // Rotation is read on every frame, so a settings change applies without
                        // reopening. The code maps 1 to 180°, 2 to 90° clockwise and 3 to 90°
                        // counterclockwise, and any other non-zero value falls back to 180°.
                        var rotation = NormalizeCameraRotation(_settings.CameraRotation);
                        var appliedFrame = frame;
                        if (rotation != 0)
                        {
                            var rotateFlag = rotation switch
                            {
                                1 => RotateFlags.Rotate180,
                                2 => RotateFlags.Rotate90Clockwise,
                                3 => RotateFlags.Rotate90Counterclockwise,
                                _ => RotateFlags.Rotate180
                            };
                            Cv2.Rotate(frame, rotated, rotateFlag);
                            appliedFrame = rotated;
                        }

                        if (_settings.CameraFlipHorizontal || _settings.CameraFlipVertical)
                        {
                            // Horizontal flip alone uses FlipMode.Y, which mirrors around the
                            // vertical axis. Vertical alone uses X, and both together use XY.
                            var mode = _settings.CameraFlipHorizontal && _settings.CameraFlipVertical
                                ? FlipMode.XY
                                : _settings.CameraFlipHorizontal ? FlipMode.Y : FlipMode.X;
                            Cv2.Flip(appliedFrame, flipped, mode);
                            appliedFrame = flipped;
                        }

                        // When no preview frame is returned, the frame is skipped entirely,
                        // including the black and stall checks.
                        var previewFrame = EnsurePreviewFrame(appliedFrame);
                        if (previewFrame is not null)
                        {
                            // Health checks run only on sampled frames, and the post-increment
                            // means frame 0 is sampled. For example, an interval of 10 samples
                            // frames 0, 10, 20 and so on.
                            if (sampleIndex++ % CameraBlackSampleInterval == 0)
                            {
                                var now = DateTimeOffset.UtcNow;
                                var avg = GetFrameAverage(previewFrame);
                                // A mean of 2.0 or below counts as black. The capture is dropped
                                // only after black samples have lasted CameraNoFrameTimeout since
                                // the last bright one.
                                if (avg <= 2.0)
                                {
                                    if (now - firstFrameUtc >= CameraNoFrameTimeout)
                                    {
                                        DeviceLogger.Error($"Camera frames appear black; switching to DirectShow. avg={avg:0.00} fourcc={_cameraFourcc}");
                                        UpdateStatus("카메라 프레임을 불러올 수 없습니다.");
                                        switchToDirectShow = true;
                                        break;
                                    }
                                }
                                else
                                {
                                    firstFrameUtc = now;
                                }

                                // Identical signatures on consecutive samples are treated as a
                                // frozen image once they persist for CameraStaleFrameTimeout. Any
                                // change resets both the signature and the timer.
                                var signature = ComputeFrameSignature(previewFrame);
                                if (lastSignature is not null && lastSignature.Value == signature)
                                {
                                    if (now - lastChangeUtc >= CameraStaleFrameTimeout)
                                    {
                                        DeviceLogger.Error($"Camera frames appear stalled; reopening. signature=0x{signature:X16} fourcc={_cameraFourcc}");
                                        UpdateStatus("카메라 프레임을 불러올 수 없습니다.");
                                        switchToDirectShow = true;
                                        break;
                                    }
                                }
                                else
                                {
                                    lastSignature = signature;
                                    lastChangeUtc = now;
                                }
                            }

                            // Exceptions from the shared preview buffer are swallowed so one bad
                            // update does not end the capture loop.
                            try
                            {
                                _previewFrameBuffer?.UpdateFromBgr(previewFrame);
                            }
                            catch (Exception)
                            {
                            }

                            var guiFrame = GetGuiPreviewFrame(previewFrame);
                            UpdatePreviewBuffer(guiFrame);
                        }
                    }
                }
                finally
                {
                    // The OpenCV capture is released before DirectShow opens the same device
                    // index.
                    activeCaptureCv?.Dispose();
                }

                // DirectShow is attempted here only after a health failure. If it cannot open,
                // control falls through to the delay and another OpenCV attempt.
                if (switchToDirectShow && !token.IsCancellationRequested
                    && TryOpenDirectShowCapture(cameraIndex, out var dshow, out var dshowCaptureSummary))
                {
                    DirectShowCameraCapture? activeCapture = dshow;
                    try
                    {
                        await RunDirectShowCaptureLoopAsync(cameraIndex, dshow, dshowCaptureSummary, token).ConfigureAwait(false);
                    }
                    finally
                    {
                        activeCapture?.Dispose();
                    }

                    if (token.IsCancellationRequested)
                    {
                        break;
                    }

                    await Task.Delay(CameraReopenDelay, token).ConfigureAwait(false);
                    continue;
                }

                if (token.IsCancellationRequested)
                {
                    break;
                }

                // This delay separates reopen attempts after an ordinary exit from the capture
                // loop.
                await Task.Delay(CameraReopenDelay, token).ConfigureAwait(false);
            }
        }
        catch (OperationCanceledException)
        {
        }
        catch (Exception ex)
        {
            DeviceLogger.ErrorWithStack("Camera loop crashed", ex);
            UpdateStatus($"카메라 오류: {ex.Message}");
        }
    }

    /// <summary>
    /// Polls a DirectShow capture for its latest frame and pushes it to the preview. It returns on
    /// cancellation, after CameraNoFrameTimeout without any frame, after CameraStaleFrameTimeout
    /// without a newer timestamp, or when the frame buffer is unavailable. The caller owns disposal
    /// of the capture.
    /// </summary>
    private async Task RunDirectShowCaptureLoopAsync(
        int cameraIndex,
        DirectShowCameraCapture capture,
        string captureSummary,
        CancellationToken token)
    {
        UpdateStatus($"카메라 연결됨 (DirectShow #{cameraIndex + 1})");
        DeviceLogger.Info($"DirectShow capture started: {captureSummary}.");
        _cameraFourcc = capture.FourCc;
        Interlocked.Exchange(ref _cameraFormatLoggedState, 0);
        // This baseline means both timeouts count from the moment the capture started.
        var lastFrameSeenUtc = DateTimeOffset.UtcNow;

        while (!token.IsCancellationRequested)
        {
            var now = DateTimeOffset.UtcNow;
            byte[]? buffer;
            int width;
            int height;
            int stride;
            bool flipVertical;
            // The no-frame timeout is measured from the last new frame, not from the first failed
            // poll.
            if (!capture.TryGetLatestFrame(out buffer, out width, out height, out stride, out flipVertical))
            {
                if (now - lastFrameSeenUtc >= CameraNoFrameTimeout)
                {
                    DeviceLogger.Error($"DirectShow no frames for {CameraNoFrameTimeout.TotalSeconds:0.##}s; reopening. ({captureSummary})");
                    if (now - _lastCameraErrorUtc >= CameraErrorCooldown)
                    {
                        _lastCameraErrorUtc = now;
                        UpdateStatus("카메라 프레임을 불러올 수 없습니다.");
                    }
                    break;
                }
                await Task.Delay(CameraReadRetryDelay, token).ConfigureAwait(false);
                continue;
            }

            // When the capture reports no timestamp (MinValue), the current time is used, so each
            // frame it returns is treated as new.
            var capturedAt = capture.LastFrameUtc == DateTimeOffset.MinValue
                ? now
                : capture.LastFrameUtc;
            // A timestamp no newer than the last one means the same frame was returned again. It
            // is still drawn, but it counts toward the stale timeout.
            if (capturedAt <= lastFrameSeenUtc)
            {
                if (now - lastFrameSeenUtc >= CameraStaleFrameTimeout)
                {
                    DeviceLogger.Error($"DirectShow frames stalled for {CameraStaleFrameTimeout.TotalSeconds:0.##}s; reopening. ({captureSummary})");
                    if (now - _lastCameraErrorUtc >= CameraErrorCooldown)
                    {
                        _lastCameraErrorUtc = now;
                        UpdateStatus("카메라 프레임을 불러올 수 없습니다.");
                    }
                    break;
                }
            }
            else
            {
                lastFrameSeenUtc = capturedAt;
            }

            // Buffers are sized to the current frame dimensions. If no frame buffer is available,
            // the loop returns so the caller can reopen the camera.
            EnsureDirectShowFrameBuffers(width, height);
            if (_directShowFrame is null)
            {
                break;
            }

            // The copy takes the row stride into account when filling the Mat.
            CopyDirectShowFrame(buffer, width, height, stride, _directShowFrame);
            var previewSource = _directShowFrame;
            // When the capture flags a frame as vertically flipped, it is mirrored around the
            // horizontal axis. If the flip buffer is unavailable, the frame is shown unflipped.
            if (flipVertical)
            {
                EnsureDirectShowFlipBuffer(width, height);
                if (_directShowFlipFrame is not null)
                {
                    Cv2.Flip(_directShowFrame, _directShowFlipFrame, FlipMode.X);
                    previewSource = _directShowFlipFrame;
                }
            }

            var previewFrame = EnsurePreviewFrame(previewSource);
            if (previewFrame is not null)
            {
                try
                {
                    _previewFrameBuffer?.UpdateFromBgr(previewFrame);
                }
                catch (Exception)
                {
                }
                var guiFrame = GetGuiPreviewFrame(previewFrame);
                UpdatePreviewBuffer(guiFrame);
            }
        }
    }
}
