using System;
using System.Windows;

namespace kiosk;

/// <summary>
/// The kiosk's start: <c>--update-apply …</c> applies a staged update, <c>--watchdog …</c> runs the internal
/// watchdog; otherwise the watchdog is ensured, the settings are loaded and the main window is shown.
/// </summary>
public partial class App : Application
{
    protected override void OnStartup(StartupEventArgs e)
    {
        base.OnStartup(e);

        if (UpdateApplier.TryHandleUpdateApply(e.Args) || WatchdogService.TryHandleWatchdog(e.Args))
        {
            Shutdown();
            return;
        }

        var deviceId = DeviceIdProvider.GetStableDeviceId(out var source);
        DeviceLogger.Info($"Kiosk starting: deviceId={deviceId} ({source}).");
        WatchdogStopSignal.Clear();
        WatchdogService.EnsureStarted();

        var settings = SettingsStore.Load();
        var window = new MainWindow(settings);
        MainWindow = window;
        window.Show();
    }
}
