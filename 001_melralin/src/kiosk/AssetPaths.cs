/*
 * Fixed paths to bundled default images in an Assets folder beside the executable, plus
 * AppSettings, the mutable settings object that SettingsStore reads and writes as JSON. Every
 * AppSettings property has an initializer. System.Text.Json keeps initializer values for keys that
 * are absent, so settings loaded from a partial file, like a new instance, still carry usable
 * values.
 */
using System;
using System.IO;

namespace kiosk;

public static class AssetPaths
{
    /// <summary>
    /// AppContext.BaseDirectory is the application's folder rather than the working directory, so
    /// these paths hold no matter where the process was launched from.
    /// </summary>
    private static readonly string AssetsDirectory = Path.Combine(AppContext.BaseDirectory, "Assets");
    public static readonly string DefaultHeaderBackground = Path.Combine(AssetsDirectory, "DefaultHeader.png");
    public static readonly string DefaultLogo = Path.Combine(AssetsDirectory, "DefaultLogo.png");
}

public sealed class AppSettings
{
    private const string DefaultAudioBaseUrl = "https://media-host.example/kiosk/audio/";

    public int CameraIndex { get; set; }
    public int CameraRotation { get; set; }
    public bool CameraFlipHorizontal { get; set; }
    public bool CameraFlipVertical { get; set; }
    public string CameraCaptureBackend { get; set; } = "auto";
    /// <summary>
    /// -1 is also the value AppInstallWindow uses when it is given no device index.
    /// </summary>
    public int AudioOutputDeviceIndex { get; set; } = -1;
    public int AudioInputDeviceIndex { get; set; } = -1;
    public string Password { get; set; } = "1234";
    public string SidecarApiBaseUrl { get; set; } = string.Empty;
    public string SidecarApiKey { get; set; } = string.Empty;
    public string SipServer { get; set; } = string.Empty;
    public string SipUsername { get; set; } = string.Empty;
    public string SipPassword { get; set; } = string.Empty;
    public string RecipientNumber { get; set; } = string.Empty;
    public bool VncEnabled { get; set; }
    /// <summary>
    /// 5900 is the standard VNC port.
    /// </summary>
    public int VncPort { get; set; } = 5900;
    public string VncPassword { get; set; } = string.Empty;
    public int VncSecurityMode { get; set; }
    public string WebAppBaseUrl { get; set; } = "https://webapp-host.example";
    public string VncServerPath { get; set; } = string.Empty;
    public string SshProvisionKey { get; set; } = string.Empty;
    public string HelpVideoPath { get; set; } = string.Empty;
    public string DoorOpenAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-door-open.mp3";
    public string CallNotMuinAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-call-not-muin.mp3";
    public string CallMuinAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-call-muin.mp3";
    public string CallSipMissingAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-call-sip-missing.mp3";
    public string HelpButtonAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-help.mp3";
    public string SimpleAuthAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-simple-auth.mp3";
    public string SimpleAuthNoRecentAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-simple-auth-no-recent.mp3";
    public string SimpleAuthNotRegisteredAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-simple-auth-not-registered.mp3";
    public string QrExpiredAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-qr-expired.mp3";
    public string AttendanceClockInAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-attendance-clock-in.mp3";
    public string AttendanceBreakStartAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-attendance-break-start.mp3";
    public string AttendanceBreakEndAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-attendance-break-end.mp3";
    public string AttendanceClockOutAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-attendance-clock-out.mp3";
    public string AttendanceControlEnableAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-attendance-control-enable.mp3";
    public string AttendanceControlDisableAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-attendance-control-disable.mp3";
    public string InstallButtonAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-install-app.mp3";
    public string InstallLinkSendAudioPath { get; set; } = "https://media-host.example/kiosk/audio/sample-install-link-send.mp3";
    public string HeaderBackgroundPath { get; set; } = string.Empty;
    public string LogoImagePath { get; set; } = string.Empty;
    public bool PrivateBuildUpdateEnabled { get; set; }
    /// <summary>
    /// DateTimeOffset.MinValue is the earliest representable value, so any real timestamp compares
    /// later.
    /// </summary>
    public DateTimeOffset SettingsUpdatedAtUtc { get; set; } = DateTimeOffset.MinValue;
    /// <summary>
    /// Nullable, so a missing store ID is distinct from 0; ApplyProtectedFields checks HasValue for
    /// this field only.
    /// </summary>
    public int? IotStoreId { get; set; }
    /// <summary>
    /// This field and the Iot fields after it are kept from the existing file by
    /// SettingsStore.ApplyProtectedFields whenever the incoming value is blank.
    /// </summary>
    public string IotLoginId { get; set; } = string.Empty;
    public string IotStoreName { get; set; } = string.Empty;
    public string IotToken { get; set; } = string.Empty;
    public string IotSecretKey { get; set; } = string.Empty;
    public string IotDeviceId { get; set; } = string.Empty;
}
