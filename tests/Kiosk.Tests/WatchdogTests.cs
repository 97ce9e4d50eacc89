/*
 * Runs the kiosk host as separate processes in watchdog mode (--watchdog) or bootstrap mode
 * (--ensure-watchdog). Targets are copies of /bin/cat or /bin/true under random names in a
 * per-test folder, so Live finds only this test's processes. Starts counts the restart messages in
 * the shared log. Dispose deletes the stop file, clears the update marker, and kills every host
 * and every target still alive.
 */
using System.Diagnostics;
using kiosk;
using Xunit;

namespace Kiosk.Tests;

// The kiosk's internal watchdog (--watchdog <targetExe> <statePath>) in processes of its own, run by the test host
// (kioskhost). A target is a copy of /bin/cat: its process name and main module match its path, and it keeps
// running on the stdin pipe it inherits from the host.
public class WatchdogTests : IDisposable
{
    private const string Host = "kioskhost";
    private static readonly string StopFile = Path.Combine(Profile.BaseDir, "kiosk.stop");
    private readonly List<Process> _hosts = new();
    private readonly string _app = Profile.Make("wd-" + Guid.NewGuid().ToString("N")[..8]);
    private readonly string _state = Path.Combine(Profile.Root, "wd.state.json");

    private string Target(string program)
    {
        // The random eight-character name keeps one test's target from matching another test's
        // processes by name.
        var path = Path.Combine(_app, "kt" + Guid.NewGuid().ToString("N")[..8]);
        File.Copy(program, path);
        return path;
    }

    private Process StartHost(params string[] args)
    {
        // RedirectStandardInput gives the host a stdin pipe, which a cat target inherits and keeps
        // running on.
        var startInfo = new ProcessStartInfo(Path.Combine(Profile.BaseDir, Host)) { UseShellExecute = false, RedirectStandardInput = true };
        foreach (var arg in args)
        {
            startInfo.ArgumentList.Add(arg);
        }
        var process = Process.Start(startInfo)!;
        _hosts.Add(process);
        return process;
    }

    private static int[] Live(string target) => Profile.Live(Path.GetFileName(target));

    /// <summary>
    /// The number of parts minus one is the number of occurrences. For example, two restart lines
    /// give three parts, so the count is 2.
    /// </summary>
    private static int Starts() => Profile.ReadLog().Split("Watchdog restarted target process.").Length - 1;

    public void Dispose()
    {
        File.Delete(StopFile);
        UpdateState.ClearUpdateMarker();
        foreach (var pid in Profile.Live(Host))
        {
            Profile.Kill(pid);
        }
        foreach (var file in Directory.GetFiles(_app))
        {
            foreach (var pid in Live(file))
            {
                Profile.Kill(pid);
            }
        }
    }

    [Fact]
    public void Watchdog_StartsTheTarget_RestartsIt_AndHoldsForAStopSignalOrAnUpdate()
    {
        var target = Target("/bin/cat");
        StartHost("--watchdog", target, _state);
        Profile.WaitFor(() => Live(target).Length == 1, 5, "the first start");

        var first = Live(target)[0];
        Profile.Kill(first);
        // The list pattern requires exactly one live target whose PID differs from the one just
        // killed.
        Profile.WaitFor(() => Live(target) is [var pid] && pid != first, 8, "the restart");

        File.WriteAllText(StopFile, "");
        Profile.Kill(Live(target)[0]);
        // Seven seconds with the stop file present and no target running shows the stop file holds
        // restarts.
        Thread.Sleep(7000);
        Assert.Empty(Live(target));
        File.Delete(StopFile);
        Profile.WaitFor(() => Live(target).Length == 1, 8, "the start after the stop signal");

        UpdateState.CreateUpdateMarker();
        Profile.Kill(Live(target)[0]);
        // The same hold, this time caused by the update marker.
        Thread.Sleep(7000);
        Assert.Empty(Live(target));
        UpdateState.ClearUpdateMarker();
        Profile.WaitFor(() => Live(target).Length == 1, 8, "the start after the update");
    }

    [Fact]
    public void Watchdog_DuringAnUpdate_StartsAFailingTargetOnlyOnItsFirstPass()
    {
        // /bin/true exits at once, so every pass finds the target down.
        var target = Target("/bin/true");
        UpdateState.CreateUpdateMarker();
        var before = Starts();

        StartHost("--watchdog", target, _state);
        Thread.Sleep(8000);

        // Exactly one start in eight seconds: the first pass ignores the marker and later passes
        // hold.
        Assert.Equal(before + 1, Starts());
        Assert.Contains("Update hold ignored on first pass.", Profile.ReadLog());
    }

    [Fact]
    public void EnsureStarted_LeavesAWatchdogThatRestartsTheKiosk_AndOneTakesOverAfterAWatchdogDied()
    {
        // The command line tells kiosks from watchdogs, because both run as the same host program.
        static int[] Kiosks() => Profile.Live(Host, cmd => !cmd.Contains("--watchdog"));
        static int[] Watchdogs() => Profile.Live(Host, cmd => cmd.Contains("--watchdog"));

        var kiosk = StartHost("--ensure-watchdog");
        Profile.WaitFor(() => Watchdogs().Length == 1, 5, "the watchdog");
        // The pause checks that no second watchdog appears after the first one.
        Thread.Sleep(1500);
        Assert.Single(Watchdogs());

        kiosk.Kill();
        kiosk.WaitForExit();
        Profile.WaitFor(() => Kiosks().Length == 1, 8, "the kiosk restarted by its watchdog");

        // A watchdog killed while it holds its mutex leaves the mutex abandoned.
        Profile.Kill(Watchdogs()[0]);
        // A fresh bootstrap must end with exactly one watchdog, even though the killed watchdog
        // left its mutex abandoned.
        StartHost("--ensure-watchdog");
        Profile.WaitFor(() => Watchdogs().Length == 1, 5, "the new watchdog");
        Thread.Sleep(1500);
        Assert.Single(Watchdogs());
    }
}
