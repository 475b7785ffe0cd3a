using System;
using System.Collections.Generic;
using System.Drawing;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>One cell: a view on a row and a column of the grid.</summary>
  public class iGCell
  {
    private readonly iGrid fGrid;
    internal readonly iGRowData RowData;
    internal readonly iGColPattern ColData;

    internal iGCell(iGrid grid, int rowIndex, int colIndex)
      : this(grid, grid.GetRowDataInternal(rowIndex), grid.GetColDataInternal(colIndex))
    {
    }

    internal iGCell(iGrid grid, iGRowData row, iGColPattern col)
    {
      fGrid = grid;
      RowData = row;
      ColData = col;
    }

    public int RowIndex { get { return RowData.Index; } }

    public int ColIndex { get { return ColData.Index; } }

    /// <summary>The value; a cell never written gives its column's DefaultCellValue.</summary>
    public object Value
    {
      get { return iGrid.GetCellValue(RowData, ColData); }
      set
      {
        iGCellData cell = RowData.GetCell(ColData.Index);
        cell.Value = value;
        cell.HasValue = true;
        Changed();
      }
    }

    /// <summary>The value formatted with the column style's FormatString; "" for no value, never null.</summary>
    public string Text { get { return iGrid.GetCellText(RowData, ColData); } }

    /// <summary>The index of the cell's image in the grid's ImageList; -1 for none.</summary>
    public int ImageIndex
    {
      get { iGCellData c = RowData.PeekCell(ColData.Index); return c == null ? -1 : c.ImageIndex; }
      set { RowData.GetCell(ColData.Index).ImageIndex = value; Changed(); }
    }

    /// <summary>The cell's own back colour; Color.Empty when the row or column style decides.</summary>
    public Color BackColor
    {
      get { iGCellData c = RowData.PeekCell(ColData.Index); return c == null ? Color.Empty : c.BackColor; }
      set { RowData.GetCell(ColData.Index).BackColor = value; Changed(); }
    }

    public Color ForeColor
    {
      get { iGCellData c = RowData.PeekCell(ColData.Index); return c == null ? Color.Empty : c.ForeColor; }
      set { RowData.GetCell(ColData.Index).ForeColor = value; Changed(); }
    }

    /// <summary>The cell's own font; null for the grid's font.</summary>
    public Font Font
    {
      get { iGCellData c = RowData.PeekCell(ColData.Index); return c == null ? null : c.Font; }
      set { RowData.GetCell(ColData.Index).Font = value; Changed(); }
    }

    /// <summary>In row mode, selecting a cell selects its row; in SelectionMode.One the cell becomes current.</summary>
    public bool Selected
    {
      get
      {
        if (fGrid.RowMode) return RowData.Selected;
        iGCellData c = RowData.PeekCell(ColData.Index);
        return c != null && c.Selected;
      }
      set { fGrid.SetCellSelected(RowData, ColData, value); }
    }

    private void Changed()
    {
      if (RowData.Index >= 0 && ColData.Index >= 0) fGrid.InvalidateCell(RowData.Index, ColData.Index);
    }
  }

  /// <summary>The cells of the grid by row index and column index or key.</summary>
  public class iGCellCollection
  {
    private readonly iGrid fGrid;

    internal iGCellCollection(iGrid grid)
    {
      fGrid = grid;
    }

    public iGCell this[int rowIndex, int colIndex]
    {
      get { return new iGCell(fGrid, fGrid.GetRowDataInternal(rowIndex), fGrid.GetColDataInternal(colIndex)); }
    }

    public iGCell this[int rowIndex, string colKey]
    {
      get { return new iGCell(fGrid, fGrid.GetRowDataInternal(rowIndex), fGrid.GetColDataInternal(colKey)); }
    }
  }

  /// <summary>The selected cells (cell mode), in row then column order.</summary>
  public class iGSelectedCellsCollection
  {
    private readonly iGrid fGrid;
    private readonly List<iGCell> fList;

    internal iGSelectedCellsCollection(iGrid grid, List<iGCell> list)
    {
      fGrid = grid;
      fList = list;
    }

    public int Count { get { fGrid.AdjustSelectedCellsCollection(); return fList.Count; } }

    public iGCell this[int index]
    {
      get
      {
        fGrid.AdjustSelectedCellsCollection();
        return fList[index];
      }
    }
  }

  /// <summary>The selected rows, in row order.</summary>
  public class iGSelectedRowsCollection
  {
    private readonly iGrid fGrid;
    private readonly List<iGRowData> fList;

    internal iGSelectedRowsCollection(iGrid grid, List<iGRowData> list)
    {
      fGrid = grid;
      fList = list;
    }

    public int Count { get { fGrid.AdjustSelectedRowsCollection(); return fList.Count; } }

    public iGRow this[int index]
    {
      get { fGrid.AdjustSelectedRowsCollection(); return new iGRow(fGrid, fList[index]); }
    }
  }
}
