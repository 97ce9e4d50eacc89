/*
 * Tests PreviewFrameBuffer. Frames are taken only while EnableWebRtcFrames(true) is set and no
 * faster than the target rate. They are copied out as BGR bytes scaled within the maximum size to
 * even dimensions, and WaitForFrameAsync waits for a frame or times out.
 */
using System.Diagnostics;
using kiosk;
using OpenCvSharp;
using Xunit;

namespace Kiosk.Tests;

public class PreviewFrameBufferTests
{
    /// <summary>
    /// Mat takes rows before columns, so height comes first. The scalar is in B, G, R order.
    /// </summary>
    private static Mat Frame(int width, int height, byte b, byte g, byte r) => new(height, width, MatType.CV_8UC3, new Scalar(b, g, r));

    [Fact]
    public void Frames_PassOnlyWhenEnabled_AreRateLimited_AndCopyOutScaledToEvenSize()
    {
        using var buffer = new PreviewFrameBuffer();
        using var blue = Frame(640, 360, 200, 10, 20);
        using var red = Frame(640, 360, 5, 6, 250);

        buffer.UpdateFromBgr(blue);
        Assert.False(buffer.TryCopyBgrFrame(out _, out _, out _));

        buffer.EnableWebRtcFrames(true);
        buffer.SetTargetFps(1);
        buffer.SetMaxResolution(321, 321);
        buffer.UpdateFromBgr(blue);
        // At 1 fps the red frame arrives within the same second and is dropped, so the blue one is
        // the frame copied out.
        buffer.UpdateFromBgr(red);

        Assert.True(buffer.TryCopyBgrFrame(out var bytes, out var width, out var height));
        // Scaling 640x360 to fit 321 wide gives about 321x180.6, which is brought down to the even
        // size 320x180.
        Assert.Equal((320, 180), (width, height));
        Assert.Equal(320 * 180 * 3, bytes.Length);
        Assert.Equal(new byte[] { 200, 10, 20 }, bytes[^3..]);

        buffer.EnableWebRtcFrames(false);
        Assert.False(buffer.TryCopyBgrFrame(out _, out _, out _));
    }

    [Fact]
    public async Task WaitForFrame_ReturnsOnceAFrameArrives_AndGivesUpAfterItsTimeout()
    {
        using var buffer = new PreviewFrameBuffer();
        buffer.EnableWebRtcFrames(true);

        var clock = Stopwatch.StartNew();
        Assert.False(await buffer.WaitForFrameAsync(TimeSpan.FromMilliseconds(400)));
        // The upper bounds leave room for a slow machine.
        Assert.InRange(clock.ElapsedMilliseconds, 350, 3000);

        using var frame = Frame(64, 48, 1, 2, 3);
        var late = Task.Delay(300).ContinueWith(_ => buffer.UpdateFromBgr(frame));
        clock.Restart();
        Assert.True(await buffer.WaitForFrameAsync(TimeSpan.FromSeconds(5)));
        Assert.InRange(clock.ElapsedMilliseconds, 250, 3000);
        await late;
    }
}
