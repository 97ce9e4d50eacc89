/*
 * Runs UpdateApplier.TryHandleUpdateApply in-process with the same argument list the kiosk passes.
 * The constructor stages a kiosk shell script that writes its working directory to started.txt,
 * plus a library, a nested file, a config.json, two agent files, a state file pending "2.0", the
 * update marker, and user settings holding "user". Dispose clears the marker and deletes the state
 * file. The tests cover a full apply, an apply whose copy fails, the agent flag, and a target
 * under the temp folder.
 */
using System.Text.Json;
using kiosk;
using Xunit;

namespace Kiosk.Tests;

// --update-apply <stagingDir> <targetExe> <parentPid> <versionKey> <statePath> [includeAgent], as the kiosk runs it.
public class UpdateApplyTests : IDisposable
{
    private readonly string _app = Profile.Make("app-" + Guid.NewGuid().ToString("N"));
    private readonly string _staging = Profile.Make("staging-" + Guid.NewGuid().ToString("N"));
    private readonly string _state = Path.Combine(Profile.Root, "update.state.json");

    public UpdateApplyTests()
    {
        Directory.CreateDirectory(Path.Combine(_staging, "sub"));
        File.WriteAllText(Path.Combine(_app, "kiosk"), "old");
        // The new kiosk notes where it was started.
        File.WriteAllText(Path.Combine(_staging, "kiosk"), "#!/bin/sh\npwd > started.txt\n");
        // Mode 0755: the owner can read, write and run the file, and everyone else can read and
        // run it, so the staged script can be started.
        File.SetUnixFileMode(Path.Combine(_staging, "kiosk"), (UnixFileMode)0b111_101_101);
        File.WriteAllText(Path.Combine(_staging, "kiosk.dll"), "new");
        File.WriteAllText(Path.Combine(_staging, "sub", "data.txt"), "new");
        File.WriteAllText(Path.Combine(_staging, "config.json"), "{\"SipServer\":\"staged\"}");
        File.WriteAllText(Path.Combine(_staging, "Kiosk.ControlApi.exe"), "agent");
        File.WriteAllText(Path.Combine(_staging, "Kiosk.VncAgent.dll"), "agent");
        File.WriteAllText(_state, JsonSerializer.Serialize(new UpdateState { LastAppliedVersion = "1.0", PendingVersion = "2.0" }));
        UpdateState.CreateUpdateMarker();
        SettingsStore.SaveUser(new AppSettings { SipServer = "user" });
    }

    public void Dispose()
    {
        UpdateState.ClearUpdateMarker();
        File.Delete(_state);
    }

    private bool Apply(string target, params string[] flag)
    {
        // The parent PID is "0" and the version key is "2.0". Any flag, such as "include-agent",
        // is appended as the optional last argument.
        return UpdateApplier.TryHandleUpdateApply(new[] { "--update-apply", _staging, target, "0", "2.0", _state }.Concat(flag).ToArray());
    }

    [Fact]
    public void Apply_CopiesTheStagedFiles_KeepsTheConfig_RecordsTheVersion_AndStartsTheNewKiosk()
    {
        Assert.True(Apply(Path.Combine(_app, "kiosk")));

        Profile.WaitFor(() => File.Exists(Path.Combine(_app, "started.txt")), 5, "the new kiosk");
        // started.txt holds the script's working directory, which shows the new kiosk was started
        // in the app folder.
        Assert.Equal(_app, File.ReadAllText(Path.Combine(_app, "started.txt")).Trim());
        Assert.Equal("new", File.ReadAllText(Path.Combine(_app, "kiosk.dll")));
        Assert.Equal("new", File.ReadAllText(Path.Combine(_app, "sub", "data.txt")));
        // Without the agent flag, config.json and both agent files stay in staging. The user's
        // settings still read "user", not "staged".
        Assert.False(File.Exists(Path.Combine(_app, "config.json")));
        Assert.False(File.Exists(Path.Combine(_app, "Kiosk.ControlApi.exe")));
        Assert.False(File.Exists(Path.Combine(_app, "Kiosk.VncAgent.dll")));
        Assert.Equal("user", SettingsStore.Load().SipServer);

        var state = UpdateState.Load(_state);
        Assert.Equal("2.0", state.LastAppliedVersion);
        Assert.Null(state.PendingVersion);
        Assert.False(UpdateState.IsUpdateInProgress());
        Assert.False(Directory.Exists(_staging));
        // Staging is removed and no config backup is left in the temp folder.
        Assert.Empty(Directory.GetFiles(Path.GetTempPath(), "kiosk-config-backup-*"));
    }

    [Fact]
    public void Apply_ThatFailsToCopyAFile_StartsTheKioskAgain()
    {
        // The installed kiosk notes where it was started, too; a folder where the update brings a file stops the copy.
        File.Copy(Path.Combine(_staging, "kiosk"), Path.Combine(_app, "kiosk"), true);
        File.SetUnixFileMode(Path.Combine(_app, "kiosk"), (UnixFileMode)0b111_101_101);
        // A directory named kiosk.dll blocks the staged file of that name from being copied.
        Directory.CreateDirectory(Path.Combine(_app, "kiosk.dll"));

        // The call still returns true when the copy fails.
        Assert.True(Apply(Path.Combine(_app, "kiosk")));

        Profile.WaitFor(() => File.Exists(Path.Combine(_app, "started.txt")), 5, "the kiosk");
        Assert.False(UpdateState.IsUpdateInProgress());
        // The marker is cleared, but the pending version stays "2.0" because nothing was applied.
        Assert.Equal("2.0", UpdateState.Load(_state).PendingVersion);
        Assert.Equal("user", SettingsStore.Load().SipServer);
    }

    [Fact]
    public void Apply_WithTheAgentFlag_AlsoCopiesTheAgentFiles()
    {
        Assert.True(Apply(Path.Combine(_app, "kiosk"), "include-agent"));

        Assert.Equal("agent", File.ReadAllText(Path.Combine(_app, "Kiosk.ControlApi.exe")));
        Assert.Equal("agent", File.ReadAllText(Path.Combine(_app, "Kiosk.VncAgent.dll")));
    }

    [Fact]
    public void Apply_RefusesATargetUnderTemp_AndChangesNothing()
    {
        var target = Path.Combine(Path.GetTempPath(), "kiosk");

        // A target under the temp folder is refused, yet the call still returns true.
        Assert.True(Apply(target));

        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "kiosk.dll")));
        Assert.True(Directory.Exists(_staging));
        // The refusal touches nothing: staging, the marker and the pending version all remain.
        Assert.True(UpdateState.IsUpdateInProgress());
        Assert.Equal("2.0", UpdateState.Load(_state).PendingVersion);
    }
}
