/*
 * Parses the watchdog command line. "--target", "--state" and "--base" each take the next
 * argument, case-insensitively, and the last occurrence wins. Otherwise the first other argument
 * becomes the target while none is set. Example: ["C:\Kiosk\Kiosk.exe", "--state", "s.json"] sets
 * target and state.
 */
namespace Kiosk.Watchdog;

internal sealed class WatchdogOptions
{
    public string? TargetExe { get; init; }
    public string? StatePath { get; init; }
    public string? BaseDirectory { get; init; }

    public static WatchdogOptions Parse(string[] args)
    {
        if (args.Length == 0)
        {
            return new WatchdogOptions();
        }

        string? target = null;
        string? state = null;
        string? baseDir = null;
        for (var i = 0; i < args.Length; i++)
        {
            var arg = args[i];
            if (string.Equals(arg, "--target", StringComparison.OrdinalIgnoreCase) && i + 1 < args.Length)
            {
                target = args[++i];
                continue;
            }
            if (string.Equals(arg, "--state", StringComparison.OrdinalIgnoreCase) && i + 1 < args.Length)
            {
                state = args[++i];
                continue;
            }
            if (string.Equals(arg, "--base", StringComparison.OrdinalIgnoreCase) && i + 1 < args.Length)
            {
                baseDir = args[++i];
                continue;
            }
            // A flag given as the last argument has no value, so it reaches here and can itself
            // become the target, for example a lone "--target".
            if (target == null)
            {
                target = arg;
            }
        }

        return new WatchdogOptions
        {
            TargetExe = target,
            StatePath = state,
            BaseDirectory = baseDir
        };
    }
}
