/*
 * Centres a window on its owner, and leaves it where it is when there is no owner.
 */
using System.Windows;

namespace kiosk;

/// <summary>Places a dialog in the middle of its owner window.</summary>
internal static class WindowPositioning
{
    public static void CenterOnOwner(Window window)
    {
        var owner = window.Owner;
        if (owner is null)
        {
            return;
        }

        // A maximized owner's Left and Top hold its restored position, so 0 stands in for the
        // screen edge.
        var ownerLeft = owner.WindowState == WindowState.Maximized ? 0 : owner.Left;
        var ownerTop = owner.WindowState == WindowState.Maximized ? 0 : owner.Top;
        window.Left = ownerLeft + (owner.ActualWidth - window.ActualWidth) / 2;
        window.Top = ownerTop + (owner.ActualHeight - window.ActualHeight) / 2;
    }
}
