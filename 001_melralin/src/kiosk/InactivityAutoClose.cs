/*
 * Tracks the last input time and, on a one-second DispatcherTimer, reports the timeout minus the
 * time since then. At zero it stops and calls the timeout action once.
 */
using System;
using System.Windows.Threading;

namespace kiosk;

/// <summary>Closes a dialog after a period without input; reports the time left every second (on the UI thread).</summary>
internal sealed class InactivityAutoClose : IDisposable
{
    private readonly TimeSpan _timeout;
    private readonly Action _onTimeout;
    private readonly Action<TimeSpan> _onTick;
    private readonly DispatcherTimer _timer;
    private DateTime _lastActivityUtc = DateTime.UtcNow;

    public InactivityAutoClose(TimeSpan timeout, Action onTimeout, Action<TimeSpan> onTick)
    {
        _timeout = timeout;
        _onTimeout = onTimeout;
        _onTick = onTick;
        _timer = new DispatcherTimer { Interval = TimeSpan.FromSeconds(1) };
        _timer.Tick += OnTimerTick;
    }

    public void Start()
    {
        MarkActivity();
        _timer.Start();
    }

    /// <summary>
    /// Also reports the full timeout at once, so a countdown display resets immediately.
    /// </summary>
    public void MarkActivity()
    {
        _lastActivityUtc = DateTime.UtcNow;
        _onTick(_timeout);
    }

    private void OnTimerTick(object? sender, EventArgs e)
    {
        // With a 60 s timeout and input 59.4 s ago, 0.6 s is reported. At 60 s or more the timer
        // stops.
        var remaining = _timeout - (DateTime.UtcNow - _lastActivityUtc);
        if (remaining <= TimeSpan.Zero)
        {
            _timer.Stop();
            _onTimeout();
            return;
        }

        _onTick(remaining);
    }

    public static string FormatRemaining(TimeSpan remaining)
    {
        // Rounds up and never goes below zero: 4.2 s → 5, −1 s → 0.
        var seconds = (int)Math.Ceiling(Math.Max(0, remaining.TotalSeconds));
        return $"{seconds}초 후 자동으로 닫힙니다.";
    }

    public void Dispose()
    {
        _timer.Stop();
        _timer.Tick -= OnTimerTick;
    }
}
