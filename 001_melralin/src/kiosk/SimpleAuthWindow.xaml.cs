/*
 * Runs a modal phone-number keypad for door opening. Keys build a digit string of at most 11
 * characters, and Confirm fetches the device token and calls SimpleAuthClient. On success it
 * stores the worker and attendance state and sets DialogResult, which closes the dialog. On a
 * refusal it shows the message, clears the digits and awaits the failure callback, so the visitor
 * can try again. One minute with no mouse or key input closes the window.
 */
using System;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace kiosk;

/// <summary>
/// Door-open authentication by phone number (<see cref="SimpleAuthClient"/>). A refusal plays its prompt through
/// the failure callback and lets the visitor try again; a worker's success hands on the worker and the attendance state.
/// </summary>
public partial class SimpleAuthWindow : Window
{
    public enum SimpleAuthFailureReason
    {
        NoRecentAccess,
        NotRegistered,
        Failed
    }

    /// <summary>
    /// The countdown restarts on any mouse or key input reported by the Preview handlers.
    /// </summary>
    private static readonly TimeSpan AutoCloseTimeout = TimeSpan.FromMinutes(1);
    private readonly Uri? _baseUri;
    private readonly IotJwtTokenProvider? _provider;
    private readonly int _audioOutputDeviceIndex;
    private readonly Func<SimpleAuthFailureReason, Task> _onFailure;
    private InactivityAutoClose? _autoClose;
    private string _digits = string.Empty;
    /// <summary>
    /// Confirm_Click is async void, so this flag is what stops a second click during the awaits
    /// from starting a second request.
    /// </summary>
    private bool _busy;

    internal SimpleAuthWindow(Uri? baseUri, IotJwtTokenProvider? provider, int audioOutputDeviceIndex, Func<SimpleAuthFailureReason, Task> onFailure)
    {
        _baseUri = baseUri;
        _provider = provider;
        _audioOutputDeviceIndex = audioOutputDeviceIndex;
        _onFailure = onFailure;
        InitializeComponent();
        // Preview events tunnel from the window down, so input on any child control counts as
        // activity.
        PreviewMouseDown += (_, _) => _autoClose?.MarkActivity();
        PreviewKeyDown += (_, _) => _autoClose?.MarkActivity();
        Closed += (_, _) => _autoClose?.Dispose();
        Loaded += (_, _) =>
        {
            WindowPositioning.CenterOnOwner(this);
            // ??= keeps a single timer if Loaded fires again, and the hint text shows the
            // remaining time on each tick.
            _autoClose ??= new InactivityAutoClose(AutoCloseTimeout, Close, remaining => AutoCloseHintText.Text = InactivityAutoClose.FormatRemaining(remaining));
            _autoClose.Start();
            UpdateDisplay();
        };
    }

    public bool IsAuthorized { get; private set; }

    public string? ResultMessage { get; private set; }

    internal SimpleAuthWorker? AttendanceWorker { get; private set; }

    internal SimpleAuthAttendance? AttendanceSnapshot { get; private set; }

    private void KeyButton_Click(object sender, RoutedEventArgs e)
    {
        // The button's Tag carries the key text; input past 11 characters is ignored without a
        // tone.
        if (sender is Button { Tag: string key } && _digits.Length < 11)
        {
            DtmfTonePlayer.PlayForKey(key, _audioOutputDeviceIndex);
            _digits += key;
            MessageText.Text = string.Empty;
            UpdateDisplay();
        }
    }

    private void Backspace_Click(object sender, RoutedEventArgs e)
    {
        // The tone plays even when there is nothing to delete.
        DtmfTonePlayer.PlayForKey("back", _audioOutputDeviceIndex);
        if (_digits.Length > 0)
        {
            _digits = _digits[..^1];
            UpdateDisplay();
        }
    }

    private void Clear_Click(object sender, RoutedEventArgs e)
    {
        DtmfTonePlayer.PlayForKey("clear", _audioOutputDeviceIndex);
        _digits = string.Empty;
        UpdateDisplay();
    }

    private void Close_Click(object sender, RoutedEventArgs e)
    {
        Close();
    }

    private async void Confirm_Click(object sender, RoutedEventArgs e)
    {
        if (_busy)
        {
            return;
        }

        // The IoT settings are checked before the digit count, so a misconfigured kiosk reports
        // that first.
        if (_baseUri is null || _provider is null)
        {
            ShowFailure("IOT 연동 정보를 확인해주세요.");
            return;
        }

        // Ten or eleven digits pass this check; fewer show a hint without contacting the server.
        if (_digits.Length < 10)
        {
            MessageText.Text = "휴대폰 번호를 정확히 입력해주세요.";
            return;
        }

        _busy = true;
        ConfirmButton.IsEnabled = false;
        MessageText.Text = "인증 중입니다...";
        try
        {
            var token = await _provider.GetTokenAsync();
            if (string.IsNullOrWhiteSpace(token))
            {
                ShowFailure("장치 인증 토큰을 가져오지 못했습니다.");
                return;
            }

            var result = await SimpleAuthClient.AuthenticateAsync(_baseUri, token, _digits);
            ResultMessage = result.Message;
            if (result.Outcome == SimpleAuthOutcome.Authorized)
            {
                IsAuthorized = true;
                AttendanceWorker = result.Worker;
                AttendanceSnapshot = result.Attendance;
                // Setting DialogResult closes a window shown with ShowDialog; the finally block
                // still runs after this return.
                DialogResult = true;
                return;
            }

            ShowFailure(result.Message ?? "간편 인증에 실패했습니다.");
            // Clearing the digits lets the visitor start over without pressing clear.
            _digits = string.Empty;
            UpdateDisplay();
            // The callback is awaited while _busy is still true, so Confirm stays blocked until
            // the failure prompt has finished.
            await _onFailure(result.Outcome switch
            {
                SimpleAuthOutcome.NoRecentAccess => SimpleAuthFailureReason.NoRecentAccess,
                SimpleAuthOutcome.NotRegistered => SimpleAuthFailureReason.NotRegistered,
                _ => SimpleAuthFailureReason.Failed
            });
        }
        finally
        {
            _busy = false;
            // The window may have closed during the awaits, for example by the inactivity timeout;
            // the button is only re-enabled while it is still loaded.
            if (IsLoaded)
            {
                ConfirmButton.IsEnabled = true;
            }
        }
    }

    private void ShowFailure(string message)
    {
        ResultMessage = message;
        MessageText.Text = message;
    }

    private void UpdateDisplay()
    {
        // 01012345678 shows as 010-1234-5678, 0212345678 as 021-234-5678, 01012 as 010-12, and up
        // to three digits appear as typed.
        PhoneDisplay.Text = _digits.Length switch
        {
            > 7 => $"{_digits[..3]}-{_digits[3..(_digits.Length - 4)]}-{_digits[^4..]}",
            > 3 => $"{_digits[..3]}-{_digits[3..]}",
            _ => _digits
        };
    }
}
