using System;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>One column: a view on the column's data, which is an iGColPattern of its own.</summary>
  public class iGCol
  {
    private readonly iGrid fGrid;
    internal readonly iGColPattern Data;

    internal iGCol(iGrid grid, iGColPattern data)
    {
      fGrid = grid;
      Data = data;
    }

    public string Key { get { return Data.Key; } }

    public string Text
    {
      get { return Data.Text; }
      set { Data.Text = value ?? ""; fGrid.LayoutChanged(); }
    }

    /// <summary>The width, kept between MinWidth and MaxWidth (a MaxWidth of 0 sets no limit).</summary>
    public int Width
    {
      get { return Data.Width; }
      set { Data.Width = Data.ClampWidth(value); fGrid.LayoutChanged(); }
    }

    public int MinWidth
    {
      get { return Data.MinWidth; }
      set { Data.MinWidth = Math.Max(0, value); Width = Data.Width; }
    }

    public int MaxWidth
    {
      get { return Data.MaxWidth; }
      set { Data.MaxWidth = Math.Max(0, value); Width = Data.Width; }
    }

    public bool Visible
    {
      get { return Data.Visible; }
      set { Data.Visible = value; fGrid.LayoutChanged(); }
    }

    /// <summary>Kept for the caller; columns are not dragged to other places.</summary>
    public bool AllowMoving
    {
      get { return Data.AllowMoving; }
      set { Data.AllowMoving = value; }
    }

    /// <summary>Whether the user may drag the right edge of the column header.</summary>
    public bool AllowSizing
    {
      get { return Data.AllowSizing; }
      set { Data.AllowSizing = value; }
    }

    /// <summary>The order a click on the header sorts by (None: no sorting) and the order SortObject uses.</summary>
    public iGSortOrder SortOrder
    {
      get { return Data.SortOrder; }
      set { Data.SortOrder = value; }
    }

    public object Tag
    {
      get { return Data.Tag; }
      set { Data.Tag = value; }
    }

    public iGCellStyle CellStyle { get { return Data.CellStyle; } }

    public iGColHdrStyle ColHdrStyle { get { return Data.ColHdrStyle; } }

    /// <summary>The value of the column's cells that were never written.</summary>
    public object DefaultCellValue
    {
      get { return Data.DefaultCellValue; }
      set { Data.DefaultCellValue = value; fGrid.LayoutChanged(); }
    }

    /// <summary>A copy of the column, for Cols.Add of this or another grid.</summary>
    public iGColPattern Pattern { get { return Data.Clone(); } }

    /// <summary>Sets the width to fit the header text and the content of all rows.</summary>
    public void AutoWidth()
    {
      fGrid.AutoWidthCol(Data);
    }
  }

  public class iGColCollection
  {
    private readonly iGrid fGrid;

    internal iGColCollection(iGrid grid)
    {
      fGrid = grid;
    }

    public int Count { get { return fGrid.ColList.Count; } }

    public iGCol this[int index]
    {
      get { return new iGCol(fGrid, fGrid.GetColDataInternal(index)); }
    }

    /// <summary>The column with this key (case-sensitive); an unknown key throws ArgumentException.</summary>
    public iGCol this[string key]
    {
      get { return new iGCol(fGrid, fGrid.GetColDataInternal(key)); }
    }

    /// <summary>Adds a column made from the grid's DefaultCol, with its own styles.</summary>
    public iGCol Add(string key, string text)
    {
      iGColPattern p = fGrid.DefaultCol.Clone();
      p.Key = key;
      p.Text = text ?? "";
      return new iGCol(fGrid, fGrid.AddCol(p));
    }

    public iGCol Add(string key, string text, int width)
    {
      iGColPattern p = fGrid.DefaultCol.Clone();
      p.Key = key;
      p.Text = text ?? "";
      p.Width = p.ClampWidth(width);
      return new iGCol(fGrid, fGrid.AddCol(p));
    }

    /// <summary>Adds a column like the pattern (key, text, width, styles and the rest).</summary>
    public iGCol Add(iGColPattern pattern)
    {
      return new iGCol(fGrid, fGrid.AddCol(pattern.Clone()));
    }

    /// <summary>Removes all columns and the cells of all rows.</summary>
    public void Clear()
    {
      fGrid.ClearCols();
    }
  }

  /// <summary>A column header (the hot one is given by iGrid.CurColHdr).</summary>
  public class iGColHdr
  {
    internal readonly int RowIndex;
    internal readonly int ColIndex;

    internal iGColHdr(iGrid grid, int rowIndex, int colIndex)
    {
      RowIndex = rowIndex;
      ColIndex = colIndex;
    }
  }
}
