// Stand-in for AdvantechEmbCore.Item.GroupBox, the maker's captioned frame: a Panel (the pages set its BorderStyle)
// that draws its Text as a caption. oblique (the corner cut) is kept and not drawn.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AdvantechEmbCore.Item;

public class GroupBox : Panel
{
    public GroupBox(IContainer container)
    {
        container?.Add(this);
    }

    public int oblique { get; set; }

    protected override void OnPaint(PaintEventArgs e)
    {
        base.OnPaint(e);
        TextRenderer.DrawText(e.Graphics, Text, Font, new Point(4, 2), ForeColor);
    }
}
