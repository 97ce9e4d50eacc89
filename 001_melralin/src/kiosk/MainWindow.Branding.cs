/*
 * Shared timings, HTTP clients and JSON shapes for the schedule, settings, QR and attendance
 * calls, plus the branding image chain and the settings push. ApplyBrandingAssetsAsync loads the
 * header, then the logo. ResolveImagePathAsync picks the configured or fallback path, downloads an
 * http(s) URL into a cache file named by the URL's SHA-256 hash, or roots a relative path at the
 * app directory. LoadBitmapFromFile then decodes a frozen bitmap, which is set on the dispatcher
 * thread. Download and decode failures end in a null image.
 */
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.IO;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Text.Json;
using System.Net.NetworkInformation;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using DirectShowLib;
using H264Sharp;
using Microsoft.AspNetCore.SignalR.Client;
using NAudio.Wave;
using OpenCvSharp;
using SIPSorcery.Media;
using SIPSorcery.Net;
using SIPSorcery.Sys;
using SIPSorceryMedia.Abstractions;
using SIPSorceryMedia.Encoders;
using SIPSorceryMedia.Windows;

namespace kiosk;

public partial class MainWindow : System.Windows.Window
{
    private static readonly TimeSpan CameraReadRetryDelay = TimeSpan.FromMilliseconds(50);
    private static readonly TimeSpan CameraErrorCooldown = TimeSpan.FromSeconds(3);
    private static readonly TimeSpan CameraOpenTimeout = TimeSpan.FromSeconds(3);
    private static readonly TimeSpan CameraNoFrameTimeout = TimeSpan.FromSeconds(2);
    private static readonly TimeSpan CameraStaleFrameTimeout = TimeSpan.FromSeconds(8);
    private static readonly TimeSpan CameraOpenBackoffDelay = TimeSpan.FromSeconds(10);
    private static readonly TimeSpan CameraRestartCooldown = TimeSpan.FromSeconds(15);
    private static readonly VideoCaptureAPIs[] CameraApiFallbacks =
    [
        VideoCaptureAPIs.DSHOW,
        VideoCaptureAPIs.MSMF
    ];
    private static readonly (int Width, int Height)[] DefaultCameraResolutionFallbacks =
    {
        (1280, 720),
        (1920, 1080),
        (640, 480)
    };
    private static readonly (int Width, int Height)[] LowSpecCameraResolutionFallbacks =
    {
        (640, 480),
        (1280, 720)
    };
    private static readonly TimeSpan CameraReopenDelay = TimeSpan.FromSeconds(1);
    private static readonly TimeSpan SpeakerAudibleEnsureInterval = TimeSpan.FromSeconds(2);
    private static readonly TimeSpan QrInputGapReset = TimeSpan.FromMilliseconds(120);
    private static readonly TimeSpan QrFocusDetectWindow = TimeSpan.FromMilliseconds(250);
    private static readonly TimeSpan FocusEnsureInterval = TimeSpan.FromMinutes(5);
    private static readonly TimeSpan AttendanceAutoCloseTimeout = TimeSpan.FromMinutes(1);
    private static readonly TimeSpan QrInputTimeout = TimeSpan.FromMilliseconds(700);
    private static readonly TimeSpan QrScanCooldown = TimeSpan.FromSeconds(1);
    private static readonly TimeSpan QrDuplicateCooldown = TimeSpan.FromSeconds(10);
    private static readonly TimeSpan QrDuplicateCleanupInterval = TimeSpan.FromSeconds(30);
    private static readonly TimeSpan ScheduleRefreshInterval = TimeSpan.FromMinutes(1);
    private static readonly TimeSpan ScheduleTickInterval = TimeSpan.FromSeconds(30);
    /// <summary>
    /// Each client is static and reused for every request of its kind. Its Timeout ends a slow
    /// request with a cancellation exception, which PushStoredKioskSettingsAsync and
    /// DownloadRemoteAssetAsync catch.
    /// </summary>
    private static readonly HttpClient ScheduleHttp = new()
    {
        Timeout = TimeSpan.FromSeconds(10)
    };
    /// <summary>
    /// Case-insensitive matching lets camelCase JSON fields bind to these PascalCase properties.
    /// </summary>
    private static readonly JsonSerializerOptions ScheduleJsonOptions = new()
    {
        PropertyNameCaseInsensitive = true
    };
    private static readonly HttpClient SettingsHttp = new()
    {
        Timeout = TimeSpan.FromSeconds(10)
    };
    private static readonly JsonSerializerOptions SettingsJsonOptions = new()
    {
        PropertyNameCaseInsensitive = true
    };
    private static readonly HttpClient QrHttp = new()
    {
        Timeout = TimeSpan.FromSeconds(10)
    };
    private static readonly JsonSerializerOptions QrJsonOptions = new()
    {
        PropertyNameCaseInsensitive = true
    };
    private static readonly HttpClient BrandingHttp = new()
    {
        Timeout = TimeSpan.FromSeconds(15)
    };
    /// <summary>
    /// Folder in roaming AppData shared by the image and audio cache files.
    /// DownloadRemoteAssetAsync creates it on demand.
    /// </summary>
    private static readonly string BrandingCacheDirectory =
        Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
            "kiosk-app",
            "branding-cache");
    private static readonly string ControlStateAssetsDirectory =
        Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Assets");
    private static readonly SolidColorBrush CallReadyBrush =
        new(Color.FromRgb(0x25, 0x63, 0xEB));
    private static readonly SolidColorBrush CallConnectingBrush =
        new(Color.FromRgb(0xC1, 0x41, 0x0C));
    private static readonly SolidColorBrush CallConnectedBrush =
        new(Color.FromRgb(0x15, 0x80, 0x3D));
    private static readonly SolidColorBrush CallDisconnectedBrush =
        new(Color.FromRgb(0x99, 0x1B, 0x1B));

    /// <summary>
    /// Null, empty or whitespace-only input gives ""; anything else is trimmed, e.g. "  A1 " →
    /// "A1".
    /// </summary>
    internal static string NormalizeText(string? value)
    {
        if (!string.IsNullOrWhiteSpace(value))
        {
            return value.Trim();
        }

        return string.Empty;
    }

    /// <summary>
    /// Blank input returns the fallback as given, without trimming it.
    /// </summary>
    internal static string NormalizeTextOrFallback(string? value, string fallback)
    {
        if (string.IsNullOrWhiteSpace(value))
        {
            return fallback;
        }

        return value.Trim();
    }

    private sealed class MuinScheduleResponse
    {
        public List<MuinScheduleDto>? Schedules { get; set; }
    }

    /// <summary>
    /// Times arrive as text; MuinScheduleInfo holds the parsed TimeSpan form. IsActive starts true,
    /// so JSON without that field deserializes as active.
    /// </summary>
    private sealed class MuinScheduleDto
    {
        public int ScheduleId { get; set; }
        public List<int>? DaysOfWeek { get; set; }
        public string? StartTime { get; set; }
        public string? EndTime { get; set; }
        public bool IsActive { get; set; } = true;
    }

    private sealed class MuinScheduleInfo
    {
        public int ScheduleId { get; init; }
        public List<int> DaysOfWeek { get; init; } = new();
        public TimeSpan StartTime { get; init; }
        public TimeSpan EndTime { get; init; }
        public bool IsActive { get; init; } = true;
    }

    private sealed class KioskSettingsResponse
    {
        public KioskDeviceSettings? Settings { get; set; }
        public DateTimeOffset? UpdatedAt { get; set; }
    }

    private void HandleCallEnded(string message)
    {
        StopCallResetTimer();
        CleanupMediaSession();
        SetCallButtonState(CallButtonState.Disconnected);
        UpdateCallStatus(message);
        MarkCallActivity();
    }

    /// <summary>
    /// Posts the stored settings with a bearer token and saves the server's UpdatedAt into the user
    /// settings. A failed status, an empty body, a missing UpdatedAt or any exception leaves the
    /// settings untouched, and none of these is reported.
    /// </summary>
    private async Task PushStoredKioskSettingsAsync(Uri baseUri, string token)
    {
        try
        {
            var payload = BuildStoredSettingsPayload();
            var json = JsonSerializer.Serialize(payload);
            using var request = new HttpRequestMessage(HttpMethod.Post, new Uri(baseUri, "iot-token/api/kiosk-settings"));
            request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", token);
            request.Content = new StringContent(json, System.Text.Encoding.UTF8, "application/json");

            // ConfigureAwait(false) means the rest, including SaveUser, may run on a pool thread.
            using var response = await SettingsHttp.SendAsync(request).ConfigureAwait(false);
            if (!response.IsSuccessStatusCode)
            {
                return;
            }

            var body = await response.Content.ReadAsStringAsync().ConfigureAwait(false);
            if (string.IsNullOrWhiteSpace(body))
            {
                return;
            }

            var synced = JsonSerializer.Deserialize<KioskSettingsResponse>(body, SettingsJsonOptions);
            if (synced?.UpdatedAt is { } updatedAt)
            {
                _settings.SettingsUpdatedAtUtc = updatedAt;
                SettingsStore.SaveUser(_settings);
            }
        }
        catch (Exception)
        {
        }
    }

    private void ApplyBrandingAssets()
    {
        // The task is discarded, so the caller does not wait for downloads.
        _ = ApplyBrandingAssetsAsync();
    }

    private async Task ApplyBrandingAssetsAsync()
    {
        // Loaded one after the other, so a slow header download delays the logo as well.
        var headerSource = await LoadImageSourceAsync(_settings.HeaderBackgroundPath, AssetPaths.DefaultHeaderBackground, "header");
        var logoSource = await LoadImageSourceAsync(_settings.LogoImagePath, AssetPaths.DefaultLogo, "logo");

        // The awaits above may resume off the dispatcher thread, so the controls are set through
        // Dispatcher.Invoke. The bitmaps are frozen and can cross threads.
        if (!Dispatcher.CheckAccess())
        {
            Dispatcher.Invoke(() => UpdateBrandingAssets(headerSource, logoSource));
            return;
        }

        UpdateBrandingAssets(headerSource, logoSource);
    }

    private void UpdateBrandingAssets(ImageSource? headerSource, ImageSource? logoSource)
    {
        HeaderBackgroundImage.Source = headerSource;
        HeaderLogoImage.Source = logoSource;
        // The fallback shows only when no logo image loaded. A null header just leaves the
        // background empty.
        HeaderLogoFallback.Visibility = HeaderLogoImage.Source is null
            ? Visibility.Visible
            : Visibility.Collapsed;
    }

    /// <summary>
    /// Returns null when no path resolves, when the file is missing, or when decoding throws.
    /// </summary>
    private static async Task<ImageSource?> LoadImageSourceAsync(string? configuredPath, string fallbackPath, string cacheTag)
    {
        var resolvedPath = await ResolveImagePathAsync(configuredPath, fallbackPath, cacheTag).ConfigureAwait(false);
        if (string.IsNullOrWhiteSpace(resolvedPath) || !File.Exists(resolvedPath))
        {
            return null;
        }

        try
        {
            return LoadBitmapFromFile(resolvedPath);
        }
        catch
        {
            return null;
        }
    }

    /// <summary>
    /// OnLoad reads the whole image during EndInit, so the file is not kept open afterwards. Freeze
    /// makes the bitmap usable on any thread, which matters because this may run on a pool thread.
    /// </summary>
    private static ImageSource? LoadBitmapFromFile(string resolvedPath)
    {
        BitmapImage bitmap = new();
        bitmap.BeginInit();
        bitmap.CacheOption = BitmapCacheOption.OnLoad;
        bitmap.CreateOptions = BitmapCreateOptions.PreservePixelFormat;
        bitmap.UriSource = new Uri(resolvedPath, UriKind.Absolute);
        bitmap.EndInit();
        bitmap.Freeze();
        return bitmap;
    }

    /// <summary>
    /// A blank configured path takes the fallback. An http(s) URL is downloaded to the cache; if
    /// that fails, an older cached copy is still returned, otherwise the fallback is used. A
    /// relative result is placed under AppContext.BaseDirectory.
    /// </summary>
    private static async Task<string?> ResolveImagePathAsync(string? configuredPath, string fallbackPath, string cacheTag)
    {
        var resolvedPath = string.IsNullOrWhiteSpace(configuredPath) ? fallbackPath : configuredPath;
        if (string.IsNullOrWhiteSpace(resolvedPath))
        {
            return null;
        }

        if (TryGetRemoteUri(resolvedPath, out var remoteUri))
        {
            var cachedPath = BuildCachePath(remoteUri!, cacheTag);
            var downloaded = await DownloadRemoteAssetAsync(remoteUri!, cachedPath).ConfigureAwait(false);
            if (downloaded || File.Exists(cachedPath))
            {
                return cachedPath;
            }

            // The fallback taken here is not tested for a URL again; it goes straight to the
            // rooting step.
            resolvedPath = fallbackPath;
            if (string.IsNullOrWhiteSpace(resolvedPath))
            {
                return null;
            }
        }

        if (!Path.IsPathRooted(resolvedPath))
        {
            resolvedPath = Path.Combine(AppContext.BaseDirectory, resolvedPath);
        }

        return resolvedPath;
    }

    /// <summary>
    /// Only absolute http and https URIs count as remote. A rooted Windows path parses as a file
    /// URI and a relative path does not parse, so both stay local.
    /// </summary>
    private static bool TryGetRemoteUri(string value, out Uri? uri)
    {
        uri = null;
        if (!Uri.TryCreate(value, UriKind.Absolute, out var parsedUri))
        {
            return false;
        }

        if (parsedUri.Scheme != Uri.UriSchemeHttp && parsedUri.Scheme != Uri.UriSchemeHttps)
        {
            return false;
        }

        uri = parsedUri;
        return true;
    }

    /// <summary>
    /// Keeps the URL path's extension if it is non-empty and at most 8 characters including the
    /// dot, else uses ".img". The name is the tag, a dash and the 64-character SHA-256 hex of the
    /// full URL (query included), so one URL maps to one file per tag.
    /// </summary>
    private static string BuildCachePath(Uri uri, string cacheTag)
    {
        var extension = Path.GetExtension(uri.AbsolutePath);
        if (string.IsNullOrWhiteSpace(extension) || extension.Length > 8)
        {
            extension = ".img";
        }

        var hash = Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(uri.ToString()))).ToLowerInvariant();
        var fileName = $"{cacheTag}-{hash}{extension}";
        return Path.Combine(BrandingCacheDirectory, fileName);
    }

    private static async Task<bool> DownloadRemoteAssetAsync(Uri uri, string cachePath)
    {
        // Downloads into a .tmp file and moves it over the cache file only after the copy
        // finishes, so a failed download never replaces a cached copy. The finally block removes
        // any leftover .tmp file.
        var tempPath = cachePath + ".tmp";

        try
        {
            Directory.CreateDirectory(BrandingCacheDirectory);
            using var response = await BrandingHttp.GetAsync(uri).ConfigureAwait(false);
            if (!response.IsSuccessStatusCode)
            {
                return false;
            }

            await using var source = await response.Content.ReadAsStreamAsync().ConfigureAwait(false);
            await using (var target = new FileStream(tempPath, FileMode.Create, FileAccess.Write, FileShare.None))
            {
                await source.CopyToAsync(target).ConfigureAwait(false);
            }

            File.Move(tempPath, cachePath, true);
            return true;
        }
        catch
        {
            return false;
        }
        finally
        {
            try
            {
                if (File.Exists(tempPath))
                {
                    File.Delete(tempPath);
                }
            }
            catch
            {
            }
        }
    }

    /// <summary>
    /// Same naming and folder as BuildCachePath, with ".mp3" as the default extension.
    /// </summary>
    private static string BuildAudioCachePath(Uri uri, string cacheTag)
    {
        var extension = Path.GetExtension(uri.AbsolutePath);
        if (string.IsNullOrWhiteSpace(extension) || extension.Length > 8)
        {
            extension = ".mp3";
        }

        var hash = Convert.ToHexString(SHA256.HashData(Encoding.UTF8.GetBytes(uri.ToString()))).ToLowerInvariant();
        var fileName = $"{cacheTag}-{hash}{extension}";
        return Path.Combine(BrandingCacheDirectory, fileName);
    }

    private void MarkCallActivity()
    {
        _lastCallActivityUtc = DateTime.UtcNow;
    }

    /// <summary>
    /// Bundles one camera open attempt: whether it succeeded, the capture (which may be null) and a
    /// summary text.
    /// </summary>
    private readonly struct CameraOpenResult
    {
        public CameraOpenResult(bool success, VideoCapture? capture, string summary)
        {
            Success = success;
            Capture = capture;
            Summary = summary;
        }

        public bool Success { get; }
        public VideoCapture? Capture { get; }
        public string Summary { get; }
    }

    /// <summary>
    /// QR validation and attendance action replies share one shape: Ok with a Message, plus the
    /// worker and their attendance state.
    /// </summary>
    private sealed class QrValidationResponse
    {
        public bool Ok { get; set; }
        public string? Message { get; set; }
        public AttendanceWorker? Worker { get; set; }
        public AttendanceSnapshot? Attendance { get; set; }
    }

    private sealed class AttendanceActionResponse
    {
        public bool Ok { get; set; }
        public string? Message { get; set; }
        public AttendanceWorker? Worker { get; set; }
        public AttendanceSnapshot? Attendance { get; set; }
    }

    private sealed class AttendanceWorker
    {
        public int WorkerId { get; set; }
        public string? Name { get; set; }
        public string? Phone { get; set; }
    }

    private sealed class AttendanceSnapshot
    {
        public string? State { get; set; }
        public bool CanClockIn { get; set; }
        public bool CanClockOut { get; set; }
        public bool CanBreakStart { get; set; }
        public bool CanBreakEnd { get; set; }
    }
}
