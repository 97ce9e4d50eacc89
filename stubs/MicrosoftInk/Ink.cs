// Stand-in for Microsoft.Ink (the Tablet PC SDK, Windows only): InkOverlay, InkPicture, Ink and Strokes,
// with only the members the kiosk calls. The mouse is the pen: a pressed left button draws a stroke on
// the control, the strokes go into the Ink and are painted on the control, so an image of the
// control shows the signature.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.Ink;

public class Ink
{
    public Strokes Strokes { get; } = new();

    public void DeleteStrokes() => Strokes.Items.Clear();
}

public class Strokes
{
    internal List<List<Point>> Items { get; } = new();

    public int Count => Items.Count;
}

/// <summary>Collects strokes on an ink picture, into its Ink, while InkEnabled.</summary>
public class InkPicture : PictureBox, ISupportInitialize
{
    private readonly InkCollector _collector;

    public InkPicture()
    {
        _collector = new InkCollector(this);
    }

    public Ink Ink => _collector.Ink;

    public bool InkEnabled
    {
        get => _collector.Enabled;
        set => _collector.Enabled = value;
    }

    public int MarginX { get; set; }
    public int MarginY { get; set; }

    void ISupportInitialize.BeginInit()
    {
    }

    void ISupportInitialize.EndInit()
    {
    }
}

/// <summary>Collects strokes on the window of the given handle, into its Ink, while Enabled.</summary>
public class InkOverlay : IDisposable
{
    private readonly InkCollector _collector;

    public InkOverlay(IntPtr handle)
    {
        _collector = new InkCollector(Control.FromHandle(handle));
    }

    public Ink Ink
    {
        get => _collector.Ink;
        set => _collector.Ink = value;
    }

    public bool Enabled
    {
        get => _collector.Enabled;
        set => _collector.Enabled = value;
    }

    public void Dispose() => _collector.Detach();
}

internal sealed class InkCollector
{
    private readonly Control _control;
    private Ink _ink = new();
    private List<Point> _stroke;

    public InkCollector(Control control)
    {
        _control = control;
        _control.MouseDown += OnMouseDown;
        _control.MouseMove += OnMouseMove;
        _control.MouseUp += OnMouseUp;
        _control.Paint += OnPaint;
    }

    public bool Enabled { get; set; }

    public Ink Ink
    {
        get => _ink;
        set
        {
            _ink = value ?? new Ink();
            _control.Invalidate();
        }
    }

    public void Detach()
    {
        Enabled = false;
        _control.MouseDown -= OnMouseDown;
        _control.MouseMove -= OnMouseMove;
        _control.MouseUp -= OnMouseUp;
        _control.Paint -= OnPaint;
        _control.Invalidate();
    }

    private void OnMouseDown(object sender, MouseEventArgs e)
    {
        if (!Enabled || e.Button != MouseButtons.Left)
        {
            return;
        }
        _stroke = new List<Point> { e.Location };
        _ink.Strokes.Items.Add(_stroke);
        _control.Invalidate();
    }

    private void OnMouseMove(object sender, MouseEventArgs e)
    {
        if (_stroke == null || !Enabled)
        {
            return;
        }
        _stroke.Add(e.Location);
        _control.Invalidate();
    }

    private void OnMouseUp(object sender, MouseEventArgs e) => _stroke = null;

    private void OnPaint(object sender, PaintEventArgs e)
    {
        using var pen = new Pen(Color.Black, 2);
        foreach (var stroke in _ink.Strokes.Items)
        {
            if (stroke.Count == 1)
            {
                e.Graphics.FillEllipse(Brushes.Black, stroke[0].X - 1, stroke[0].Y - 1, 3, 3);
            }
            else
            {
                e.Graphics.DrawLines(pen, stroke.ToArray());
            }
        }
    }
}
