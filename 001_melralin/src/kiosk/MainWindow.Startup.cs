/*
 * Starts and stops the kiosk's services around the window's lifetime and holds the state they
 * share. Once the window is loaded it starts branding, the door-open audio preload, a background
 * camera loop, the device agent, the call and schedule monitors and a settings sync; once it
 * closes it stops the monitors, ends any live call, shuts the SIP transport, cancels the camera
 * and disposes the agent. Attendance and quick-control actions get a token from the schedule JWT
 * provider, call the IOT server and then refresh the panel and status line. Camera helpers open a
 * capture with per-API timeouts, turn frames into 3-channel BGR and copy them into a reused bitmap
 * on the UI thread.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Threading;
using DirectShowLib;
using OpenCvSharp;
using SIPSorcery.Media;
using SIPSorcery.SIP;
using SIPSorcery.SIP.App;
using SIPSorceryMedia.Windows;

namespace kiosk;

// The main window's start, state and the pieces its other parts call: status, attendance panel and
// unattended-mode overlay, quick control, call stack, settings, device agent and camera helpers.
public partial class MainWindow
{
    private const string AttendanceActionClockIn = "clock_in";
    private const string AttendanceActionBreakStart = "break_start";
    private const string AttendanceActionBreakEnd = "break_end";
    private const string AttendanceActionClockOut = "clock_out";
    private const string MuinControlStateEndpoint = "iot-token/api/muin-control/state";
    private const string MuinActiveMessageFormat = "무인 운영 중입니다. ({0} ~ {1})";
    private const string MuinInactiveMessage = "지금은 무인 운영 시간이 아닙니다.";
    private const int CameraBlackSampleInterval = 15;
    private const int CameraReadFailureThreshold = 30;
    /// <summary>
    /// Frames wider than this are scaled down only for the on-screen preview (see
    /// GetGuiPreviewFrame); other consumers of the frame keep its full size.
    /// </summary>
    private const int GuiPreviewMaxWidth = 1280;

    private AppSettings _settings;
    private SIPTransport? _sipTransport;
    private SIPUserAgent? _userAgent;
    private VoIPMediaSession? _mediaSession;
    private WindowsAudioEndPoint? _audioEndPoint;
    private HybridAudioSource? _sipAudioSource;
    private SharedAudioSource? _sharedAudioSource;
    /// <summary>
    /// The SIP event handlers read this to decide whether a failure or hangup still needs handling:
    /// only Connecting and Connected count as a live call.
    /// </summary>
    private CallButtonState _currentCallState = CallButtonState.Ready;
    private DispatcherTimer? _callResetTimer;
    private DispatcherTimer? _callStateMonitor;
    private DispatcherTimer? _scheduleTimer;
    private DispatcherTimer? _attendanceAutoCloseTimer;
    private DateTime _lastCallActivityUtc = DateTime.UtcNow;
    private string? _lastCallStatusMessage;
    private DeviceAgent? _deviceAgent;
    private List<MuinScheduleInfo> _muinSchedules = new();
    private DateTimeOffset _lastScheduleFetchUtc = DateTimeOffset.MinValue;
    private bool _scheduleFetchInProgress;
    private IotJwtTokenProvider? _scheduleJwtProvider;
    private string? _scheduleTokenSeed;
    private string? _scheduleSecretSeed;
    private string? _scheduleDeviceId;
    private bool _isMuinActive;
    /// <summary>
    /// Starts as null, meaning the control state is not known. UpdateControlStateIndicator treats
    /// only true as controlled, so both null and false fall back to the open or locked state.
    /// </summary>
    private bool? _muinControlActive;
    private string _idleStatusMessage = MuinInactiveMessage;
    private bool _settingsSyncInProgress;
    private readonly object _doorOpenAudioCacheSync = new();
    private string? _doorOpenAudioCacheKey;
    private string? _doorOpenAudioCachePath;
    private DateTimeOffset _lastSpeakerAudibleEnsureUtc = DateTimeOffset.MinValue;
    private AttendanceWorker? _attendanceWorker;
    private AttendanceSnapshot? _attendanceSnapshot;
    /// <summary>
    /// ShowMuinControlOverlay sets this and HandleMuinControlSelectionAsync reads and clears it.
    /// HideAttendancePanel also clears it, so an overlay that timed out cannot run its action
    /// later.
    /// </summary>
    private string? _pendingAttendanceAction;
    private CancellationTokenSource? _cameraCts;
    private Task? _cameraTask;
    /// <summary>
    /// TryOpenCamera sets this when every API fails. StartCamera resets it to MinValue so that a
    /// restart tries to open the camera at once.
    /// </summary>
    private DateTimeOffset _cameraOpenBackoffUntilUtc = DateTimeOffset.MinValue;
    private DateTimeOffset _lastCameraErrorUtc = DateTimeOffset.MinValue;
    private string _cameraFourcc = "UNKNOWN";
    /// <summary>
    /// A 0/1 flag swapped with Interlocked.Exchange so the format of the first frame is logged only
    /// once.
    /// </summary>
    private int _cameraFormatLoggedState;
    /// <summary>
    /// The same instance is handed to the DeviceAgent, so the window and the agent share one frame
    /// buffer.
    /// </summary>
    private readonly PreviewFrameBuffer _previewFrameBuffer = new();
    /// <summary>
    /// Mats kept in fields and reused from frame to frame; each is only rebuilt or reallocated when
    /// the frame size changes.
    /// </summary>
    private Mat? _directShowFrame;
    private Mat? _directShowFlipFrame;
    private Mat? _previewConvertFrame;
    private Mat? _guiPreviewFrame;
    // The GUI preview bitmap; dropped (and rebuilt at the next frame) when its size may change.
    private WriteableBitmap? _frameBuffer;
    /// <summary>
    /// The camera thread fills this array and a dispatcher callback reads it. _previewRenderPending
    /// keeps the camera thread from writing into it while a paint is still queued.
    /// </summary>
    private byte[]? _previewPixels;
    private int _previewRenderPending;
    /// <summary>
    /// Static, so the device list is logged once per process, not once per window.
    /// </summary>
    private static int _cameraDevicesLogged;

    /// <summary>
    /// EnsureAudioDefaults runs before anything reads the audio paths. Services wait for Loaded, so
    /// the camera and timers start only after the window is shown.
    /// </summary>
    public MainWindow(AppSettings settings)
    {
        InitializeComponent();
        _settings = settings;
        EnsureAudioDefaults();
        SetCallButtonState(CallButtonState.Ready);
        Loaded += (_, _) => StartServices();
        Closed += (_, _) => StopServices();
    }

    private void StartServices()
    {
        ApplyBrandingAssets();
        // Started without being awaited, so preloading the door-open audio does not hold up the
        // rest of startup.
        _ = PreloadDoorOpenAudioAsync();
        StartCamera();
        RestartDeviceAgent();
        StartCallStateMonitor();
        StartMuinScheduleMonitor();
        _ = SyncStoredKioskSettingsAsync();
    }

    private void StopServices()
    {
        StopMuinScheduleMonitor();
        StopCallStateMonitor();
        // Runs the call teardown only when a call is connected or still ringing out, so closing
        // the window while idle skips it.
        if (_userAgent?.IsCallActive == true || _userAgent?.IsCalling == true)
        {
            EndCall();
        }
        _sipTransport?.Shutdown();
        // Cancel only signals the camera loop to stop; the camera task is not awaited here.
        _cameraCts?.Cancel();
        _deviceAgent?.Dispose();
        _deviceAgent = null;
    }

    private void UpdateStatus(string message)
    {
        // Any thread may call this. Off the UI thread it posts itself back through the Dispatcher
        // and returns without waiting.
        if (!Dispatcher.CheckAccess())
        {
            Dispatcher.BeginInvoke(new Action(() => UpdateStatus(message)));
            return;
        }

        StatusText.Text = message;
    }

    private void UpdateControlStateIndicator()
    {
        // Precedence is Controlled, then Open, then Locked. For example, _muinControlActive true
        // with _isMuinActive false still yields Controlled.
        var state = _muinControlActive == true
            ? ControlStateIndicator.Controlled
            : _isMuinActive ? ControlStateIndicator.Open : ControlStateIndicator.Locked;
        ControlStateText.Text = state switch
        {
            ControlStateIndicator.Controlled => "통제 중",
            ControlStateIndicator.Open => "무인 운영",
            _ => "잠김"
        };
        // The image file is named after the enum member, for example "Open.png". If the file is
        // absent, the image is cleared instead of keeping a stale one.
        var imagePath = Path.Combine(ControlStateAssetsDirectory, $"{state}.png");
        ControlStateImage.Source = File.Exists(imagePath) ? LoadBitmapFromFile(imagePath) : null;
    }

    private void CallButton_Click(object sender, RoutedEventArgs e)
    {
        EnsureSpeakerAudibleForUserAction("call-button");
        // The same button toggles: while a call is connecting or connected, a press hangs up
        // instead of dialling again.
        if (_currentCallState is CallButtonState.Connecting or CallButtonState.Connected)
        {
            EndCall();
            return;
        }

        _ = StartCallAsync(true);
    }

    private void InstallButton_Click(object sender, RoutedEventArgs e)
    {
        EnsureSpeakerAudibleForUserAction("install-button");
        _ = PlayConfiguredAudioAsync(_settings.InstallButtonAudioPath, _settings.AudioOutputDeviceIndex, "install-button");
        // The dialog gets a callback that plays the link-send audio on the configured output
        // device when the dialog calls it.
        var window = new AppInstallWindow(
            BuildIotBaseUri(),
            EnsureScheduleJwtProvider(),
            () => PlayConfiguredAudioAsync(_settings.InstallLinkSendAudioPath, _settings.AudioOutputDeviceIndex, "install-link-send"),
            _settings.AudioOutputDeviceIndex)
        {
            Owner = this
        };
        window.ShowDialog();
    }

    private void ShowAttendancePanel(AttendanceWorker worker, AttendanceSnapshot? snapshot)
    {
        _attendanceWorker = worker;
        _attendanceSnapshot = snapshot;
        // If the worker has no name, the label falls back to the numeric WorkerId.
        AttendanceWorkerText.Text = string.IsNullOrWhiteSpace(worker.Name) ? $"근무자 #{worker.WorkerId}" : $"{worker.Name} 님";
        AttendanceMessageText.Text = string.Empty;
        UpdateAttendanceButtons();
        MuinControlOverlay.Visibility = Visibility.Collapsed;
        AttendancePanel.Visibility = Visibility.Visible;
        RestartAttendanceAutoClose();
    }

    private void UpdateAttendanceButtons()
    {
        // With no snapshot, the state text is blanked and all four buttons are disabled.
        var snapshot = _attendanceSnapshot;
        AttendanceStateText.Text = snapshot?.State ?? string.Empty;
        AttendanceClockInButton.IsEnabled = snapshot?.CanClockIn ?? false;
        AttendanceClockOutButton.IsEnabled = snapshot?.CanClockOut ?? false;
        AttendanceBreakStartButton.IsEnabled = snapshot?.CanBreakStart ?? false;
        AttendanceBreakEndButton.IsEnabled = snapshot?.CanBreakEnd ?? false;
    }

    private void SetAttendanceMessage(string message)
    {
        AttendanceMessageText.Text = message;
    }

    private void HideAttendancePanel()
    {
        // Clearing the worker, snapshot and pending action here means a later overlay choice or
        // attendance request finds no worker.
        _attendanceAutoCloseTimer?.Stop();
        _attendanceAutoCloseTimer = null;
        _attendanceWorker = null;
        _attendanceSnapshot = null;
        _pendingAttendanceAction = null;
        MuinControlOverlay.Visibility = Visibility.Collapsed;
        AttendancePanel.Visibility = Visibility.Collapsed;
    }

    /// <summary>
    /// Each call replaces the timer, so any user action pushes the auto-close back by a full
    /// AttendanceAutoCloseTimeout. The old timer is stopped first so its Tick cannot also hide the
    /// panel.
    /// </summary>
    private void RestartAttendanceAutoClose()
    {
        _attendanceAutoCloseTimer?.Stop();
        _attendanceAutoCloseTimer = new DispatcherTimer { Interval = AttendanceAutoCloseTimeout };
        _attendanceAutoCloseTimer.Tick += (_, _) => HideAttendancePanel();
        _attendanceAutoCloseTimer.Start();
    }

    private void ShowMuinControlOverlay(string attendanceAction)
    {
        _pendingAttendanceAction = attendanceAction;
        // Only clock_in gets the clock-in prompt; any other action shows the clock-out prompt.
        MuinControlPromptText.Text = attendanceAction == AttendanceActionClockIn
            ? "출근합니다. 무인 통제 상태를 선택하세요."
            : "퇴근합니다. 무인 통제 상태를 선택하세요.";
        MuinControlOverlay.Visibility = Visibility.Visible;
        RestartAttendanceAutoClose();
    }

    /// <summary>
    /// A null choice leaves the control state alone and only runs the attendance action. Otherwise
    /// the control change is sent first and the attendance action runs after it, even if that
    /// change reported a failure.
    /// </summary>
    private async Task HandleMuinControlSelectionAsync(bool? enableControl)
    {
        MuinControlOverlay.Visibility = Visibility.Collapsed;
        var action = _pendingAttendanceAction;
        // The action is taken and cleared before any await, so a second tap during the request
        // cannot replay it.
        _pendingAttendanceAction = null;
        if (enableControl.HasValue)
        {
            await HandleQuickControlAsync(enableControl.Value);
        }

        if (action is not null)
        {
            await RequestAttendanceActionAsync(action);
        }
    }

    private async Task HandleQuickControlAsync(bool isActive)
    {
        RestartAttendanceAutoClose();
        var provider = EnsureScheduleJwtProvider();
        var baseUri = BuildIotBaseUri();
        // A missing provider or base URI, or an empty token, is shown only on the status line. A
        // failed send is shown on both the panel and the status line.
        if (provider is null || baseUri is null)
        {
            UpdateStatus("IOT 연동 정보를 확인해주세요.");
            return;
        }

        var token = await provider.GetTokenAsync();
        if (string.IsNullOrWhiteSpace(token))
        {
            UpdateStatus("장치 인증 토큰을 가져오지 못했습니다.");
            return;
        }

        var (success, message) = await SendMuinControlStateAsync(baseUri, token, isActive);
        if (!success)
        {
            SetAttendanceMessage(message ?? "통제 상태 변경에 실패했습니다.");
            UpdateStatus(message ?? "통제 상태 변경에 실패했습니다.");
            return;
        }

        // The local flag and indicator change only after the server has accepted the new state.
        _muinControlActive = isActive;
        UpdateControlStateIndicator();
        var done = isActive ? "무인 통제를 켰습니다." : "무인 통제를 껐습니다.";
        SetAttendanceMessage(done);
        UpdateStatus(done);
    }

    private async Task RequestAttendanceActionAsync(string action)
    {
        RestartAttendanceAutoClose();
        var worker = _attendanceWorker;
        if (worker is null)
        {
            SetAttendanceMessage("근무자 정보를 확인할 수 없습니다.");
            return;
        }

        var provider = EnsureScheduleJwtProvider();
        var baseUri = BuildIotBaseUri();
        if (provider is null || baseUri is null)
        {
            SetAttendanceMessage("IOT 연동 정보를 확인해주세요.");
            return;
        }

        var token = await provider.GetTokenAsync();
        if (string.IsNullOrWhiteSpace(token))
        {
            SetAttendanceMessage("장치 인증 토큰을 가져오지 못했습니다.");
            return;
        }

        var response = await SendAttendanceActionAsync(baseUri, token, worker.WorkerId, action);
        // Worker and snapshot are replaced only when the response carries them, so a partial
        // response keeps the last known values.
        if (response.Worker is not null)
        {
            _attendanceWorker = response.Worker;
        }
        if (response.Attendance is not null)
        {
            _attendanceSnapshot = response.Attendance;
            UpdateAttendanceButtons();
        }

        // The server message wins. Without one, Ok picks the text: for example, Ok true with a
        // null Message shows "처리되었습니다.".
        SetAttendanceMessage(response.Message ?? (response.Ok ? "처리되었습니다." : "근태 처리에 실패했습니다."));
    }

    private void HandleCallAction(string action)
    {
        // The action is trimmed and lower-cased, so " HangUp " matches "hangup". A null action
        // falls to the default branch and is logged.
        switch (action?.Trim().ToLowerInvariant())
        {
            case "start":
            case "call":
                _ = StartCallAsync();
                break;
            case "end":
            case "hangup":
                EndCall();
                break;
            default:
                DeviceLogger.Info($"Unknown call action: {action}");
                break;
        }
    }

    private void HandleKioskSystemAction(string action)
    {
        DeviceLogger.Info($"Kiosk system action: {action}");
        switch (action?.Trim().ToLowerInvariant())
        {
            case "restart":
                // The new instance starts before this one shuts down. If ProcessPath is null, the
                // app only shuts down.
                if (Environment.ProcessPath is { } exe)
                {
                    Process.Start(new ProcessStartInfo(exe) { UseShellExecute = false });
                }
                Application.Current.Shutdown();
                break;
            case "exit":
                // Only exit creates the watchdog stop signal before shutting down; restart does
                // not.
                WatchdogStopSignal.TryCreate();
                Application.Current.Shutdown();
                break;
            case "reboot":
                // reboot and shutdown run the Windows shutdown command with a zero delay and leave
                // the app itself running until the OS stops it.
                Process.Start(new ProcessStartInfo("shutdown", "/r /t 0") { CreateNoWindow = true, UseShellExecute = false });
                break;
            case "shutdown":
                Process.Start(new ProcessStartInfo("shutdown", "/s /t 0") { CreateNoWindow = true, UseShellExecute = false });
                break;
        }
    }

    private void EnsureSipStack()
    {
        // The SIP stack is built lazily on first need; later calls return at once and keep the
        // same transport and agent.
        if (_userAgent is not null)
        {
            return;
        }

        _sipTransport = new SIPTransport();
        _userAgent = new SIPUserAgent(_sipTransport);
        // SIP events arrive off the UI thread, so each handler posts its work through the
        // Dispatcher before it touches the button or status.
        _userAgent.ClientCallAnswered += _ => Dispatcher.BeginInvoke(new Action(() =>
        {
            SetCallButtonState(CallButtonState.Connected);
            UpdateCallStatus("통화가 연결되었습니다.");
        }));
        // A call this kiosk ended itself (EndCall) is already Disconnected when these arrive.
        _userAgent.ClientCallFailed += (_, error) => Dispatcher.BeginInvoke(new Action(() =>
        {
            // Events that arrive when the state is no longer Connecting or Connected are ignored,
            // so HandleCallEnded does not run again for a call that was already wound down.
            if (_currentCallState is CallButtonState.Connecting or CallButtonState.Connected)
            {
                HandleCallEnded("통화 실패: " + error);
            }
        }));
        _userAgent.OnCallHungup += () => Dispatcher.BeginInvoke(new Action(() =>
        {
            if (_currentCallState is CallButtonState.Connecting or CallButtonState.Connected)
            {
                HandleCallEnded("통화가 종료되었습니다.");
            }
        }));
        _userAgent.OnDtmfTone += OnSipDtmfTone;
    }

    private bool PromptPassword()
    {
        var window = new PasswordWindow(_settings.Password, _settings.AudioOutputDeviceIndex)
        {
            Owner = this
        };
        return window.ShowDialog() == true;
    }

    private void EnsureAudioDefaults()
    {
        // A new AppSettings supplies the fallback for each listed audio path, which is passed
        // through NormalizeTextOrFallback and written back into _settings.
        var defaults = new AppSettings();
        _settings.CallNotMuinAudioPath = NormalizeTextOrFallback(_settings.CallNotMuinAudioPath, defaults.CallNotMuinAudioPath);
        _settings.CallMuinAudioPath = NormalizeTextOrFallback(_settings.CallMuinAudioPath, defaults.CallMuinAudioPath);
        _settings.CallSipMissingAudioPath = NormalizeTextOrFallback(_settings.CallSipMissingAudioPath, defaults.CallSipMissingAudioPath);
        _settings.HelpButtonAudioPath = NormalizeTextOrFallback(_settings.HelpButtonAudioPath, defaults.HelpButtonAudioPath);
        _settings.SimpleAuthAudioPath = NormalizeTextOrFallback(_settings.SimpleAuthAudioPath, defaults.SimpleAuthAudioPath);
        _settings.SimpleAuthNoRecentAudioPath = NormalizeTextOrFallback(_settings.SimpleAuthNoRecentAudioPath, defaults.SimpleAuthNoRecentAudioPath);
        _settings.SimpleAuthNotRegisteredAudioPath = NormalizeTextOrFallback(_settings.SimpleAuthNotRegisteredAudioPath, defaults.SimpleAuthNotRegisteredAudioPath);
        _settings.QrExpiredAudioPath = NormalizeTextOrFallback(_settings.QrExpiredAudioPath, defaults.QrExpiredAudioPath);
        _settings.AttendanceClockInAudioPath = NormalizeTextOrFallback(_settings.AttendanceClockInAudioPath, defaults.AttendanceClockInAudioPath);
        _settings.AttendanceBreakStartAudioPath = NormalizeTextOrFallback(_settings.AttendanceBreakStartAudioPath, defaults.AttendanceBreakStartAudioPath);
        _settings.AttendanceBreakEndAudioPath = NormalizeTextOrFallback(_settings.AttendanceBreakEndAudioPath, defaults.AttendanceBreakEndAudioPath);
        _settings.AttendanceClockOutAudioPath = NormalizeTextOrFallback(_settings.AttendanceClockOutAudioPath, defaults.AttendanceClockOutAudioPath);
        _settings.AttendanceControlEnableAudioPath = NormalizeTextOrFallback(_settings.AttendanceControlEnableAudioPath, defaults.AttendanceControlEnableAudioPath);
        _settings.AttendanceControlDisableAudioPath = NormalizeTextOrFallback(_settings.AttendanceControlDisableAudioPath, defaults.AttendanceControlDisableAudioPath);
        _settings.InstallButtonAudioPath = NormalizeTextOrFallback(_settings.InstallButtonAudioPath, defaults.InstallButtonAudioPath);
        _settings.InstallLinkSendAudioPath = NormalizeTextOrFallback(_settings.InstallLinkSendAudioPath, defaults.InstallLinkSendAudioPath);
    }

    private void RestartDeviceAgent()
    {
        // The agent is created and its events wired only once. Every call then restarts the agent
        // with the current settings.
        if (_deviceAgent is null)
        {
            _deviceAgent = new DeviceAgent(_previewFrameBuffer);
            _deviceAgent.LocalAudioFrameReady += OnWebRtcAudioFrameReady;
            _deviceAgent.MuinScheduleRefreshRequested += OnMuinScheduleRefreshRequested;
            _deviceAgent.DoorOpenAudioRequested += OnDoorOpenAudioRequested;
            _deviceAgent.CallActionRequested += OnCallActionRequested;
            _deviceAgent.CallStateRequested += OnCallStateRequested;
            _deviceAgent.KioskSystemActionRequested += OnKioskSystemActionRequested;
            // The snapshot is built on the UI thread through Dispatcher.Invoke, because the agent
            // may ask for it from a background thread.
            _deviceAgent.SettingsSnapshotProvider = () => Dispatcher.Invoke(BuildRemoteSettingsSnapshot);
            _deviceAgent.SettingsApplyHandler = ApplyRemoteSettingsAsync;
        }

        // The agent and settings are copied to locals, so the background restart uses the values
        // current at this call even if the fields are later replaced.
        var agent = _deviceAgent;
        var settings = _settings;
        _ = Task.Run(() => agent.RestartAsync(settings));
    }

    /// <summary>
    /// Valid rotations are 0 to 3, matching the four choices in the settings form. Any other value
    /// becomes 0.
    /// </summary>
    private static int NormalizeCameraRotation(int rotation) => IsCameraRotationValid(rotation) ? rotation : 0;

    private static bool IsCameraRotationValid(int rotation) => rotation is >= 0 and <= 3;

    private static void LogCameraDevicesOnce()
    {
        // Exchange returns the previous value, so only the first caller sees 0 and goes on to log.
        if (Interlocked.Exchange(ref _cameraDevicesLogged, 1) != 0)
        {
            return;
        }

        try
        {
            // Listing the DirectShow video input devices is for logging only; an error here is
            // logged and not rethrown.
            var devices = DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice);
            DeviceLogger.Info($"Camera devices: {devices.Length}");
            for (var i = 0; i < devices.Length; i++)
            {
                DeviceLogger.Info($"Camera device #{i}: {devices[i].Name}");
            }
        }
        catch (Exception ex)
        {
            DeviceLogger.Error("Camera device list failed", ex);
        }
    }

    private void StartCamera()
    {
        // The old loop is cancelled and a fresh token source is made. Dropping _frameBuffer makes
        // the next frame build a new bitmap.
        _cameraCts?.Cancel();
        var cts = new CancellationTokenSource();
        _cameraCts = cts;
        _frameBuffer = null;
        _cameraOpenBackoffUntilUtc = DateTimeOffset.MinValue;
        var previous = _cameraTask;
        // The new task awaits the previous camera task before it runs its own loop, so two loops
        // do not hold the camera at once.
        _cameraTask = Task.Run(async () =>
        {
            if (previous is not null)
            {
                await previous.ConfigureAwait(false);
            }
            await RunCameraLoop(cts.Token).ConfigureAwait(false);
        });
    }

    private bool TryOpenCamera(int cameraIndex, [NotNullWhen(true)] out VideoCapture? capture, out string summary)
    {
        var failures = new List<string>();
        // APIs are tried in the order of CameraApiFallbacks and the first one that opens wins.
        // Each failure summary is kept for the combined log line.
        foreach (var api in CameraApiFallbacks)
        {
            var result = OpenCameraWithTimeout(cameraIndex, api);
            if (result.Success && result.Capture is not null)
            {
                capture = result.Capture;
                summary = result.Summary;
                return true;
            }
            failures.Add(result.Summary);
        }

        // Only a full failure sets the backoff; the summaries are joined with "; ".
        _cameraOpenBackoffUntilUtc = DateTimeOffset.UtcNow + CameraOpenBackoffDelay;
        capture = null;
        summary = string.Join("; ", failures);
        DeviceLogger.Error($"Camera open failed: {summary}");
        return false;
    }

    private static CameraOpenResult OpenCameraWithTimeout(int cameraIndex, VideoCaptureAPIs api)
    {
        // The VideoCapture is opened on the thread pool, so a driver that hangs cannot block the
        // caller past CameraOpenTimeout.
        var open = Task.Run(() =>
        {
            var capture = new VideoCapture(cameraIndex, api);
            if (!capture.IsOpened())
            {
                capture.Dispose();
                return new CameraOpenResult(false, null, $"index={cameraIndex} api={api} not opened");
            }

            // Each fallback size is requested and then read back; the loop stops at the first size
            // the driver reports exactly. If none match, the capture keeps whatever size it ended
            // on, and the summary reports the size actually read.
            foreach (var (width, height) in DefaultCameraResolutionFallbacks)
            {
                capture.Set(VideoCaptureProperties.FrameWidth, width);
                capture.Set(VideoCaptureProperties.FrameHeight, height);
                if ((int)capture.Get(VideoCaptureProperties.FrameWidth) == width
                    && (int)capture.Get(VideoCaptureProperties.FrameHeight) == height)
                {
                    break;
                }
            }

            var size = $"{(int)capture.Get(VideoCaptureProperties.FrameWidth)}x{(int)capture.Get(VideoCaptureProperties.FrameHeight)}";
            return new CameraOpenResult(true, capture, $"index={cameraIndex} api={api} {size}");
        });

        if (open.Wait(CameraOpenTimeout))
        {
            return open.Result;
        }

        // On timeout the open may still finish later. This continuation disposes that late capture
        // so the device is released.
        open.ContinueWith(t => t.Result.Capture?.Dispose(), TaskContinuationOptions.OnlyOnRanToCompletion);
        return new CameraOpenResult(false, null, $"index={cameraIndex} api={api} open timed out");
    }

    private static bool TryOpenDirectShowCapture(int cameraIndex, [NotNullWhen(true)] out DirectShowCameraCapture? capture, out string summary)
    {
        capture = null;
        try
        {
            var candidate = new DirectShowCameraCapture(cameraIndex);
            // Start reports its own summary. A candidate that fails to start is disposed, and an
            // exception's message becomes the summary.
            if (candidate.Start(out summary))
            {
                capture = candidate;
                return true;
            }

            candidate.Dispose();
        }
        catch (Exception ex)
        {
            summary = ex.Message;
        }

        DeviceLogger.Error($"DirectShow open failed: index={cameraIndex} {summary}");
        return false;
    }

    private Mat? EnsurePreviewFrame(Mat frame)
    {
        if (frame.Empty())
        {
            return null;
        }

        var channels = frame.Channels();
        // The format of the first frame is logged once, including the fourcc recorded in
        // _cameraFourcc.
        if (Interlocked.Exchange(ref _cameraFormatLoggedState, 1) == 0)
        {
            DeviceLogger.Info($"Camera frame: {frame.Width}x{frame.Height} channels={channels} fourcc={_cameraFourcc}");
        }

        // A 3-channel frame is returned as is, with no copy. A 1- or 4-channel frame is converted
        // into the shared _previewConvertFrame, so that result holds only until the next call; any
        // other channel count yields null.
        if (channels == 3)
        {
            return frame;
        }

        if (channels != 1 && channels != 4)
        {
            return null;
        }

        _previewConvertFrame ??= new Mat();
        Cv2.CvtColor(frame, _previewConvertFrame, channels == 4 ? ColorConversionCodes.BGRA2BGR : ColorConversionCodes.GRAY2BGR);
        return _previewConvertFrame;
    }

    private static double GetFrameAverage(Mat frame)
    {
        // Averages the first three channel means. For 8-bit frames the result runs from 0 to 255,
        // and a pure black frame gives 0.
        var mean = Cv2.Mean(frame);
        return (mean.Val0 + mean.Val1 + mean.Val2) / 3.0;
    }

    private static ulong ComputeFrameSignature(Mat frame)
    {
        // FNV-1a over an 8x8 grid of sampled pixels.
        var hash = 14695981039346656037UL;
        for (var gy = 0; gy < 8; gy++)
        {
            for (var gx = 0; gx < 8; gx++)
            {
                // Samples the centre of each cell in an 8x8 grid and reads pixels as Vec3b, so the
                // frame must be 3-channel 8-bit. For a 640x480 frame the first sample is at x=40,
                // y=30 and the last at x=600, y=450.
                var pixel = frame.At<Vec3b>((gy * 2 + 1) * frame.Height / 16, (gx * 2 + 1) * frame.Width / 16);
                hash = (hash ^ pixel.Item0) * 1099511628211UL;
                hash = (hash ^ pixel.Item1) * 1099511628211UL;
                hash = (hash ^ pixel.Item2) * 1099511628211UL;
            }
        }

        return hash;
    }

    private Mat GetGuiPreviewFrame(Mat frame)
    {
        if (frame.Width <= GuiPreviewMaxWidth)
        {
            return frame;
        }

        _guiPreviewFrame ??= new Mat();
        // Keeps the aspect ratio with integer math: 1920x1080 becomes 1280 wide and 1080*1280/1920
        // = 720 high. The result is a shared Mat that the next call overwrites.
        var height = frame.Height * GuiPreviewMaxWidth / frame.Width;
        Cv2.Resize(frame, _guiPreviewFrame, new OpenCvSharp.Size(GuiPreviewMaxWidth, height), 0, 0, InterpolationFlags.Area);
        return _guiPreviewFrame;
    }

    private void UpdatePreviewBuffer(Mat frame)
    {
        // If the previous frame has not been painted yet, this frame is dropped rather than
        // queued, so the UI never falls behind the camera.
        if (frame.Empty() || Interlocked.Exchange(ref _previewRenderPending, 1) == 1)
        {
            return;
        }

        var width = frame.Width;
        var height = frame.Height;
        // The stride assumes 3 bytes per pixel, which matches both the BGR Mat and the Bgr24
        // bitmap. Rows are copied one at a time because Mat rows may be padded.
        var stride = width * 3;
        if (_previewPixels is null || _previewPixels.Length != stride * height)
        {
            _previewPixels = new byte[stride * height];
        }

        var pixels = _previewPixels;
        for (var y = 0; y < height; y++)
        {
            Marshal.Copy(frame.Ptr(y), pixels, y * stride, stride);
        }

        Dispatcher.BeginInvoke(new Action(() =>
        {
            try
            {
                // The bitmap is rebuilt when the size changes or after StartCamera cleared it, and
                // then rebound to the preview image.
                if (_frameBuffer is null || _frameBuffer.PixelWidth != width || _frameBuffer.PixelHeight != height)
                {
                    _frameBuffer = new WriteableBitmap(width, height, 96, 96, PixelFormats.Bgr24, null);
                    CameraPreviewImage.Source = _frameBuffer;
                }

                _frameBuffer.WritePixels(new Int32Rect(0, 0, width, height), pixels, stride, 0);
            }
            finally
            {
                // The flag is cleared in finally, so an exception while painting does not freeze
                // the preview for good.
                Interlocked.Exchange(ref _previewRenderPending, 0);
            }
        }));
    }

    private void EnsureDirectShowFrameBuffers(int width, int height)
    {
        if (_directShowFrame is not null && _directShowFrame.Width == width && _directShowFrame.Height == height)
        {
            return;
        }

        _directShowFrame?.Dispose();
        // A zero or negative dimension leaves the buffer null instead of allocating an empty Mat.
        _directShowFrame = width > 0 && height > 0 ? new Mat(height, width, MatType.CV_8UC3) : null;
    }

    private static void CopyDirectShowFrame(byte[]? buffer, int width, int height, int stride, Mat target)
    {
        var rowBytes = width * 3;
        // The last row needs only rowBytes, not a full stride. For width 640, height 480 and
        // stride 2048, the buffer must hold at least 2048*479+1920 bytes. A short or null buffer
        // returns silently and leaves target unchanged.
        if (buffer is null || stride < rowBytes || buffer.Length < stride * (height - 1) + rowBytes)
        {
            return;
        }

        for (var y = 0; y < height; y++)
        {
            Marshal.Copy(buffer, y * stride, target.Ptr(y), rowBytes);
        }
    }

    private void EnsureDirectShowFlipBuffer(int width, int height)
    {
        if (_directShowFlipFrame is not null && _directShowFlipFrame.Width == width && _directShowFlipFrame.Height == height)
        {
            return;
        }

        _directShowFlipFrame?.Dispose();
        // Like the capture buffer, this one is reallocated only when the size changes, but no
        // dimension check is made.
        _directShowFlipFrame = new Mat(height, width, MatType.CV_8UC3);
    }
}
