/*
 * Checks that DeviceLogger writes timestamped, levelled lines to the profile's Desktop log rather
 * than a logs folder beside the binaries. It also checks that the file is trimmed from its start
 * once it passes 10 MB.
 */
using kiosk;
using Xunit;

namespace Kiosk.Tests;

public class DeviceLoggerTests
{
    [Fact]
    public void Logger_WritesLevelledLinesToTheDesktopLog_AndKeepsTheLast9MBOnceItPasses10MB()
    {
        Assert.False(Directory.Exists(Path.Combine(Profile.BaseDir, "logs")));
        DeviceLogger.Info("hello-info");
        DeviceLogger.Error("door failed", new InvalidOperationException("bad"));

        var log = Profile.ReadLog();
        Assert.Matches(@"\d{4}-\d\d-\d\dT[^ ]+ \[INFO\] hello-info", log);
        Assert.Contains("[ERROR] door failed (InvalidOperationException: bad)", log);

        // The filler makes the file just over 10 MB. After one write, only about the last 9 MB
        // plus the new line remain.
        File.WriteAllText(Profile.LogPath, "OLDEST-LINE\n" + new string('x', 10 * 1024 * 1024) + "\n");
        DeviceLogger.Warn("after-trim");

        log = Profile.ReadLog();
        Assert.DoesNotContain("OLDEST-LINE", log);
        Assert.EndsWith("[WARN] after-trim" + Environment.NewLine, log);
        Assert.InRange(new FileInfo(Profile.LogPath).Length, 9 * 1024 * 1024, 9 * 1024 * 1024 + 200);
    }
}
