/*
 * Holds the kiosk's configuration as one mutable object covering camera choice and orientation,
 * audio devices, sidecar API, SIP calling, VNC, web app and update options, prompt audio and
 * branding paths, and IoT store credentials. Every property has a public setter and a default, so
 * an instance created with no input is already complete, and strings default to empty rather than
 * null except where a concrete default is given.
 */
using System;

namespace kiosk;

public sealed class AppSettings
{
    /// <summary>
    /// Shared prefix for every default prompt URL below; the file name is appended with no
    /// separator, so the prefix must keep its trailing slash.
    /// </summary>
    private const string DefaultAudioBaseUrl = "https://nas.media-store.example/kiosk/audio/";
    public int CameraIndex { get; set; }
    public string CameraCaptureBackend { get; set; } = "auto";
    public int CameraRotation { get; set; }
    public bool CameraFlipHorizontal { get; set; }
    public bool CameraFlipVertical { get; set; }
    /// <summary>
    /// Both audio device indexes start at -1, unlike CameraIndex, which starts at 0.
    /// </summary>
    public int AudioOutputDeviceIndex { get; set; } = -1;
    public int AudioInputDeviceIndex { get; set; } = -1;
    /// <summary>
    /// Unlike the other secret fields here, this one has a non-empty default, so an instance that
    /// never had it assigned still carries a value.
    /// </summary>
    public string Password { get; set; } = "1234";
    public string SidecarApiBaseUrl { get; set; } = string.Empty;
    public string SidecarApiKey { get; set; } = string.Empty;
    public string SipServer { get; set; } = string.Empty;
    public string SipUsername { get; set; } = string.Empty;
    public string SipPassword { get; set; } = string.Empty;
    public string RecipientNumber { get; set; } = string.Empty;
    public bool VncEnabled { get; set; }
    /// <summary>
    /// Defaults to 5900, the standard VNC port for display zero.
    /// </summary>
    public int VncPort { get; set; } = 5900;
    public string VncPassword { get; set; } = string.Empty;
    public int VncSecurityMode { get; set; }
    public string WebAppBaseUrl { get; set; } = "https://pc.webapp.example";
    public string VncServerPath { get; set; } = string.Empty;
    public string SshProvisionKey { get; set; } = string.Empty;
    public bool PrivateBuildUpdateEnabled { get; set; }
    public string HelpVideoPath { get; set; } = string.Empty;
    /// <summary>
    /// Each default is interpolated per instance at construction; assigning a local path or an
    /// empty string replaces it entirely.
    /// </summary>
    public string DoorOpenAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-door-open.mp3";
    public string CallNotMuinAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-call-not-muin.mp3";
    public string CallMuinAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-call-muin.mp3";
    public string CallSipMissingAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-call-sip-missing.mp3";
    public string HelpButtonAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-help.mp3";
    public string SimpleAuthAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-simple-auth.mp3";
    public string SimpleAuthNoRecentAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-simple-auth-no-recent.mp3";
    public string SimpleAuthNotRegisteredAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-simple-auth-not-registered.mp3";
    public string QrExpiredAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-qr-expired.mp3";
    public string AttendanceClockInAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-attendance-clock-in.mp3";
    public string AttendanceBreakStartAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-attendance-break-start.mp3";
    public string AttendanceBreakEndAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-attendance-break-end.mp3";
    public string AttendanceClockOutAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-attendance-clock-out.mp3";
    public string AttendanceControlEnableAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-attendance-control-enable.mp3";
    public string AttendanceControlDisableAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-attendance-control-disable.mp3";
    public string InstallButtonAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-install-app.mp3";
    public string InstallLinkSendAudioPath { get; set; } = $"{DefaultAudioBaseUrl}sample-install-link-send.mp3";
    public string HeaderBackgroundPath { get; set; } = string.Empty;
    public string LogoImagePath { get; set; } = string.Empty;
    /// <summary>
    /// The MinValue default makes any real update time compare as later than an instance that was
    /// never stamped.
    /// </summary>
    public DateTimeOffset SettingsUpdatedAtUtc { get; set; } = DateTimeOffset.MinValue;
    /// <summary>
    /// Nullable so that having no store id stays distinct from a store id of 0.
    /// </summary>
    public int? IotStoreId { get; set; }
    public string IotLoginId { get; set; } = string.Empty;
    public string IotStoreName { get; set; } = string.Empty;
    public string IotToken { get; set; } = string.Empty;
    public string IotSecretKey { get; set; } = string.Empty;
    public string IotDeviceId { get; set; } = string.Empty;
}
