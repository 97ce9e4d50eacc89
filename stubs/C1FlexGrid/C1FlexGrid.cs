// Stand-in for ComponentOne's C1FlexGrid (C1.Win.C1FlexGrid), a commercial grid that no registry serves.
// Only the members the kiosk calls, handed on to WinForms' DataGridView. As in the grid it stands in for,
// row 0 is the fixed caption row (here the DataGridView's column headers) and data rows start at 1.
using System;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid;

public class C1FlexGrid : DataGridView
{
    private readonly RowCollection _rows;

    public C1FlexGrid()
    {
        _rows = new RowCollection(this);
        AllowUserToAddRows = false;
        AllowUserToDeleteRows = false;
        AllowUserToResizeRows = false;
        RowHeadersVisible = false;
        MultiSelect = false;
        SelectionMode = DataGridViewSelectionMode.FullRowSelect;
    }

    public bool AllowEditing
    {
        set => ReadOnly = !value;
    }

    // The last column fills the grid's width.
    public bool ExtendLastCol
    {
        set
        {
            if (Columns.Count > 0)
                Columns[Columns.Count - 1].AutoSizeMode = value ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.NotSet;
        }
    }

    // Grid styles as the Designer keeps them; this stand-in keeps its own look.
    public string StyleInfo
    {
        set { }
    }

    // "count,...,Columns:0{Name:"A";Caption:"B";}1{...}": the column count, then each column's name and caption.
    public string ColumnInfo
    {
        set
        {
            Columns.Clear();
            if (string.IsNullOrEmpty(value)) return;
            int count = int.Parse(value.Split(',')[0]);
            for (int i = 0; i < count; i++)
                Columns.Add("Column" + i, "");
            int at = value.IndexOf("Columns:", StringComparison.Ordinal);
            string[] parts = at < 0 ? new string[0] : value.Substring(at + 8).Split('}');
            foreach (string part in parts)
            {
                int brace = part.IndexOf('{');
                if (brace < 0 || !int.TryParse(part.Substring(0, brace).Trim(), out int col) || col >= count) continue;
                foreach (string item in part.Substring(brace + 1).Split(';'))
                {
                    int colon = item.IndexOf(':');
                    if (colon < 0) continue;
                    string text = item.Substring(colon + 1).Trim('"');
                    if (item.StartsWith("Name")) Columns[col].Name = text;
                    else if (item.StartsWith("Caption")) Columns[col].HeaderText = text;
                }
            }
        }
    }

    public new RowCollection Rows => _rows;

    // The selected row, counting the fixed row as 0; -1 when none is selected.
    public int Row => CurrentCellAddress.Y < 0 ? -1 : CurrentCellAddress.Y + 1;

    public new object this[int row, int col] => row == 0 ? Columns[col].HeaderText : base.Rows[row - 1].Cells[col].Value;

    internal DataGridViewRowCollection GridRows => base.Rows;
}

public class RowCollection
{
    private readonly C1FlexGrid _grid;

    internal RowCollection(C1FlexGrid grid) => _grid = grid;

    // Rows including the fixed row.
    public int Count
    {
        set
        {
            int wanted = Math.Max(value - 1, 0);
            while (_grid.GridRows.Count > wanted) _grid.GridRows.RemoveAt(_grid.GridRows.Count - 1);
            while (_grid.GridRows.Count < wanted) _grid.GridRows.Add();
        }
    }

    public int DefaultSize
    {
        set => _grid.RowTemplate.Height = value;
    }

    public Row Add() => new Row(_grid.GridRows[_grid.GridRows.Add()]);
}

public class Row
{
    private readonly DataGridViewRow _row;

    internal Row(DataGridViewRow row) => _row = row;

    public object this[int col]
    {
        set => _row.Cells[col].Value = value;
    }
}
