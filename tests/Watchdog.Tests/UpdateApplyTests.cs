/*
 * Runs the built watchdog in update-apply mode through Sandbox.ApplyUpdate, which waits up to 30
 * seconds for it to exit. The arguments are the staging folder, the target path, the parent PID,
 * the version key, the state path and an optional agent flag. The tests check a full apply, the
 * agent flag, when a single staging folder is unwrapped, a state file created where none existed,
 * a failed copy that restarts the target, and a missing staging folder that changes nothing.
 */
using System.Text.Json;
using Xunit;

namespace Kiosk.Watchdog.Tests;

public class UpdateApplyTests
{
    [Fact]
    public void UpdateApply_ReplacesTheInstallAfterTheParentExits_RecordsTheVersion_AndStartsTheNewTarget()
    {
        using var sb = new Sandbox();
        File.WriteAllText(Path.Combine(sb.AppDir, "config.json"), "installed config");
        File.WriteAllText(Path.Combine(sb.AppDir, "Kiosk.ControlApi.dll"), "agent 1");
        var staging = sb.Make("staging");
        // The payload sits in a single subfolder that holds the target exe, so its contents land
        // directly in AppDir. For example, lang/ko.txt ends up at AppDir/lang/ko.txt.
        var payload = sb.Make("staging", "kiosk-2.0");
        File.Copy(sb.TargetPath, Path.Combine(payload, sb.TargetName));
        File.WriteAllText(Path.Combine(payload, "config.json"), "shipped config");
        File.WriteAllText(Path.Combine(payload, "Kiosk.ControlApi.dll"), "agent 2");
        File.WriteAllText(Path.Combine(payload, "Kiosk.VncAgent.exe"), "agent 2");
        File.WriteAllText(Path.Combine(sb.Make("staging", "kiosk-2.0", "lang"), "ko.txt"), "2.0");
        // User settings under the sandbox home's Documents folder, which the apply must leave as
        // they are.
        var settings = Path.Combine(sb.Make("home", "Documents", "키오스크"), "config.json");
        File.WriteAllText(settings, "user settings");
        File.WriteAllText(sb.MarkerPath, "");
        var checkedAt = DateTimeOffset.UtcNow.AddMinutes(-1);
        Sandbox.WriteState(sb.StatePath, "2.0", checkedAt);
        var old = sb.Start(sb.TargetPath);
        // The parent exits after two seconds, and the apply waits for that exit before stopping
        // the old target.
        var parent = sb.Start("/bin/sleep", "2");

        sb.ApplyUpdate(staging, sb.TargetPath, parent.Id.ToString(), "2.0", sb.StatePath);

        Assert.True(old.HasExited);
        // The old target must not have been stopped before the parent exited.
        Assert.True(old.ExitTime >= parent.ExitTime, "the target was stopped before the parent exited");
        Assert.Equal("2.0", File.ReadAllText(Path.Combine(sb.AppDir, "lang", "ko.txt")));
        // The installed config and agent survive, and no new agent file is added, because no agent
        // flag was passed.
        Assert.Equal("installed config", File.ReadAllText(Path.Combine(sb.AppDir, "config.json")));
        Assert.Equal("agent 1", File.ReadAllText(Path.Combine(sb.AppDir, "Kiosk.ControlApi.dll")));
        Assert.False(File.Exists(Path.Combine(sb.AppDir, "Kiosk.VncAgent.exe")));
        Assert.Equal("user settings", File.ReadAllText(settings));
        Assert.False(File.Exists(sb.MarkerPath));
        Assert.False(Directory.Exists(staging));
        using (var state = JsonDocument.Parse(File.ReadAllText(sb.StatePath)))
        {
            Assert.Equal("2.0", state.RootElement.GetProperty("LastAppliedVersion").GetString());
            Assert.Equal(JsonValueKind.Null, state.RootElement.GetProperty("PendingVersion").ValueKind);
            // LastCheckedAtUtc keeps its earlier value while the version fields change.
            Assert.Equal(checkedAt, state.RootElement.GetProperty("LastCheckedAtUtc").GetDateTimeOffset());
        }
        Sandbox.WaitFor(() => sb.Targets().Length == 1, 5, "the new target");
        Assert.NotEqual(old.Id, sb.Targets()[0]);
        Assert.Contains("Updated process started.", sb.Log());
    }

    [Theory]
    [InlineData("include-agent", true)]
    [InlineData("0", false)]
    public void UpdateApply_CopiesAgentFilesOnlyWhenTheFlagAsksForThem(string flag, bool copied)
    {
        using var sb = new Sandbox();
        var staging = sb.Make("staging");
        File.WriteAllText(Path.Combine(staging, sb.TargetName), "new");
        File.WriteAllText(Path.Combine(staging, "Kiosk.ControlApi.dll"), "agent");
        File.WriteAllText(Path.Combine(staging, "Kiosk.VncAgent.exe"), "agent");

        // "include-agent" copies the agent files. Any other value, here "0", leaves them in
        // staging.
        sb.ApplyUpdate(staging, sb.TargetPath, "0", "2.0", sb.StatePath, flag);

        Assert.Equal(copied, File.Exists(Path.Combine(sb.AppDir, "Kiosk.ControlApi.dll")));
        Assert.Equal(copied, File.Exists(Path.Combine(sb.AppDir, "Kiosk.VncAgent.exe")));
    }

    [Theory]
    [InlineData(true)]
    [InlineData(false)]
    public void UpdateApply_UnwrapsOnlyASingleFolderThatHoldsTheExe_AndCreatesAMissingStateFile(bool exeAtRoot)
    {
        using var sb = new Sandbox();
        var staging = sb.Make("staging");
        var folder = sb.Make("staging", "pkg");
        File.WriteAllText(Path.Combine(folder, "readme.txt"), "2.0");
        // With the exe at the staging root, pkg is kept as a subfolder. Without it, pkg is the
        // only entry but holds no exe, so it is not unwrapped either.
        if (exeAtRoot)
        {
            File.WriteAllText(Path.Combine(staging, sb.TargetName), "new");
            File.WriteAllText(Path.Combine(folder, sb.TargetName), "new");
        }
        // The state folder does not exist, and the apply creates the state file there.
        var statePath = Path.Combine(sb.Root, "state", "update.state.json");

        sb.ApplyUpdate(staging, sb.TargetPath, "0", "2.0", statePath);

        Assert.True(File.Exists(Path.Combine(sb.AppDir, "pkg", "readme.txt")));
        using var state = JsonDocument.Parse(File.ReadAllText(statePath));
        Assert.Equal("2.0", state.RootElement.GetProperty("LastAppliedVersion").GetString());
    }

    [Fact]
    public void UpdateApply_ThatFailsToCopyAFile_StartsTheTargetAgain()
    {
        using var sb = new Sandbox();
        var staging = sb.Make("staging");
        File.WriteAllText(Path.Combine(staging, "ko.txt"), "2.0");
        // A folder where the update brings a file stops the copy.
        sb.Make("app", "ko.txt");
        File.WriteAllText(sb.MarkerPath, "");
        var old = sb.Start(sb.TargetPath);

        sb.ApplyUpdate(staging, sb.TargetPath, "0", "2.0", sb.StatePath);

        // Even though the copy fails, the old target is stopped, the marker is removed and the
        // target is started again.
        Assert.True(old.HasExited);
        Assert.Contains("Update apply failed", sb.Log());
        Assert.False(File.Exists(sb.MarkerPath));
        Sandbox.WaitFor(() => sb.Targets().Length == 1, 5, "the target");
    }

    [Fact]
    public void UpdateApply_WithoutAStagingFolder_LeavesTargetAndStateAlone()
    {
        using var sb = new Sandbox();
        Sandbox.WriteState(sb.StatePath, "2.0", DateTimeOffset.UtcNow);
        var running = sb.Start(sb.TargetPath);

        // A staging path that does not exist.
        sb.ApplyUpdate(Path.Combine(sb.Root, "missing"), sb.TargetPath, "0", "2.0", sb.StatePath);

        // The running target is not stopped, and the pending version stays "2.0".
        Assert.False(running.HasExited);
        Assert.Contains("\"PendingVersion\":\"2.0\"", File.ReadAllText(sb.StatePath));
        Assert.Contains("Staging directory missing", sb.Log());
    }
}
