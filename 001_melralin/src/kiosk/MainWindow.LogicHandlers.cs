/*
 * Drives the kiosk's call status display, the schedule-based idle message, two-way settings sync
 * with the server, and playback of configured audio prompts. Call state changes go through
 * SetCallButtonState and UpdateCallStatus, which update the button, the status text and the device
 * agent report. A 500 ms monitor polls the SIP user agent and ends a call after 3 seconds without
 * activity. A schedule timer fetches schedules with a JWT from EnsureScheduleJwtProvider, picks
 * the one active at local time and sets the idle message, which is shown at once only while the
 * button is Ready. Audio paths may be local files resolved against the app directory or remote
 * files downloaded into a cache, and NAudio then plays them on the chosen output device.
 */
using NAudio.Wave;
using SIPSorcery.Media;
using SIPSorcery.Net;
using SIPSorcery.SIP;
using SIPSorcery.SIP.App;
using SIPSorceryMedia.Abstractions;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.WebSockets;
using System.Text.Json;
using System.Windows;
using System.Windows.Media;
using System.Windows.Threading;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading.Tasks;

namespace kiosk;

public partial class MainWindow
{
    /// <summary>
    /// Stores the message first so PublishCallState and later reports reuse it, then shows it and
    /// reports it together with the current state.
    /// </summary>
    private void UpdateCallStatus(string message)
    {
        _lastCallStatusMessage = message;
        UpdateStatus(message);
        PublishCallState();
    }

    private void PublishCallState()
    {
        // Without a device agent nothing is reported, but the caller has already stored and shown
        // the message.
        if (_deviceAgent == null)
        {
            return;
        }

        // A blank message falls back to the idle text, so the agent never receives an empty
        // status.
        if (string.IsNullOrWhiteSpace(_lastCallStatusMessage))
        {
            _lastCallStatusMessage = GetIdleStatusMessage();
        }

        _deviceAgent.ReportCallState(GetCallStateKey(_currentCallState), _lastCallStatusMessage);
    }

    /// <summary>
    /// Any enum value not listed maps to "ready", the same key as Ready.
    /// </summary>
    private static string GetCallStateKey(
        CallButtonState state) => state switch
        {
            CallButtonState.Ready => "ready",
            CallButtonState.Connecting => "connecting",
            CallButtonState.Connected => "connected",
            CallButtonState.Disconnected => "disconnected",
            _ => "ready"
        };

    private void SetCallButtonState(CallButtonState state)
    {
        // SIP callbacks can arrive off the UI thread, so this marshals synchronously through
        // Dispatcher.Invoke and re-enters, and WPF controls are only touched on the dispatcher
        // thread.
        if (!Dispatcher.CheckAccess())
        {
            Dispatcher.Invoke(() => SetCallButtonState(state));
            return;
        }

        // A pending 3-second reset from an earlier Disconnected state is cancelled first, so a
        // call that starts inside that window is not flipped back to Ready.
        StopCallResetTimer();
        _currentCallState = state;
        // Marking activity restarts the monitor's 3-second grace window, so a fresh Connecting
        // state is not judged ended before the user agent reports that it is calling.
        MarkCallActivity();

        switch (state)
        {
            case CallButtonState.Ready:
                CallButton.Content = "통화 하기";
                CallButton.Background = CallReadyBrush;
                CallButton.Foreground = Brushes.White;
                break;
            case CallButtonState.Connecting:
                CallButton.Content = "연결 중";
                CallButton.Background = CallConnectingBrush;
                CallButton.Foreground = Brushes.White;
                break;
            case CallButtonState.Connected:
                CallButton.Content = "통화 중";
                CallButton.Background = CallConnectedBrush;
                CallButton.Foreground = Brushes.White;
                // force skips the SpeakerAudibleEnsureInterval throttle, so the output device is
                // checked the moment a call connects.
                EnsureSpeakerAudible("call-connected", force: true);
                break;
            case CallButtonState.Disconnected:
                CallButton.Content = "통화 종료";
                CallButton.Background = CallDisconnectedBrush;
                CallButton.Foreground = Brushes.White;
                // Disconnected is short-lived: 3 seconds later the tick handler returns the button
                // to Ready and restores the idle status.
                _callResetTimer = new DispatcherTimer { Interval = TimeSpan.FromSeconds(3) };
                _callResetTimer.Tick += CallResetTimerOnTick;
                _callResetTimer.Start();
                break;
        }
    }

    private void CallResetTimerOnTick(object? sender, EventArgs e)
    {
        // Stopping first makes the timer fire only once. SetCallButtonState would also stop it,
        // but only after the handler is already running.
        StopCallResetTimer();
        SetCallButtonState(CallButtonState.Ready);
        // Replaces the call-ended text with the current schedule-based idle message.
        UpdateCallStatus(GetIdleStatusMessage());
    }

    /// <summary>
    /// Unsubscribing and clearing the field lets the next Disconnected state create a fresh timer
    /// without stacking handlers.
    /// </summary>
    private void StopCallResetTimer()
    {
        if (_callResetTimer != null)
        {
            _callResetTimer.Stop();
            _callResetTimer.Tick -= CallResetTimerOnTick;
            _callResetTimer = null;
        }
    }

    private void StartCallStateMonitor()
    {
        // Polls twice per second. DispatcherTimer ticks run on the UI thread, so the state fields
        // are read without locking.
        _callStateMonitor = new DispatcherTimer
        {
            Interval = TimeSpan.FromMilliseconds(500)
        };
        _callStateMonitor.Tick += CallStateMonitorOnTick;
        _callStateMonitor.Start();
    }

    private void StopCallStateMonitor()
    {
        if (_callStateMonitor != null)
        {
            _callStateMonitor.Stop();
            _callStateMonitor.Tick -= CallStateMonitorOnTick;
            _callStateMonitor = null;
        }
    }

    private void CallStateMonitorOnTick(object? sender, EventArgs e)
    {
        // Being active, calling or ringing all count as being in a call. A null user agent counts
        // as not in a call.
        var isInCall = _userAgent?.IsCallActive == true || (_userAgent?.IsCalling ?? false) || (_userAgent?.IsRinging ?? false);

        if (isInCall)
        {
            // Not forced here, so during a long call the device check runs at most once per
            // throttle interval.
            EnsureSpeakerAudible("call-monitor");
            MarkCallActivity();
            return;
        }

        // Example: the state is Connected and the agent stops reporting a call at 10:00:00. The
        // last activity stays at that time, and the first tick after 10:00:03 ends the call. Ready
        // and Disconnected are skipped, so an idle kiosk never triggers this.
        if ((_currentCallState == CallButtonState.Connecting || _currentCallState == CallButtonState.Connected)
            && DateTime.UtcNow - _lastCallActivityUtc > TimeSpan.FromSeconds(3))
        {
            HandleCallEnded("통화가 종료되었습니다.");
        }
    }

    private void StartMuinScheduleMonitor()
    {
        // Stopping first means a restart does not double-subscribe. The list and fetch stamp are
        // then reset so the first fetch starts from scratch.
        StopMuinScheduleMonitor();
        _muinSchedules = new List<MuinScheduleInfo>();
        _lastScheduleFetchUtc = DateTimeOffset.MinValue;
        _scheduleFetchInProgress = false;
        _scheduleTimer = new DispatcherTimer
        {
            Interval = ScheduleTickInterval
        };
        _scheduleTimer.Tick += MuinScheduleTimerOnTick;
        _scheduleTimer.Start();
        // The first refresh is not awaited. forceFetch skips the refresh interval, so schedules
        // are requested right away instead of waiting for the first tick.
        _ = RefreshMuinScheduleAsync(forceFetch: true);
    }

    private void StopMuinScheduleMonitor()
    {
        if (_scheduleTimer != null)
        {
            _scheduleTimer.Stop();
            _scheduleTimer.Tick -= MuinScheduleTimerOnTick;
            _scheduleTimer = null;
        }

        _scheduleJwtProvider = null;
        _muinSchedules = new List<MuinScheduleInfo>();
    }

    /// <summary>
    /// async void is required by the event signature. Exceptions in the fetch are caught inside
    /// FetchMuinSchedulesAsync.
    /// </summary>
    private async void MuinScheduleTimerOnTick(object? sender, EventArgs e)
    {
        await RefreshMuinScheduleAsync();
    }

    private async Task RefreshMuinScheduleAsync(bool forceFetch = false)
    {
        // The timer ticks every ScheduleTickInterval, but the network is hit only once
        // ScheduleRefreshInterval has passed. The idle message is still recomputed on every tick,
        // so a schedule's start or end shows up without a refetch.
        if (forceFetch || DateTimeOffset.UtcNow - _lastScheduleFetchUtc >= ScheduleRefreshInterval)
        {
            await FetchMuinSchedulesAsync();
        }

        UpdateIdleStatusFromSchedule();
    }

    private async Task FetchMuinSchedulesAsync()
    {
        // Guards against overlapping requests when a tick fires while an earlier fetch is still
        // pending.
        if (_scheduleFetchInProgress)
        {
            return;
        }

        _scheduleFetchInProgress = true;

        try
        {
            var provider = EnsureScheduleJwtProvider();
            if (provider == null)
            {
                // Missing credentials, URL or device id empty the list, so the idle message
                // switches to the inactive text.
                _muinSchedules = new List<MuinScheduleInfo>();
                return;
            }

            // An empty token, a bad base URL or a non-success response keep the previous list. The
            // finally block still stamps the fetch time, so the retry waits a full refresh
            // interval.
            var token = await provider.GetTokenAsync();
            if (string.IsNullOrWhiteSpace(token))
            {
                return;
            }

            var baseUri = BuildIotBaseUri();
            if (baseUri == null)
            {
                return;
            }

            // The relative path is resolved against scheme, host and port only, because
            // BuildIotBaseUri drops any path from the configured URL.
            using var request = new HttpRequestMessage(HttpMethod.Get, new Uri(baseUri, "iot-token/api/muin-schedules"));
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);

            using var response = await ScheduleHttp.SendAsync(request);
            if (!response.IsSuccessStatusCode)
            {
                return;
            }

            var payload = await response.Content.ReadAsStringAsync();
            // An empty body yields an empty list, which replaces any earlier schedules.
            var parsed = string.IsNullOrWhiteSpace(payload)
                ? null
                : JsonSerializer.Deserialize<MuinScheduleResponse>(payload, ScheduleJsonOptions);

            var schedules = new List<MuinScheduleInfo>();
            if (parsed?.Schedules != null)
            {
                foreach (var dto in parsed.Schedules)
                {
                    if (dto is null)
                    {
                        continue;
                    }

                    // Entries whose times fail to parse are dropped one by one instead of failing
                    // the whole list.
                    if (TryBuildScheduleInfo(dto, out var info))
                    {
                        schedules.Add(info);
                    }
                }
            }

            // The list is swapped for a new one rather than changed in place.
            _muinSchedules = schedules;
            _lastScheduleFetchUtc = DateTimeOffset.UtcNow;
        }
        catch (Exception)
        {
        }
        finally
        {
            // Stamped on every outcome, including exceptions and early returns, which limits
            // retries to one per refresh interval.
            _lastScheduleFetchUtc = DateTimeOffset.UtcNow;
            _scheduleFetchInProgress = false;
        }
    }

    private void UpdateIdleStatusFromSchedule()
    {
        // Local wall-clock time is used, because schedule times and weekdays are compared as the
        // kiosk's local time.
        var now = DateTime.Now;
        var activeSchedule = GetActiveSchedule(now);

        if (activeSchedule == null)
        {
            _isMuinActive = false;
            SetIdleStatusMessage(MuinInactiveMessage);
            UpdateControlStateIndicator();
            return;
        }

        _isMuinActive = true;
        // A TimeSpan custom format needs the escaped colon. For example, 20:00 becomes "20:00".
        var startText = activeSchedule.StartTime.ToString(@"hh\:mm");
        var endText = activeSchedule.EndTime.ToString(@"hh\:mm");
        // The format receives the start time as {0} and the end time as {1}.
        var statusMessage = string.Format(MuinActiveMessageFormat, startText, endText);
        SetIdleStatusMessage(statusMessage);
        UpdateControlStateIndicator();
    }

    private string GetIdleStatusMessage()
    {
        return _idleStatusMessage;
    }

    private void SetIdleStatusMessage(string message)
    {
        // The idle message is always stored, even during a call, so CallResetTimerOnTick can show
        // the latest one once the call is over.
        _idleStatusMessage = message;

        // Only update main status immediately when in ready state (not during call sequences)
        if (_currentCallState == CallButtonState.Ready)
        {
            UpdateCallStatus(message);
        }
    }

    /// <summary>
    /// Among all enabled schedules that match now, picks the one with the earliest StartTime. On a
    /// tie, the first one in list order stays.
    /// </summary>
    private MuinScheduleInfo? GetActiveSchedule(DateTime now)
    {
        if (_muinSchedules.Count == 0)
        {
            return null;
        }

        // DayOfWeek numbers Sunday as 0 up to Saturday as 6, which is the same range
        // NormalizeScheduleDays keeps.
        var day = (int)now.DayOfWeek;
        // The previous day is needed for overnight windows that began yesterday.
        var previousDay = (int)now.AddDays(-1).DayOfWeek;
        var currentTime = now.TimeOfDay;

        MuinScheduleInfo? current = null;
        foreach (var schedule in _muinSchedules)
        {
            if (!schedule.IsActive)
            {
                continue;
            }

            if (IsScheduleActive(schedule, day, previousDay, currentTime)
                && (current == null || schedule.StartTime < current.StartTime))
            {
                current = schedule;
            }
        }

        return current;
    }

    /// <summary>
    /// An empty day list means every day. For example, 22:00–03:00 on days [5] (Friday) matches
    /// Friday 23:00 through the start branch and Saturday 02:00 through the previous-day branch,
    /// but not Saturday 04:00.
    /// </summary>
    private static bool IsScheduleActive(MuinScheduleInfo schedule, int day, int previousDay, TimeSpan currentTime)
    {
        var days = schedule.DaysOfWeek;
        var isAllDays = days.Count == 0;
        var startsToday = isAllDays || days.Contains(day);
        var startsFromPreviousDay = isAllDays || days.Contains(previousDay);

        // A same-day window includes its start and excludes its end, so a schedule whose start
        // equals its end is never active.
        if (schedule.StartTime <= schedule.EndTime)
        {
            return startsToday && currentTime >= schedule.StartTime && currentTime < schedule.EndTime;
        }

        // Overnight schedule (e.g., 20:00-02:00)
        return (startsToday && currentTime >= schedule.StartTime)
               || (startsFromPreviousDay && currentTime < schedule.EndTime);
    }

    private static bool TryBuildScheduleInfo(MuinScheduleDto dto, out MuinScheduleInfo info)
    {
        // The out parameter must be assigned on every return path, so a placeholder is set before
        // the early returns. Callers ignore it when the result is false.
        info = new MuinScheduleInfo();

        // A null time becomes an empty string, which TryParse rejects, so the entry is skipped.
        if (!TimeSpan.TryParse(dto.StartTime ?? string.Empty, out var start))
        {
            return false;
        }

        if (!TimeSpan.TryParse(dto.EndTime ?? string.Empty, out var end))
        {
            return false;
        }

        var days = NormalizeScheduleDays(dto.DaysOfWeek);

        info = new MuinScheduleInfo
        {
            ScheduleId = dto.ScheduleId,
            StartTime = start,
            EndTime = end,
            DaysOfWeek = days,
            IsActive = dto.IsActive
        };

        return true;
    }

    /// <summary>
    /// Drops values outside 0–6 and duplicates, keeping first-seen order. For example, [1, 1, 7, 3]
    /// becomes [1, 3]. A null or fully invalid list becomes empty, which IsScheduleActive treats as
    /// every day.
    /// </summary>
    private static List<int> NormalizeScheduleDays(List<int>? days)
    {
        var normalized = new List<int>();
        if (days is null)
        {
            return normalized;
        }

        foreach (var day in days)
        {
            if (day is >= 0 and <= 6 && !normalized.Contains(day))
            {
                normalized.Add(day);
            }
        }

        return normalized;
    }

    private Uri? BuildIotBaseUri()
    {
        if (!Uri.TryCreate(_settings.WebAppBaseUrl, UriKind.Absolute, out var baseUri))
        {
            return null;
        }

        return new UriBuilder(baseUri.Scheme, baseUri.Host, baseUri.Port).Uri;
    }

    /// <summary>
    /// Shared by the schedule fetch and the settings sync. A missing token or secret also drops the
    /// cached provider, while a missing URL or device id returns null and keeps it.
    /// </summary>
    private IotJwtTokenProvider? EnsureScheduleJwtProvider()
    {
        var token = DeviceIdentityResolver.NormalizeToken(_settings.IotToken);
        var secret = _settings.IotSecretKey?.Trim();
        var baseUri = BuildIotBaseUri();

        if (string.IsNullOrWhiteSpace(token) || string.IsNullOrWhiteSpace(secret))
        {
            _scheduleJwtProvider = null;
            return null;
        }
        if (baseUri == null)
        {
            return null;
        }

        // The out value is discarded, and only the id string matters here.
        var stableId = DeviceIdProvider.GetStableDeviceId(out _);
        if (string.IsNullOrWhiteSpace(stableId))
        {
            return null;
        }

        // Reuse the provider when the full settings snapshot still matches.
        if (_scheduleJwtProvider == null
            || !string.Equals(_scheduleTokenSeed, token, StringComparison.Ordinal)
            || !string.Equals(_scheduleSecretSeed, secret, StringComparison.Ordinal)
            || !string.Equals(_scheduleDeviceId, stableId, StringComparison.Ordinal))
        {
            _scheduleTokenSeed = token;
            _scheduleSecretSeed = secret;
            _scheduleDeviceId = stableId;
            // Errors raised inside the provider are sent to DeviceLogger.Error.
            _scheduleJwtProvider = new IotJwtTokenProvider(baseUri, token, secret, stableId,
                message => DeviceLogger.Error(message));
        }

        return _scheduleJwtProvider;
    }

    /// <summary>
    /// Decides the sync direction by timestamps. If the server has nothing, local settings are
    /// uploaded. If the server is newer, its values are applied, and uploaded back if applying
    /// fails. If local is newer, it is uploaded. Equal timestamps do nothing. After
    /// ConfigureAwait(false), later steps may run on a thread-pool thread.
    /// </summary>
    private async Task SyncStoredKioskSettingsAsync()
    {
        // The same re-entry guard as the schedule fetch, so overlapping triggers are ignored.
        if (_settingsSyncInProgress)
        {
            return;
        }

        _settingsSyncInProgress = true;

        try
        {
            var provider = EnsureScheduleJwtProvider();
            if (provider == null)
            {
                return;
            }

            var token = await provider.GetTokenAsync().ConfigureAwait(false);
            if (string.IsNullOrWhiteSpace(token))
            {
                return;
            }

            var baseUri = BuildIotBaseUri();
            if (baseUri == null)
            {
                return;
            }

            var result = await FetchStoredKioskSettingsAsync(baseUri, token).ConfigureAwait(false);
            var localUpdatedAt = _settings.SettingsUpdatedAtUtc;
            var remoteUpdatedAt = result?.UpdatedAt ?? DateTimeOffset.MinValue;

            // A null result covers every HTTP, empty-body and parse failure, and the sync stops
            // without changes.
            if (result == null)
            {
                return;
            }

            if (result.Settings == null)
            {
                // No stored settings on the server: upload the current local ones.
                await PushStoredKioskSettingsAsync(baseUri, token).ConfigureAwait(false);
                return;
            }

            if (remoteUpdatedAt > localUpdatedAt)
            {
                // The server is newer, so apply its values locally.
                var (applied, _) = await ApplyRemoteSettingsAsync(result.Settings).ConfigureAwait(false);
                // The remote timestamp is adopted only when values were applied, so afterwards
                // local and remote match and the next sync does nothing.
                if (applied)
                {
                    _settings.SettingsUpdatedAtUtc = remoteUpdatedAt;
                    SettingsStore.SaveUser(_settings);
                }
                else
                {
                    await PushStoredKioskSettingsAsync(baseUri, token).ConfigureAwait(false);
                }
            }
            else if (localUpdatedAt > remoteUpdatedAt)
            {
                // We have newer local data, so upload it.
                await PushStoredKioskSettingsAsync(baseUri, token).ConfigureAwait(false);
            }
        }
        catch (Exception)
        {
        }
        finally
        {
            _settingsSyncInProgress = false;
        }
    }

    /// <summary>
    /// Every failure, whether a non-success status, an empty body or an exception, collapses to
    /// null.
    /// </summary>
    private async Task<KioskSettingsResponse?> FetchStoredKioskSettingsAsync(Uri baseUri, string token)
    {
        try
        {
            using var request = new HttpRequestMessage(HttpMethod.Get, new Uri(baseUri, "iot-token/api/kiosk-settings"));
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);

            using var response = await SettingsHttp.SendAsync(request).ConfigureAwait(false);
            if (!response.IsSuccessStatusCode)
            {
                return null;
            }

            var payload = await response.Content.ReadAsStringAsync().ConfigureAwait(false);
            if (string.IsNullOrWhiteSpace(payload))
            {
                return null;
            }

            // Return the raw server state so callers can compare server and local timestamps.
            return JsonSerializer.Deserialize<KioskSettingsResponse>(payload, SettingsJsonOptions);
        }
        catch (Exception)
        {
            return null;
        }
    }

    /// <summary>
    /// Copies the local settings into the upload shape, where _settings.Password travels as
    /// SettingsPassword.
    /// </summary>
    private KioskDeviceSettings BuildStoredSettingsPayload()
    {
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
            SettingsPassword = _settings.Password
        };
    }

    /// <summary>
    /// A thin wrapper so callers use the cached door-audio path.
    /// </summary>
    private Task PlayDoorOpenAudioAsync(string? configuredPath, int outputDeviceIndex)
        => PlayDoorOpenAudioCachedAsync(configuredPath, outputDeviceIndex);

    private async Task PlayDoorOpenAudioCachedAsync(string? configuredPath, int outputDeviceIndex)
    {
        var resolvedPath = await GetDoorOpenAudioPathAsync(configuredPath).ConfigureAwait(false);
        await PlayResolvedAudioAsync(resolvedPath, outputDeviceIndex).ConfigureAwait(false);
    }

    /// <summary>
    /// Warms the cache so the first door opening does not wait for a download. An empty configured
    /// path clears the cache instead.
    /// </summary>
    private Task PreloadDoorOpenAudioAsync()
    {
        var configuredPath = _settings.DoorOpenAudioPath;
        if (string.IsNullOrWhiteSpace(configuredPath))
        {
            ClearDoorOpenAudioCache();
            return Task.CompletedTask;
        }

        return GetDoorOpenAudioPathAsync(configuredPath);
    }

    private void ClearDoorOpenAudioCache()
    {
        // A lock is needed because the cache is read and written in continuations after
        // ConfigureAwait(false), which may run on thread-pool threads.
        lock (_doorOpenAudioCacheSync)
        {
            _doorOpenAudioCacheKey = null;
            _doorOpenAudioCachePath = null;
        }
    }

    /// <summary>
    /// The cache is keyed on the trimmed configured path. A hit counts only if the cached file
    /// still exists, and otherwise the path is resolved again.
    /// </summary>
    private async Task<string?> GetDoorOpenAudioPathAsync(string? configuredPath)
    {
        var normalizedPath = configuredPath?.Trim() ?? string.Empty;
        if (string.IsNullOrWhiteSpace(normalizedPath))
        {
            ClearDoorOpenAudioCache();
            return null;
        }

        string? cachedPath = null;
        lock (_doorOpenAudioCacheSync)
        {
            if (string.Equals(_doorOpenAudioCacheKey, normalizedPath, StringComparison.Ordinal))
            {
                cachedPath = _doorOpenAudioCachePath;
            }
        }

        if (!string.IsNullOrWhiteSpace(cachedPath) && File.Exists(cachedPath))
        {
            return cachedPath;
        }

        var resolvedPath = await ResolveDoorOpenAudioPathAsync(normalizedPath).ConfigureAwait(false);
        // Only paths that exist are cached, so a failed download is retried on the next call.
        if (!string.IsNullOrWhiteSpace(resolvedPath) && File.Exists(resolvedPath))
        {
            lock (_doorOpenAudioCacheSync)
            {
                _doorOpenAudioCacheKey = normalizedPath;
                _doorOpenAudioCachePath = resolvedPath;
            }
        }

        // Returned even when the file is missing, because PlayResolvedAudioAsync checks existence
        // and skips silently.
        return resolvedPath;
    }

    /// <summary>
    /// Unlike the door-open path, a remote file is downloaded again on every call, with the cached
    /// file as fallback when the download fails.
    /// </summary>
    private async Task PlayConfiguredAudioAsync(string? configuredPath, int outputDeviceIndex, string cacheTag)
    {
        var resolvedPath = await ResolveAudioPathAsync(configuredPath, cacheTag).ConfigureAwait(false);
        await PlayResolvedAudioAsync(resolvedPath, outputDeviceIndex).ConfigureAwait(false);
    }

    private async Task PlayResolvedAudioAsync(string? resolvedPath, int outputDeviceIndex)
    {
        if (string.IsNullOrWhiteSpace(resolvedPath) || !File.Exists(resolvedPath))
        {
            return;
        }

        try
        {
            EnsureSpeakerAudible("play-configured-audio");
            // The player is created on the dispatcher thread. The await lasts only until playback
            // starts, not until it ends.
            await Dispatcher.InvokeAsync(() =>
            {
                var output = new WaveOutEvent();
                var reader = new AudioFileReader(resolvedPath);
                var deviceNumber = outputDeviceIndex;
                // Valid indices run from -1, the WaveOut default device, to DeviceCount - 1. For
                // example, with 2 devices an index of 5 becomes -1.
                if (deviceNumber < -1 || deviceNumber >= WaveOut.DeviceCount)
                {
                    deviceNumber = -1;
                }

                output.DeviceNumber = deviceNumber;
                output.Init(reader);
                // The reader and player are kept only by this handler, which disposes both once
                // playback stops.
                output.PlaybackStopped += (_, _) =>
                {
                    reader.Dispose();
                    output.Dispose();
                };
                output.Play();
            });
        }
        catch
        {
            // 오디오 재생 실패는 기본 동작을 막지 않도록 무시합니다.
        }
    }

    private void EnsureSpeakerAudible(string reason, bool force = false)
    {
        var now = DateTimeOffset.UtcNow;
        // DateTimeOffset.MinValue means no check has run yet, so the first call always goes
        // through. After that, unforced calls within SpeakerAudibleEnsureInterval return early.
        if (!force
            && _lastSpeakerAudibleEnsureUtc != DateTimeOffset.MinValue
            && now - _lastSpeakerAudibleEnsureUtc < SpeakerAudibleEnsureInterval)
        {
            return;
        }

        _lastSpeakerAudibleEnsureUtc = now;
        AudioDeviceSwitcher.TryEnsureRenderDeviceAudible(_settings.AudioOutputDeviceIndex, force, $"main-{reason}");
    }

    /// <summary>
    /// Not throttled, so each user action forces every render device to be unmuted.
    /// </summary>
    private static void EnsureSpeakerAudibleForUserAction(string reason)
    {
        AudioDeviceSwitcher.TryForceUnmuteAllRenderAudio($"main-{reason}");
    }

    /// <summary>
    /// A remote file is reused from the cache without being downloaded again and is fetched only
    /// when missing. A relative local path is anchored at the app base directory, and its existence
    /// is not checked here.
    /// </summary>
    private static async Task<string?> ResolveDoorOpenAudioPathAsync(string? configuredPath)
    {
        var path = configuredPath?.Trim();
        if (string.IsNullOrWhiteSpace(path))
        {
            return null;
        }

        if (TryGetRemoteUri(path, out var remoteUri))
        {
            var cachedPath = BuildAudioCachePath(remoteUri, "door-audio");
            if (File.Exists(cachedPath))
            {
                return cachedPath;
            }

            // A download that reports failure still counts as success when a cache file already
            // exists.
            if (await DownloadRemoteAssetAsync(remoteUri, cachedPath).ConfigureAwait(false) || File.Exists(cachedPath))
            {
                return cachedPath;
            }

            return null;
        }

        if (!Path.IsPathRooted(path))
        {
            path = Path.Combine(AppContext.BaseDirectory, path);
        }

        return path;
    }

    /// <summary>
    /// Unlike ResolveDoorOpenAudioPathAsync, this always tries a download first and falls back to
    /// an existing cache file.
    /// </summary>
    private static async Task<string?> ResolveAudioPathAsync(string? configuredPath, string cacheTag)
    {
        var path = configuredPath?.Trim();
        if (string.IsNullOrWhiteSpace(path))
        {
            return null;
        }

        if (TryGetRemoteUri(path, out var remoteUri))
        {
            var cachedPath = BuildAudioCachePath(remoteUri, cacheTag);
            if (await DownloadRemoteAssetAsync(remoteUri, cachedPath).ConfigureAwait(false) || File.Exists(cachedPath))
            {
                return cachedPath;
            }

            return null;
        }

        if (!Path.IsPathRooted(path))
        {
            path = Path.Combine(AppContext.BaseDirectory, path);
        }

        return path;
    }
}
