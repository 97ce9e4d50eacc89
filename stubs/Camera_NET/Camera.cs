// Stand-in for the Camera_NET library (DirectShow cameras, Windows only): a device, so not rebuilt.
// CameraChoice lists one camera; Camera.GetResolutionList gives its resolutions; CameraControl shows and
// snapshots a generated frame at the chosen resolution, cut to the zoom rectangle, with the overlay bitmap
// mixed in (pixels of the colour key left out) while the mixer is on.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;

namespace Camera_NET;

public class Resolution
{
    internal Resolution(int width, int height)
    {
        Width = width;
        Height = height;
    }

    public int Width { get; }

    public int Height { get; }
}

public class ResolutionList : List<Resolution>
{
}

public class Camera
{
    public static ResolutionList GetResolutionList(IMoniker moniker)
    {
        // Resolutions come from a fixed list of three sizes, and any moniker this stub did not
        // make gives null, where Camera_NET asks the device itself through DirectShow for the
        // formats it offers.
        if (moniker is not StandInMoniker) return null;
        return new ResolutionList { new Resolution(640, 480), new Resolution(800, 600), new Resolution(1280, 720) };
    }
}

public class CameraChoice
{
    // The one camera of the stand-in; the name is that of the camera the demo screen asks for.
    private const string StandInCameraName = "Logitech HD Webcam C270";

    public List<CameraDevice> Devices { get; } = new List<CameraDevice>();

    public void UpdateDeviceList()
    {
        // Each call rebuilds the list with one new device and moniker, where Camera_NET enumerates
        // the system's DirectShow video input devices; monikers from earlier calls still work
        // here, since GetResolutionList checks only their type.
        Devices.Clear();
        Devices.Add(new CameraDevice(StandInCameraName, new StandInMoniker()));
    }
}

public class CameraDevice
{
    internal CameraDevice(string name, IMoniker mon)
    {
        Name = name;
        Mon = mon;
    }

    public string Name { get; }

    public IMoniker Mon { get; }
}

public class CameraControl : UserControl
{
    private Rectangle _zoom;
    private int _frameNo;

    public CameraControl()
    {
        DoubleBuffered = true;
        BackColor = Color.Black;
    }

    public string DirectShowLogFilepath { get; set; }

    public bool CameraCreated { get; private set; }

    public IMoniker Moniker { get; private set; }

    public Resolution Resolution { get; private set; }

    public Size OutputVideoSize => Resolution == null ? Size.Empty : new Size(Resolution.Width, Resolution.Height);

    public Color GDIColorKey { get; set; } = Color.Magenta;

    public bool MixerEnabled { get; set; }

    public Bitmap OverlayBitmap
    {
        get => _overlay;
        set
        {
            _overlay = value;
            Invalidate();
        }
    }
    private Bitmap _overlay;

    // Opens the camera; with no resolution given, at the first one it offers.
    public void SetCamera(IMoniker moniker, Resolution resolution)
    {
        CloseCamera();
        ResolutionList offered = Camera.GetResolutionList(moniker);
        if (offered == null) throw new ArgumentException("No such camera.");
        resolution ??= offered[0];
        if (!offered.Exists(r => r.Width == resolution.Width && r.Height == resolution.Height))
            throw new ArgumentException("The camera does not offer " + resolution.Width + "x" + resolution.Height + ".");
        Moniker = moniker;
        Resolution = resolution;
        _zoom = new Rectangle(0, 0, resolution.Width, resolution.Height);
        CameraCreated = true;
        Invalidate();
    }

    public void CloseCamera()
    {
        CameraCreated = false;
        Moniker = null;
        Resolution = null;
        MixerEnabled = false;
        _overlay = null;
        Invalidate();
    }

    public void ZoomToRect(Rectangle rect)
    {
        if (!CameraCreated) throw new InvalidOperationException("The camera is not open.");
        _zoom = rect;
        Invalidate();
    }

    public Bitmap SnapshotOutputImage()
    {
        if (!CameraCreated) throw new InvalidOperationException("The camera is not open.");
        // The snapshot is a newly drawn frame, not one grabbed from a video stream as in
        // Camera_NET, and drawing it advances the frame counter, so its number runs ahead of the
        // one last painted.
        return OutputFrame();
    }

    // The camera's picture: a colour ramp over the full sensor (red rising left to right) with a frame counter, cut to the zoom rectangle and stretched back to the output size.
    private Bitmap OutputFrame()
    {
        int w = Resolution.Width, h = Resolution.Height;
        using var sensor = new Bitmap(w, h);
        using (Graphics g = Graphics.FromImage(sensor))
        {
            using var ramp = new LinearGradientBrush(new Rectangle(0, 0, w, h), Color.FromArgb(0, 0, 128), Color.FromArgb(255, 0, 128), 0f);
            g.FillRectangle(ramp, 0, 0, w, h);
            g.DrawString("Frame " + ++_frameNo, SystemFonts.DefaultFont, Brushes.White, 4, 4);
        }
        var frame = new Bitmap(w, h);
        using (Graphics g = Graphics.FromImage(frame))
        {
            g.DrawImage(sensor, new Rectangle(0, 0, w, h), _zoom, GraphicsUnit.Pixel);
            if (MixerEnabled && _overlay != null)
            {
                using var keyed = new System.Drawing.Imaging.ImageAttributes();
                keyed.SetColorKey(GDIColorKey, GDIColorKey);
                g.DrawImage(_overlay, new Rectangle(0, 0, w, h), 0, 0, _overlay.Width, _overlay.Height, GraphicsUnit.Pixel, keyed);
            }
        }
        return frame;
    }

    protected override void OnPaint(PaintEventArgs e)
    {
        base.OnPaint(e);
        if (!CameraCreated) return;
        using Bitmap frame = OutputFrame();
        // The picture changes only when the control is invalidated or repainted, so unlike
        // Camera_NET's live preview it does not move on its own.
        e.Graphics.DrawImage(frame, ClientRectangle);
    }
}

// The stand-in camera's device moniker: it only marks the camera; nothing asks it anything.
internal class StandInMoniker : IMoniker
{
    public void GetDisplayName(IBindCtx pbc, IMoniker pmkToLeft, out string ppszDisplayName) => throw new NotSupportedException();
    public void GetClassID(out Guid pClassID) => throw new NotSupportedException();
    public int IsDirty() => throw new NotSupportedException();
    public void Load(IStream pStm) => throw new NotSupportedException();
    public void Save(IStream pStm, bool fClearDirty) => throw new NotSupportedException();
    public void GetSizeMax(out long pcbSize) => throw new NotSupportedException();
    public void BindToObject(IBindCtx pbc, IMoniker pmkToLeft, ref Guid riidResult, out object ppvResult) => throw new NotSupportedException();
    public void BindToStorage(IBindCtx pbc, IMoniker pmkToLeft, ref Guid riid, out object ppvObj) => throw new NotSupportedException();
    public void Reduce(IBindCtx pbc, int dwReduceHowFar, ref IMoniker ppmkToLeft, out IMoniker ppmkReduced) => throw new NotSupportedException();
    public void ComposeWith(IMoniker pmkRight, bool fOnlyIfNotGeneric, out IMoniker ppmkComposite) => throw new NotSupportedException();
    public void Enum(bool fForward, out IEnumMoniker ppenumMoniker) => throw new NotSupportedException();
    public int IsEqual(IMoniker pmkOtherMoniker) => throw new NotSupportedException();
    public void Hash(out int pdwHash) => throw new NotSupportedException();
    public int IsRunning(IBindCtx pbc, IMoniker pmkToLeft, IMoniker pmkNewlyRunning) => throw new NotSupportedException();
    public void GetTimeOfLastChange(IBindCtx pbc, IMoniker pmkToLeft, out FILETIME pFileTime) => throw new NotSupportedException();
    public void Inverse(out IMoniker ppmk) => throw new NotSupportedException();
    public void CommonPrefixWith(IMoniker pmkOther, out IMoniker ppmkPrefix) => throw new NotSupportedException();
    public void RelativePathTo(IMoniker pmkOther, out IMoniker ppmkRelPath) => throw new NotSupportedException();
    public void ParseDisplayName(IBindCtx pbc, IMoniker pmkToLeft, string pszDisplayName, out int pchEaten, out IMoniker ppmkOut) => throw new NotSupportedException();
    public int IsSystemMoniker(out int pdwMksys) => throw new NotSupportedException();
}
