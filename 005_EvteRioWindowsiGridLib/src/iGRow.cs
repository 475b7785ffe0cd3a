using System;
using System.Collections.Generic;
using System.Drawing;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>The data of one row; iGRow objects are views on it, so they follow the row when others move.</summary>
  internal sealed class iGRowData
  {
    internal iGRowType Type = iGRowType.Normal;
    internal int Index = -1;
    internal int Level;
    internal bool Expanded = true;
    internal bool Visible = true;
    internal int Height;
    internal object Tag;
    internal bool Selected;
    internal iGCellStyle CellStyle;
    /// <summary>Cells by column index, made when first written.</summary>
    internal readonly List<iGCellData> Cells = new List<iGCellData>();

    internal iGCellData GetCell(int colIndex)
    {
      while (Cells.Count <= colIndex) Cells.Add(new iGCellData());
      return Cells[colIndex];
    }

    internal iGCellData PeekCell(int colIndex)
    {
      return colIndex >= 0 && colIndex < Cells.Count ? Cells[colIndex] : null;
    }
  }

  internal sealed class iGCellData
  {
    internal bool HasValue;
    internal object Value;
    internal int ImageIndex = -1;
    internal Color BackColor = Color.Empty;
    internal Color ForeColor = Color.Empty;
    internal Font Font;
    internal bool Selected;
  }

  public class iGRow
  {
    private readonly iGrid fGrid;
    internal readonly iGRowData Data;

    internal iGRow(iGrid grid, int rowIndex) : this(grid, grid.GetRowDataInternal(rowIndex))
    {
    }

    internal iGRow(iGrid grid, iGRowData data)
    {
      fGrid = grid;
      Data = data;
    }

    /// <summary>The row's position in Rows, or -1 once it has been removed.</summary>
    public int Index { get { return Data.Index; } }

    public iGRowCellCollection Cells { get { return new iGRowCellCollection(fGrid, Data); } }

    /// <summary>The tree level: the rows of a deeper level that follow a row are its children.</summary>
    public int Level
    {
      get { return Data.Level; }
      set { Data.Level = Math.Max(0, value); fGrid.LayoutChanged(); }
    }

    public bool Expanded
    {
      get { return Data.Expanded; }
      set { fGrid.SetRowExpanded(Data, value); }
    }

    /// <summary>
    /// Reads Hidden for a row without children, otherwise Visible, with Expanded when the children
    /// are shown (Minus). Setting it sets Expanded from the Expanded flag; Hidden leaves the
    /// children shown, as nobody could open them.
    /// </summary>
    public iGTreeButtonState TreeButton
    {
      get
      {
        if (!fGrid.HasChildRows(Data)) return iGTreeButtonState.Hidden;
        return Data.Expanded ? iGTreeButtonState.Minus : iGTreeButtonState.Visible;
      }
      set
      {
        bool expanded = (value & iGTreeButtonState.Expanded) != 0 || (value & iGTreeButtonState.Visible) == 0;
        fGrid.SetRowExpanded(Data, expanded);
      }
    }

    /// <summary>The row's own visibility; rows under a collapsed row are hidden as well, see VisibleUnderGrouping.</summary>
    public bool Visible
    {
      get { return Data.Visible; }
      set { Data.Visible = value; fGrid.LayoutChanged(); }
    }

    /// <summary>False when a row above it of a lower level is collapsed.</summary>
    public bool VisibleUnderGrouping { get { return fGrid.IsVisibleUnderGrouping(Data); } }

    /// <summary>Selecting a row in SelectionMode.One makes it the current row as well.</summary>
    public bool Selected
    {
      get { return Data.Selected; }
      set { fGrid.SetRowSelected(Data, value); }
    }

    public int Height
    {
      get { return Data.Height; }
      set { Data.Height = Math.Max(0, value); fGrid.LayoutChanged(); }
    }

    public object Tag
    {
      get { return Data.Tag; }
      set { Data.Tag = value; }
    }

    /// <summary>The row's own style: its BackColor wins over the column's.</summary>
    public iGCellStyle CellStyle
    {
      get
      {
        if (Data.CellStyle == null) Data.CellStyle = new iGCellStyle { Owner = fGrid };
        return Data.CellStyle;
      }
    }

    /// <summary>Opens the rows above it and scrolls it into view.</summary>
    public void EnsureVisible()
    {
      fGrid.EnsureRowVisible(Data);
    }
  }

  public class iGRowCollection
  {
    private readonly iGrid fGrid;

    internal iGRowCollection(iGrid grid)
    {
      fGrid = grid;
    }

    public int Count { get { return fGrid.RowList.Count; } }

    public iGRow this[int index]
    {
      get { return new iGRow(fGrid, fGrid.GetRowDataInternal(index)); }
    }

    /// <summary>Adds a row at the end, with the DefaultRow height.</summary>
    public iGRow Add()
    {
      return Insert(fGrid.RowList.Count);
    }

    public iGRow Insert(int index)
    {
      return new iGRow(fGrid, fGrid.InsertRow(index));
    }

    public void RemoveAt(int index)
    {
      fGrid.RemoveRow(index);
    }

    public void Clear()
    {
      fGrid.ClearRows();
    }
  }

  /// <summary>The cells of one row, by column index or key.</summary>
  public class iGRowCellCollection
  {
    private readonly iGrid fGrid;
    private readonly iGRowData fRow;

    internal iGRowCellCollection(iGrid grid, iGRowData row)
    {
      fGrid = grid;
      fRow = row;
    }

    public iGCell this[int colIndex]
    {
      get { return new iGCell(fGrid, fRow, fGrid.GetColDataInternal(colIndex)); }
    }

    public iGCell this[string colKey]
    {
      get { return new iGCell(fGrid, fRow, fGrid.GetColDataInternal(colKey)); }
    }
  }
}
