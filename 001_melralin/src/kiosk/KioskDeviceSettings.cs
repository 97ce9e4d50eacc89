/*
 * Data shapes for the kiosk's remote settings. Every setting is nullable, so a field absent from
 * the JSON stays null and can be told apart from 0, false or an empty string.
 */
using System.Collections.Generic;

namespace kiosk;

/// <summary>
/// The kiosk's remotely editable settings, as sent to and received from the server
/// (SignalR settings requests, iot-token/api/kiosk-settings). A null value means "not given".
/// </summary>
public sealed class KioskDeviceSettings
{
    public string? SipServer { get; set; }
    public string? SipUsername { get; set; }
    public string? SipPassword { get; set; }
    public string? RecipientNumber { get; set; }
    public string? HelpVideoPath { get; set; }
    public string? DoorOpenAudioPath { get; set; }
    public string? CallNotMuinAudioPath { get; set; }
    public string? CallMuinAudioPath { get; set; }
    public string? CallSipMissingAudioPath { get; set; }
    public string? HelpButtonAudioPath { get; set; }
    public string? SimpleAuthAudioPath { get; set; }
    public string? SimpleAuthNoRecentAudioPath { get; set; }
    public string? SimpleAuthNotRegisteredAudioPath { get; set; }
    public string? QrExpiredAudioPath { get; set; }
    public string? AttendanceClockInAudioPath { get; set; }
    public string? AttendanceBreakStartAudioPath { get; set; }
    public string? AttendanceBreakEndAudioPath { get; set; }
    public string? AttendanceClockOutAudioPath { get; set; }
    public string? AttendanceControlEnableAudioPath { get; set; }
    public string? AttendanceControlDisableAudioPath { get; set; }
    public string? InstallButtonAudioPath { get; set; }
    public string? InstallLinkSendAudioPath { get; set; }
    public string? HeaderBackgroundPath { get; set; }
    public string? LogoImagePath { get; set; }
    public string? SettingsPassword { get; set; }
    /// <summary>
    /// Null means not given, which differs from 0, the first index.
    /// </summary>
    public int? CameraIndex { get; set; }
    public int? CameraRotation { get; set; }
    public bool? CameraFlipHorizontal { get; set; }
    public bool? CameraFlipVertical { get; set; }
    public int? AudioOutputDeviceIndex { get; set; }
    public int? AudioInputDeviceIndex { get; set; }
    /// <summary>
    /// Device lists sent alongside the selected indices. Each option pairs an index with a display
    /// name.
    /// </summary>
    public List<KioskDeviceOption>? CameraOptions { get; set; }
    public List<KioskDeviceOption>? AudioOutputOptions { get; set; }
    public List<KioskDeviceOption>? AudioInputOptions { get; set; }
}

/// <summary>One selectable camera or audio device: its index and name.</summary>
public sealed class KioskDeviceOption
{
    public int Index { get; set; }
    /// <summary>
    /// Starts empty, so the name is not null when a payload leaves it out.
    /// </summary>
    public string Name { get; set; } = string.Empty;
}
