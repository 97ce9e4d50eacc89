// This machine's CPU usage in percent, from the kernel's CPU time counters (/proc/stat): the share of busy time
// since the previous query by any instance (since boot on the first), so a new instance per query still measures.
using System;
using System.IO;
using System.Linq;

namespace Kiosk;

public sealed class CpuUsage
{
    private static readonly object Gate = new object();
    private static ulong _lastBusy, _lastTotal;

    public static CpuUsage Create() => new CpuUsage();

    public int Query()
    {
        // cpu  user nice system idle iowait irq softirq steal (guest times are inside user and nice)
        var fields = File.ReadLines("/proc/stat").First().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
        ulong total = 0, idle = 0;
        for (var i = 1; i <= 8 && i < fields.Length; i++)
        {
            var value = ulong.Parse(fields[i]);
            total += value;
            if (i == 4 || i == 5) idle += value;
        }
        lock (Gate)
        {
            var busy = (total - idle) - _lastBusy;
            var elapsed = total - _lastTotal;
            _lastBusy = total - idle;
            _lastTotal = total;
            return elapsed == 0 ? 0 : (int)(100 * busy / elapsed);
        }
    }
}
