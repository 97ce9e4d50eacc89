using kiosk;

// --watchdog / --update-apply: the kiosk's own handlers. --ensure-watchdog: the kiosk's start of its watchdog,
// then it stays up like the kiosk until its stdin closes. No argument: a stand-in kiosk that stays up the same way.
if (WatchdogService.TryHandleWatchdog(args) || UpdateApplier.TryHandleUpdateApply(args))
{
    return;
}

if (args.Length > 0 && args[0] == "--ensure-watchdog")
{
    WatchdogService.EnsureStarted();
}

Console.In.ReadToEnd();
