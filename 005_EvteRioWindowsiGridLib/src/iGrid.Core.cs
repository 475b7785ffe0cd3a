/*
 * Keeps the grid's row list and column list in step with the views handed out for them. iGRow,
 * iGCol and iGCell objects hold the row or column data and read its Index, so each insert,
 * removal, clear or sort renumbers the data, and removed data gets Index -1. The current cell and
 * the Shift anchor are index pairs, so they are shifted or reset whenever rows move. Selection
 * lives twice, as Selected flags on row and cell data and as the fSelectedRows and fSelectedCells
 * lists; the lists are pruned and sorted only when they are read. Each change ends in
 * LayoutChanged, which marks the layout dirty and repaints unless BeginUpdate is in effect.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>
  /// A grid of rows and columns with tree levels. Rows, columns and cells are reached through
  /// Rows, Cols and Cells; the objects given out are views on the grid's data.
  /// </summary>
  public partial class iGrid
  {
    #region fields
    /// <summary>
    /// Start values of the matching colour fields below: the current-cell colours start as
    /// Color.Empty, and the selection colours start from the system highlight colours, with and
    /// without focus.
    /// </summary>
    private static readonly Color cDefaultFocusRectColor1 = Color.Black;
    private static readonly Color cDefaultFocusRectColor2 = Color.White;
    private static readonly Color cDefaultCurCellBackColor = Color.Empty;
    private static readonly Color cDefaultCurCellForeColor = Color.Empty;
    private static readonly Color cDefaultCurCellBackColorNoFocus = Color.Empty;
    private static readonly Color cDefaultCurCellForeColorNoFocus = Color.Empty;
    private static readonly Color cDefaultSelCellsBackColor = SystemColors.Highlight;
    private static readonly Color cDefaultSelCellsForeColor = SystemColors.HighlightText;
    private static readonly Color cDefaultSelCellsBackColorNoFocus = SystemColors.Control;
    private static readonly Color cDefaultSelCellsForeColorNoFocus = SystemColors.ControlText;
    private static readonly Color cDefaultSelRowsBackColor = SystemColors.Highlight;
    private static readonly Color cDefaultSelRowsForeColor = SystemColors.HighlightText;
    private static readonly Color cDefaultSelRowsBackColorNoFocus = SystemColors.Control;
    private static readonly Color cDefaultSelRowsForeColorNoFocus = SystemColors.ControlText;

    /// <summary>
    /// False while fUpdateCount is above zero. LayoutChanged, SelectFlag and InvalidateSelected
    /// skip Invalidate while it is false.
    /// </summary>
    private bool fRedraw = true;
    /// <summary>
    /// How deeply BeginUpdate calls are nested; only the EndUpdate that brings it to zero repaints.
    /// </summary>
    private int fUpdateCount;
    /// <summary>
    /// When true, selection works on whole rows: IsSelected and SelectFlag use the row's flag and
    /// ignore the column.
    /// </summary>
    private bool fRowMode;
    private bool fRowModeHasCurCell;
    private bool fSelectInvisibleCells;
    private iGSelectionMode fSelectionMode = iGSelectionMode.One;
    private bool fHighlightSelCells = true;
    private iGHighlightSelCellItems fHighlightSelCellItems = iGHighlightSelCellItems.None;
    private iGRowSelectionInCellModeTypes fRowSelectionInCellMode = iGRowSelectionInCellModeTypes.None;
    private bool fFocusRect = true;
    private Color fFocusRectColor1 = cDefaultFocusRectColor1;
    private Color fFocusRectColor2 = cDefaultFocusRectColor2;
    private Color fCurCellBackColor = cDefaultCurCellBackColor;
    private Color fCurCellForeColor = cDefaultCurCellForeColor;
    private Color fCurCellBackColorNoFocus = cDefaultCurCellBackColorNoFocus;
    private Color fCurCellForeColorNoFocus = cDefaultCurCellForeColorNoFocus;
    private Color fSelCellsBackColor = cDefaultSelCellsBackColor;
    private Color fSelCellsForeColor = cDefaultSelCellsForeColor;
    private Color fSelCellsBackColorNoFocus = cDefaultSelCellsBackColorNoFocus;
    private Color fSelCellsForeColorNoFocus = cDefaultSelCellsForeColorNoFocus;
    private Color fSelRowsBackColor = cDefaultSelRowsBackColor;
    private Color fSelRowsForeColor = cDefaultSelRowsForeColor;
    private Color fSelRowsBackColorNoFocus = cDefaultSelRowsBackColorNoFocus;
    private Color fSelRowsForeColorNoFocus = cDefaultSelRowsForeColorNoFocus;

    /// <summary>
    /// Empty (row -1) when no cell is current. Otherwise it holds indexes into fRows and fCols, so
    /// InsertRow, RemoveRow and Sort move it along with its row.
    /// </summary>
    private iGCellNavigator fCurCell = iGCellNavigator.Empty;
    /// <summary>
    /// The anchor of Shift+click ranges. It is reset to Empty whenever rows are inserted, removed
    /// or sorted, because its row index would then name a different row.
    /// </summary>
    private iGCellNavigator fBeginSelectWithShiftCell = iGCellNavigator.Empty;
    private iGCellNavigator fColHdrDrawnHot = iGCellNavigator.Empty;

    /// <summary>
    /// The lists are kept in step with the Selected flags by SelectFlag, SetRowSelected and
    /// ClearSelection. Entries of removed rows or columns stay here until the Adjust methods drop
    /// them.
    /// </summary>
    private readonly List<iGCell> fSelectedCells = new List<iGCell>();
    private readonly List<iGRowData> fSelectedRows = new List<iGRowData>();
    private iGSelectedCellsCollection fSelectedCellsPublicCollection;
    private iGSelectedRowsCollection fSelectedRowsPublicCollection;

    /// <summary>
    /// Not readonly, because Sort replaces the whole list. RowList always reads the current field,
    /// so callers must not keep the old list.
    /// </summary>
    private List<iGRowData> fRows = new List<iGRowData>();
    private readonly List<iGColPattern> fCols = new List<iGColPattern>();
    /// <summary>
    /// Only columns whose key passes IsKeyValid are entered here; other columns can be reached by
    /// index only.
    /// </summary>
    private readonly Dictionary<string, iGColPattern> fColsByKey = new Dictionary<string, iGColPattern>();
    /// <summary>
    /// Can still point at a removed column, whose Index is then -1. TreeCol and EffectiveTreeCol
    /// treat that case as unset.
    /// </summary>
    private iGColPattern fTreeCol;
    private int fLevelIndent = 16;
    private ImageList fImageList;
    private iGControlPaintAppearance fAppearance = iGControlPaintAppearance.Default;
    private iGBorderStyle fBorderStyle = iGBorderStyle.Flat;
    private Color fBorderColor = SystemColors.ControlDark;
    private readonly iGRowHeader fRowHeader;
    #endregion

    public iGrid()
    {
      // The control paints everything itself, double-buffered, repaints on resize and can take
      // focus.
      SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer |
               ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
      BackColor = SystemColors.Window;
      Rows = new iGRowCollection(this);
      Cols = new iGColCollection(this);
      Cells = new iGCellCollection(this);
      DefaultRow = new iGRowPattern { Owner = this };
      DefaultCol = new iGColPattern();
      // Attach sets the grid as owner of the pattern and of both its styles, so changing any of
      // them repaints.
      DefaultCol.Attach(this);
      Header = new iGHeader { Owner = this };
      fRowHeader = new iGRowHeader { Owner = this };
      TreeLines = new iGTreeLines { Owner = this };
      GridLines = new iGGridLines { Owner = this };
      // The grid-line pens are created without an owner; setting it here makes a change to one pen
      // repaint the grid.
      foreach (iGPenStyle p in new[] { GridLines.Horizontal, GridLines.HorizontalLastRow, GridLines.Vertical, GridLines.VerticalLastCol })
        p.Owner = this;
      FrozenArea = new iGFrozenArea { Owner = this };
      ScrollBarSettings = new iGScrollBarSettings { Owner = this };
      VScrollBar = new iGScrollBar { Owner = this };
      // iGSortObject is not an iGPart, so changing its keys neither repaints nor sorts; only
      // Sort() applies them.
      SortObject = new iGSortObject();
      InitScrollBars();
    }

    #region collections and settings
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public iGRowCollection Rows { get; }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public iGColCollection Cols { get; }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public iGCellCollection Cells { get; }

    /// <summary>The height new rows start with.</summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGRowPattern DefaultRow { get; }

    /// <summary>The pattern new columns are copied from (styles included).</summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGColPattern DefaultCol { get; }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGHeader Header { get; }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGRowHeader RowHeader { get { return fRowHeader; } }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGTreeLines TreeLines { get; }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGGridLines GridLines { get; }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGFrozenArea FrozenArea { get; }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGScrollBarSettings ScrollBarSettings { get; }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public iGScrollBar VScrollBar { get; }

    /// <summary>The columns Sort() uses.</summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public iGSortObject SortObject { get; }

    [DefaultValue(null)]
    public ImageList ImageList
    {
      get { return fImageList; }
      set { fImageList = value; LayoutChanged(); }
    }

    /// <summary>When false, a click on a check box cell turns its value round.</summary>
    [DefaultValue(false)]
    public bool ReadOnly { get; set; }

    /// <summary>Kept for the caller: the grid has no cell editors.</summary>
    [DefaultValue(false)]
    public bool SingleClickEdit { get; set; }

    /// <summary>Kept for the caller: the grid has no cell editors.</summary>
    [DefaultValue(false)]
    public bool ShowControlsInAllCells { get; set; }

    /// <summary>Kept for the caller: the grid has no cell editors.</summary>
    [DefaultValue(false)]
    public bool StretchComboButton { get; set; }

    [DefaultValue(iGRowResizeMode.DoubleBuffered)]
    public iGRowResizeMode RowResizeMode { get; set; }

    /// <summary>The column with the tree indent and +/- buttons; unset, the first visible column.</summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public iGCol TreeCol
    {
      // Each read gives a new view. A tree column that has been removed reads as null.
      get { return fTreeCol == null || fTreeCol.Index < 0 ? null : new iGCol(this, fTreeCol); }
      // Setting null makes EffectiveTreeCol fall back to the first visible column.
      set { fTreeCol = value == null ? null : value.Data; LayoutChanged(); }
    }

    /// <summary>The indent in pixels per tree level.</summary>
    [DefaultValue(16)]
    public int LevelIndent
    {
      get { return fLevelIndent; }
      // Negative values become 0, which means no indent per level.
      set { fLevelIndent = Math.Max(0, value); LayoutChanged(); }
    }

    [DefaultValue(iGControlPaintAppearance.Default)]
    public iGControlPaintAppearance Appearance
    {
      get { return fAppearance; }
      set { fAppearance = value; LayoutChanged(); }
    }

    [DefaultValue(iGBorderStyle.Flat)]
    public iGBorderStyle BorderStyle
    {
      get { return fBorderStyle; }
      set { fBorderStyle = value; LayoutChanged(); }
    }

    public Color BorderColor
    {
      get { return fBorderColor; }
      set { fBorderColor = value; LayoutChanged(); }
    }
    #endregion

    #region events
    public event iGCellClickEventHandler CellClick;
    public event iGCellDoubleClickEventHandler CellDoubleClick;
    public event iGRowHdrDoubleClickEventHandler RowHdrDoubleClick;
    public event iGRequestCellToolTipTextEventHandler RequestCellToolTipText;

    /// <summary>Raised when the user expands or collapses a row (its button or the scroll-bar buttons).</summary>
    public event iGAfterRowStateChangedEventHandler AfterRowStateChanged;

    protected virtual void OnCellClick(iGCellClickEventArgs e)
    {
      // Each On* method raises its event only when a handler is attached.
      if (CellClick != null) CellClick(this, e);
    }

    protected virtual void OnCellDoubleClick(iGCellDoubleClickEventArgs e)
    {
      if (CellDoubleClick != null) CellDoubleClick(this, e);
    }

    protected virtual void OnRowHdrDoubleClick(iGRowHdrDoubleClickEventArgs e)
    {
      if (RowHdrDoubleClick != null) RowHdrDoubleClick(this, e);
    }

    protected virtual void OnRequestCellToolTipText(iGRequestCellToolTipTextEventArgs e)
    {
      if (RequestCellToolTipText != null) RequestCellToolTipText(this, e);
    }

    protected virtual void OnAfterRowStateChanged(iGAfterRowStateChangedEventArgs e)
    {
      if (AfterRowStateChanged != null) AfterRowStateChanged(this, e);
    }
    #endregion

    #region updates
    /// <summary>Stops repainting until the matching EndUpdate.</summary>
    public void BeginUpdate()
    {
      // Calls nest: after two BeginUpdate calls, two EndUpdate calls are needed before painting
      // resumes.
      fUpdateCount++;
      fRedraw = false;
    }

    public void EndUpdate()
    {
      // An EndUpdate without a matching BeginUpdate does not drive the count below zero; it just
      // turns redraw on and repaints.
      if (fUpdateCount > 0) fUpdateCount--;
      if (fUpdateCount > 0) return;
      fRedraw = true;
      // A single LayoutChanged here paints every change made during the update at once.
      LayoutChanged();
    }

    /// <summary>
    /// Designer initialisation is wrapped in an update, so the properties it sets cause one repaint
    /// at EndInit.
    /// </summary>
    void ISupportInitialize.BeginInit()
    {
      BeginUpdate();
    }

    void ISupportInitialize.EndInit()
    {
      EndUpdate();
    }

    /// <summary>Something that moves rows or columns changed: the layout is made again at the next paint.</summary>
    internal void LayoutChanged()
    {
      // The flag is set even while redraw is off, so the layout is built again at the first paint
      // after EndUpdate.
      fLayoutDirty = true;
      if (fRedraw) Invalidate();
    }

    internal void OnPartChanged()
    {
      // Every part change is handled as a layout change, since a part such as the header or the
      // row header can change sizes.
      LayoutChanged();
    }
    #endregion

    #region rows and columns
    internal List<iGRowData> RowList { get { return fRows; } }

    internal List<iGColPattern> ColList { get { return fCols; } }

    internal iGRowData GetRowDataInternal(int rowIndex)
    {
      if (rowIndex < 0 || rowIndex >= fRows.Count)
        throw new ArgumentOutOfRangeException("rowIndex", rowIndex, "No row with this index.");
      return fRows[rowIndex];
    }

    internal iGColPattern GetColDataInternal(int colIndex)
    {
      if (colIndex < 0 || colIndex >= fCols.Count)
        throw new ArgumentOutOfRangeException("colIndex", colIndex, "No column with this index.");
      return fCols[colIndex];
    }

    internal iGColPattern GetColDataInternal(string key)
    {
      iGColPattern col;
      // A null key throws the same ArgumentException as an unknown one. The lookup is
      // case-sensitive because the dictionary uses the default string comparer.
      if (key == null || !fColsByKey.TryGetValue(key, out col))
        throw new ArgumentException("No column with the key '" + key + "'.", "key");
      return col;
    }

    private void Renumber(int from)
    {
      // Example: inserting at 2 into five rows renumbers list positions 2 to 5, so the rows that
      // were 2 to 4 now read 3 to 5 through their views.
      for (int i = from; i < fRows.Count; i++) fRows[i].Index = i;
    }

    internal iGRowData InsertRow(int index)
    {
      if (index < 0 || index > fRows.Count)
        throw new ArgumentOutOfRangeException("index", index, "Rows can be inserted from 0 to Count.");
      // The height is copied from DefaultRow at insert time; later changes to DefaultRow leave
      // existing rows alone.
      iGRowData row = new iGRowData { Height = DefaultRow.Height };
      fRows.Insert(index, row);
      Renumber(index);
      // A current cell at or below the insert point moves down with its row. Example: current row
      // 3, insert at 3, current becomes 4, which is the same row data. No events are raised
      // because the current row has not changed.
      if (!fCurCell.IsEmpty && fCurCell.RowIndex >= index)
        SetCurCellCore(new iGCellNavigator(fCurCell.RowIndex + 1, fCurCell.ColIndex));
      fBeginSelectWithShiftCell = iGCellNavigator.Empty;
      LayoutChanged();
      return row;
    }

    internal void RemoveRow(int index)
    {
      // Throws for a bad index before anything has changed.
      iGRowData row = GetRowDataInternal(index);
      fRows.RemoveAt(index);
      // Index -1 makes views of this row report removal, and makes the Adjust methods drop it from
      // the selection lists.
      row.Index = -1;
      Renumber(index);
      fBeginSelectWithShiftCell = iGCellNavigator.Empty;
      // When the current row is removed, the current cell is cleared with events. Rows below it
      // only shift the index up, without events. When no cell is current the row index is -1, so
      // neither branch runs.
      if (fCurCell.RowIndex == index)
      {
        SetCurCellCore(iGCellNavigator.Empty);
        DoCurCellChanged();
        DoCurRowChanged();
      }
      else if (fCurCell.RowIndex > index)
      {
        SetCurCellCore(new iGCellNavigator(fCurCell.RowIndex - 1, fCurCell.ColIndex));
      }
      // This checks the row's own Selected flag. The row stays in fSelectedRows until
      // AdjustSelectedRowsCollection drops it by its Index of -1.
      if (row.Selected) DoSelectionChanged();
      LayoutChanged();
    }

    /// <summary>Removes all rows; the current cell is cleared without events.</summary>
    internal void ClearRows()
    {
      // Views of the removed rows read Index -1 from now on.
      foreach (iGRowData row in fRows) row.Index = -1;
      fRows.Clear();
      fSelectedRows.Clear();
      fSelectedCells.Clear();
      CurCellOnRowsClear();
      // With no rows left, the vertical scroll goes back to the top.
      fScrollY = 0;
      LayoutChanged();
    }

    internal iGColPattern AddCol(iGColPattern col)
    {
      if (IsKeyValid(col.Key))
      {
        // A duplicate key throws before the column is attached or added, so the grid is left
        // unchanged.
        if (fColsByKey.ContainsKey(col.Key))
          throw new ArgumentException("A column with the key '" + col.Key + "' exists already.", "key");
        fColsByKey.Add(col.Key, col);
      }
      col.Attach(this);
      // Columns are only appended, so existing columns keep their indexes and their cells stay in
      // place.
      col.Index = fCols.Count;
      fCols.Add(col);
      CurCellOnColAdded(col.Index, 1);
      LayoutChanged();
      return col;
    }

    /// <summary>Removes all columns with the cells of all rows; a current cell is cleared with events.</summary>
    internal void ClearCols()
    {
      int count = fCols.Count;
      // Views of the old columns and a TreeCol pointing at one of them read Index -1 from now on.
      foreach (iGColPattern col in fCols) col.Index = -1;
      fCols.Clear();
      fColsByKey.Clear();
      // Cells are stored by column index, so they are dropped; new columns start again at index 0
      // with no cells.
      foreach (iGRowData row in fRows) row.Cells.Clear();
      fSelectedCells.Clear();
      fTreeCol = null;
      fScrollX = 0;
      // The current-cell update is skipped when there were no columns to remove.
      if (count > 0) CurCellOnColRemoved(0, count);
      LayoutChanged();
    }

    internal static object GetCellValue(iGRowData row, iGColPattern col)
    {
      // PeekCell does not create cells. HasValue tells a written null, which is returned as null,
      // from a cell never written, which gives DefaultCellValue.
      iGCellData cell = row.PeekCell(col.Index);
      return cell != null && cell.HasValue ? cell.Value : col.DefaultCellValue;
    }

    internal static string GetCellText(iGRowData row, iGColPattern col)
    {
      object value = GetCellValue(row, col);
      // Null and DBNull are shown as empty text rather than formatted.
      if (value == null || value is DBNull) return "";
      string format = col.CellStyle.FormatString;
      // FormatString is a composite format. Example: "{0:n2}" with 3.14159 gives "3.14" in a
      // culture that uses a point as the decimal mark.
      string text = string.IsNullOrEmpty(format)
        ? Convert.ToString(value, CultureInfo.CurrentCulture)
        : string.Format(CultureInfo.CurrentCulture, format, value);
      // Convert.ToString can return null for some values; the text is never null.
      return text ?? "";
    }

    /// <summary>The check state of a check box cell, or null when the value is none.</summary>
    internal static CheckState? GetCheckState(iGRowData row, iGColPattern col)
    {
      object value = GetCellValue(row, col);
      // A CheckState value is used as it is, and a bool maps to Checked or Unchecked.
      if (value is CheckState) return (CheckState)value;
      if (value is bool) return (bool)value ? CheckState.Checked : CheckState.Unchecked;
      string s = value as string;
      // Strings count only with CheckStringOption. Example: " Checked " is trimmed and lowered to
      // "checked" and gives Checked; "yes" gives Unchecked. Without the flag, a string, or an int
      // such as 1, gives null.
      if (s != null && (col.CellStyle.TypeFlags & iGCellTypeFlags.CheckStringOption) != 0)
      {
        s = s.Trim().ToLowerInvariant();
        return s == "true" || s == "1" || s == "checked" ? CheckState.Checked : CheckState.Unchecked;
      }
      return null;
    }

    private static bool IsCheckBoxCell(iGRowData row, iGColPattern col)
    {
      // A CheckState value makes the cell a check box even in a column whose style is Normal.
      return col.CellStyle.Type == iGCellType.CheckBox || GetCellValue(row, col) is CheckState;
    }

    /// <summary>The column with the tree: TreeCol, or the first visible column.</summary>
    private iGColPattern EffectiveTreeCol
    {
      get
      {
        if (fTreeCol != null && fTreeCol.Index >= 0) return fTreeCol;
        // Null when no column is visible; then no column gets the tree indent.
        return fCols.FirstOrDefault(c => c.Visible);
      }
    }
    #endregion

    #region tree
    internal bool HasChildRows(iGRowData row)
    {
      int i = row.Index;
      // A row has children when the very next row is deeper. Example: for levels 0,1,1,0, the
      // first row has children and the second does not.
      return i >= 0 && i + 1 < fRows.Count && fRows[i + 1].Level > row.Level;
    }

    internal void SetRowExpanded(iGRowData row, bool expanded)
    {
      // No change means no repaint. No event is raised here; AfterRowStateChanged comes only from
      // the user paths below.
      if (row.Expanded == expanded) return;
      row.Expanded = expanded;
      LayoutChanged();
    }

    internal bool IsVisibleUnderGrouping(iGRowData row)
    {
      int level = row.Level;
      // Walks upward, and each row of a lower level than the last one found is the next ancestor;
      // a collapsed ancestor hides the row. Example: levels 0 (collapsed),1,2: for the third row,
      // the level-1 row is expanded, then the collapsed level-0 row gives false. The walk ends
      // once level 0 is reached.
      for (int i = row.Index - 1; i >= 0 && level > 0; i--)
      {
        iGRowData r = fRows[i];
        if (r.Level < level)
        {
          if (!r.Expanded) return false;
          level = r.Level;
        }
      }
      return true;
    }

    /// <summary>The user's expand or collapse of one row.</summary>
    private void ToggleRowByUser(iGRowData row)
    {
      SetRowExpanded(row, !row.Expanded);
      // The event carries the new state, read after the change.
      OnAfterRowStateChanged(new iGAfterRowStateChangedEventArgs(row.Index, row.Expanded));
    }

    /// <summary>Expands or collapses every row with children, then reports each changed row.</summary>
    private void SetAllExpandedByUser(bool expanded)
    {
      // The rows are collected first, so every flag is set and the layout is marked once before
      // any handler runs; handlers see the final state.
      List<iGRowData> changed = fRows.Where(r => r.Expanded != expanded && HasChildRows(r)).ToList();
      foreach (iGRowData row in changed) row.Expanded = expanded;
      LayoutChanged();
      foreach (iGRowData row in changed)
        OnAfterRowStateChanged(new iGAfterRowStateChangedEventArgs(row.Index, expanded));
    }
    #endregion

    #region current cell and selection
    /// <summary>Makes the row current (-1: none). In SelectionMode.One it also becomes the selected row.</summary>
    public void SetCurRow(int rowIndex)
    {
      if (rowIndex < 0)
      {
        SetCurCell(-1, -1);
        return;
      }
      // Only validates the index, so a bad row throws here.
      GetRowDataInternal(rowIndex);
      int col = fCurCell.ColIndex;
      // Keeps the current column when it is valid, else takes the first visible column, or -1 when
      // none is visible.
      if (col < 0 || col >= fCols.Count)
      {
        iGColPattern first = fCols.FirstOrDefault(c => c.Visible);
        col = first == null ? -1 : first.Index;
      }
      SetCurCell(rowIndex, col);
    }

    /// <summary>
    /// Makes the cell current and raises CurCellChanged, and CurRowChanged for another row. In
    /// SelectionMode.One the selection follows the current cell; clearing it keeps the selection.
    /// </summary>
    private void SetCurCell(int rowIndex, int colIndex)
    {
      iGCellNavigator nav = rowIndex < 0 ? iGCellNavigator.Empty : new iGCellNavigator(rowIndex, colIndex);
      // Selecting comes before the equality check, so making the current cell current again still
      // restores it as the only selection in One mode.
      if (!nav.IsEmpty && fSelectionMode == iGSelectionMode.One) SelectOnly(nav);
      // Returns without events when the cell is already current.
      if (nav.RowIndex == fCurCell.RowIndex && nav.ColIndex == fCurCell.ColIndex) return;
      int prevRow = fCurCell.RowIndex;
      SetCurCellCore(nav);
      DoCurCellChanged();
      // A move within the same row raises only CurCellChanged.
      if (prevRow != fCurCell.RowIndex) DoCurRowChanged();
    }

    private void SetCurCellCore(iGCellNavigator nav)
    {
      // Both the old and the new position are invalidated, so both are repainted with their new
      // look.
      InvalidateCurrentCellOrRowIfNecessary();
      fCurCell = nav;
      InvalidateCurrentCellOrRowIfNecessary();
    }

    /// <summary>A move asked for by the user: the request events may cancel it.</summary>
    private bool SetCurCellByUser(int rowIndex, int colIndex, Keys modifiers)
    {
      bool multi = fSelectionMode == iGSelectionMode.MultiExtended;
      // Ctrl and Shift have effect only in MultiExtended; in One they are ignored.
      bool ctrl = multi && (modifiers & Keys.Control) != 0;
      bool shift = multi && (modifiers & Keys.Shift) != 0;
      // The row request is raised only when the row changes, but the cell request is raised every
      // time. A cancel from either returns before any selection change.
      if (rowIndex != fCurCell.RowIndex)
      {
        iGCurRowChangeRequestEventArgs re = new iGCurRowChangeRequestEventArgs(rowIndex, ctrl || shift);
        OnCurRowChangeRequest(re);
        if (re.Cancel) return false;
      }
      iGCurCellChangeRequestEventArgs ce = new iGCurCellChangeRequestEventArgs(rowIndex, colIndex, ctrl || shift);
      OnCurCellChangeRequest(ce);
      if (ce.Cancel) return false;

      if (multi)
      {
        iGCellNavigator nav = new iGCellNavigator(rowIndex, colIndex);
        // Shift selects every row from the anchor row to the clicked row, inclusive, in the
        // clicked column (or whole rows in row mode), and keeps the anchor. Example: anchor row 2,
        // click at row 5 column 1 selects (2,1) to (5,1); the anchor's own column plays no part.
        if (shift && !fBeginSelectWithShiftCell.IsEmpty)
        {
          ClearSelection();
          int from = Math.Min(fBeginSelectWithShiftCell.RowIndex, rowIndex);
          int to = Math.Max(fBeginSelectWithShiftCell.RowIndex, rowIndex);
          for (int r = from; r <= to; r++)
            SelectFlag(new iGCellNavigator(r, fRowMode ? -1 : colIndex), true);
        }
        else
        {
          // A plain click leaves only the clicked cell selected, and Ctrl toggles it; both move
          // the anchor to it.
          if (!ctrl) ClearSelection();
          SelectFlag(nav, !(ctrl && IsSelected(nav)));
          fBeginSelectWithShiftCell = nav;
        }
        // SelectionChanged is raised for each such click in MultiExtended, whether or not a flag
        // changed.
        DoSelectionChanged();
      }
      // In MultiExtended SetCurCell does not touch the selection, so the selection made above
      // stands.
      SetCurCell(rowIndex, colIndex);
      return true;
    }

    private bool IsSelected(iGCellNavigator nav)
    {
      iGRowData row = fRows[nav.RowIndex];
      // In row mode, or for column -1, the row's flag is the answer.
      if (fRowMode || nav.ColIndex < 0) return row.Selected;
      iGCellData cell = row.PeekCell(nav.ColIndex);
      return cell != null && cell.Selected;
    }

    /// <summary>Selects or deselects the row (row mode) or the cell of nav, keeping the lists in step.</summary>
    private void SelectFlag(iGCellNavigator nav, bool selected)
    {
      iGRowData row = fRows[nav.RowIndex];
      if (fRowMode || nav.ColIndex < 0)
      {
        // Returning when the flag already matches keeps duplicates out of the lists.
        if (row.Selected == selected) return;
        row.Selected = selected;
        if (selected) fSelectedRows.Add(row); else fSelectedRows.Remove(row);
      }
      else
      {
        iGCellData cell = row.GetCell(nav.ColIndex);
        if (cell.Selected == selected) return;
        cell.Selected = selected;
        // A new cell view is stored; removal finds it by row data and column index, since each
        // view is a separate object.
        if (selected) fSelectedCells.Add(new iGCell(this, row, fCols[nav.ColIndex]));
        else fSelectedCells.RemoveAll(c => c.RowData == row && c.ColData.Index == nav.ColIndex);
      }
      if (fRedraw) Invalidate();
    }

    private void ClearSelection()
    {
      // Flags are cleared by walking the lists, so the lists must hold every selected row and
      // cell.
      foreach (iGRowData row in fSelectedRows) row.Selected = false;
      foreach (iGCell c in fSelectedCells)
      {
        iGCellData cell = c.RowData.PeekCell(c.ColData.Index);
        if (cell != null) cell.Selected = false;
      }
      fSelectedRows.Clear();
      fSelectedCells.Clear();
      InvalidateSelected();
    }

    private void SelectOnly(iGCellNavigator nav)
    {
      // When nav is already the only selection, nothing changes and no event is raised.
      if (IsSelected(nav) && fSelectedRows.Count + fSelectedCells.Count == 1) return;
      ClearSelection();
      SelectFlag(nav, true);
      DoSelectionChanged();
    }

    internal void SetRowSelected(iGRowData row, bool selected)
    {
      // Views of removed rows are ignored.
      if (row.Index < 0) return;
      if (selected && fSelectionMode == iGSelectionMode.One)
      {
        // In One, SetCurRow makes the row current; its SetCurCell may select just the cell in cell
        // mode, so the row is then made the only selection.
        SetCurRow(row.Index);
        if (!row.Selected) SelectOnly(new iGCellNavigator(row.Index, -1));
        return;
      }
      if (row.Selected == selected) return;
      row.Selected = selected;
      if (selected) fSelectedRows.Add(row); else fSelectedRows.Remove(row);
      InvalidateSelected();
      DoSelectionChanged();
    }

    internal void SetCellSelected(iGRowData row, iGColPattern col, bool selected)
    {
      // Views of removed rows or columns are ignored.
      if (row.Index < 0 || col.Index < 0) return;
      if (fRowMode)
      {
        // In row mode a cell's selection is its row's. In One the cell is then made current, so
        // the current column follows it too.
        SetRowSelected(row, selected);
        if (selected && fSelectionMode == iGSelectionMode.One) SetCurCell(row.Index, col.Index);
        return;
      }
      if (selected && fSelectionMode == iGSelectionMode.One)
      {
        SetCurCell(row.Index, col.Index);
        return;
      }
      SelectFlag(new iGCellNavigator(row.Index, col.Index), selected);
      DoSelectionChanged();
    }

    /// <summary>Drops entries of removed rows or columns and puts the rest in row, then column order.</summary>
    internal void AdjustSelectedCellsCollection()
    {
      // Example: (3,0),(1,2),(1,0) becomes (1,0),(1,2),(3,0); cells with Index -1 on either side
      // are dropped first.
      fSelectedCells.RemoveAll(c => c.RowData.Index < 0 || c.ColData.Index < 0);
      fSelectedCells.Sort((a, b) => a.RowIndex != b.RowIndex ? a.RowIndex.CompareTo(b.RowIndex) : a.ColIndex.CompareTo(b.ColIndex));
    }

    internal void AdjustSelectedRowsCollection()
    {
      fSelectedRows.RemoveAll(r => r.Index < 0);
      fSelectedRows.Sort((a, b) => a.Index.CompareTo(b.Index));
    }

    /// <summary>After RowMode or SelectionMode changed: cells become rows or the reverse, and One keeps one.</summary>
    private void AdjustSelectionOnModeChanged()
    {
      // Both lists are pruned first, so every index used below is valid.
      AdjustSelectedCellsCollection();
      AdjustSelectedRowsCollection();
      // Going to row mode, the rows of selected rows and selected cells are kept, once each. Going
      // to cell mode, nothing is carried over.
      List<int> rows = fRowMode
        ? fSelectedRows.Select(r => r.Index).Concat(fSelectedCells.Select(c => c.RowIndex)).Distinct().ToList()
        : new List<int>();
      bool had = fSelectedRows.Count + fSelectedCells.Count > 0;
      ClearSelection();
      foreach (int r in rows) SelectFlag(new iGCellNavigator(r, -1), true);
      // Example: back in cell mode with rows 1 and 4 selected and (4,2) current, only cell (4,2)
      // ends up selected.
      if (!fCurCell.IsEmpty && (fSelectionMode == iGSelectionMode.One || (!fRowMode && had)))
        SelectOnly(fCurCell);
      // The event is raised only when something was selected before the change.
      if (had) DoSelectionChanged();
    }

    private void InvalidateSelected()
    {
      if (fRedraw) Invalidate();
    }
    #endregion

    #region sorting
    /// <summary>
    /// Orders the rows by the SortObject columns (a stable sort); each column sorts in its
    /// SortOrder, Ascending when None. The current row stays current.
    /// </summary>
    public void Sort()
    {
      // With no keys, the order and the current cell stay as they are.
      if (SortObject.Keys.Count == 0) return;
      // An unknown key throws here, before any row has moved.
      List<iGColPattern> cols = SortObject.Keys.Select(k => GetColDataInternal(k)).ToList();
      Comparison<iGRowData> compare = (a, b) =>
      {
        foreach (iGColPattern col in cols)
        {
          int c = CompareValues(GetCellValue(a, col), GetCellValue(b, col));
          // The first column whose values differ decides. Descending negates the result, and any
          // other SortOrder, None included, sorts ascending.
          if (c != 0) return col.SortOrder == iGSortOrder.Descending ? -c : c;
        }
        return 0;
      };
      // The current row's data is taken before the list changes, so it can be found again
      // afterwards.
      iGRowData cur = fCurCell.IsEmpty ? null : fRows[fCurCell.RowIndex];
      // OrderBy is stable, so rows that compare equal keep their order. The rows are ordered as
      // one flat list, and Level plays no part.
      fRows = fRows.OrderBy(r => r, Comparer<iGRowData>.Create(compare)).ToList();
      Renumber(0);
      // The current cell follows its row data to the new index, without events, because the
      // current row is the same.
      if (cur != null) SetCurCellCore(new iGCellNavigator(cur.Index, fCurCell.ColIndex));
      fBeginSelectWithShiftCell = iGCellNavigator.Empty;
      LayoutChanged();
    }

    /// <summary>Empty values first, numbers by value, other values of one type by their own order, the rest as text.</summary>
    private static int CompareValues(object a, object b)
    {
      // Null, DBNull and "" count as empty, sort before everything else and compare equal to each
      // other.
      bool ea = a == null || a is DBNull || (a is string && (string)a == "");
      bool eb = b == null || b is DBNull || (b is string && (string)b == "");
      if (ea || eb) return ea == eb ? 0 : (ea ? -1 : 1);
      if (IsNumber(a) && IsNumber(b))
        return Convert.ToDouble(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDouble(b, CultureInfo.InvariantCulture));
      // Two values of one type, such as two DateTimes, use that type's own order; strings are left
      // to the culture text compare.
      if (a.GetType() == b.GetType() && a is IComparable && !(a is string))
        return ((IComparable)a).CompareTo(b);
      // Everything else is compared as current-culture text. Example: the string "10" against the
      // int 9 compares "10" with "9", so "10" comes first.
      return string.Compare(Convert.ToString(a, CultureInfo.CurrentCulture), Convert.ToString(b, CultureInfo.CurrentCulture),
                            StringComparison.CurrentCulture);
    }

    private static bool IsNumber(object value)
    {
      // Only these numeric types count as numbers; char and bool are compared by their own order
      // or as text.
      return value is int || value is long || value is short || value is byte || value is decimal ||
             value is double || value is float || value is uint || value is ulong || value is ushort || value is sbyte;
    }
    #endregion

    #region sizes
    /// <summary>The row height that fits the grid's font (text) and the ImageList images (images).</summary>
    public int GetPreferredRowHeight(bool text, bool images)
    {
      int height = 0;
      // Example: font height 13 with 16-pixel images gives max(17, 18) = 18. Both flags false give
      // 0.
      if (text) height = Font.Height + 4;
      if (images && fImageList != null) height = Math.Max(height, fImageList.ImageSize.Height + 2);
      return height;
    }

    /// <summary>Fits every visible column to its header and content.</summary>
    public void DoAutoResizeCols()
    {
      // Hidden columns keep their width.
      foreach (iGColPattern col in fCols)
        if (col.Visible) AutoWidthCol(col);
    }

    internal void AutoWidthCol(iGColPattern col)
    {
      // A removed column is left as it is.
      if (col.Index < 0) return;
      // The header text counts only while the header is shown, with 8 pixels of padding.
      int width = Header.Visible ? TextRenderer.MeasureText(col.Text, Font).Width + 8 : 0;
      bool tree = col == EffectiveTreeCol;
      foreach (iGRowData row in fRows)
      {
        // Each cell starts from 6 pixels of padding. The tree column adds the level indent and the
        // button space, for example level 2 with indent 16 adds 32. A check box cell counts its
        // box instead of image and text.
        int w = 6;
        if (tree) w += row.Level * fLevelIndent + cTreeButtonSpace;
        if (IsCheckBoxCell(row, col))
        {
          w += cCheckSize + 2;
        }
        else
        {
          iGCellData cell = row.PeekCell(col.Index);
          if (cell != null && cell.ImageIndex >= 0 && fImageList != null) w += fImageList.ImageSize.Width + 2;
          string text = GetCellText(row, col);
          // The cell's own font is used when it has one, else the grid's font.
          if (text.Length > 0) w += TextRenderer.MeasureText(text, (cell != null ? cell.Font : null) ?? Font).Width;
        }
        // Every row counts, including hidden rows and rows under collapsed rows.
        width = Math.Max(width, w);
      }
      // The result is kept within MinWidth and MaxWidth. Example: 150 measured with a MaxWidth of
      // 120 gives 120.
      col.Width = col.ClampWidth(width);
      LayoutChanged();
    }
    #endregion
  }
}
