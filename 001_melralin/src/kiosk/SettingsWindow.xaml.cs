/*
 * Builds the local settings form at runtime: each entry of a fixed property/label table becomes a
 * labelled text box, followed by combo boxes for camera, rotation and audio devices and two flip
 * check boxes, all added as rows to FieldsGrid. The incoming settings are deep-copied through a
 * JSON round trip, so edits go to a separate object until Save_Click writes every field back into
 * that copy, exposes it as UpdatedSettings and closes the dialog with a true result.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.Json;
using System.Windows;
using System.Windows.Controls;

namespace kiosk;

/// <summary>
/// The local settings form (opened behind <see cref="PasswordWindow"/>): edits a copy of the settings and hands it
/// back as <see cref="UpdatedSettings"/> on save.
/// </summary>
public partial class SettingsWindow : Window
{
    /// <summary>
    /// The names are looked up by reflection when the form is built and when it is saved. Each must
    /// be a string property of AppSettings with a public getter and setter, or the null-forgiving
    /// GetProperty call throws. The array order is also the row order.
    /// </summary>
    private static readonly (string Property, string Label)[] TextFields =
    {
        (nameof(AppSettings.WebAppBaseUrl), "서버 주소"),
        (nameof(AppSettings.IotToken), "IOT 토큰"),
        (nameof(AppSettings.IotSecretKey), "IOT 비밀키"),
        (nameof(AppSettings.SipServer), "SIP 서버"),
        (nameof(AppSettings.SipUsername), "SIP 계정"),
        (nameof(AppSettings.SipPassword), "SIP 비밀번호"),
        (nameof(AppSettings.RecipientNumber), "통화 대상 번호"),
        (nameof(AppSettings.Password), "설정 비밀번호"),
        (nameof(AppSettings.HeaderBackgroundPath), "헤더 배경 이미지"),
        (nameof(AppSettings.LogoImagePath), "로고 이미지"),
        (nameof(AppSettings.DoorOpenAudioPath), "문열림 음성"),
        (nameof(AppSettings.CallNotMuinAudioPath), "무인 시간 외 통화 음성"),
        (nameof(AppSettings.CallMuinAudioPath), "통화 연결 음성"),
        (nameof(AppSettings.CallSipMissingAudioPath), "SIP 미설정 음성"),
        (nameof(AppSettings.SimpleAuthAudioPath), "간편 인증 음성"),
        (nameof(AppSettings.SimpleAuthNoRecentAudioPath), "간편 인증 최근 이용 없음 음성"),
        (nameof(AppSettings.SimpleAuthNotRegisteredAudioPath), "간편 인증 미등록 음성"),
        (nameof(AppSettings.AttendanceClockInAudioPath), "출근 음성"),
        (nameof(AppSettings.AttendanceBreakStartAudioPath), "휴게 시작 음성"),
        (nameof(AppSettings.AttendanceBreakEndAudioPath), "휴게 종료 음성"),
        (nameof(AppSettings.AttendanceClockOutAudioPath), "퇴근 음성"),
        (nameof(AppSettings.AttendanceControlEnableAudioPath), "통제 켜기 음성"),
        (nameof(AppSettings.AttendanceControlDisableAudioPath), "통제 끄기 음성"),
        (nameof(AppSettings.InstallButtonAudioPath), "앱 설치 버튼 음성"),
        (nameof(AppSettings.InstallLinkSendAudioPath), "설치 링크 전송 음성"),
    };

    private readonly AppSettings _draft;
    private readonly Dictionary<string, TextBox> _textBoxes = new();
    private readonly ComboBox _camera;
    private readonly ComboBox _rotation;
    private readonly ComboBox _audioOutput;
    private readonly ComboBox _audioInput;
    private readonly CheckBox _flipHorizontal;
    private readonly CheckBox _flipVertical;

    public SettingsWindow(AppSettings settings)
    {
        InitializeComponent();
        // The JSON round trip copies only what System.Text.Json serialises. If deserialisation
        // yields null, a default AppSettings is used.
        _draft = JsonSerializer.Deserialize<AppSettings>(JsonSerializer.Serialize(settings)) ?? new AppSettings();

        foreach (var (property, label) in TextFields)
        {
            // A null property shows as an empty box, and saving then stores an empty string.
            var box = new TextBox { Text = (string?)typeof(AppSettings).GetProperty(property)!.GetValue(_draft) ?? string.Empty };
            _textBoxes[property] = box;
            AddRow(label, box);
        }

        _camera = AddCombo("카메라", MainWindow.BuildCameraOptions(), _draft.CameraIndex);
        _rotation = AddCombo("카메라 회전", new List<KioskDeviceOption>
        {
            new() { Index = 0, Name = "0°" },
            new() { Index = 1, Name = "180°" },
            new() { Index = 2, Name = "90° 시계 방향" },
            new() { Index = 3, Name = "90° 반시계 방향" }
        }, _draft.CameraRotation);
        _flipHorizontal = new CheckBox { IsChecked = _draft.CameraFlipHorizontal };
        AddRow("좌우 반전", _flipHorizontal);
        _flipVertical = new CheckBox { IsChecked = _draft.CameraFlipVertical };
        AddRow("상하 반전", _flipVertical);
        _audioOutput = AddCombo("오디오 출력 장치", MainWindow.BuildAudioOutputOptions(), _draft.AudioOutputDeviceIndex);
        _audioInput = AddCombo("오디오 입력 장치", MainWindow.BuildAudioInputOptions(), _draft.AudioInputDeviceIndex);
    }

    public AppSettings? UpdatedSettings { get; private set; }

    private ComboBox AddCombo(string label, List<KioskDeviceOption> options, int current)
    {
        // If the current index is not among the options, for example 5, an entry "#5" is added.
        // The combo can then still show it, and saving keeps the value.
        if (options.All(o => o.Index != current))
        {
            options.Add(new KioskDeviceOption { Index = current, Name = $"#{current}" });
        }

        var combo = new ComboBox
        {
            ItemsSource = options,
            DisplayMemberPath = nameof(KioskDeviceOption.Name),
            SelectedValuePath = nameof(KioskDeviceOption.Index),
            SelectedValue = current
        };
        AddRow(label, combo);
        return combo;
    }

    private void AddRow(string label, FrameworkElement editor)
    {
        var row = FieldsGrid.RowDefinitions.Count;
        FieldsGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
        var text = new TextBlock { Text = label, Margin = new Thickness(4), VerticalAlignment = VerticalAlignment.Center };
        editor.Margin = new Thickness(4);
        Grid.SetRow(text, row);
        Grid.SetRow(editor, row);
        Grid.SetColumn(editor, 1);
        FieldsGrid.Children.Add(text);
        FieldsGrid.Children.Add(editor);
    }

    private void Save_Click(object sender, RoutedEventArgs e)
    {
        foreach (var (property, _) in TextFields)
        {
            // Text is trimmed before it is written back, so a box holding only spaces is saved as
            // an empty string.
            typeof(AppSettings).GetProperty(property)!.SetValue(_draft, _textBoxes[property].Text.Trim());
        }

        // SelectedValuePath makes SelectedValue the boxed int Index. With no selection, the draft
        // keeps its previous value.
        _draft.CameraIndex = (int)(_camera.SelectedValue ?? _draft.CameraIndex);
        _draft.CameraRotation = (int)(_rotation.SelectedValue ?? _draft.CameraRotation);
        _draft.CameraFlipHorizontal = _flipHorizontal.IsChecked == true;
        _draft.CameraFlipVertical = _flipVertical.IsChecked == true;
        _draft.AudioOutputDeviceIndex = (int)(_audioOutput.SelectedValue ?? _draft.AudioOutputDeviceIndex);
        _draft.AudioInputDeviceIndex = (int)(_audioInput.SelectedValue ?? _draft.AudioInputDeviceIndex);
        UpdatedSettings = _draft;
        // Setting DialogResult closes the modal window and makes ShowDialog return true.
        DialogResult = true;
    }
}
