/*
 * Handles the kiosk window's button clicks, outgoing SIP calls, remote settings changes and the
 * device lists. A simple-auth click opens a modal SimpleAuthWindow and shows its attendance result
 * in the panel. If a schedule JWT provider, a base URI and a token are all available, it then
 * sends a door-open command; a DTMF 9 during a connected call takes the same token-and-door path.
 * StartCallAsync builds a new media chain for each call (shared source, Windows audio endpoint,
 * hybrid source, VoIP session), and CleanupMediaSession tears it down through the same four shared
 * fields. Remote settings are validated, merged into _settings on the dispatcher thread and saved,
 * and only the parts that changed are restarted. Handlers for requests raised off the UI thread
 * marshal onto the dispatcher before acting.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;
using System.Text.Json;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using DirectShowLib;
using NAudio.Wave;
using OpenCvSharp;
using SIPSorcery.Media;
using SIPSorcery.SIP.App;
using SIPSorceryMedia.Abstractions;
using SIPSorceryMedia.Windows;

namespace kiosk
{
        public partial class MainWindow
        {
                /// <summary>
                /// Opens the simple-auth dialog and, if the user is authorized, shows attendance
                /// and then tries to open the door. The base URI and token provider are built
                /// before the dialog opens because the dialog needs them. Either may be null at
                /// that point; they are only checked after the dialog closes and the attendance
                /// panel is updated. So a worker's attendance panel can appear even when the door
                /// request cannot be made.
                /// </summary>
                private async void SimpleAuthButton_Click(object sender, RoutedEventArgs e)
                {
                        // Runs before any prompt starts playing, so its effect on the speaker is
                        // in place when the simple-auth clip begins.
                        EnsureSpeakerAudibleForUserAction("simple-auth-button");
                        // The returned task is discarded, so the dialog opens at once rather than
                        // after the clip ends.
                        _ = PlayConfiguredAudioAsync(_settings.SimpleAuthAudioPath, _settings.AudioOutputDeviceIndex, "simple-auth");
                        var baseUri = BuildIotBaseUri();
                        var provider = EnsureScheduleJwtProvider();
                        var authWindow = new SimpleAuthWindow(
                                baseUri,
                                provider,
                                _settings.AudioOutputDeviceIndex,
                                reason =>
                                {
                                    // Only the NoRecentAccess and NotRegistered failure reasons
                                    // have clips; any other reason returns an already completed
                                    // task, so nothing plays.
                                    return reason switch
                                    {
                                        SimpleAuthWindow.SimpleAuthFailureReason.NoRecentAccess =>
                                            PlayConfiguredAudioAsync(_settings.SimpleAuthNoRecentAudioPath, _settings.AudioOutputDeviceIndex, "simple-auth-no-recent"),
                                        SimpleAuthWindow.SimpleAuthFailureReason.NotRegistered =>
                                            PlayConfiguredAudioAsync(_settings.SimpleAuthNotRegisteredAudioPath, _settings.AudioOutputDeviceIndex, "simple-auth-not-registered"),
                                        _ => Task.CompletedTask,
                                    };
                                })
                        {
                                // Owning the dialog keeps it above the kiosk window and ties it to
                                // this window for modality.
                                Owner = this
                        };

                        // ShowDialog blocks until the dialog closes; everything below reads
                        // results from the closed window's properties.
                        authWindow.ShowDialog();

                        // On failure the dialog's message is shown only if it has text; the
                        // attendance panel and door are left as they are.
                        if (!authWindow.IsAuthorized)
                        {
                                if (!string.IsNullOrWhiteSpace(authWindow.ResultMessage))
                                {
                                        UpdateStatus(authWindow.ResultMessage);
                                }
                                return;
                        }

                        // The worker's id, name and phone are copied into a new AttendanceWorker,
                        // so the panel does not hold the dialog's object.
                        if (authWindow.AttendanceWorker is not null)
                        {
                                var attendanceWorker = new AttendanceWorker
                                {
                                        WorkerId = authWindow.AttendanceWorker.WorkerId,
                                        Name = authWindow.AttendanceWorker.Name,
                                        Phone = authWindow.AttendanceWorker.Phone
                                };
                                // The snapshot is optional: if the dialog produced none, the panel
                                // still opens with a null snapshot, and a message explains that
                                // attendance data could not be loaded.
                                AttendanceSnapshot? attendanceSnapshot = null;
                                if (authWindow.AttendanceSnapshot is not null)
                                {
                                        // Copies the state and the four Can* flags that decide
                                        // which attendance actions are offered.
                                        attendanceSnapshot = new AttendanceSnapshot
                                        {
                                                State = authWindow.AttendanceSnapshot.State,
                                                CanClockIn = authWindow.AttendanceSnapshot.CanClockIn,
                                                CanClockOut = authWindow.AttendanceSnapshot.CanClockOut,
                                                CanBreakStart = authWindow.AttendanceSnapshot.CanBreakStart,
                                                CanBreakEnd = authWindow.AttendanceSnapshot.CanBreakEnd
                                        };
                                }
                                ShowAttendancePanel(attendanceWorker, attendanceSnapshot);
                                if (attendanceSnapshot is null)
                                {
                                        SetAttendanceMessage("근태 정보를 불러오지 못했습니다.");
                                }
                        }
                        else
                        {
                                // With no worker returned, the panel is hidden so an earlier
                                // worker's attendance is not left on screen.
                                HideAttendancePanel();
                        }

                        // The door path needs, in order, a provider, a base URI and a non-blank
                        // token; each missing piece posts its own status and stops before any
                        // command is sent.
                        if (provider is null)
                        {
                                UpdateStatus("IOT 연동 정보를 확인해주세요.");
                                return;
                        }

                        if (baseUri is null)
                        {
                                UpdateStatus("서버 주소를 확인할 수 없습니다.");
                                return;
                        }

                        // ConfigureAwait(false) means the code after this await may resume on a
                        // thread-pool thread instead of the UI thread.
                        var token = await provider.GetTokenAsync().ConfigureAwait(false);
                        if (string.IsNullOrWhiteSpace(token))
                        {
                                UpdateStatus("장치 인증 토큰을 가져오지 못했습니다.");
                                return;
                        }

                        // The door clip is started before the command is sent and is not awaited,
                        // so the sound and the network request overlap.
                        if (!string.IsNullOrWhiteSpace(_settings.DoorOpenAudioPath))
                        {
                                PlayDoorOpenAudioAsync(_settings.DoorOpenAudioPath, _settings.AudioOutputDeviceIndex);
                        }

                        UpdateStatus("간편 인증 완료. 문을 여는 중입니다.");

                        // The result is a (success, error) tuple; a failure with a null error
                        // falls back to a generic door-open failure message.
                        var result = await SendDoorOpenCommandAsync(baseUri, token).ConfigureAwait(false);
                        if (!result.success)
                        {
                                UpdateStatus(result.error ?? "문열기 요청에 실패했습니다.");
                        }
                }

                /// <summary>
                /// Clock-in does not send a request here; it opens the muin-control overlay first.
                /// The action goes through once the user picks one of the Muin buttons below.
                /// </summary>
                private void AttendanceClockInButton_Click(object sender, RoutedEventArgs e)
                {
                        _ = PlayConfiguredAudioAsync(_settings.AttendanceClockInAudioPath, _settings.AudioOutputDeviceIndex, "attendance-clock-in");
                        ShowMuinControlOverlay(AttendanceActionClockIn);
                }

                /// <summary>
                /// Break start, unlike clock-in and clock-out, sends its attendance request at once
                /// without the overlay; the request task is not awaited.
                /// </summary>
                private void AttendanceBreakStartButton_Click(object sender, RoutedEventArgs e)
                {
                        _ = PlayConfiguredAudioAsync(_settings.AttendanceBreakStartAudioPath, _settings.AudioOutputDeviceIndex, "attendance-break-start");
                        _ = RequestAttendanceActionAsync(AttendanceActionBreakStart);
                }

                /// <summary>
                /// Break end works like break start: it plays its clip and sends the request at
                /// once, both fire-and-forget.
                /// </summary>
                private void AttendanceBreakEndButton_Click(object sender, RoutedEventArgs e)
                {
                        _ = PlayConfiguredAudioAsync(_settings.AttendanceBreakEndAudioPath, _settings.AudioOutputDeviceIndex, "attendance-break-end");
                        _ = RequestAttendanceActionAsync(AttendanceActionBreakEnd);
                }

                /// <summary>
                /// Clock-out, like clock-in, routes through the muin-control overlay before any
                /// request is made.
                /// </summary>
                private void AttendanceClockOutButton_Click(object sender, RoutedEventArgs e)
                {
                        _ = PlayConfiguredAudioAsync(_settings.AttendanceClockOutAudioPath, _settings.AudioOutputDeviceIndex, "attendance-clock-out");
                        ShowMuinControlOverlay(AttendanceActionClockOut);
                }

                /// <summary>
                /// The prompt plays without waiting while the quick-control change (true = enable)
                /// is awaited.
                /// </summary>
                private async void AttendanceControlEnableButton_Click(object sender, RoutedEventArgs e)
                {
                        _ = PlayConfiguredAudioAsync(_settings.AttendanceControlEnableAudioPath, _settings.AudioOutputDeviceIndex, "attendance-control-enable");
                        await HandleQuickControlAsync(true);
                }

                /// <summary>
                /// Same as the enable handler but passes false to HandleQuickControlAsync.
                /// </summary>
                private async void AttendanceControlDisableButton_Click(object sender, RoutedEventArgs e)
                {
                        _ = PlayConfiguredAudioAsync(_settings.AttendanceControlDisableAudioPath, _settings.AudioOutputDeviceIndex, "attendance-control-disable");
                        await HandleQuickControlAsync(false);
                }

                /// <summary>
                /// The three overlay buttons pass true, false or null to
                /// HandleMuinControlSelectionAsync; null is the "keep current" choice.
                /// </summary>
                private async void MuinControlEnableButton_Click(object sender, RoutedEventArgs e)
                {
                        await HandleMuinControlSelectionAsync(true);
                }

                private async void MuinControlDisableButton_Click(object sender, RoutedEventArgs e)
                {
                        await HandleMuinControlSelectionAsync(false);
                }

                private async void MuinControlKeepButton_Click(object sender, RoutedEventArgs e)
                {
                        // Null tells HandleMuinControlSelectionAsync to keep the current setting
                        // rather than enable or disable it.
                        await HandleMuinControlSelectionAsync(null);
                }

                private void AttendanceCloseButton_Click(object sender, RoutedEventArgs e)
                {
                        HideAttendancePanel();
                }

                /// <summary>
                /// Clicking the camera area opens settings; OpenSettings asks for the password
                /// before the window appears.
                /// </summary>
                private void CameraArea_OnClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
                {
                        OpenSettings();
                }

                /// <summary>
                /// The parameterless overload starts a call with playAudio false, so none of the
                /// call prompts play.
                /// </summary>
                private Task StartCallAsync()
                {
                        return StartCallAsync(false);
                }

                /// <summary>
                /// Starts an outgoing SIP call after several checks: no call already in progress,
                /// an active schedule right now, and complete SIP settings. Prompts play only if
                /// playAudio is true. Every early exit leaves the button in Ready; failures after
                /// the call is attempted leave it in Disconnected.
                /// </summary>
                private async Task StartCallAsync(bool playAudio)
                {
                        // A null _userAgent counts as idle on both checks, so the first call can
                        // go ahead before the SIP stack exists.
                        if ((_userAgent?.IsCallActive ?? false) || (_userAgent?.IsCalling ?? false))
                        {
                                UpdateCallStatus("이미 통화 중입니다.");
                                return;
                        }

                        // A button left in Disconnected by an earlier failure is reset to Ready
                        // before the checks run.
                        if (_currentCallState == CallButtonState.Disconnected)
                        {
                                SetCallButtonState(CallButtonState.Ready);
                        }

                        // Calls are only allowed while GetActiveSchedule finds a schedule for the
                        // current local time; otherwise the "muin time only" status is shown.
                        var schedule = GetActiveSchedule(DateTime.Now);
                        if (schedule is null)
                        {
                                if (playAudio)
                                {
                                        _ = PlayConfiguredAudioAsync(_settings.CallNotMuinAudioPath, _settings.AudioOutputDeviceIndex, "call-not-muin");
                                }
                                UpdateCallStatus("무인 시간에만 통화가 가능합니다.");
                                SetCallButtonState(CallButtonState.Ready);
                                return;
                        }

                        // ValidateSipSettings posts its own status text, so this branch only plays
                        // the prompt and resets the button.
                        if (!ValidateSipSettings())
                        {
                                if (playAudio)
                                {
                                        _ = PlayConfiguredAudioAsync(_settings.CallSipMissingAudioPath, _settings.AudioOutputDeviceIndex, "call-sip-missing");
                                }
                                SetCallButtonState(CallButtonState.Ready);
                                return;
                        }

                        if (playAudio)
                        {
                                _ = PlayConfiguredAudioAsync(_settings.CallMuinAudioPath, _settings.AudioOutputDeviceIndex, "call-muin");
                        }

                        // Must run before the Call below, which dereferences _userAgent with the
                        // null-forgiving operator.
                        EnsureSipStack();

                        // BuildDestinationUri always returns a string starting with "sip:" unless
                        // the recipient starts with "SIP:" in another case; TryParse decides
                        // whether it is a valid SIP URI.
                        if (!SIPSorcery.SIP.SIPURI.TryParse(BuildDestinationUri(), out var destinationUri))
                        {
                                SetCallButtonState(CallButtonState.Ready);
                                UpdateCallStatus("잘못된 SIP 주소입니다.");
                                return;
                        }

                        // Removes any earlier session and audio sources so the new chain starts
                        // from empty fields.
                        CleanupMediaSession();

                        _sharedAudioSource?.Dispose();
                        _sipAudioSource?.Dispose();
                        // A new shared source is made for each call; OnWebRtcAudioFrameReady
                        // queues external samples into it while the call is active.
                        _sharedAudioSource = new SharedAudioSource();

                        // 1. Windows Audio Endpoint 생성
                        _audioEndPoint = new WindowsAudioEndPoint(
                                new SIPSorcery.Media.AudioEncoder(),
                                _settings.AudioOutputDeviceIndex,
                                _settings.AudioInputDeviceIndex,
                                false, // disableSource
                                false); // disableSink

                        // 2. 하이브리드 소스 생성
                        _sipAudioSource = new HybridAudioSource(
                                _sharedAudioSource,
                                _audioEndPoint);

                        // 3. 미디어 엔드포인트 구성 (AudioSource에 우리 하이브리드 소스를 주입)
                        var mediaEndPoints = new MediaEndPoints
                        {
                                AudioSource = _sipAudioSource,
                                AudioSink = _audioEndPoint
                        };

                        // The session sends audio from the hybrid source and plays received audio
                        // through the endpoint sink.
                        _mediaSession = new VoIPMediaSession(mediaEndPoints);

                        // Lets the session accept RTP packets from a remote address other than the
                        // one negotiated in SDP.
                        _mediaSession.AcceptRtpFromAny = true;

                        // Negotiation can report formats after the call starts; the guard skips
                        // empty lists and a chain already torn down by CleanupMediaSession.
                        _mediaSession.OnAudioFormatsNegotiated += formats =>
                        {
                                if (formats == null || formats.Count == 0 || _audioEndPoint == null || _sipAudioSource == null)
                                {
                                        return;
                                }

                                // The first negotiated format is given to both the playback sink
                                // and the hybrid source, so sending and receiving use the same
                                // codec.
                                var format = formats[0];
                                _audioEndPoint.SetAudioSinkFormat(format);
                                _sipAudioSource.SetAudioSourceFormat(format); // 하이브리드 소스에 포맷 알려주기
                        };

                        // Connecting is shown before the await, so the UI reflects the attempt
                        // while the SIP INVITE is pending.
                        SetCallButtonState(CallButtonState.Connecting);
                        UpdateCallStatus($"통화 연결 시도 중... ({destinationUri})");
                        MarkCallActivity();

                        try
                        {
                                // A false result means the request could not be sent; it and a
                                // thrown exception both tear down the media chain and leave the
                                // button in Disconnected.
                                var callResult = await _userAgent!.Call(destinationUri.ToString(), _settings.SipUsername, _settings.SipPassword, _mediaSession);
                                if (!callResult)
                                {
                                        CleanupMediaSession();
                                        SetCallButtonState(CallButtonState.Disconnected);
                                        UpdateCallStatus("통화 요청을 보내지 못했습니다.");
                                }
                        }
                        catch (Exception ex)
                        {
                                CleanupMediaSession();
                                SetCallButtonState(CallButtonState.Disconnected);
                                UpdateCallStatus("통화 실패: " + ex.Message);
                        }
                }

                /// <summary>
                /// Stops the reset timer first, then calls Cancel and Hangup on the user agent in
                /// turn. Each call has its own try, so a failure in Cancel does not skip Hangup.
                /// HandleCallEnded runs in the finally block even when there is no user agent or
                /// both calls throw.
                /// </summary>
                private void EndCall()
                {
                        StopCallResetTimer();
                        try
                        {
                                if (_userAgent is not null)
                                {
                                        try
                                        {
                                                _userAgent.Cancel();
                                        }
                                        catch
                                        {
                                                // ignore cancel errors when canceling calls
                                        }

                                        try
                                        {
                                                _userAgent.Hangup();
                                        }
                                        catch
                                        {
                                                // ignore hangup errors when hanging up
                                        }
                                }
                        }
                        catch
                        {
                                // ignore remote termination errors
                        }
                        finally
                        {
                                HandleCallEnded("통화를 종료합니다...");
                        }
                }

                /// <summary>
                /// Tears down the per-call media chain in the reverse of the build order and nulls
                /// each field. Calling it twice is harmless because every step checks for null
                /// first.
                /// </summary>
                private void CleanupMediaSession()
                {
                        // 1. 미디어 세션 종료
                        if (_mediaSession is not null)
                        {
                                // Close errors are swallowed so that Dispose and the nulling below
                                // still happen.
                                try
                                {
                                        _mediaSession.Close("end");
                                }
                                catch { }

                                _mediaSession.Dispose();
                                _mediaSession = null;
                        }

                        // 2. 엔드포인트 정리
                        _audioEndPoint = null;

                        // 3. 하이브리드 소스 정리
                        if (_sipAudioSource is not null)
                        {
                                _sipAudioSource.Dispose();
                                _sipAudioSource = null;
                        }

                        // 4. 공유 소스 정리
                        if (_sharedAudioSource is not null)
                        {
                                _sharedAudioSource.Dispose();
                                _sharedAudioSource = null;
                        }
                }


                /// <summary>
                /// Queues external audio frames into the shared source only while a call is active.
                /// Frames that arrive before a call or after cleanup are dropped. The frame's
                /// sample rate and channel count are passed along with the samples.
                /// </summary>
                private void OnWebRtcAudioFrameReady(int sampleRate, int channels, short[] samples)
                {
                        if (_sharedAudioSource is null || _userAgent?.IsCallActive != true)
                        {
                                return;
                        }

                        _sharedAudioSource.EnqueueExternalSamples(samples, sampleRate, channels);
                }

                /// <summary>
                /// Only DTMF tone 9 matters, and only when the button state is Connected and the
                /// user agent reports an active call; every other tone or state is ignored. The
                /// door request is fire-and-forget, so this callback returns at once.
                /// </summary>
                private void OnSipDtmfTone(byte tone, int duration)
                {
                        if (tone != 9)
                        {
                                return;
                        }

                        if (_currentCallState != CallButtonState.Connected || _userAgent?.IsCallActive != true)
                        {
                                return;
                        }

                        DeviceLogger.Info($"SIP DTMF received: tone={tone} duration={duration}");
                        _ = HandleSipDoorOpenAsync();
                }

                /// <summary>
                /// Same door-open sequence as the simple-auth handler, but the provider is checked
                /// before the base URI is built. It also posts a DTMF-specific status text.
                /// </summary>
                private async Task HandleSipDoorOpenAsync()
                {
                        var provider = EnsureScheduleJwtProvider();
                        if (provider is null)
                        {
                                UpdateStatus("IOT 연동 정보를 확인해주세요.");
                                return;
                        }

                        var baseUri = BuildIotBaseUri();
                        if (baseUri is null)
                        {
                                UpdateStatus("서버 주소를 확인할 수 없습니다.");
                                return;
                        }

                        // As in the click handler, code after this await may run off the UI
                        // thread.
                        var token = await provider.GetTokenAsync().ConfigureAwait(false);
                        if (string.IsNullOrWhiteSpace(token))
                        {
                                UpdateStatus("장치 인증 토큰을 가져오지 못했습니다.");
                                return;
                        }

                        if (!string.IsNullOrWhiteSpace(_settings.DoorOpenAudioPath))
                        {
                                PlayDoorOpenAudioAsync(_settings.DoorOpenAudioPath, _settings.AudioOutputDeviceIndex);
                        }

                        UpdateStatus("DTMF 9 입력. 문을 여는 중입니다.");

                        var result = await SendDoorOpenCommandAsync(baseUri, token).ConfigureAwait(false);
                        if (!result.success)
                        {
                                UpdateStatus(result.error ?? "문열기 요청에 실패했습니다.");
                        }
                }

                /// <summary>
                /// Builds the settings object reported to a remote client: current values plus
                /// freshly enumerated camera, output and input lists, so the client can pick valid
                /// indices.
                /// </summary>
                private KioskDeviceSettings BuildRemoteSettingsSnapshot()
                {
                        var cameraOptions = BuildCameraOptions();
                        var audioOutputOptions = BuildAudioOutputOptions();
                        var audioInputOptions = BuildAudioInputOptions();
                        return new KioskDeviceSettings
                        {
                                SipServer = _settings.SipServer,
                                SipUsername = _settings.SipUsername,
                                SipPassword = _settings.SipPassword,
                                RecipientNumber = _settings.RecipientNumber,
                                HelpVideoPath = _settings.HelpVideoPath,
                                DoorOpenAudioPath = _settings.DoorOpenAudioPath,
                                CallNotMuinAudioPath = _settings.CallNotMuinAudioPath,
                                CallMuinAudioPath = _settings.CallMuinAudioPath,
                                CallSipMissingAudioPath = _settings.CallSipMissingAudioPath,
                                HelpButtonAudioPath = _settings.HelpButtonAudioPath,
                                SimpleAuthAudioPath = _settings.SimpleAuthAudioPath,
                                SimpleAuthNoRecentAudioPath = _settings.SimpleAuthNoRecentAudioPath,
                                SimpleAuthNotRegisteredAudioPath = _settings.SimpleAuthNotRegisteredAudioPath,
                                QrExpiredAudioPath = _settings.QrExpiredAudioPath,
                                AttendanceClockInAudioPath = _settings.AttendanceClockInAudioPath,
                                AttendanceBreakStartAudioPath = _settings.AttendanceBreakStartAudioPath,
                                AttendanceBreakEndAudioPath = _settings.AttendanceBreakEndAudioPath,
                                AttendanceClockOutAudioPath = _settings.AttendanceClockOutAudioPath,
                                AttendanceControlEnableAudioPath = _settings.AttendanceControlEnableAudioPath,
                                AttendanceControlDisableAudioPath = _settings.AttendanceControlDisableAudioPath,
                                InstallButtonAudioPath = _settings.InstallButtonAudioPath,
                                InstallLinkSendAudioPath = _settings.InstallLinkSendAudioPath,
                                HeaderBackgroundPath = _settings.HeaderBackgroundPath,
                                LogoImagePath = _settings.LogoImagePath,
                                CameraIndex = _settings.CameraIndex,
                                CameraRotation = _settings.CameraRotation,
                                CameraFlipHorizontal = _settings.CameraFlipHorizontal,
                                CameraFlipVertical = _settings.CameraFlipVertical,
                                AudioOutputDeviceIndex = _settings.AudioOutputDeviceIndex,
                                AudioInputDeviceIndex = _settings.AudioInputDeviceIndex,
                                CameraOptions = cameraOptions,
                                AudioOutputOptions = audioOutputOptions,
                                AudioInputOptions = audioInputOptions
                        };
                }

                /// <summary>
                /// Applies a settings object received remotely, returning (success, message). The
                /// work runs inside Dispatcher.InvokeAsync, so it always runs on the UI thread.
                /// Every validation happens before the first write to _settings, so a rejected
                /// request leaves the current settings unchanged. Only the parts whose values
                /// changed are restarted.
                /// </summary>
                private Task<(bool success, string message)> ApplyRemoteSettingsAsync(KioskDeviceSettings settings)
                {
                        return Dispatcher.InvokeAsync(() =>
                        {
                                if (settings is null)
                                {
                                        // A null request is rejected before anything is read.
                                        return (false, "설정 값을 확인할 수 없습니다.");
                                }

                                // Fields passed through NormalizeText take the incoming value,
                                // while the audio prompt paths use NormalizeTextOrFallback with
                                // the current value as the fallback.
                                var sipServer = NormalizeText(settings.SipServer);
                                var sipUsername = NormalizeText(settings.SipUsername);
                                // The SIP password is not normalized; only null is turned into an
                                // empty string.
                                var sipPassword = settings.SipPassword ?? string.Empty;
                                var recipientNumber = NormalizeText(settings.RecipientNumber);
                                var helpVideoPath = NormalizeText(settings.HelpVideoPath);
                                var doorOpenAudioPath = NormalizeText(settings.DoorOpenAudioPath);
                                var callNotMuinAudioPath = NormalizeTextOrFallback(settings.CallNotMuinAudioPath, _settings.CallNotMuinAudioPath);
                                var callMuinAudioPath = NormalizeTextOrFallback(settings.CallMuinAudioPath, _settings.CallMuinAudioPath);
                                var callSipMissingAudioPath = NormalizeTextOrFallback(settings.CallSipMissingAudioPath, _settings.CallSipMissingAudioPath);
                                var helpButtonAudioPath = NormalizeTextOrFallback(settings.HelpButtonAudioPath, _settings.HelpButtonAudioPath);
                                var simpleAuthAudioPath = NormalizeTextOrFallback(settings.SimpleAuthAudioPath, _settings.SimpleAuthAudioPath);
                                var simpleAuthNoRecentAudioPath = NormalizeTextOrFallback(settings.SimpleAuthNoRecentAudioPath, _settings.SimpleAuthNoRecentAudioPath);
                                var simpleAuthNotRegisteredAudioPath = NormalizeTextOrFallback(settings.SimpleAuthNotRegisteredAudioPath, _settings.SimpleAuthNotRegisteredAudioPath);
                                var qrExpiredAudioPath = NormalizeTextOrFallback(settings.QrExpiredAudioPath, _settings.QrExpiredAudioPath);
                                var attendanceClockInAudioPath = NormalizeTextOrFallback(settings.AttendanceClockInAudioPath, _settings.AttendanceClockInAudioPath);
                                var attendanceBreakStartAudioPath = NormalizeTextOrFallback(settings.AttendanceBreakStartAudioPath, _settings.AttendanceBreakStartAudioPath);
                                var attendanceBreakEndAudioPath = NormalizeTextOrFallback(settings.AttendanceBreakEndAudioPath, _settings.AttendanceBreakEndAudioPath);
                                var attendanceClockOutAudioPath = NormalizeTextOrFallback(settings.AttendanceClockOutAudioPath, _settings.AttendanceClockOutAudioPath);
                                var attendanceControlEnableAudioPath = NormalizeTextOrFallback(settings.AttendanceControlEnableAudioPath, _settings.AttendanceControlEnableAudioPath);
                                var attendanceControlDisableAudioPath = NormalizeTextOrFallback(settings.AttendanceControlDisableAudioPath, _settings.AttendanceControlDisableAudioPath);
                                var installButtonAudioPath = NormalizeTextOrFallback(settings.InstallButtonAudioPath, _settings.InstallButtonAudioPath);
                                var installLinkSendAudioPath = NormalizeTextOrFallback(settings.InstallLinkSendAudioPath, _settings.InstallLinkSendAudioPath);
                                var headerBackgroundPath = NormalizeText(settings.HeaderBackgroundPath);
                                var logoImagePath = NormalizeText(settings.LogoImagePath);
                                // Nullable numeric fields fall back to the current value when
                                // absent. For example, a request with only CameraIndex = 1 keeps
                                // both audio indices.
                                var cameraIndex = settings.CameraIndex ?? _settings.CameraIndex;
                                // Rotation starts from the current value passed through
                                // NormalizeCameraRotation and is replaced below only when the
                                // request carries one.
                                var cameraRotation = NormalizeCameraRotation(_settings.CameraRotation);
                                var cameraFlipHorizontal = _settings.CameraFlipHorizontal;
                                var cameraFlipVertical = _settings.CameraFlipVertical;
                                var audioOutputDeviceIndex = settings.AudioOutputDeviceIndex ?? _settings.AudioOutputDeviceIndex;
                                var audioInputDeviceIndex = settings.AudioInputDeviceIndex ?? _settings.AudioInputDeviceIndex;
                                // A null or whitespace password means no password change; see
                                // passwordChanged.
                                var settingsPassword = settings.SettingsPassword?.Trim();

                                if (settings.CameraRotation.HasValue)
                                {
                                        // An invalid rotation rejects the whole request before
                                        // anything is saved.
                                        if (!IsCameraRotationValid(settings.CameraRotation.Value))
                                        {
                                                return (false, "카메라 회전 값이 올바르지 않습니다.");
                                        }
                                        cameraRotation = settings.CameraRotation.Value;
                                }
                                if (settings.CameraFlipHorizontal.HasValue)
                                {
                                        cameraFlipHorizontal = settings.CameraFlipHorizontal.Value;
                                }
                                if (settings.CameraFlipVertical.HasValue)
                                {
                                        cameraFlipVertical = settings.CameraFlipVertical.Value;
                                }

                                var cameraOptions = BuildCameraOptions();
                                // The camera check is skipped when no cameras are found, so any
                                // index is accepted then. IsOptionIndexValid also returns true for
                                // an empty list.
                                if (settings.CameraIndex.HasValue && cameraOptions.Count > 0 && !IsOptionIndexValid(cameraOptions, settings.CameraIndex.Value))
                                {
                                        return (false, "선택한 카메라가 존재하지 않습니다.");
                                }

                                var audioOutputOptions = BuildAudioOutputOptions();
                                // The audio lists always contain the -1 default entry, so -1
                                // always passes and other indices must match a device found right
                                // now.
                                if (settings.AudioOutputDeviceIndex.HasValue && !IsOptionIndexValid(audioOutputOptions, settings.AudioOutputDeviceIndex.Value))
                                {
                                        return (false, "선택한 오디오 출력 장치가 없습니다.");
                                }

                                var audioInputOptions = BuildAudioInputOptions();
                                if (settings.AudioInputDeviceIndex.HasValue && !IsOptionIndexValid(audioInputOptions, settings.AudioInputDeviceIndex.Value))
                                {
                                        return (false, "선택한 오디오 입력 장치가 없습니다.");
                                }

                                // The change flags compare the current settings with the merged
                                // values before anything is written, so they show what this
                                // request actually changes.
                                var sipChanged =
                                        _settings.SipServer != sipServer ||
                                        _settings.SipUsername != sipUsername ||
                                        _settings.SipPassword != sipPassword ||
                                        _settings.RecipientNumber != recipientNumber;
                                var generalChanged =
                                        _settings.HelpVideoPath != helpVideoPath ||
                                        _settings.DoorOpenAudioPath != doorOpenAudioPath ||
                                        _settings.CallNotMuinAudioPath != callNotMuinAudioPath ||
                                        _settings.CallMuinAudioPath != callMuinAudioPath ||
                                        _settings.CallSipMissingAudioPath != callSipMissingAudioPath ||
                                        _settings.HelpButtonAudioPath != helpButtonAudioPath ||
                                        _settings.SimpleAuthAudioPath != simpleAuthAudioPath ||
                                        _settings.SimpleAuthNoRecentAudioPath != simpleAuthNoRecentAudioPath ||
                                        _settings.SimpleAuthNotRegisteredAudioPath != simpleAuthNotRegisteredAudioPath ||
                                        _settings.QrExpiredAudioPath != qrExpiredAudioPath ||
                                        _settings.AttendanceClockInAudioPath != attendanceClockInAudioPath ||
                                        _settings.AttendanceBreakStartAudioPath != attendanceBreakStartAudioPath ||
                                        _settings.AttendanceBreakEndAudioPath != attendanceBreakEndAudioPath ||
                                        _settings.AttendanceClockOutAudioPath != attendanceClockOutAudioPath ||
                                        _settings.AttendanceControlEnableAudioPath != attendanceControlEnableAudioPath ||
                                        _settings.AttendanceControlDisableAudioPath != attendanceControlDisableAudioPath ||
                                        _settings.InstallButtonAudioPath != installButtonAudioPath ||
                                        _settings.InstallLinkSendAudioPath != installLinkSendAudioPath;
                                var brandingChanged =
                                        _settings.HeaderBackgroundPath != headerBackgroundPath ||
                                        _settings.LogoImagePath != logoImagePath;
                                // A camera index change is tracked apart from rotation and flips
                                // because it needs a full camera restart.
                                var cameraChanged = _settings.CameraIndex != cameraIndex;
                                var cameraTransformChanged =
                                        _settings.CameraRotation != cameraRotation ||
                                        _settings.CameraFlipHorizontal != cameraFlipHorizontal ||
                                        _settings.CameraFlipVertical != cameraFlipVertical;
                                var audioChanged =
                                        _settings.AudioOutputDeviceIndex != audioOutputDeviceIndex ||
                                        _settings.AudioInputDeviceIndex != audioInputDeviceIndex;
                                // Ordinal comparison; a password equal to the current one, or a
                                // blank one, counts as unchanged.
                                var passwordChanged = !string.IsNullOrWhiteSpace(settingsPassword) &&
                                        !string.Equals(_settings.Password, settingsPassword, StringComparison.Ordinal);

                                _settings.SipServer = sipServer;
                                _settings.SipUsername = sipUsername;
                                _settings.SipPassword = sipPassword;
                                _settings.RecipientNumber = recipientNumber;
                                _settings.HelpVideoPath = helpVideoPath;
                                _settings.DoorOpenAudioPath = doorOpenAudioPath;
                                _settings.CallNotMuinAudioPath = callNotMuinAudioPath;
                                _settings.CallMuinAudioPath = callMuinAudioPath;
                                _settings.CallSipMissingAudioPath = callSipMissingAudioPath;
                                _settings.HelpButtonAudioPath = helpButtonAudioPath;
                                _settings.SimpleAuthAudioPath = simpleAuthAudioPath;
                                _settings.SimpleAuthNoRecentAudioPath = simpleAuthNoRecentAudioPath;
                                _settings.SimpleAuthNotRegisteredAudioPath = simpleAuthNotRegisteredAudioPath;
                                _settings.QrExpiredAudioPath = qrExpiredAudioPath;
                                _settings.AttendanceClockInAudioPath = attendanceClockInAudioPath;
                                _settings.AttendanceBreakStartAudioPath = attendanceBreakStartAudioPath;
                                _settings.AttendanceBreakEndAudioPath = attendanceBreakEndAudioPath;
                                _settings.AttendanceClockOutAudioPath = attendanceClockOutAudioPath;
                                _settings.AttendanceControlEnableAudioPath = attendanceControlEnableAudioPath;
                                _settings.AttendanceControlDisableAudioPath = attendanceControlDisableAudioPath;
                                _settings.InstallButtonAudioPath = installButtonAudioPath;
                                _settings.InstallLinkSendAudioPath = installLinkSendAudioPath;
                                _settings.HeaderBackgroundPath = headerBackgroundPath;
                                _settings.LogoImagePath = logoImagePath;
                                _settings.CameraIndex = cameraIndex;
                                _settings.CameraRotation = cameraRotation;
                                _settings.CameraFlipHorizontal = cameraFlipHorizontal;
                                _settings.CameraFlipVertical = cameraFlipVertical;
                                _settings.AudioOutputDeviceIndex = audioOutputDeviceIndex;
                                _settings.AudioInputDeviceIndex = audioInputDeviceIndex;

                                // The password is written only when it changed, so a blank request
                                // value never clears it.
                                if (passwordChanged)
                                {
                                        _settings.Password = settingsPassword;
                                }

                                // The update timestamp moves only when at least one flag is set;
                                // an identical request keeps the old timestamp.
                                if (sipChanged || generalChanged || brandingChanged || cameraChanged || cameraTransformChanged || audioChanged || passwordChanged)
                                {
                                        _settings.SettingsUpdatedAtUtc = System.DateTimeOffset.UtcNow;
                                }

                                // Settings are saved on every accepted request, including one that
                                // changes nothing.
                                SettingsStore.SaveUser(_settings);

                                if (brandingChanged)
                                {
                                        ApplyBrandingAssets();
                                }

                                // StartCamera covers the transform too, so the transform-only
                                // branch only clears _frameBuffer.
                                if (cameraChanged)
                                {
                                        StartCamera();
                                }
                                else if (cameraTransformChanged)
                                {
                                        _frameBuffer = null;
                                }

                                if (audioChanged)
                                {
                                        // Only an audio device change restarts the device agent.
                                        RestartDeviceAgent();
                                }

                                // Adding the password change to sipChanged makes the "no changes"
                                // check below report it as a change; sipChanged is not used for
                                // any other restart.
                                if (passwordChanged)
                                {
                                        sipChanged = true;
                                }

                                // Runs on every accepted request, so the door-open clip is
                                // preloaded from whatever path is now set.
                                PreloadDoorOpenAudioAsync();

                                // The same flags choose between the "no changes" and "saved"
                                // messages; both are returned as success.
                                if (!sipChanged && !generalChanged && !brandingChanged && !cameraChanged && !cameraTransformChanged && !audioChanged)
                                {
                                        return (true, "변경 사항이 없습니다.");
                                }

                                return (true, "원격 설정이 저장되었습니다.");
                        }).Task;
                }

                /// <summary>
                /// Lists DirectShow video input devices, with each Index set to its position in the
                /// enumeration. Any exception is swallowed and the devices added so far are
                /// returned. An empty list makes the remote camera check accept any index.
                /// </summary>
                internal static List<KioskDeviceOption> BuildCameraOptions()
                {
                        var options = new List<KioskDeviceOption>();
                        try
                        {
                                LogCameraDevicesOnce();
                                var devices = DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice);
                                for (var i = 0; i < devices.Length; i++)
                                {
                                        var device = devices[i];
                                        options.Add(new KioskDeviceOption
                                        {
                                                Index = i,
                                                Name = device.Name ?? string.Empty
                                        });
                                }
                        }
                        catch
                        {
                                // ignore
                        }
                        return options;
                }

                /// <summary>
                /// Starts with a -1 entry for the system default output, then adds one entry per
                /// WaveOut device. For example, two devices give indices -1, 0 and 1.
                /// </summary>
                internal static List<KioskDeviceOption> BuildAudioOutputOptions()
                {
                        var options = new List<KioskDeviceOption>
                        {
                                new KioskDeviceOption { Index = -1, Name = "기본 출력 장치" }
                        };
                        try
                        {
                                // Device indices follow NAudio's WaveOut numbering, 0 to
                                // DeviceCount - 1, which are the values stored in
                                // AudioOutputDeviceIndex.
                                for (var i = 0; i < WaveOut.DeviceCount; i++)
                                {
                                        var caps = WaveOut.GetCapabilities(i);
                                        options.Add(new KioskDeviceOption
                                        {
                                                Index = i,
                                                Name = caps.ProductName ?? string.Empty
                                        });
                                }
                        }
                        catch
                        {
                                // ignore
                        }
                        return options;
                }

                /// <summary>
                /// Same shape as the output list: a -1 default entry, then WaveInEvent devices 0 to
                /// DeviceCount - 1. A failed enumeration still leaves the default entry.
                /// </summary>
                internal static List<KioskDeviceOption> BuildAudioInputOptions()
                {
                        var options = new List<KioskDeviceOption>
                        {
                                new KioskDeviceOption { Index = -1, Name = "기본 입력 장치" }
                        };
                        try
                        {
                                for (var i = 0; i < WaveInEvent.DeviceCount; i++)
                                {
                                        var caps = WaveInEvent.GetCapabilities(i);
                                        options.Add(new KioskDeviceOption
                                        {
                                                Index = i,
                                                Name = caps.ProductName ?? string.Empty
                                        });
                                }
                        }
                        catch
                        {
                                // ignore
                        }
                        return options;
                }

                /// <summary>
                /// Returns true for an empty list, otherwise true only if some entry's Index equals
                /// the value. For example, with options -1, 0 and 1, index 2 fails.
                /// </summary>
                private static bool IsOptionIndexValid(IReadOnlyList<KioskDeviceOption> options, int index)
                {
                        if (options.Count == 0)
                        {
                                return true;
                        }

                        for (var i = 0; i < options.Count; i++)
                        {
                                if (options[i].Index == index)
                                {
                                        return true;
                                }
                        }

                        return false;
                }

                /// <summary>
                /// All four SIP values are required; whitespace counts as missing. On failure the
                /// caller only has to reset the button.
                /// </summary>
                private bool ValidateSipSettings()
                {
                        if (string.IsNullOrWhiteSpace(_settings.SipServer) ||
                            string.IsNullOrWhiteSpace(_settings.SipUsername) ||
                            string.IsNullOrWhiteSpace(_settings.SipPassword) ||
                            string.IsNullOrWhiteSpace(_settings.RecipientNumber))
                        {
                                UpdateCallStatus("SIP 서버, 계정, 비밀번호와 대상 번호를 모두 설정하세요.");
                                return false;
                        }

                        return true;
                }

                /// <summary>
                /// Builds the SIP URI to dial from the recipient and server settings. A recipient
                /// already starting with "sip:" is used as is. A recipient containing "@" gets a
                /// "sip:" prefix. Otherwise the number is joined to the server, with any "sip:"
                /// prefix removed from the server first. For example, recipient "1001" and server
                /// "sip:host" give "sip:1001@host". Both values are trimmed first, and null is
                /// treated as an empty string.
                /// </summary>
                private string BuildDestinationUri()
                {
                        var number = _settings.RecipientNumber?.Trim() ?? string.Empty;
                        var server = _settings.SipServer?.Trim() ?? string.Empty;

                        if (number.StartsWith("sip:", StringComparison.OrdinalIgnoreCase))
                        {
                                return number;
                        }

                        if (number.Contains("@", StringComparison.Ordinal))
                        {
                                return number.StartsWith("sip:", StringComparison.OrdinalIgnoreCase) ? number : $"sip:{number}";
                        }

                        if (server.StartsWith("sip:", StringComparison.OrdinalIgnoreCase))
                        {
                                // Removes the four-character "sip:" prefix so the result does not
                                // read "sip:1001@sip:host".
                                server = server[4..];
                        }

                        return $"sip:{number}@{server}";
                }

                /// <summary>
                /// Local settings path: the password gate, then a modal SettingsWindow. It does
                /// nothing if the window is cancelled or returns no settings.
                /// </summary>
                private void OpenSettings()
                {
                        if (!PromptPassword())
                        {
                                return;
                        }

                        var window = new SettingsWindow(_settings)
                        {
                                Owner = this
                        };

                        if (window.ShowDialog() == true && window.UpdatedSettings is not null)
                        {
                                // The window's object replaces _settings entirely, so anything it
                                // did not carry over is lost. The steps after this always restart
                                // camera, device agent and schedule monitor, unlike the remote
                                // path, which restarts only what changed.
                                _settings = window.UpdatedSettings;
                                // Audio defaults are applied before the preload and the save, so
                                // both see the filled-in prompt paths.
                                EnsureAudioDefaults();
                                PreloadDoorOpenAudioAsync();
                                _settings.SettingsUpdatedAtUtc = System.DateTimeOffset.UtcNow;
                                SettingsStore.SaveUser(_settings);
                                ApplyBrandingAssets();
                                StartCamera();
                                RestartDeviceAgent();
                                StartMuinScheduleMonitor();
                                // The stored-settings sync runs without waiting, after the local
                                // save.
                                _ = SyncStoredKioskSettingsAsync();
                        }
                }

                /// <summary>
                /// May be raised off the UI thread; it re-posts itself to the dispatcher and
                /// returns, so the refresh always runs on the UI thread. The argument true is
                /// passed to RefreshMuinScheduleAsync.
                /// </summary>
                private void OnMuinScheduleRefreshRequested()
                {
                        if (!Dispatcher.CheckAccess())
                        {
                                Dispatcher.BeginInvoke(new Action(OnMuinScheduleRefreshRequested));
                                return;
                        }
                        _ = RefreshMuinScheduleAsync(true);
                }

                /// <summary>
                /// Plays the door-open clip if a path is set; there is no dispatcher check here, so
                /// it runs on the caller's thread.
                /// </summary>
                private void OnDoorOpenAudioRequested()
                {
                        var path = _settings.DoorOpenAudioPath;
                        if (string.IsNullOrWhiteSpace(path))
                        {
                                return;
                        }

                        PlayDoorOpenAudioAsync(path, _settings.AudioOutputDeviceIndex);
                }

                /// <summary>
                /// Re-posts with the same action when called off the UI thread, so HandleCallAction
                /// always runs on the dispatcher thread.
                /// </summary>
                private void OnCallActionRequested(string action)
                {
                        if (!Dispatcher.CheckAccess())
                        {
                                Dispatcher.BeginInvoke(new Action(() => OnCallActionRequested(action)));
                                return;
                        }
                        HandleCallAction(action);
                }

                /// <summary>
                /// Same marshaling pattern; the call state is published from the UI thread, where
                /// the call fields are read.
                /// </summary>
                private void OnCallStateRequested()
                {
                        if (!Dispatcher.CheckAccess())
                        {
                                Dispatcher.BeginInvoke(new Action(OnCallStateRequested));
                                return;
                        }
                        PublishCallState();
                }

                /// <summary>
                /// Re-posts with the same action when needed, so HandleKioskSystemAction always
                /// runs on the UI thread.
                /// </summary>
                private void OnKioskSystemActionRequested(string action)
                {
                        if (!Dispatcher.CheckAccess())
                        {
                                Dispatcher.BeginInvoke(new Action(() => OnKioskSystemActionRequested(action)));
                                return;
                        }
                        HandleKioskSystemAction(action);
                }
        }

}
