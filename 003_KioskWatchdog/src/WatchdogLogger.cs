/*
 * Appends timestamped lines to logs\watchdog.log under the given base directory. The lock only
 * serializes writes through one logger instance. Failures to create the folder or write are
 * swallowed, so logging never throws into callers.
 */
namespace Kiosk.Watchdog;

internal sealed class WatchdogLogger
{
    private readonly string _logPath;
    private readonly object _lock = new();

    public WatchdogLogger(string baseDir)
    {
        var logDir = Path.Combine(baseDir, "logs");
        TryCreate(logDir);
        _logPath = Path.Combine(logDir, "watchdog.log");
    }

    public void Write(string message)
    {
        // Local time with milliseconds, prefixed to each line.
        var timestamp = DateTimeOffset.Now.ToString("yyyy-MM-dd HH:mm:ss.fff");
        var line = $"{timestamp} {message}";
        try
        {
            lock (_lock)
            {
                File.AppendAllText(_logPath, line + Environment.NewLine);
            }
        }
        catch
        {
            // ignore
        }
    }

    private static void TryCreate(string dir)
    {
        try
        {
            Directory.CreateDirectory(dir);
        }
        catch
        {
            // ignore
        }
    }
}
