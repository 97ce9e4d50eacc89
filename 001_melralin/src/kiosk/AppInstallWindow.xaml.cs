/*
 * A keypad window that collects a phone number of up to 11 digits and posts it, with a bearer
 * token, to a server endpoint that sends an install-link SMS. Keypad buttons, backspace, clear and
 * direct typing all change _digits and then call UpdateDisplay, which rewrites the text box.
 * Reaching 11 digits triggers TryAutoSend, which runs the send button's handler after a short
 * delay. _sending blocks every input path while a request is in flight. An inactivity timer starts
 * on Loaded, restarts on any mouse, touch, key or text input, and closes the window after one
 * minute.
 */
#nullable enable
using System;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Text.Json;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace kiosk;

public partial class AppInstallWindow : Window
{
    /// <summary>
    /// A null base URI or token provider makes CanSendSms false, which disables sending.
    /// </summary>
    private readonly Uri? _baseUri;
    private readonly IotJwtTokenProvider? _jwtProvider;
    private readonly Func<Task>? _playSendAudioAsync;
    private readonly int _audioOutputDeviceIndex;
    /// <summary>
    /// Set while UpdateDisplay writes PhoneInput.Text, so PhoneInput_TextChanged ignores that write
    /// instead of re-parsing it and calling TryAutoSend again.
    /// </summary>
    private bool _updatingText;
    private bool _minSizeApplied;
    private bool _sending;
    /// <summary>
    /// Static, so every window shares one client; a request slower than 10 seconds ends in an
    /// exception that SendInstallSmsAsync catches.
    /// </summary>
    private static readonly HttpClient SmsHttp = new() { Timeout = TimeSpan.FromSeconds(10) };
    /// <summary>
    /// Case-insensitive matching lets lower-case "ok" and "message" keys fill Ok and Message.
    /// </summary>
    private static readonly JsonSerializerOptions SmsJsonOptions = new() { PropertyNameCaseInsensitive = true };
    /// <summary>
    /// Stops a second delayed auto-send from being queued while one is still waiting.
    /// </summary>
    private bool _autoSendPending;
    private static readonly TimeSpan AutoCloseTimeout = TimeSpan.FromMinutes(1);
    private InactivityAutoClose? _autoClose;

    /// <summary>
    /// Passes nulls, so CanSendSms is false and this window can only show the missing-configuration
    /// notice.
    /// </summary>
    public AppInstallWindow()
        : this(null, null, null)
    {
    }

    public AppInstallWindow(Uri? baseUri, IotJwtTokenProvider? jwtProvider, Func<Task>? playSendAudioAsync = null, int? audioOutputDeviceIndex = null)
    {
        _baseUri = baseUri;
        _jwtProvider = jwtProvider;
        _playSendAudioAsync = playSendAudioAsync;
        // -1 is used when no device index is given.
        _audioOutputDeviceIndex = audioOutputDeviceIndex ?? -1;
        InitializeComponent();
        PreviewMouseDown += AutoClose_OnMouseDown;
        PreviewTouchDown += AutoClose_OnTouchDown;
        PreviewKeyDown += AutoClose_OnKeyDown;
        PreviewTextInput += AutoClose_OnTextInput;
        Closed += (_, _) => _autoClose?.Dispose();
        Loaded += (_, _) =>
        {
            // Runs before focus and the caret move so that the minimum size is fixed from a
            // full-length number before the real digits are shown.
            EnsureMinimumSizeForFullNumber();
            PhoneInput.Focus();
            PhoneInput.CaretIndex = PhoneInput.Text.Length;
            UpdateDisplay();
            WindowPositioning.CenterOnOwner(this);
            StartAutoClose();
        };
    }

    private void StartAutoClose()
    {
        // ??= keeps a single timer across calls; Close runs on expiry, and UpdateAutoCloseText
        // receives the remaining time.
        _autoClose ??= new InactivityAutoClose(AutoCloseTimeout, Close, UpdateAutoCloseText);
        _autoClose.Start();
    }

    private void UpdateAutoCloseText(TimeSpan remaining)
    {
        if (AutoCloseHintText != null)
            AutoCloseHintText.Text = InactivityAutoClose.FormatRemaining(remaining);
    }

    /// <summary>
    /// Preview events fire before child controls handle the input, so even handled clicks and keys
    /// restart the countdown.
    /// </summary>
    private void AutoClose_OnMouseDown(object sender, MouseButtonEventArgs e) => _autoClose?.MarkActivity();

    private void AutoClose_OnTouchDown(object sender, TouchEventArgs e) => _autoClose?.MarkActivity();

    private void AutoClose_OnKeyDown(object sender, KeyEventArgs e) => _autoClose?.MarkActivity();

    private void AutoClose_OnTextInput(object sender, TextCompositionEventArgs e) => _autoClose?.MarkActivity();

    private string _digits = string.Empty;

    private bool CanSendSms => _baseUri != null && _jwtProvider != null;

    /// <summary>
    /// Fills the box with 11 placeholder digits (shown as 000-0000-0000), forces a layout pass so
    /// ActualWidth and ActualHeight reflect that text, and pins them as the minimum size. The
    /// window then never shrinks below what the longest number needs. The real digits are restored
    /// afterwards.
    /// </summary>
    private void EnsureMinimumSizeForFullNumber()
    {
        if (_minSizeApplied)
        {
            return;
        }

        _minSizeApplied = true;

        var backup = _digits;
        _digits = string.Concat(Enumerable.Repeat('0', 11));
        UpdateDisplay();
        UpdateLayout();
        MinWidth = ActualWidth;
        MinHeight = ActualHeight;
        _digits = backup;
        UpdateDisplay();
    }

    /// <summary>
    /// The button's Tag holds the digit. The tone plays before AddDigit, so a press at 11 digits
    /// still beeps but adds nothing.
    /// </summary>
    private void KeyButton_Click(object sender, RoutedEventArgs e)
    {
        if (sender is Button button && button.Tag is string digit)
        {
            if (_sending)
                return;
            DtmfTonePlayer.PlayForKey(digit, _audioOutputDeviceIndex);
            AddDigit(digit);
        }
    }

    private void AddDigit(string digit)
    {
        if (_sending)
        {
            return;
        }

        if (_digits.Length >= 11)
        {
            return;
        }

        _digits += digit;
        UpdateDisplay();
        TryAutoSend();
    }

    private void Backspace_Click(object sender, RoutedEventArgs e)
    {
        if (_sending)
            return;
        // The tone plays even when there is nothing to delete.
        DtmfTonePlayer.PlayForKey("back", _audioOutputDeviceIndex);
        if (_digits.Length == 0)
        {
            return;
        }

        _digits = _digits[..^1];
        UpdateDisplay();
    }

    private void Clear_Click(object sender, RoutedEventArgs e)
    {
        if (_sending)
            return;
        DtmfTonePlayer.PlayForKey("clear", _audioOutputDeviceIndex);
        _digits = string.Empty;
        UpdateDisplay();
    }

    private void PhoneInput_TextChanged(object sender, TextChangedEventArgs e)
    {
        if (_updatingText || _sending)
        {
            return;
        }

        // Keeps only digits, which drops the hyphens that formatting inserts; for example "123-45"
        // becomes "12345". The result is then cut to 11.
        var raw = new string(PhoneInput.Text.Where(char.IsDigit).ToArray());
        if (raw.Length > 11)
        {
            raw = raw[..11];
        }

        _digits = raw;
        UpdateDisplay();
        TryAutoSend();
    }

    private void PhoneInput_PreviewTextInput(object sender, TextCompositionEventArgs e)
    {
        // Blocks typed non-digits. Text arriving by other routes is still filtered in
        // PhoneInput_TextChanged.
        e.Handled = !e.Text.All(char.IsDigit);
    }

    /// <summary>
    /// Async void, because it is an event handler; TryAutoSend also calls it directly.
    /// </summary>
    private async void SendButton_Click(object sender, RoutedEventArgs e)
    {
        if (_sending)
        {
            return;
        }

        if (_playSendAudioAsync != null)
        {
            // Not awaited, so playback runs alongside validation and the request.
            _ = _playSendAudioAsync();
        }

        // The 10-digit minimum matches the rule UpdateDisplay uses to enable SendButton.
        if (_digits.Length < 10)
        {
            UpdateDisplay("휴대전화번호를 입력해주세요.");
            return;
        }

        if (!CanSendSms)
        {
            UpdateDisplay("설정에서 IoT 토큰을 등록해주세요.");
            return;
        }

        // Set before the await so that all input handlers and TryAutoSend return early until the
        // result arrives.
        _sending = true;
        UpdateDisplay("설치 안내 문자를 보내는 중입니다...");

        var phone = NormalizePhone(_digits);
        var result = await SendInstallSmsAsync(phone);
        _sending = false;

        if (!result.ok)
        {
            UpdateDisplay(result.message ?? "문자 발송에 실패했습니다.");
            return;
        }

        // On success the digits are cleared and the window closes.
        _digits = string.Empty;
        UpdateDisplay(result.message ?? "설치 링크를 전송했습니다.");
        Close();
    }

    private void Close_Click(object sender, RoutedEventArgs e)
    {
        Close();
    }

    /// <summary>
    /// Waits 180 ms, then checks again, since a backspace or a manual send may happen during the
    /// delay. The finally block clears the pending flag on every path.
    /// </summary>
    private async void TryAutoSend()
    {
        if (_sending || _autoSendPending)
        {
            return;
        }

        if (_digits.Length != 11 || !CanSendSms)
        {
            return;
        }

        _autoSendPending = true;

        try
        {
            await Task.Delay(180);
            if (_sending || _digits.Length != 11)
            {
                return;
            }

            SendButton_Click(SendButton, new RoutedEventArgs());
        }
        finally
        {
            _autoSendPending = false;
        }
    }

    /// <summary>
    /// SendButton is enabled only when nothing is sending, sending is configured and there are at
    /// least 10 digits. The message comes from overrideMessage first, then the
    /// missing-configuration notice, then a prompt that depends on whether any digits are present.
    /// </summary>
    private void UpdateDisplay(string? overrideMessage = null)
    {
        _updatingText = true;
        PhoneInput.Text = FormatPhoneNumber(_digits);
        PhoneInput.CaretIndex = PhoneInput.Text.Length;
        _updatingText = false;
        SendButton.IsEnabled = !_sending && CanSendSms && _digits.Length >= 10;

        if (overrideMessage != null)
        {
            ActionMessage.Text = overrideMessage;
            return;
        }

        if (!CanSendSms)
        {
            ActionMessage.Text = "설정에서 IoT 토큰을 등록해주세요.";
            return;
        }

        ActionMessage.Text = _digits.Length == 0
            ? "휴대전화번호를 입력하면 설치 안내 문자를 보낼 수 있습니다."
            : $"{FormatPhoneNumber(_digits)} 번호로 설치 안내 문자를 전송합니다.";
    }

    /// <summary>
    /// Reports failures as (false, message) instead of throwing. A blank token fails before any
    /// request is made.
    /// </summary>
    private async Task<(bool ok, string? message)> SendInstallSmsAsync(string phoneNumber)
    {
        if (_baseUri == null)
        {
            return (false, "서버 주소를 확인할 수 없습니다.");
        }

        if (_jwtProvider == null)
        {
            return (false, "설정에서 IoT 토큰을 등록해주세요.");
        }

        var token = await _jwtProvider.GetTokenAsync();
        if (string.IsNullOrWhiteSpace(token))
        {
            return (false, "장비 인증 정보를 확인해주세요.");
        }

        // Standard Uri resolution: if the base path does not end in '/', its last segment is
        // replaced by this relative path.
        var url = new Uri(_baseUri, "iot-token/api/app-install/send");
        var json = JsonSerializer.Serialize(new { phone = phoneNumber });
        using var request = new HttpRequestMessage(HttpMethod.Post, url)
        {
            Content = new StringContent(json, Encoding.UTF8, "application/json")
        };
        request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);

        try
        {
            // ConfigureAwait(true) resumes on the UI thread, which SendButton_Click needs because
            // it touches controls after awaiting.
            using var response = await SmsHttp.SendAsync(request).ConfigureAwait(true);
            var body = await response.Content.ReadAsStringAsync().ConfigureAwait(true);
            var parsed = TryParseResponse(body);

            if (!response.IsSuccessStatusCode)
            {
                return (false, parsed?.Message ?? "문자 발송에 실패했습니다.");
            }

            // A 2xx response counts as a failure only when Ok is false and a non-blank message is
            // present; Ok false without a message is treated as success.
            if (parsed != null && !parsed.Ok && !string.IsNullOrWhiteSpace(parsed.Message))
            {
                return (false, parsed.Message);
            }

            return (true, parsed?.Message ?? "설치 링크를 전송했습니다.");
        }
        catch (Exception ex)
        {
            // Any exception, including a timeout, becomes a failure whose text has the exception
            // message appended.
            return (false, "문자 발송 요청에 실패했습니다. " + ex.Message);
        }
    }

    /// <summary>
    /// Blank or malformed JSON yields null, so callers fall back to default messages.
    /// </summary>
    private static AppInstallSmsResponse? TryParseResponse(string? json)
    {
        if (string.IsNullOrWhiteSpace(json))
        {
            return null;
        }

        try
        {
            return JsonSerializer.Deserialize<AppInstallSmsResponse>(json, SmsJsonOptions);
        }
        catch
        {
            return null;
        }
    }

    private static string NormalizePhone(string digits)
    {
        var raw = new string(digits.Where(char.IsDigit).ToArray());
        return raw.Length > 11 ? raw[..11] : raw;
    }

    /// <summary>
    /// Groups digits as 3-4-rest: "123" stays as is, "12345" becomes "123-45", "1234567" becomes
    /// "123-4567", and "12345678901" becomes "123-4567-8901".
    /// </summary>
    private static string FormatPhoneNumber(string digits)
    {
        var raw = new string(digits.Where(char.IsDigit).ToArray());
        if (raw.Length > 11)
        {
            raw = raw[..11];
        }

        if (raw.Length <= 3)
        {
            return raw;
        }

        if (raw.Length <= 7)
        {
            return $"{raw[..3]}-{raw[3..]}";
        }

        var tail = raw.Length > 7 ? raw[7..] : string.Empty;
        return $"{raw[..3]}-{raw[3..7]}-{tail}";
    }

    private sealed class AppInstallSmsResponse
    {
        public bool Ok { get; set; }
        public string? Message { get; set; }
    }
}
