using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>A settings object of a grid: a change repaints its grid.</summary>
  public abstract class iGPart
  {
    internal iGrid Owner;

    internal void Changed()
    {
      if (Owner != null) Owner.OnPartChanged();
    }
  }

  /// <summary>The look of the cells of a column or a row. Unset colours are Color.Empty.</summary>
  public class iGCellStyle : iGPart
  {
    private Color fBackColor = Color.Empty;
    private string fFormatString;
    private iGContentAlignment fImageAlign = iGContentAlignment.MiddleLeft;
    private iGContentAlignment fTextAlign = iGContentAlignment.TopLeft;
    private iGCellType fType = iGCellType.Normal;
    private iGCellTypeFlags fTypeFlags = iGCellTypeFlags.None;

    public Color BackColor { get { return fBackColor; } set { fBackColor = value; Changed(); } }

    /// <summary>A composite format such as "{0:n2}" applied to the value to give the cell text.</summary>
    public string FormatString { get { return fFormatString; } set { fFormatString = value; Changed(); } }

    public iGContentAlignment ImageAlign { get { return fImageAlign; } set { fImageAlign = value; Changed(); } }

    public iGContentAlignment TextAlign { get { return fTextAlign; } set { fTextAlign = value; Changed(); } }

    public iGCellType Type { get { return fType; } set { fType = value; Changed(); } }

    public iGCellTypeFlags TypeFlags { get { return fTypeFlags; } set { fTypeFlags = value; Changed(); } }

    internal iGCellStyle Clone()
    {
      iGCellStyle s = (iGCellStyle)MemberwiseClone();
      s.Owner = null;
      return s;
    }
  }

  /// <summary>The look of a column header.</summary>
  public class iGColHdrStyle : iGPart
  {
    private iGContentAlignment fTextAlign = iGContentAlignment.MiddleLeft;

    public iGContentAlignment TextAlign { get { return fTextAlign; } set { fTextAlign = value; Changed(); } }

    internal iGColHdrStyle Clone()
    {
      iGColHdrStyle s = (iGColHdrStyle)MemberwiseClone();
      s.Owner = null;
      return s;
    }
  }

  /// <summary>The settings a new row starts with (the grid's DefaultRow).</summary>
  public class iGRowPattern : iGPart
  {
    private int fHeight = 18;

    public int Height { get { return fHeight; } set { fHeight = Math.Max(0, value); Changed(); } }

    /// <summary>The height a one-line cell needs; kept for the caller, rows use Height.</summary>
    public int NormalCellHeight { get; set; } = 18;
  }

  /// <summary>
  /// Everything a column is made of. The grid's DefaultCol is the pattern of new columns, and
  /// iGCol.Pattern gives a copy of a column that Cols.Add(pattern) turns into a new column.
  /// </summary>
  public class iGColPattern : iGPart
  {
    internal string Key;
    internal string Text = "";
    internal int Width = 100;
    internal int MinWidth;
    internal int MaxWidth;
    internal bool Visible = true;
    internal iGSortOrder SortOrder = iGSortOrder.Ascending;
    internal object Tag;
    internal object DefaultCellValue;
    internal int Index = -1;
    private iGCellStyle fCellStyle = new iGCellStyle();
    private iGColHdrStyle fColHdrStyle = new iGColHdrStyle();

    public bool AllowMoving { get; set; } = true;

    public bool AllowSizing { get; set; } = true;

    public iGCellStyle CellStyle
    {
      get { return fCellStyle; }
      set { fCellStyle = value ?? new iGCellStyle(); fCellStyle.Owner = Owner; Changed(); }
    }

    public iGColHdrStyle ColHdrStyle
    {
      get { return fColHdrStyle; }
      set { fColHdrStyle = value ?? new iGColHdrStyle(); fColHdrStyle.Owner = Owner; Changed(); }
    }

    /// <summary>A copy with styles of its own, so changing the copy's style leaves this one alone.</summary>
    internal iGColPattern Clone()
    {
      iGColPattern p = (iGColPattern)MemberwiseClone();
      p.Owner = null;
      p.Index = -1;
      p.fCellStyle = fCellStyle.Clone();
      p.fColHdrStyle = fColHdrStyle.Clone();
      return p;
    }

    internal void Attach(iGrid grid)
    {
      Owner = grid;
      fCellStyle.Owner = grid;
      fColHdrStyle.Owner = grid;
    }

    internal int ClampWidth(int width)
    {
      if (MaxWidth > 0 && width > MaxWidth) width = MaxWidth;
      if (width < MinWidth) width = MinWidth;
      return Math.Max(0, width);
    }
  }

  /// <summary>The colour and width of a line.</summary>
  public class iGPenStyle : iGPart
  {
    private Color fColor;
    private int fWidth = 1;

    internal iGPenStyle(Color color)
    {
      fColor = color;
    }

    public Color Color { get { return fColor; } set { fColor = value; Changed(); } }

    public int Width { get { return fWidth; } set { fWidth = Math.Max(0, value); Changed(); } }
  }

  /// <summary>The column header row. An Appearance left at Default follows the grid's Appearance.</summary>
  public class iGHeader : iGPart
  {
    private bool fVisible = true;
    private iGControlPaintAppearance fAppearance = iGControlPaintAppearance.Default;

    public bool Visible { get { return fVisible; } set { fVisible = value; Changed(); } }

    public iGControlPaintAppearance Appearance { get { return fAppearance; } set { fAppearance = value; Changed(); } }

    /// <summary>The header height always follows the font; the setting is kept for the caller.</summary>
    public iGAutoHeightEvents AutoHeightEvents { get; set; } = iGAutoHeightEvents.Resize;
  }

  /// <summary>The row header at the left: it marks the current row. Appearance Default follows the grid.</summary>
  public class iGRowHeader : iGPart
  {
    private bool fVisible;
    private int fWidth = 20;
    private iGControlPaintAppearance fAppearance = iGControlPaintAppearance.Default;

    public bool Visible { get { return fVisible; } set { fVisible = value; Changed(); } }

    public int Width { get { return fWidth; } set { fWidth = Math.Max(0, value); Changed(); } }

    public iGControlPaintAppearance Appearance { get { return fAppearance; } set { fAppearance = value; Changed(); } }
  }

  public class iGTreeLines : iGPart
  {
    private bool fVisible;
    private Color fColor = SystemColors.ControlDark;

    public bool Visible { get { return fVisible; } set { fVisible = value; Changed(); } }

    public Color Color { get { return fColor; } set { fColor = value; Changed(); } }
  }

  /// <summary>The lines between cells; the LastRow and LastCol pens draw the outer edges of the cells.</summary>
  public class iGGridLines : iGPart
  {
    public iGGridLines()
    {
      Horizontal = new iGPenStyle(SystemColors.Control);
      HorizontalLastRow = new iGPenStyle(SystemColors.Control);
      Vertical = new iGPenStyle(SystemColors.Control);
      VerticalLastCol = new iGPenStyle(SystemColors.Control);
    }

    public iGGridLinesMode Mode { get; set; } = iGGridLinesMode.FlatGroups;

    public iGPenStyle Horizontal { get; }

    public iGPenStyle HorizontalLastRow { get; }

    public iGPenStyle Vertical { get; }

    public iGPenStyle VerticalLastCol { get; }
  }

  /// <summary>The frozen area; only its edge pen is used by callers. No columns are frozen.</summary>
  public class iGFrozenArea : iGPart
  {
    public iGPenStyle ColsEdge { get; } = new iGPenStyle(SystemColors.ControlDark);
  }

  public class iGScrollBarSettings : iGPart
  {
    public iGControlPaintAppearance Appearance { get; set; } = iGControlPaintAppearance.Default;
  }

  /// <summary>The vertical scroll bar: its visibility and its custom buttons.</summary>
  public class iGScrollBar : iGPart
  {
    private iGScrollBarVisibility fVisibility = iGScrollBarVisibility.OnDemand;

    internal iGScrollBar()
    {
      CustomButtons = new iGScrollBarCustomButtonCollection(this);
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGScrollBarCustomButtonCollection CustomButtons { get; }

    public iGScrollBarVisibility Visibility { get { return fVisibility; } set { fVisibility = value; Changed(); } }
  }

  /// <summary>A button drawn above the arrows of the vertical scroll bar.</summary>
  public class iGScrollBarCustomButton
  {
    internal iGScrollBarCustomButtonAlign Align = iGScrollBarCustomButtonAlign.TopLeft;
    internal int ImageIndex = -1;
    internal bool Enabled = true;

    public iGScrollBarCustomButton()
    {
    }

    public iGScrollBarCustomButton(iGScrollBarCustomButtonAlign align, iGActions action, int imageIndex,
                                   string toolTipText, bool enabled, object tag)
    {
      Align = align;
      Action = action;
      ImageIndex = imageIndex;
      ToolTipText = toolTipText;
      Enabled = enabled;
      Tag = tag;
    }

    public iGActions Action { get; set; } = iGActions.CustomAction1;

    public string ToolTipText { get; set; }

    public object Tag { get; set; }
  }

  public class iGScrollBarCustomButtonCollection
  {
    private readonly iGScrollBar fOwner;
    internal readonly List<iGScrollBarCustomButton> Items = new List<iGScrollBarCustomButton>();

    internal iGScrollBarCustomButtonCollection(iGScrollBar owner)
    {
      fOwner = owner;
    }

    public iGScrollBarCustomButton this[int index]
    {
      get { return Items[index]; }
    }

    public void Add(iGScrollBarCustomButtonAlign align, iGActions action, string toolTipText)
    {
      Items.Add(new iGScrollBarCustomButton(align, action, -1, toolTipText, true, null));
      fOwner.Changed();
    }

    public void AddRange(iGScrollBarCustomButton[] buttons)
    {
      Items.AddRange(buttons);
      fOwner.Changed();
    }
  }

  /// <summary>The columns Sort() orders the rows by, first one first.</summary>
  public class iGSortObject
  {
    internal readonly List<string> Keys = new List<string>();

    /// <summary>Sorts by the column with this key, in the column's SortOrder (Ascending when None).</summary>
    public void Add(string key)
    {
      Keys.Add(key);
    }

    public void Clear()
    {
      Keys.Clear();
    }
  }
}
