/*
 * Tests SettingsStore's load and save paths. These cover the config in the profile's Documents
 * folder with a backup copy, defaults written when nothing exists, and restore from the backup
 * when the config is missing or malformed. They also cover moving legacy configs from the base
 * folder and ~/.config/kiosk-app, and SaveUser's merge of IoT fields. The constructor and Dispose
 * both clear all these files, so each test starts from none, whatever the previous test left.
 */
using System.Text.Json;
using kiosk;
using Xunit;

namespace Kiosk.Tests;

public class SettingsStoreTests : IDisposable
{
    /// <summary>
    /// Read once. Profile has already pointed HOME at the test profile, so this path lies under its
    /// Documents folder.
    /// </summary>
    private static readonly string ConfigPath = SettingsStore.ConfigPathForWrite;
    private static readonly string LegacyBase = Path.Combine(Profile.BaseDir, "config.json");
    private static readonly string LegacyAppData = Path.Combine(Profile.Home, ".config", "kiosk-app", "config.json");

    public SettingsStoreTests()
    {
        Dispose();
    }

    public void Dispose()
    {
        // Whole folders are removed, so any files beside the config there go too.
        foreach (var dir in new[] { Path.GetDirectoryName(ConfigPath)!, Path.GetDirectoryName(LegacyAppData)! })
        {
            if (Directory.Exists(dir))
            {
                Directory.Delete(dir, true);
            }
        }
        File.Delete(LegacyBase);
    }

    private static void Write(string path, AppSettings settings)
    {
        Directory.CreateDirectory(Path.GetDirectoryName(path)!);
        File.WriteAllText(path, JsonSerializer.Serialize(settings));
    }

    [Fact]
    public void SaveThenLoad_KeepsTheSettings_InTheDocumentsFolderWithABackup()
    {
        Assert.StartsWith(Path.Combine(Profile.Home, "Documents"), ConfigPath);
        // Three fields get non-default values, so the round trip proves they were stored.
        SettingsStore.Save(new AppSettings { SipServer = "sip.store.test", CameraRotation = 2, AudioOutputDeviceIndex = 1 });

        var loaded = SettingsStore.Load();

        Assert.Equal("sip.store.test", loaded.SipServer);
        Assert.Equal(2, loaded.CameraRotation);
        Assert.Equal(1, loaded.AudioOutputDeviceIndex);
        // After Save, the backup holds the same text as the config.
        Assert.Equal(File.ReadAllText(ConfigPath), File.ReadAllText(SettingsStore.ConfigBackupPath));
    }

    [Fact]
    public void Load_WithoutAnyFile_GivesTheDefaultsAndWritesThem()
    {
        var loaded = SettingsStore.Load();

        Assert.Equal("1234", loaded.Password);
        Assert.Equal(-1, loaded.AudioInputDeviceIndex);
        Assert.Equal("1234", JsonSerializer.Deserialize<AppSettings>(File.ReadAllText(ConfigPath))!.Password);
    }

    [Fact]
    public void Load_WhenTheConfigIsGoneOrMalformed_RestoresTheBackup()
    {
        SettingsStore.Save(new AppSettings { RecipientNumber = "1001" });
        // Only the config is deleted; Load rebuilds it from the backup.
        File.Delete(ConfigPath);

        var loaded = SettingsStore.Load();

        Assert.Equal("1001", loaded.RecipientNumber);
        Assert.Equal("1001", JsonSerializer.Deserialize<AppSettings>(File.ReadAllText(ConfigPath))!.RecipientNumber);

        // Truncated JSON is handled the same way as a missing file.
        File.WriteAllText(ConfigPath, "{\"RecipientNumber\":");
        Assert.Equal("1001", SettingsStore.Load().RecipientNumber);
        Assert.Equal("1001", JsonSerializer.Deserialize<AppSettings>(File.ReadAllText(ConfigPath))!.RecipientNumber);
    }

    [Fact]
    public void Load_MovesALegacyConfig_TheBaseFolderOneBeforeTheAppDataOne()
    {
        // Both legacy files exist, and the base-folder one is taken.
        Write(LegacyAppData, new AppSettings { SipServer = "from-appdata" });
        Write(LegacyBase, new AppSettings { SipServer = "from-base" });

        Assert.Equal("from-base", SettingsStore.Load().SipServer);
        Assert.Equal("from-base", JsonSerializer.Deserialize<AppSettings>(File.ReadAllText(ConfigPath))!.SipServer);

        // Clears everything, including the config just written, so the AppData file becomes the
        // only source.
        Dispose();
        Write(LegacyAppData, new AppSettings { SipServer = "from-appdata" });
        Assert.Equal("from-appdata", SettingsStore.Load().SipServer);
        Assert.True(File.Exists(ConfigPath));
    }

    [Fact]
    public void SaveUser_KeepsTheStoredIotFields_WhenTheNewOnesAreBlank()
    {
        SettingsStore.SaveUser(new AppSettings
        {
            IotLoginId = "login",
            IotStoreId = 7,
            IotStoreName = "Store 7",
            IotToken = "token-1",
            IotSecretKey = "secret-1",
            IotDeviceId = "device-1",
        });

        // The second save sets no login, store, secret or device id, so those stored values
        // survive while the token and SIP server are replaced.
        SettingsStore.SaveUser(new AppSettings { SipServer = "changed", IotToken = "token-2" });

        var loaded = SettingsStore.Load();
        Assert.Equal("changed", loaded.SipServer);
        Assert.Equal("token-2", loaded.IotToken);
        Assert.Equal("secret-1", loaded.IotSecretKey);
        Assert.Equal("device-1", loaded.IotDeviceId);
        Assert.Equal("login", loaded.IotLoginId);
        Assert.Equal(7, loaded.IotStoreId);
        Assert.Equal("Store 7", loaded.IotStoreName);
    }
}
