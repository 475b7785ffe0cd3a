/*
 * Translates mouse and keyboard input into grid actions: hit-testing maps a point to a visible
 * row, column, header strip or custom scroll-bar button. Mouse-down picks one action in a fixed
 * order: custom button, header resize or sort, row-header select, tree toggle, cell select and
 * check-box toggle. The press leaves state in fields that the later click, double-click, move and
 * up handlers read. Hovering updates the hot header, the resize cursor and a cell tooltip, and
 * navigation keys move the current row within the shown rows.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>Mouse, keyboard and tooltips.</summary>
  public partial class iGrid
  {
    /// <summary>
    /// Half-width in pixels of the zone around a column's right header edge that starts a resize;
    /// with 3, points from edge-3 to edge+3 all count.
    /// </summary>
    private const int cSizingMargin = 3;

    /// <summary>
    /// Set on mouse-down when the press was handled as a button, header or tree-button action, so
    /// the following click and double-click raise no cell events.
    /// </summary>
    private bool fSuppressClick;
    /// <summary>
    /// The cell made current by the last press; a click event fires only if the release lands on
    /// this same cell.
    /// </summary>
    private iGCellNavigator fDownCell = iGCellNavigator.Empty;
    /// <summary>
    /// The column being resized by a header drag, null when no drag is active; cleared on mouse-up.
    /// </summary>
    private iGColPattern fSizingCol;
    private int fSizingStartX;
    private int fSizingStartWidth;
    private ToolTip fToolTip;
    private iGCellNavigator fTipCell = iGCellNavigator.Empty;
    /// <summary>
    /// Custom button index the tooltip was last set for, -1 for none; with fTipCell it keeps the
    /// tooltip from being rebuilt while the pointer stays on one target.
    /// </summary>
    private int fTipButton = -1;

    #region hit testing
    private iGRowData RowAt(int y)
    {
      EnsureLayout();
      if (y < fCellsArea.Top || y >= fCellsArea.Bottom) return null;
      // Converts the client y to an offset in the scrolled content before looking up the position
      // in fShown; a negative result means no row is there.
      int pos = FirstShownAt(y - fCellsArea.Top + fScrollY);
      return pos < 0 ? null : fShown[pos];
    }

    private iGColPattern ColAt(int x)
    {
      EnsureLayout();
      if (x < fCellsArea.Left || x >= fCellsArea.Right) return null;
      // Walks visible columns from the scrolled left edge, adding widths; e.g. with Left 10, no
      // scroll and widths 50 and 80, x=70 falls past 60 and inside 140, giving the second column.
      int left = fCellsArea.Left - fScrollX;
      foreach (iGColPattern col in fCols)
      {
        if (!col.Visible) continue;
        if (x < left + col.Width) return col;
        left += col.Width;
      }
      return null;
    }

    private bool InColHeader(Point p)
    {
      return Header.Visible && p.Y >= InnerRect.Top && p.Y < fCellsArea.Top && p.X >= fCellsArea.Left && p.X < fCellsArea.Right;
    }

    private bool InRowHeader(Point p)
    {
      return fRowHeader.Visible && p.X >= InnerRect.Left && p.X < fCellsArea.Left && p.Y >= fCellsArea.Top && p.Y < fCellsArea.Bottom;
    }

    private int CustomButtonAt(Point p)
    {
      if (fButtonsArea.IsEmpty || !fButtonsArea.Contains(p)) return -1;
      // Buttons are stacked vertically as squares whose side is the area width; with width 16 and
      // an offset of 35, the index is 2. Max(1, ...) avoids dividing by zero.
      return (p.Y - fButtonsArea.Y) / Math.Max(1, fButtonsArea.Width);
    }

    /// <summary>The sizable column whose right header edge is at x, or null.</summary>
    private iGColPattern SizingColAt(int x)
    {
      int right = fCellsArea.Left - fScrollX;
      foreach (iGColPattern col in fCols)
      {
        if (!col.Visible) continue;
        right += col.Width;
        // The first visible column whose edge is near x decides the result, so a non-sizable
        // column there yields null rather than testing the next edge.
        if (Math.Abs(x - right) <= cSizingMargin) return col.AllowSizing ? col : null;
      }
      return null;
    }

    /// <summary>The cell area left for the check box, image and text, after the tree indent and button.</summary>
    private Rectangle ContentRect(iGRowData row, iGColPattern col, Rectangle cell)
    {
      // Leaves 2 pixels of padding on each side and 1 pixel top and bottom, never going below zero
      // size.
      Rectangle content = new Rectangle(cell.X + 2, cell.Y + 1, Math.Max(0, cell.Width - 4), Math.Max(0, cell.Height - 2));
      if (col != EffectiveTreeCol) return content;
      // In the tree column the content starts after one indent per level plus the space reserved
      // for the expand button.
      int shift = row.Level * fLevelIndent + cTreeButtonSpace;
      return new Rectangle(content.X + shift, content.Y, Math.Max(0, content.Width - shift), content.Height);
    }

    private Rectangle TreeSpace(iGRowData row, Rectangle cell)
    {
      return new Rectangle(cell.X + 2 + row.Level * fLevelIndent, cell.Y, cTreeButtonSpace, cell.Height);
    }
    #endregion

    #region mouse
    protected override void OnMouseDown(MouseEventArgs e)
    {
      base.OnMouseDown(e);
      if (!Focused) Focus();
      fSuppressClick = false;
      fDownCell = iGCellNavigator.Empty;
      EnsureLayout();

      // The checks below run in this order and each branch returns, so one press triggers at most
      // one of them.
      int button = CustomButtonAt(e.Location);
      if (button >= 0)
      {
        fSuppressClick = true;
        if (e.Button == MouseButtons.Left) DoCustomButton(VScrollBar.CustomButtons.Items[button]);
        return;
      }
      if (InColHeader(e.Location))
      {
        fSuppressClick = true;
        if (e.Button != MouseButtons.Left) return;
        // A press on a column edge starts a resize and records the start point and width for
        // OnMouseMove; anywhere else in the header it sorts.
        fSizingCol = SizingColAt(e.X);
        if (fSizingCol != null)
        {
          fSizingStartX = e.X;
          fSizingStartWidth = fSizingCol.Width;
        }
        else
        {
          SortByHeader(ColAt(e.X));
        }
        return;
      }

      iGRowData row = RowAt(e.Y);
      if (row == null) return;
      if (InRowHeader(e.Location))
      {
        int c = fCurCell.ColIndex;
        // When the current column index is out of range, the tree column is used, or -1 if there
        // is none.
        if (c < 0 || c >= fCols.Count) c = EffectiveTreeCol == null ? -1 : EffectiveTreeCol.Index;
        SetCurCellByUser(row.Index, c, ModifierKeys);
        return;
      }
      iGColPattern col = ColAt(e.X);
      if (col == null) return;
      Rectangle cell = GetCellBounds(row.Index, col.Index);
      if (e.Button == MouseButtons.Left && col == EffectiveTreeCol && HasChildRows(row) &&
          TreeButtonRect(TreeSpace(row, cell)).Contains(e.Location))
      {
        fSuppressClick = true;
        ToggleRowByUser(row);
        return;
      }
      // If the current-cell change is refused, no press cell is recorded, so no click follows.
      if (!SetCurCellByUser(row.Index, col.Index, ModifierKeys)) return;
      fDownCell = new iGCellNavigator(row.Index, col.Index);
      EnsureRowVisible(row);
      if (e.Button == MouseButtons.Left && !ReadOnly && IsCheckBoxCell(row, col) &&
          CheckBoxRect(ContentRect(row, col, cell)).Contains(e.Location))
      {
        CheckState? state = GetCheckState(row, col);
        object value = GetCellValue(row, col);
        // Only Checked turns off; Unchecked, Indeterminate or no state all become checked.
        bool check = state != CheckState.Checked;
        iGCellData data = row.GetCell(col.Index);
        // Keeps the stored type: a bool value stays bool, anything else is written as a
        // CheckState.
        data.Value = value is bool ? (object)check : check ? CheckState.Checked : CheckState.Unchecked;
        data.HasValue = true;
        InvalidateCell(row.Index, col.Index);
      }
    }

    protected override void OnMouseClick(MouseEventArgs e)
    {
      base.OnMouseClick(e);
      // Raises a cell click only for a left button press and release on the same cell that was
      // made current on mouse-down.
      if (fSuppressClick || e.Button != MouseButtons.Left || fDownCell.IsEmpty || InRowHeader(e.Location)) return;
      iGRowData row = RowAt(e.Y);
      iGColPattern col = ColAt(e.X);
      if (row == null || col == null || row.Index != fDownCell.RowIndex || col.Index != fDownCell.ColIndex) return;
      OnCellClick(new iGCellClickEventArgs(row.Index, col.Index, false));
    }

    protected override void OnMouseDoubleClick(MouseEventArgs e)
    {
      base.OnMouseDoubleClick(e);
      if (fSuppressClick) return;
      iGRowData row = RowAt(e.Y);
      if (row == null) return;
      if (InRowHeader(e.Location))
      {
        OnRowHdrDoubleClick(new iGRowHdrDoubleClickEventArgs(row.Index));
        return;
      }
      iGColPattern col = ColAt(e.X);
      if (col == null) return;
      iGKeys keys = iGKeys.None;
      // Copies the Shift, Control and Alt modifiers into the grid's own key flags for the event.
      if ((ModifierKeys & Keys.Shift) != 0) keys |= iGKeys.Shift;
      if ((ModifierKeys & Keys.Control) != 0) keys |= iGKeys.Control;
      if ((ModifierKeys & Keys.Alt) != 0) keys |= iGKeys.Alt;
      int buttons = e.Button == MouseButtons.Left ? 1 : e.Button == MouseButtons.Right ? 2 : e.Button == MouseButtons.Middle ? 32 : 0;
      OnCellDoubleClick(new iGCellDoubleClickEventArgs(row.Index, col.Index, keys, buttons, e.X, e.Y));
    }

    protected override void OnMouseMove(MouseEventArgs e)
    {
      base.OnMouseMove(e);
      if (fSizingCol != null)
      {
        // Width follows the drag distance from the press point, clamped by the column; e.g.
        // starting width 100 pressed at x=200 and moved to x=230 requests 130.
        fSizingCol.Width = fSizingCol.ClampWidth(fSizingStartWidth + e.X - fSizingStartX);
        LayoutChanged();
        return;
      }
      EnsureLayout();
      bool inHeader = InColHeader(e.Location);
      Cursor = inHeader && SizingColAt(e.X) != null ? Cursors.VSplit : Cursors.Default;
      iGColPattern hot = inHeader ? ColAt(e.X) : null;
      // The hot header is stored as a cell position with row 0 and the column index, so it can be
      // compared with the drawn hot header.
      iGCellNavigator nav = hot == null ? iGCellNavigator.Empty : new iGCellNavigator(0, hot.Index);
      if (nav.RowIndex != fColHdrDrawnHot.RowIndex || nav.ColIndex != fColHdrDrawnHot.ColIndex)
      {
        fColHdrDrawnHot = nav;
        // Repaints only the header strip, and only when the hot column has changed.
        Invalidate(new Rectangle(fCellsArea.Left, InnerRect.Top, fCellsArea.Width, HeaderHeight));
      }
      UpdateToolTip(e.Location);
    }

    protected override void OnMouseUp(MouseEventArgs e)
    {
      base.OnMouseUp(e);
      fSizingCol = null;
    }

    protected override void OnMouseLeave(EventArgs e)
    {
      base.OnMouseLeave(e);
      // Resetting the remembered tip target makes the next hover rebuild the tooltip.
      fTipCell = iGCellNavigator.Empty;
      fTipButton = -1;
      if (!fColHdrDrawnHot.IsEmpty)
      {
        fColHdrDrawnHot = iGCellNavigator.Empty;
        Invalidate();
      }
    }

    protected override void OnMouseWheel(MouseEventArgs e)
    {
      base.OnMouseWheel(e);
      // Each 120 units of wheel delta scrolls three rows; one notch up (120) with 20-pixel rows
      // moves the view 60 pixels up.
      SetScrollY(fScrollY - e.Delta / 120 * 3 * Math.Max(1, DefaultRow.Height));
    }

    private void DoCustomButton(iGScrollBarCustomButton button)
    {
      if (!button.Enabled) return;
      if (button.Action == iGActions.TreeExpandAll) SetAllExpandedByUser(true);
      else if (button.Action == iGActions.TreeCollapseAll) SetAllExpandedByUser(false);
    }

    /// <summary>A header click sorts by the column in its SortOrder and turns the order round for the next click.</summary>
    private void SortByHeader(iGColPattern col)
    {
      // A column whose SortOrder is None, or whose key IsKeyValid rejects, does not sort.
      if (col == null || col.SortOrder == iGSortOrder.None || !IsKeyValid(col.Key)) return;
      SortObject.Clear();
      SortObject.Add(col.Key);
      Sort();
      // The order is flipped after sorting, so it applies to the next header click.
      col.SortOrder = col.SortOrder == iGSortOrder.Ascending ? iGSortOrder.Descending : iGSortOrder.Ascending;
    }
    #endregion

    #region tooltips
    private void UpdateToolTip(Point p)
    {
      int button = CustomButtonAt(p);
      if (button >= 0)
      {
        if (button != fTipButton) SetToolTip(VScrollBar.CustomButtons.Items[button].ToolTipText);
        fTipButton = button;
        fTipCell = iGCellNavigator.Empty;
        return;
      }
      fTipButton = -1;
      iGRowData row = RowAt(p.Y);
      iGColPattern col = row == null ? null : ColAt(p.X);
      iGCellNavigator nav = col == null ? iGCellNavigator.Empty : new iGCellNavigator(row.Index, col.Index);
      // Returns while the pointer stays on the same cell, so text measuring and the event run once
      // per cell entered.
      if (nav.RowIndex == fTipCell.RowIndex && nav.ColIndex == fTipCell.ColIndex) return;
      fTipCell = nav;
      if (nav.IsEmpty)
      {
        SetToolTip(null);
        return;
      }
      string text = GetCellText(row, col);
      Rectangle content = ContentRect(row, col, GetCellBounds(row.Index, col.Index));
      iGCellData cell = row.PeekCell(col.Index);
      // Uses the cell's own font when it has one, otherwise the grid font; empty text counts as
      // fitting.
      bool fits = text.Length == 0 || TextRenderer.MeasureText(text, (cell != null ? cell.Font : null) ?? Font).Width <= content.Width;
      // The default tooltip is the cell text only when it is wider than the content area; the
      // handler may replace it before it is shown.
      iGRequestCellToolTipTextEventArgs args = new iGRequestCellToolTipTextEventArgs(row.Index, col.Index, fits ? "" : text);
      OnRequestCellToolTipText(args);
      SetToolTip(args.Text);
    }

    private void SetToolTip(string text)
    {
      // The ToolTip is created lazily, and only when there is text to show.
      if (fToolTip == null)
      {
        if (string.IsNullOrEmpty(text)) return;
        fToolTip = new ToolTip();
      }
      // Empty text is passed as null, which removes the tip from the control.
      fToolTip.SetToolTip(this, string.IsNullOrEmpty(text) ? null : text);
    }

    protected override void Dispose(bool disposing)
    {
      if (disposing && fToolTip != null)
      {
        fToolTip.Dispose();
        fToolTip = null;
      }
      base.Dispose(disposing);
    }
    #endregion

    #region keyboard
    protected override bool IsInputKey(Keys keyData)
    {
      // Without these keys listed, the arrow and paging keys would be treated as dialog navigation
      // and not reach OnKeyDown.
      switch (keyData & Keys.KeyCode)
      {
        case Keys.Up:
        case Keys.Down:
        case Keys.Left:
        case Keys.Right:
        case Keys.PageUp:
        case Keys.PageDown:
        case Keys.Home:
        case Keys.End:
          return true;
      }
      return base.IsInputKey(keyData);
    }

    /// <summary>Up, Down, PageUp, PageDown, Home and End move the current row; Left and Right collapse and expand it.</summary>
    protected override void OnKeyDown(KeyEventArgs e)
    {
      base.OnKeyDown(e);
      if (e.Handled) return;
      EnsureLayout();
      if (fShown.Count == 0) return;
      // With no current cell, pos is -1, so Down selects the first shown row and Up is clamped to
      // it as well.
      int pos = fCurCell.IsEmpty ? -1 : ShownPos(fCurCell.RowIndex);
      // A page is the number of default-height rows that fit; a 200-pixel area with 20-pixel rows
      // gives 10, so PageUp from position 3 clamps to 0.
      int page = Math.Max(1, fCellsArea.Height / Math.Max(1, DefaultRow.Height));
      int target;
      switch (e.KeyCode)
      {
        case Keys.Up: target = pos - 1; break;
        case Keys.Down: target = pos + 1; break;
        case Keys.PageUp: target = pos - page; break;
        case Keys.PageDown: target = pos + page; break;
        case Keys.Home: target = 0; break;
        case Keys.End: target = fShown.Count - 1; break;
        case Keys.Left:
        case Keys.Right:
          // Toggles only when the state differs from the key: Right expands a collapsed parent,
          // Left collapses an expanded one, and other rows are ignored.
          if (pos >= 0 && HasChildRows(fShown[pos]) && fShown[pos].Expanded != (e.KeyCode == Keys.Right))
            ToggleRowByUser(fShown[pos]);
          e.Handled = true;
          return;
        default: return;
      }
      iGRowData row = fShown[Math.Max(0, Math.Min(fShown.Count - 1, target))];
      int col = fCurCell.ColIndex;
      // Keeps the current column, falling back to the tree column or -1 as mouse selection in the
      // row header does.
      if (col < 0 || col >= fCols.Count) col = EffectiveTreeCol == null ? -1 : EffectiveTreeCol.Index;
      if (SetCurCellByUser(row.Index, col, e.Modifiers)) EnsureRowVisible(row);
      e.Handled = true;
    }

    protected override void OnGotFocus(EventArgs e)
    {
      base.OnGotFocus(e);
      // Repaints the whole control when focus is gained or lost.
      Invalidate();
    }

    protected override void OnLostFocus(EventArgs e)
    {
      base.OnLostFocus(e);
      Invalidate();
    }
    #endregion
  }
}
