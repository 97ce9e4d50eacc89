/*
 * Resolves a kiosk device index to a Core Audio end point by matching the waveIn/waveOut product
 * name against the active end points' friendly names. It then either makes that end point the
 * Windows default or lifts its mute and volume. Each public method creates its own
 * MMDeviceEnumerator and disposes the end points it opens. Exceptions are caught, logged through
 * DeviceLogger and turned into false.
 */
using System;
using System.Linq;
using System.Runtime.InteropServices;
using NAudio.CoreAudioApi;
using NAudio.Wave;

namespace kiosk;

/// <summary>
/// Keeps Windows' audio end points in line with the kiosk's device settings. The settings hold waveIn/waveOut
/// indices (-1 = the default device); parts that only use Windows' default end point (the WebRTC library) get the
/// same device by making it the default, and a muted or silent speaker is made audible.
/// Where there are no audio end points (not Windows) every call logs and returns false.
/// </summary>
public static class AudioDeviceSwitcher
{
    /// <summary>
    /// Scalar volume (0–1) that MakeAudible raises a quieter speaker to: a level of 0.1 becomes
    /// 0.3, while 0.5 is left alone.
    /// </summary>
    private const float AudibleVolumeFloor = 0.3f;

    public static void LogDeviceSnapshot(int inputDeviceIndex, int outputDeviceIndex)
    {
        try
        {
            // These lists are lazy and are only enumerated inside string.Join, so a failing
            // capability query is still caught below.
            var inputs = Enumerable.Range(0, WaveIn.DeviceCount).Select(i => $"{i}:{WaveIn.GetCapabilities(i).ProductName}");
            var outputs = Enumerable.Range(0, WaveOut.DeviceCount).Select(i => $"{i}:{WaveOut.GetCapabilities(i).ProductName}");
            using var enumerator = new MMDeviceEnumerator();
            DeviceLogger.Info(
                $"Audio devices: input={inputDeviceIndex} [{string.Join("; ", inputs)}] default={DefaultName(enumerator, DataFlow.Capture)}; " +
                $"output={outputDeviceIndex} [{string.Join("; ", outputs)}] default={DefaultName(enumerator, DataFlow.Render)}");
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Audio device snapshot failed", ex);
        }
    }

    public static bool TryAlignCaptureDevice(int deviceIndex) => TryAlign(DataFlow.Capture, deviceIndex);

    public static bool TryAlignRenderDevice(int deviceIndex) => TryAlign(DataFlow.Render, deviceIndex);

    /// <summary>Unmutes the speaker; with <paramref name="force"/> also raises a near-silent volume.</summary>
    public static bool TryEnsureRenderDeviceAudible(int outputDeviceIndex, bool force, string reason)
    {
        // A negative index checks the default multimedia speaker (see FindEndpoint). An index with
        // no matching end point returns false without logging.
        try
        {
            using var enumerator = new MMDeviceEnumerator();
            using var device = FindEndpoint(enumerator, DataFlow.Render, outputDeviceIndex);
            return device != null && MakeAudible(device, force, reason);
        }
        catch (Exception ex)
        {
            DeviceLogger.Error($"Speaker check failed ({reason})", ex);
            return false;
        }
    }

    /// <summary>
    /// Walks every active speaker with force on, so each one is unmuted and lifted to the floor.
    /// The result is true if at least one changed.
    /// </summary>
    public static bool TryForceUnmuteAllRenderAudio(string reason)
    {
        try
        {
            using var enumerator = new MMDeviceEnumerator();
            var changed = false;
            foreach (var device in enumerator.EnumerateAudioEndPoints(DataFlow.Render, DeviceState.Active))
            {
                using (device)
                {
                    changed |= MakeAudible(device, true, reason);
                }
            }

            return changed;
        }
        catch (Exception ex)
        {
            DeviceLogger.Error($"Speaker unmute failed ({reason})", ex);
            return false;
        }
    }

    /// <summary>
    /// A negative index means the settings ask for the system default, so nothing is switched and
    /// false is returned.
    /// </summary>
    private static bool TryAlign(DataFlow flow, int deviceIndex)
    {
        if (deviceIndex < 0)
        {
            return false;
        }

        try
        {
            using var enumerator = new MMDeviceEnumerator();
            using var device = FindEndpoint(enumerator, flow, deviceIndex);
            if (device == null)
            {
                DeviceLogger.Info($"Audio align: no {flow} end point for device {deviceIndex}");
                return false;
            }

            // Only the communications default is compared. When it already is this end point, true
            // is returned even if the console or multimedia defaults point elsewhere.
            if (enumerator.HasDefaultAudioEndpoint(flow, Role.Communications))
            {
                using var current = enumerator.GetDefaultAudioEndpoint(flow, Role.Communications);
                if (current.ID == device.ID)
                {
                    return true;
                }
            }

            var policy = (IPolicyConfig)new PolicyConfigClient();
            try
            {
                // Roles are set in this order, and a failing HRESULT throws at once. Earlier roles
                // then stay switched, later ones keep their old default, and the catch below
                // returns false.
                foreach (var role in new[] { Role.Console, Role.Multimedia, Role.Communications })
                {
                    Marshal.ThrowExceptionForHR(policy.SetDefaultEndpoint(device.ID, role));
                }
            }
            finally
            {
                Marshal.ReleaseComObject(policy);
            }

            DeviceLogger.Info($"Audio align: default {flow} end point is now {device.FriendlyName}");
            return true;
        }
        catch (Exception ex)
        {
            DeviceLogger.Error($"Audio align failed ({flow} {deviceIndex})", ex);
            return false;
        }
    }

    /// <summary>
    /// Returns an end point the caller must dispose, or null. A negative index gives the multimedia
    /// default; an index at or past the wave device count gives null.
    /// </summary>
    private static MMDevice? FindEndpoint(MMDeviceEnumerator enumerator, DataFlow flow, int deviceIndex)
    {
        if (deviceIndex < 0)
        {
            return enumerator.HasDefaultAudioEndpoint(flow, Role.Multimedia)
                ? enumerator.GetDefaultAudioEndpoint(flow, Role.Multimedia)
                : null;
        }

        var count = flow == DataFlow.Render ? WaveOut.DeviceCount : WaveIn.DeviceCount;
        if (deviceIndex >= count)
        {
            return null;
        }

        // A waveIn/waveOut name is the end point's friendly name cut to 31 characters.
        var name = flow == DataFlow.Render
            ? WaveOut.GetCapabilities(deviceIndex).ProductName
            : WaveIn.GetCapabilities(deviceIndex).ProductName;
        MMDevice? match = null;
        // The first active end point whose friendly name starts with the wave name wins, compared
        // case-insensitively. If two names share those leading characters, enumeration order
        // decides. Every end point not returned is disposed here.
        foreach (var device in enumerator.EnumerateAudioEndPoints(flow, DeviceState.Active))
        {
            if (match == null && device.FriendlyName.StartsWith(name, StringComparison.OrdinalIgnoreCase))
            {
                match = device;
            }
            else
            {
                device.Dispose();
            }
        }

        return match;
    }

    /// <summary>
    /// Unmuting always counts as a change, but the volume is only raised when forced or just
    /// unmuted. Muted at 0.1 without force: unmuted and raised to 0.3. Unmuted at 0.1 without
    /// force: unchanged, returns false.
    /// </summary>
    private static bool MakeAudible(MMDevice device, bool force, string reason)
    {
        var volume = device.AudioEndpointVolume;
        var changed = false;
        if (volume.Mute)
        {
            volume.Mute = false;
            changed = true;
        }

        if ((force || changed) && volume.MasterVolumeLevelScalar < AudibleVolumeFloor)
        {
            volume.MasterVolumeLevelScalar = AudibleVolumeFloor;
            changed = true;
        }

        if (changed)
        {
            DeviceLogger.Info($"Speaker made audible ({reason}): {device.FriendlyName}");
        }

        return changed;
    }

    /// <summary>
    /// Returns "none" instead of throwing when the flow has no multimedia default.
    /// </summary>
    private static string DefaultName(MMDeviceEnumerator enumerator, DataFlow flow)
    {
        if (!enumerator.HasDefaultAudioEndpoint(flow, Role.Multimedia))
        {
            return "none";
        }

        using var device = enumerator.GetDefaultAudioEndpoint(flow, Role.Multimedia);
        return device.FriendlyName;
    }

    // Windows' policy-config COM object, which sets the default audio end point.
    [ComImport]
    [Guid("870af99c-171d-4f9e-af0d-e63df40c2bc9")]
    private class PolicyConfigClient
    {
    }

    /// <summary>
    /// Methods sit in the COM vtable's order, which fixes the slot SetDefaultEndpoint is called
    /// through. Only that method is called, and PreserveSig hands its HRESULT back for
    /// Marshal.ThrowExceptionForHR.
    /// </summary>
    [ComImport]
    [Guid("f8679f50-850a-41cf-9c72-430f290290c8")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    private interface IPolicyConfig
    {
        int GetMixFormat(IntPtr deviceId, IntPtr format);
        int GetDeviceFormat(IntPtr deviceId, int isDefault, IntPtr format);
        int ResetDeviceFormat(IntPtr deviceId);
        int SetDeviceFormat(IntPtr deviceId, IntPtr endpointFormat, IntPtr mixFormat);
        int GetProcessingPeriod(IntPtr deviceId, int isDefault, IntPtr defaultPeriod, IntPtr minimumPeriod);
        int SetProcessingPeriod(IntPtr deviceId, IntPtr period);
        int GetShareMode(IntPtr deviceId, IntPtr mode);
        int SetShareMode(IntPtr deviceId, IntPtr mode);
        int GetPropertyValue(IntPtr deviceId, IntPtr key, IntPtr value);
        int SetPropertyValue(IntPtr deviceId, IntPtr key, IntPtr value);
        [PreserveSig]
        int SetDefaultEndpoint([MarshalAs(UnmanagedType.LPWStr)] string deviceId, Role role);
        int SetEndpointVisibility(IntPtr deviceId, int visible);
    }
}
