// Stand-in for the Topaz SigPlus signature pad ActiveX control (AxSIGPLUSLib.AxSigPlus), a device that
// cannot be had here. A plain WinForms control with only the members the kiosk calls: the mouse on it
// is the pen of a 240x64 LCD pad, the client area mapping onto the LCD's pixels. The pen is read only
// while the tablet is open (TabletState 1); as a real pad's pen does not go through the form, opening
// brings the control to the front of its parent's controls. PenDown and PenUp are raised as the event mask allows.
// Hotspot and signature-window calls work on the points drawn; LCD drawing calls are accepted and
// draw nothing. SigString and the bitmap buffer give what was drawn inside the signature window.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace AxSIGPLUSLib;

public class AxSigPlus : Control, ISupportInitialize
{
    private const int LcdWidth = 240;
    private const int LcdHeight = 64;
    private readonly List<List<Point>> _strokes = new();
    private readonly Dictionary<int, Rectangle> _hotSpots = new();
    private Rectangle _sigWindow = new(0, 0, LcdWidth, LcdHeight);
    private List<Point> _stroke;
    private int _eventMask;
    private byte[] _bitmapBuffer;
    private int _tabletState;

    public event EventHandler PenDown;
    public event EventHandler PenUp;

    public AxHost.State OcxState { get; set; }
    public int TabletXStart { get; set; }
    public int TabletXStop { get; set; }
    public int TabletYStart { get; set; }
    public int TabletYStop { get; set; }
    public int TabletLogicalXSize { get; set; }
    public int TabletLogicalYSize { get; set; }
    public int TabletState
    {
        get => _tabletState;
        set
        {
            _tabletState = value;
            if (value == 1)
            {
                BringToFront();
            }
        }
    }
    public int LCDCaptureMode { get; set; }
    public int SigCompressionMode { get; set; }
    public int EncryptionMode { get; set; }
    public string AutoKeyData { get; set; }
    public int ImagePenWidth { get; set; } = 1;
    public int JustifyX { get; set; }
    public int JustifyY { get; set; }
    public int JustifyMode { get; set; }

    /// <summary>The points inside the signature window, one stroke a line: "x,y x,y ...".</summary>
    public string SigString =>
        string.Join("\n", _strokes.Where(s => s.Count > 0).Select(s => string.Join(" ", s.Select(p => p.X + "," + p.Y))));

    public int TabletModelNumber() => 11;

    /// <summary>Width in the low 16 bits, height in the high 16 bits.</summary>
    public int GetLCDSize() => (LcdHeight << 16) | LcdWidth;

    public int NumberOfTabletPoints() => _strokes.Sum(s => s.Count);

    public void ClearTablet()
    {
        _strokes.Clear();
        _stroke = null;
        Invalidate();
    }

    public void SetSigWindow(int coords, int x, int y, int width, int height) =>
        _sigWindow = new Rectangle(x, y, width, height);

    /// <summary>1 clears the points outside the signature window (hotspot taps), 0 those inside it.</summary>
    public void ClearSigWindow(int inside)
    {
        foreach (var stroke in _strokes)
        {
            stroke.RemoveAll(p => _sigWindow.Contains(p) != (inside == 1));
        }
        _strokes.RemoveAll(s => s.Count == 0 && s != _stroke);
        Invalidate();
    }

    public void KeyPadAddHotSpot(int key, int coords, int x, int y, int width, int height) =>
        _hotSpots[key] = new Rectangle(x, y, width, height);

    /// <summary>The number of points drawn on the hotspot; 0 for a hotspot never added.</summary>
    public int KeyPadQueryHotSpot(int key) =>
        _hotSpots.TryGetValue(key, out var spot) ? _strokes.Sum(s => s.Count(spot.Contains)) : 0;

    public void KeyPadClearHotSpotList() => _hotSpots.Clear();

    public void SetEventEnableMask(int mask) => _eventMask = mask;

    public void LCDRefresh(int mode, int x, int y, int width, int height)
    {
    }

    public void LCDWriteBitmap(int dest, int mode, int x, int y, int width, int height, int bitmap)
    {
    }

    public void LCDSetWindow(int x, int y, int width, int height)
    {
    }

    public void AutoKeyFinish()
    {
    }

    public void SetAntiAliasParameters(int mode, int threshold, int dotSize)
    {
    }

    /// <summary>Draws the signature window's points, 4 bitmap pixels per LCD pixel, into a BMP buffer.</summary>
    public void BitMapBufferWrite()
    {
        const int scale = 4;
        using var bitmap = new Bitmap(Math.Max(1, _sigWindow.Width * scale), Math.Max(1, _sigWindow.Height * scale));
        using (var g = Graphics.FromImage(bitmap))
        using (var pen = new Pen(Color.Black, Math.Max(1, ImagePenWidth)))
        {
            g.Clear(Color.White);
            foreach (var stroke in _strokes.Where(s => s.Count > 0))
            {
                var points = stroke.Select(p => new Point((p.X - _sigWindow.X) * scale, (p.Y - _sigWindow.Y) * scale)).ToArray();
                if (points.Length == 1)
                {
                    g.FillEllipse(Brushes.Black, points[0].X - pen.Width / 2, points[0].Y - pen.Width / 2, pen.Width, pen.Width);
                }
                else
                {
                    g.DrawLines(pen, points);
                }
            }
        }
        using var ms = new MemoryStream();
        bitmap.Save(ms, ImageFormat.Bmp);
        _bitmapBuffer = ms.ToArray();
    }

    public int BitMapBufferSize() => _bitmapBuffer?.Length ?? 0;

    public object GetBitmapBufferBytes() => _bitmapBuffer;

    public void BitMapBufferClose() => _bitmapBuffer = null;

    void ISupportInitialize.BeginInit()
    {
    }

    void ISupportInitialize.EndInit()
    {
    }

    private Point ToLcd(Point p) =>
        new(p.X * LcdWidth / Math.Max(1, ClientSize.Width), p.Y * LcdHeight / Math.Max(1, ClientSize.Height));

    protected override void OnMouseDown(MouseEventArgs e)
    {
        base.OnMouseDown(e);
        if (TabletState != 1)
        {
            return;
        }
        _stroke = new List<Point> { ToLcd(e.Location) };
        _strokes.Add(_stroke);
        Invalidate();
        if ((_eventMask & 1) != 0)
        {
            PenDown?.Invoke(this, EventArgs.Empty);
        }
    }

    protected override void OnMouseMove(MouseEventArgs e)
    {
        base.OnMouseMove(e);
        if (_stroke == null || TabletState != 1)
        {
            return;
        }
        _stroke.Add(ToLcd(e.Location));
        Invalidate();
    }

    protected override void OnMouseUp(MouseEventArgs e)
    {
        base.OnMouseUp(e);
        if (_stroke == null)
        {
            return;
        }
        _stroke = null;
        _strokes.RemoveAll(s => s.Count == 0);
        if ((_eventMask & 2) != 0)
        {
            PenUp?.Invoke(this, EventArgs.Empty);
        }
    }

    protected override void OnPaint(PaintEventArgs e)
    {
        base.OnPaint(e);
        float sx = ClientSize.Width / (float)LcdWidth;
        float sy = ClientSize.Height / (float)LcdHeight;
        foreach (var stroke in _strokes.Where(s => s.Count > 1))
        {
            e.Graphics.DrawLines(Pens.Black, stroke.Select(p => new PointF(p.X * sx, p.Y * sy)).ToArray());
        }
    }
}
