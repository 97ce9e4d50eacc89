/*
 * Records log messages by raising EntryAdded synchronously for each entry and then appending a
 * timestamped line to a log file. The file path is resolved once at construction. On Linux it
 * tries a Logs folder beside the binary first, then a folder under LocalApplicationData, then the
 * temp directory. After every append, the file is cut down to its last MaxLogBytes bytes. File
 * errors are swallowed, so event subscribers still receive every entry.
 */
using System;
using System.IO;

namespace BroadcastClient.Services
{
    public sealed class LogDispatcher
    {
        /// <summary>
        /// 5 * 1024 * 1024 = 5,242,880 bytes, the most a trimmed log keeps.
        /// </summary>
        private const long MaxLogBytes = 5 * 1024 * 1024; // 5 MB
        private const string LogFileName = "client.log";

        private readonly string _logFilePath;
        private readonly object _lock = new();

        public LogDispatcher()
        {
            _logFilePath = ResolveLogPath();
        }

        public event Action<LogEntry>? EntryAdded;

        public string LogFilePath => _logFilePath;

        public void Log(LogLevel level, string message)
        {
            var entry = new LogEntry(DateTimeOffset.Now, level, message);
            // Handlers run on the calling thread, outside the lock, before the file write; an
            // exception from a handler leaves the entry unwritten.
            EntryAdded?.Invoke(entry);
            WriteToFile(entry);
        }

        public void Debug(string message) => Log(LogLevel.Debug, message);
        public void Info(string message) => Log(LogLevel.Info, message);
        public void Warn(string message) => Log(LogLevel.Warning, message);
        public void Error(string message) => Log(LogLevel.Error, message);
        public void Error(Exception ex, string? message = null)
        {
            // Example: message "Save failed" gives "Save failed", a newline, then the exception
            // text with its type, message and stack trace.
            var msg = string.IsNullOrWhiteSpace(message) ? ex.ToString() : $"{message}{Environment.NewLine}{ex}";
            Log(LogLevel.Error, msg);
        }

        private void WriteToFile(LogEntry entry)
        {
            if (string.IsNullOrWhiteSpace(_logFilePath)) return;

            var line = $"{entry.Timestamp:yyyy-MM-dd HH:mm:ss.fff} [{entry.Level}] {entry.Message}";
            try
            {
                // Holding the lock across both the append and the trim keeps concurrent Log calls
                // on this instance from writing while the file is being replaced.
                lock (_lock)
                {
                    File.AppendAllText(_logFilePath, line + Environment.NewLine, System.Text.Encoding.UTF8);
                    // Trimming after each append lets the file exceed the limit by at most the
                    // newest line before it is cut.
                    TrimLogIfNeeded(_logFilePath);
                }
            }
            catch
            {
                // File logging failed — UI still has the entry via EntryAdded event.
            }
        }

        private static string ResolveLogPath()
        {
            // Prefer a log next to the binary when running from a writable location.
            if (OperatingSystem.IsLinux())
            {
                var baseDir = AppContext.BaseDirectory;
                if (TryCreateLogDir(Path.Combine(baseDir, "Logs"), out var dir))
                    return Path.Combine(dir, LogFileName);
            }

            // Windows or Linux fallback: LocalApplicationData
            var appData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            if (!string.IsNullOrWhiteSpace(appData) && TryCreateLogDir(Path.Combine(appData, "BroadcastClient", "logs"), out var appDir))
            {
                return Path.Combine(appDir, LogFileName);
            }

            return Path.Combine(Path.GetTempPath(), LogFileName);
        }

        private static void TrimLogIfNeeded(string logPath)
        {
            string? tmp = null;
            try
            {
                var fi = new FileInfo(logPath);
                if (!fi.Exists || fi.Length <= MaxLogBytes) return;

                tmp = logPath + ".tmp";
                using (var src = new FileStream(logPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    // The length is checked again on the opened stream because the file may have
                    // changed since FileInfo read it.
                    if (src.Length <= MaxLogBytes) return;

                    // Example: a length of 5,242,900 gives start 20, so bytes from offset 20
                    // onward are copied.
                    long start = Math.Max(0, src.Length - MaxLogBytes);
                    src.Position = start;

                    using (var dst = new FileStream(tmp, FileMode.Create, FileAccess.Write, FileShare.None))
                    {
                        src.CopyTo(dst);
                        dst.Flush(flushToDisk: true);
                    }
                }
                // The move happens after both streams are disposed, so no handle stays open on
                // either file.
                File.Move(tmp, logPath, overwrite: true);
            }
            catch
            {
                // tmp is still null when failure happens before the size check passes, so there is
                // nothing to delete.
                if (!string.IsNullOrWhiteSpace(tmp))
                {
                    try { if (File.Exists(tmp)) File.Delete(tmp); } catch { }
                }
            }
        }

        private static bool TryCreateLogDir(string path, out string created)
        {
            // The out value must be assigned on every path; callers use it only when true is
            // returned.
            created = path;
            try
            {
                Directory.CreateDirectory(path);
                return true;
            }
            catch
            {
                return false;
            }
        }
    }
}
