/*
 * A touch keypad dialog that collects a password, plays a tone for each key press, and closes with
 * DialogResult true only when the entered text matches the expected value. Any mouse, touch, key
 * or text input on the window resets an inactivity timer. The timer closes the dialog after one
 * minute and shows the remaining time in the hint text. It is created once the window has loaded
 * and disposed when the window closes.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace kiosk
{
    public partial class PasswordWindow : Window
    {
        private readonly string _expectedPassword;
        /// <summary>
        /// When no device index is given, -1 is stored and passed to DtmfTonePlayer as is.
        /// </summary>
        private readonly int _audioOutputDeviceIndex;
        private static readonly TimeSpan AutoCloseTimeout = TimeSpan.FromMinutes(1);

        public PasswordWindow(string expectedPassword, int? audioOutputDeviceIndex = null)
        {
            InitializeComponent();
            _expectedPassword = string.IsNullOrWhiteSpace(expectedPassword) ? "1234" : expectedPassword;
            _audioOutputDeviceIndex = audioOutputDeviceIndex ?? -1;
            // Preview (tunneling) events let the window see activity before child controls such as
            // the keypad buttons or the password box handle it.
            PreviewMouseDown += AutoClose_OnMouseDown;
            PreviewTouchDown += AutoClose_OnTouchDown;
            PreviewKeyDown += AutoClose_OnKeyDown;
            PreviewTextInput += AutoClose_OnTextInput;
            // Disposing on Closed stops the timer however the window closed: confirm, cancel or
            // timeout.
            Closed += (_, _) => _autoClose?.Dispose();

            Loaded += (_, _) =>
            {
                PasswordInput.Focus();
                WindowPositioning.CenterOnOwner(this);
                // Start inactivity timer only after the dialog is actually visible.
                StartAutoClose();
            };
        }

        /// <summary>
        /// Null until Loaded fires, so the activity handlers use ?. and ignore any input that
        /// arrives earlier.
        /// </summary>
        private InactivityAutoClose? _autoClose;

        private void StartAutoClose()
        {
            // The ??= keeps a single instance if Loaded runs again. Close is the timeout action
            // and UpdateAutoCloseText receives the remaining time for display.
            _autoClose ??= new InactivityAutoClose(
                AutoCloseTimeout,
                Close,
                UpdateAutoCloseText);
            _autoClose.Start();
        }

        private void UpdateAutoCloseText(TimeSpan remaining)
        {
            // Guarded in case the callback runs while the named XAML element is still null.
            if (AutoCloseHintText != null)
                AutoCloseHintText.Text = InactivityAutoClose.FormatRemaining(remaining);
        }

        private void AutoClose_OnMouseDown(object sender, MouseButtonEventArgs e) =>
            _autoClose?.MarkActivity();

        private void AutoClose_OnTouchDown(object? sender, TouchEventArgs e) =>
            _autoClose?.MarkActivity();

        private void AutoClose_OnKeyDown(object sender, KeyEventArgs e) =>
            _autoClose?.MarkActivity();

        private void AutoClose_OnTextInput(object sender, TextCompositionEventArgs e) =>
            _autoClose?.MarkActivity();

        private void KeyButton_Click(object sender, RoutedEventArgs e)
        {
            // The typed character comes from the button's Tag, so each keypad button must carry a
            // string Tag.
            if (sender is Button button && button.Tag is string key)
            {
                // The tone plays even when the 12-character limit below rejects the key.
                DtmfTonePlayer.PlayForKey(key, _audioOutputDeviceIndex);
                // Limit password length to avoid unchecked input
                if (PasswordInput.Password.Length >= 12)
                    return;
                PasswordInput.Password += key;
                // Typing again clears any previous mismatch message.
                ErrorText.Text = string.Empty;
            }
        }

        private void Backspace_Click(object sender, RoutedEventArgs e)
        {
            DtmfTonePlayer.PlayForKey("back", _audioOutputDeviceIndex);
            if (PasswordInput.Password.Length == 0)
                return;

            // Drops the last character, e.g. "123" becomes "12".
            PasswordInput.Password = PasswordInput.Password.Substring(0, PasswordInput.Password.Length - 1);
            ErrorText.Text = string.Empty;
        }

        private void Clear_Click(object sender, RoutedEventArgs e)
        {
            DtmfTonePlayer.PlayForKey("clear", _audioOutputDeviceIndex);
            PasswordInput.Clear();
            ErrorText.Text = string.Empty;
        }

        private void Confirm_Click(object sender, RoutedEventArgs e)
        {
            // Exact ordinal comparison, so "1234 " does not match "1234".
            if (PasswordInput.Password == _expectedPassword)
            {
                DialogResult = true;
                Close();
            }
            else
            {
                ErrorText.Text = "비밀번호가 일치하지 않습니다.";
                // On a mismatch the input is emptied for the next attempt and the dialog stays
                // open.
                PasswordInput.Clear();
            }
        }

        private void Cancel_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false;
            Close();
        }
    }
}
