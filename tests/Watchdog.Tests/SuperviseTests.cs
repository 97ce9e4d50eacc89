/*
 * Drives the built watchdog through a Sandbox and checks its supervision loop from the outside:
 * the throttled restart, the stop-signal hold and its 12-hour expiry, the update hold with its
 * first-pass exception and 10-second limit, removal of a stale marker, and cleanup of duplicate
 * and stray instances. Every test shares one collection with parallelization off. The collection
 * fixture holds a lock file under /tmp for the collection's lifetime, so test runs from separate
 * checkouts never run watchdogs at the same time.
 */
using System.Diagnostics;
using Xunit;

namespace Kiosk.Watchdog.Tests;

// One watchdog at a time: it takes a machine-wide named mutex, so test runs from several checkouts
// take turns through a lock file.
[CollectionDefinition("supervise", DisableParallelization = true)]
public class SuperviseCollection : ICollectionFixture<SuperviseCollection.MachineLock>
{
    public sealed class MachineLock : IDisposable
    {
        /// <summary>
        /// Held open with no sharing until Dispose, which lets the next run take the lock.
        /// </summary>
        private readonly FileStream _lock;

        public MachineLock()
        {
            // The open is retried every 500 ms for up to five minutes. After that, the exception
            // filter is false and the IOException propagates.
            var until = DateTime.UtcNow.AddMinutes(5);
            while (true)
            {
                try
                {
                    // FileShare.None makes this open fail with an IOException while another
                    // process holds the file.
                    _lock = new FileStream("/tmp/kiosk-watchdog-tests.lock", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None);
                    return;
                }
                catch (IOException) when (DateTime.UtcNow < until)
                {
                    Thread.Sleep(500);
                }
            }
        }

        public void Dispose()
        {
            _lock.Dispose();
        }
    }
}

[Collection("supervise")]
public class SuperviseTests
{
    [Fact]
    public void Supervise_StartsTheTarget_AndAfterItDiesStartsItAgainOncePerCooldown()
    {
        using var sb = new Sandbox();
        var baseDir = sb.Make("base");
        // Explicit --target, --base and --state arguments, so the log is written under baseDir
        // instead of AppDir.
        sb.Watchdog("--target", sb.TargetPath, "--base", baseDir, "--state", Path.Combine(sb.Root, "state.json"));

        Sandbox.WaitFor(() => sb.Targets().Length == 1, 5, "the first start");
        var firstStart = DateTime.UtcNow;
        var first = sb.Targets()[0];
        Process.GetProcessById(first).Kill();

        // Right after the kill the watchdog logs a throttle message and starts nothing.
        Sandbox.WaitFor(() => sb.Log(baseDir).Contains("Restart throttled"), 5, "the throttle");
        Assert.Empty(sb.Targets());
        // Sandbox.WaitFor triples its limit, so 30 seconds becomes 90.
        Sandbox.WaitFor(() => sb.Targets().Length == 1, 30, "the restart");
        // More than 18 seconds between the first start and the restart shows the cooldown was
        // applied.
        Assert.True(DateTime.UtcNow - firstStart > TimeSpan.FromSeconds(18));
        Assert.NotEqual(first, sb.Targets()[0]);
        Assert.Contains("Watchdog started.", sb.Log(baseDir));
    }

    [Fact]
    public void StopSignal_HoldsTheTargetWhileFresh_AndIsDeletedOnceOlderThan12Hours()
    {
        using var sb = new Sandbox();
        var stop = Path.Combine(sb.AppDir, "kiosk.stop");
        File.WriteAllText(stop, "");
        // Only the target path is passed as a positional argument, so the log and stop file are
        // looked up under AppDir.
        sb.Watchdog(sb.TargetPath);

        // More than two parts means the message appeared at least twice, so the hold lasted at
        // least two passes.
        Sandbox.WaitFor(() => sb.Log().Split("Stop signal detected").Length > 2, 8, "two held passes");
        Assert.Empty(sb.Targets());

        // Back-dated 13 hours, past the 12-hour limit, so the next pass deletes the file and
        // starts the target.
        File.SetLastWriteTimeUtc(stop, DateTime.UtcNow.AddHours(-13));
        Sandbox.WaitFor(() => sb.Targets().Length == 1, 5, "the start after the stale signal");
        Assert.False(File.Exists(stop));
        Assert.Contains("Deleted stale stop signal", sb.Log());
    }

    [Fact]
    public void UpdateHold_IsIgnoredOnFirstPass_HoldsWhileFresh_AndFreesADownTargetOnceTheMarkerIsOlderThan10s()
    {
        using var sb = new Sandbox();
        // The target is already running when the watchdog starts, and the state shows a fresh
        // pending "2.0".
        var running = sb.Start(sb.TargetPath);
        Sandbox.WriteState(sb.StatePath, "2.0", DateTimeOffset.UtcNow);
        sb.Watchdog(sb.TargetPath);

        Sandbox.WaitFor(() => sb.Log().Contains("Pending update detected; holding restart."), 8, "the pending hold");
        Assert.Contains("Update hold ignored on first pass.", sb.Log());

        // Only log text written after this point is checked below.
        var mark = sb.Log().Length;
        File.WriteAllText(sb.MarkerPath, "");
        // Back-dated six seconds, the marker passes the ten-second age a few seconds after the
        // kill.
        File.SetLastWriteTimeUtc(sb.MarkerPath, DateTime.UtcNow.AddSeconds(-6));
        running.Kill();
        running.WaitForExit();
        Sandbox.WaitFor(() => sb.Targets().Length == 1, 12, "the restart once the marker aged");
        var after = sb.Log()[mark..];
        var held = after.IndexOf("Update marker detected; holding restart.", StringComparison.Ordinal);
        // The hold message must appear (index 0 or more) and come before the allow message. If the
        // allow message is missing, IndexOf returns -1 and the range check fails.
        Assert.InRange(held, 0, after.IndexOf("Update marker present but target down; allowing restart.", StringComparison.Ordinal));
    }

    [Fact]
    public void StaleUpdateMarkerIsDeleted_AndAStalePendingVersionHoldsNothing()
    {
        using var sb = new Sandbox();
        sb.Start(sb.TargetPath);
        File.WriteAllText(sb.MarkerPath, "");
        File.SetLastWriteTimeUtc(sb.MarkerPath, DateTime.UtcNow.AddHours(-1));
        // Both the marker and the pending version's check time are an hour old.
        Sandbox.WriteState(sb.StatePath, "2.0", DateTimeOffset.UtcNow.AddHours(-1));
        sb.Watchdog(sb.TargetPath);

        Sandbox.WaitFor(() => !File.Exists(sb.MarkerPath), 5, "the stale marker's removal");
        // A few more passes run, and none of them may log any kind of hold.
        Thread.Sleep(3500);
        Assert.Contains("Deleted stale update marker", sb.Log());
        Assert.DoesNotContain("hold", sb.Log());
    }

    [Fact]
    public void DuplicateAndStrayTargetInstancesAreTerminated_ThenOneIsStarted()
    {
        using var sb = new Sandbox();
        // The stray copy has the same name as the target but sits at a different path.
        var stray = Path.Combine(sb.Make("old"), sb.TargetName);
        File.Copy(sb.TargetPath, stray);
        var olds = new[] { sb.Start(sb.TargetPath), sb.Start(sb.TargetPath), sb.Start(stray) };
        Sandbox.WaitFor(() => sb.Targets().Length == 3, 5, "three instances");
        sb.Watchdog(sb.TargetPath);

        // All three old instances must exit and be replaced by a single new one.
        Sandbox.WaitFor(() => olds.All(p => p.HasExited) && sb.Targets().Length == 1, 10, "one fresh instance");
        Assert.DoesNotContain(sb.Targets()[0], olds.Select(p => p.Id));
        Assert.Contains("Stale target processes detected (1)", sb.Log());
        // One instance is counted as stale (the other path) and two as duplicates (the target
        // path).
        Assert.Contains("Duplicate target instances detected (2)", sb.Log());
    }
}
