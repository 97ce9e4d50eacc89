/*
 * Checks two device-identity lookups: DeviceIdProvider.GetStableDeviceId, which also reports the
 * source it used, and DeviceIdentityResolver.ResolveDeviceId, which reads an AppSettings and its
 * IoT token. The first test adds one source after another, so each later assertion shows that the
 * newly added source outranks every source set before it. Dispose removes all of these sources
 * again, including the persisted-id folder outside the test profile when the test created it.
 */
using System.Text;
using kiosk;
using Xunit;

namespace Kiosk.Tests;

public class DeviceIdTests : IDisposable
{
    private const string PersistedDir = "/usr/share/Alrizo";
    private static readonly string AppSettingsPath = Path.Combine(Profile.BaseDir, "appsettings.json");
    /// <summary>
    /// Captured when the instance is built, before the test runs, so Dispose deletes the folder
    /// only if the test itself created it.
    /// </summary>
    private readonly bool _hadPersistedDir = Directory.Exists(PersistedDir);

    public void Dispose()
    {
        Environment.SetEnvironmentVariable("DEVICE_ID", null);
        File.Delete(AppSettingsPath);
        if (File.Exists(SettingsStore.ConfigPathForWrite))
        {
            File.Delete(SettingsStore.ConfigPathForWrite);
        }
        if (!_hadPersistedDir && Directory.Exists(PersistedDir))
        {
            Directory.Delete(PersistedDir, true);
        }
    }

    [Fact]
    public void StableDeviceId_TakesTheFirstSourceInOrder_AndPersistsAGeneratedOne()
    {
        // A "generated" source can only be seen while no id file exists, so the test will not run
        // over a real one.
        Assert.False(File.Exists(Path.Combine(PersistedDir, "device-id.txt")), "a device id is already persisted on this machine");

        var generated = DeviceIdProvider.GetStableDeviceId(out var source);
        Assert.Equal("generated", source);
        Assert.StartsWith(Environment.MachineName.Replace('.', '_'), generated);
        Assert.Equal(generated, DeviceIdProvider.GetStableDeviceId(out source));
        Assert.Equal("persisted", source);

        // The expected id shows the value trimmed and cut down to "kiosk_7". It now wins over the
        // persisted file.
        Environment.SetEnvironmentVariable("DEVICE_ID", " kiosk 7/\u03b1 ");
        Assert.Equal("kiosk_7", DeviceIdProvider.GetStableDeviceId(out source));
        Assert.Equal("env:DEVICE_ID", source);

        Directory.CreateDirectory(Path.GetDirectoryName(SettingsStore.ConfigPathForWrite)!);
        File.WriteAllText(SettingsStore.ConfigPathForWrite, "{\"device\":{\"id\":\"from-settings\"}}");
        Assert.Equal("from-settings", DeviceIdProvider.GetStableDeviceId(out source));
        Assert.Equal("settings:Device:Id", source);

        // Seventy characters come back as the first 64. This file outranks the settings store, the
        // environment and the persisted id.
        File.WriteAllText(AppSettingsPath, "{\"Device:Id\":\"" + new string('a', 70) + "\"}");
        Assert.Equal(new string('a', 64), DeviceIdProvider.GetStableDeviceId(out source));
        Assert.Equal("appsettings.json", source);
    }

    private static string Jwt(string payload)
    {
        // Base64url without padding, the encoding JWT segments use.
        static string B64(string s) => Convert.ToBase64String(Encoding.UTF8.GetBytes(s)).TrimEnd('=').Replace('+', '-').Replace('/', '_');
        // Header with alg "none", then the payload and an empty signature, so only the payload
        // carries meaning.
        return B64("{\"alg\":\"none\",\"typ\":\"JWT\"}") + "." + B64(payload) + ".";
    }

    [Fact]
    public void ResolveDeviceId_TakesIotDeviceId_ElseTheTokensDeviceClaim_ElseItsSubject()
    {
        // A set IotDeviceId wins over the token and is trimmed. A "Bearer " prefix on the token is
        // accepted, device_id outranks sub, and a value that isn't a JWT gives null.
        Assert.Equal("dev-1", DeviceIdentityResolver.ResolveDeviceId(new AppSettings { IotDeviceId = " dev-1 ", IotToken = Jwt("{\"sub\":\"x\"}") }));
        Assert.Equal("claim-7", DeviceIdentityResolver.ResolveDeviceId(new AppSettings { IotToken = "Bearer " + Jwt("{\"sub\":\"x\",\"device_id\":\"claim-7\"}") }));
        Assert.Equal("subject-9", DeviceIdentityResolver.ResolveDeviceId(new AppSettings { IotToken = Jwt("{\"sub\":\"subject-9\"}") }));
        Assert.Null(DeviceIdentityResolver.ResolveDeviceId(new AppSettings { IotToken = "not-a-jwt" }));
    }
}
