/*
 * Lays out and paints the grid: it works out which rows are shown, given collapsed tree rows and
 * hidden rows, and where each shown row sits in the scrollable content. It then places the two
 * scroll bars and the column of custom buttons, and draws cells, grid lines, tree lines, headers
 * and the border. EnsureLayout rebuilds fShown and fShownTop only when fLayoutDirty is set. Every
 * geometry helper and OnPaint calls EnsureLayout, directly or through ShownPos, before reading
 * those lists. Content positions become client positions by adding the cells area origin and
 * subtracting fScrollX and fScrollY. All the painting runs from OnPaint.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>Layout, scrolling and painting.</summary>
  public partial class iGrid
  {
    /// <summary>
    /// Pixel size of the square +/- tree button, drawn by TreeButtonRect and DrawTreeParts.
    /// </summary>
    private const int cTreeButtonSize = 9;
    private const int cTreeButtonSpace = 14;
    /// <summary>
    /// Side of the square check box drawn in check box cells.
    /// </summary>
    private const int cCheckSize = 13;

    /// <summary>
    /// Starts true so the first paint or geometry query builds the layout; OnResize sets it again.
    /// </summary>
    private bool fLayoutDirty = true;
    private int fScrollX;
    /// <summary>
    /// Content offsets of the view; LayoutScrollBars and SetScrollY keep them within 0 to content
    /// size minus view size.
    /// </summary>
    private int fScrollY;
    /// <summary>The rows on screen when scrolled there, in row order, with their tops in the content.</summary>
    private readonly List<iGRowData> fShown = new List<iGRowData>();
    /// <summary>
    /// Runs parallel to fShown: fShownTop[i] is the content y of fShown[i], the sum of the heights
    /// of the shown rows before it.
    /// </summary>
    private readonly List<int> fShownTop = new List<int>();
    private int fContentHeight;
    private int fContentWidth;
    /// <summary>
    /// Client rectangle of the scrollable cells, below the column header and right of the row
    /// header, without the scroll bars.
    /// </summary>
    private Rectangle fCellsArea;
    /// <summary>
    /// Client rectangle of the custom scroll bar buttons, stacked above the vertical bar; empty
    /// when that bar is hidden.
    /// </summary>
    private Rectangle fButtonsArea;
    private System.Windows.Forms.VScrollBar fVBar;
    private HScrollBar fHBar;
    /// <summary>
    /// Set while LayoutScrollBars writes bar values, so the ValueChanged handlers do not feed those
    /// writes back into the scroll offsets.
    /// </summary>
    private bool fSettingBars;

    #region layout
    private void InitScrollBars()
    {
      fVBar = new System.Windows.Forms.VScrollBar { Visible = false, TabStop = false };
      fHBar = new HScrollBar { Visible = false, TabStop = false };
      // A user scroll only copies the bar value and repaints; the layout itself does not change.
      fVBar.ValueChanged += delegate { if (!fSettingBars) { fScrollY = fVBar.Value; Invalidate(); } };
      fHBar.ValueChanged += delegate { if (!fSettingBars) { fScrollX = fHBar.Value; Invalidate(); } };
      Controls.Add(fVBar);
      Controls.Add(fHBar);
    }

    private int BorderWidth { get { return fBorderStyle == iGBorderStyle.Flat ? 1 : 0; } }

    /// <summary>
    /// Six pixels of padding around one line of the grid font; zero when the header is hidden.
    /// </summary>
    private int HeaderHeight { get { return Header.Visible ? Font.Height + 6 : 0; } }

    private int RowHdrWidth { get { return fRowHeader.Visible ? fRowHeader.Width : 0; } }

    /// <summary>
    /// Client area inside the one-pixel flat border, or the whole client area for other border
    /// styles.
    /// </summary>
    private Rectangle InnerRect
    {
      get { return Rectangle.Inflate(ClientRectangle, -BorderWidth, -BorderWidth); }
    }

    /// <summary>Finds the shown rows (a collapsed row hides the deeper rows after it) and places the scroll bars.</summary>
    private void EnsureLayout()
    {
      // The flag is cleared before rebuilding, so a call made during the rebuild returns at once.
      if (!fLayoutDirty) return;
      fLayoutDirty = false;
      fShown.Clear();
      fShownTop.Clear();
      int y = 0;
      // Level at or below which rows are shown again; rows deeper than the last collapsed row are
      // skipped. With levels 0,1,2,2,1 and row 1 collapsed, rows 2 and 3 are skipped, row 4 resets
      // the limit, and the shown rows are 0, 1 and 4.
      int hideBelow = int.MaxValue;
      foreach (iGRowData row in fRows)
      {
        // A skipped row leaves hideBelow unchanged, so rows at any depth below a collapsed row
        // stay hidden.
        if (row.Level > hideBelow) continue;
        // The limit is updated before the visibility check, so a collapsed row still hides its
        // children when it is hidden itself.
        hideBelow = row.Expanded ? int.MaxValue : row.Level;
        if (!row.Visible || row.Height <= 0) continue;
        fShown.Add(row);
        fShownTop.Add(y);
        y += row.Height;
      }
      fContentHeight = y;
      fContentWidth = 0;
      // Content width is the sum of the widths of the visible columns.
      foreach (iGColPattern col in fCols)
        if (col.Visible) fContentWidth += col.Width;
      LayoutScrollBars();
    }

    private void LayoutScrollBars()
    {
      Rectangle inner = InnerRect;
      int top = inner.Top + HeaderHeight;
      int left = inner.Left + RowHdrWidth;
      int vw = SystemInformation.VerticalScrollBarWidth;
      int hh = SystemInformation.HorizontalScrollBarHeight;
      bool always = VScrollBar.Visibility == iGScrollBarVisibility.Always;
      bool needV = always, needH = false;
      // Two passes, because each bar takes space from the other. For example, a vertical bar can
      // make wide content overflow the width, and the horizontal bar that follows can make the
      // rows overflow the height.
      for (int pass = 0; pass < 2; pass++)
      {
        needV = always || fContentHeight > inner.Bottom - top - (needH ? hh : 0);
        needH = fContentWidth > inner.Right - left - (needV ? vw : 0);
      }
      fCellsArea = new Rectangle(left, top, Math.Max(0, inner.Right - (needV ? vw : 0) - left),
                                 Math.Max(0, inner.Bottom - (needH ? hh : 0) - top));
      // Custom buttons are squares with sides as wide as the vertical bar, stacked from the top of
      // the bar column, and the bar starts below them.
      int buttons = needV ? VScrollBar.CustomButtons.Items.Count * vw : 0;
      fButtonsArea = needV ? new Rectangle(inner.Right - vw, inner.Top, vw, buttons) : Rectangle.Empty;
      // Clamps the offsets after a resize. When the content is smaller than the view, the Min
      // result is negative and Max brings it to 0.
      fScrollY = Math.Max(0, Math.Min(fScrollY, fContentHeight - fCellsArea.Height));
      fScrollX = Math.Max(0, Math.Min(fScrollX, fContentWidth - fCellsArea.Width));

      // Guards the bar updates so that Value changes made here do not run the handlers from
      // InitScrollBars.
      fSettingBars = true;
      try
      {
        fVBar.Visible = needV;
        if (needV)
        {
          fVBar.Bounds = new Rectangle(inner.Right - vw, inner.Top + buttons, vw,
                                       Math.Max(0, inner.Bottom - (needH ? hh : 0) - inner.Top - buttons));
          // A small step of one default row height, at least 1 pixel.
          SetBar(fVBar, fContentHeight, fCellsArea.Height, fScrollY, Math.Max(1, DefaultRow.Height));
        }
        fHBar.Visible = needH;
        if (needH)
        {
          fHBar.Bounds = new Rectangle(inner.Left, inner.Bottom - hh, inner.Width - (needV ? vw : 0), hh);
          // A horizontal small step is a fixed 20 pixels.
          SetBar(fHBar, fContentWidth, fCellsArea.Width, fScrollX, 20);
        }
      }
      finally
      {
        fSettingBars = false;
      }
    }

    /// <summary>
    /// With Maximum set to content - 1 and LargeChange set to view, the largest value a WinForms
    /// scroll bar lets the user reach is content - view, the same limit the scroll offsets are
    /// clamped to. The bar is disabled when everything fits.
    /// </summary>
    private static void SetBar(ScrollBar bar, int content, int view, int value, int small)
    {
      bar.Enabled = content > view;
      bar.Minimum = 0;
      bar.LargeChange = Math.Max(1, view);
      bar.SmallChange = small;
      bar.Maximum = Math.Max(0, content - 1);
      bar.Value = Math.Max(0, Math.Min(value, bar.Maximum));
    }

    /// <summary>
    /// Scrolls the content vertically to a clamped offset. It does nothing when the offset is
    /// unchanged; otherwise LayoutScrollBars pushes the new value into the bar under the
    /// fSettingBars guard.
    /// </summary>
    private void SetScrollY(int value)
    {
      EnsureLayout();
      value = Math.Max(0, Math.Min(value, fContentHeight - fCellsArea.Height));
      if (value == fScrollY) return;
      fScrollY = value;
      LayoutScrollBars();
      Invalidate();
    }

    protected override void OnResize(EventArgs e)
    {
      // Only marks the layout stale; the work is done by the next EnsureLayout, usually during the
      // repaint asked for here.
      fLayoutDirty = true;
      base.OnResize(e);
      Invalidate();
    }

    protected override void OnFontChanged(EventArgs e)
    {
      base.OnFontChanged(e);
      LayoutChanged();
    }

    /// <summary>The position of the row among the shown rows, or -1.</summary>
    private int ShownPos(int rowIndex)
    {
      EnsureLayout();
      int lo = 0, hi = fShown.Count - 1;
      while (lo <= hi)
      {
        int mid = (lo + hi) / 2;
        int index = fShown[mid].Index;
        if (index == rowIndex) return mid;
        if (index < rowIndex) lo = mid + 1; else hi = mid - 1;
      }
      return -1;
    }

    /// <summary>
    /// Client bounds of a shown row across the full cells width; Rectangle.Empty if the row is not
    /// shown. Rows scrolled out of view get bounds outside the cells area, not an empty rectangle.
    /// </summary>
    private Rectangle GetRowBounds(int rowIndex)
    {
      int pos = ShownPos(rowIndex);
      if (pos < 0) return Rectangle.Empty;
      return new Rectangle(fCellsArea.Left, fCellsArea.Top + fShownTop[pos] - fScrollY, fCellsArea.Width, fShown[pos].Height);
    }

    private Rectangle GetRowHdrBounds(int rowIndex)
    {
      Rectangle row = GetRowBounds(rowIndex);
      if (row.IsEmpty || !fRowHeader.Visible) return Rectangle.Empty;
      return new Rectangle(InnerRect.Left, row.Top, RowHdrWidth, row.Height);
    }

    /// <summary>
    /// Sums the widths of the visible columns before col, starting from the scrolled left edge of
    /// the cells.
    /// </summary>
    private int ColLeft(iGColPattern col)
    {
      int x = fCellsArea.Left - fScrollX;
      foreach (iGColPattern c in fCols)
      {
        if (c == col) break;
        if (c.Visible) x += c.Width;
      }
      return x;
    }

    private Rectangle GetCellBounds(int rowIndex, int colIndex)
    {
      Rectangle row = GetRowBounds(rowIndex);
      iGColPattern col = fCols[colIndex];
      if (row.IsEmpty || !col.Visible) return Rectangle.Empty;
      return new Rectangle(ColLeft(col), row.Top, col.Width, row.Height);
    }

    /// <summary>Columns are not moved, so the order of a column is its index.</summary>
    private int GetColOrder(int colIndex)
    {
      return colIndex;
    }

    internal void InvalidateRow(int rowIndex)
    {
      if (!fRedraw) return;
      // A stale layout may place the row wrongly, so the whole control is repainted instead.
      if (fLayoutDirty) { Invalidate(); return; }
      Rectangle r = GetRowBounds(rowIndex);
      if (r.IsEmpty) return;
      // Widened to the left edge of the inner area so that the row header of the row repaints too.
      Invalidate(new Rectangle(InnerRect.Left, r.Top, r.Right - InnerRect.Left, r.Height));
    }

    internal void InvalidateCell(int rowIndex, int colIndex)
    {
      if (!fRedraw) return;
      if (fLayoutDirty) { Invalidate(); return; }
      Rectangle r = GetCellBounds(rowIndex, colIndex);
      if (!r.IsEmpty) Invalidate(r);
    }

    /// <summary>Opens the rows above it, then scrolls so the row is in view.</summary>
    internal void EnsureRowVisible(iGRowData row)
    {
      if (row.Index < 0) return;
      int level = row.Level;
      // Walks up to the nearest earlier row of smaller level, expands it and repeats with that
      // level. For row 3 of levels 0,1,2,2,1 this expands row 1 and then row 0, and stops at level
      // 0.
      for (int i = row.Index - 1; i >= 0 && level > 0; i--)
      {
        if (fRows[i].Level < level)
        {
          SetRowExpanded(fRows[i], true);
          level = fRows[i].Level;
        }
      }
      int pos = ShownPos(row.Index);
      if (pos < 0) return;
      int top = fShownTop[pos];
      // A row above the view is scrolled to the top of the view; a row below it is scrolled up
      // just until its bottom edge meets the view's bottom edge.
      if (top < fScrollY) SetScrollY(top);
      else if (top + row.Height > fScrollY + fCellsArea.Height) SetScrollY(top + row.Height - fCellsArea.Height);
    }
    #endregion

    #region painting
    protected override void OnPaint(PaintEventArgs e)
    {
      EnsureLayout();
      Graphics g = e.Graphics;
      // Painting order: cells clipped to the cells area, then the focus rectangle, then headers,
      // the corner box, custom buttons and border on top with the clip removed.
      g.Clear(BackColor);
      Rectangle inner = InnerRect;
      bool focused = ContainsFocus;

      // -1 when no row is shown; the loop condition pos >= 0 then draws no rows.
      int first = FirstShownAt(fScrollY);
      g.SetClip(fCellsArea);
      for (int pos = first; pos >= 0 && pos < fShown.Count; pos++)
      {
        iGRowData row = fShown[pos];
        int top = fCellsArea.Top + fShownTop[pos] - fScrollY;
        // Rows are in content order, so the first row starting below the view ends the loop.
        if (top >= fCellsArea.Bottom) break;
        int x = fCellsArea.Left - fScrollX;
        foreach (iGColPattern col in fCols)
        {
          if (!col.Visible) continue;
          Rectangle cell = new Rectangle(x, top, col.Width, row.Height);
          // Columns wholly left or right of the cells area are skipped; their widths still advance
          // x.
          if (cell.Right > fCellsArea.Left && cell.Left < fCellsArea.Right) DrawCell(g, row, col, cell, focused);
          x += col.Width;
        }
        DrawGridLines(g, row, top, pos == fShown.Count - 1);
      }
      if (fFocusRect && focused && !fCurCell.IsEmpty)
      {
        Rectangle r = fRowMode || fCurCell.ColIndex < 0 ? GetRowBounds(fCurCell.RowIndex) : GetCellBounds(fCurCell.RowIndex, fCurCell.ColIndex);
        // Stops the focus rectangle at the right edge of the last column rather than at the right
        // edge of the cells area.
        r.Width = Math.Min(r.Width, fCellsArea.Left - fScrollX + fContentWidth - r.X);
        if (r.Width > 0 && r.Height > 0)
          ControlPaint.DrawFocusRectangle(g, new Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1), fFocusRectColor1, fFocusRectColor2);
      }
      g.ResetClip();

      if (Header.Visible) DrawColHeaders(g, inner);
      if (fRowHeader.Visible) DrawRowHeaders(g, inner, first);
      // Fills the corner where the column header and the row header meet.
      if (Header.Visible && fRowHeader.Visible)
        DrawHeaderBox(g, new Rectangle(inner.Left, inner.Top, RowHdrWidth, HeaderHeight), PaintAppearance(Header.Appearance), false);
      DrawCustomButtons(g);
      if (fBorderStyle == iGBorderStyle.Flat)
      {
        using (Pen pen = new Pen(fBorderColor))
          g.DrawRectangle(pen, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1);
      }
      base.OnPaint(e);
    }

    /// <summary>The first shown row reaching below the content position y.</summary>
    private int FirstShownAt(int y)
    {
      int lo = 0, hi = fShown.Count - 1, found = -1;
      while (lo <= hi)
      {
        int mid = (lo + hi) / 2;
        if (fShownTop[mid] + fShown[mid].Height > y) { found = mid; hi = mid - 1; } else lo = mid + 1;
      }
      return found;
    }

    private void DrawCell(Graphics g, iGRowData row, iGColPattern col, Rectangle rect, bool focused)
    {
      iGCellData cell = row.PeekCell(col.Index);
      // Back color precedence: the cell's own color, then the row style, then the column style,
      // then the grid's BackColor. Fore color uses the cell's color or else the grid's ForeColor.
      Color back = cell != null && !cell.BackColor.IsEmpty ? cell.BackColor
        : row.CellStyle != null && !row.CellStyle.BackColor.IsEmpty ? row.CellStyle.BackColor
        : !col.CellStyle.BackColor.IsEmpty ? col.CellStyle.BackColor : BackColor;
      Color fore = cell != null && !cell.ForeColor.IsEmpty ? cell.ForeColor : ForeColor;

      // In row mode only the row's selection counts; in cell mode a selected cell counts as well.
      bool selected = row.Selected || (!fRowMode && cell != null && cell.Selected);
      if (selected && fHighlightSelCells)
      {
        if (fRowMode)
        {
          back = focused ? fSelRowsBackColor : fSelRowsBackColorNoFocus;
          fore = focused ? fSelRowsForeColor : fSelRowsForeColorNoFocus;
        }
        else
        {
          back = focused ? fSelCellsBackColor : fSelCellsBackColorNoFocus;
          fore = focused ? fSelCellsForeColor : fSelCellsForeColorNoFocus;
        }
      }
      // In row mode the cell at the current position gets current-cell colors only when
      // fRowModeHasCurCell is set.
      bool current = row.Index == fCurCell.RowIndex && col.Index == fCurCell.ColIndex && (!fRowMode || fRowModeHasCurCell);
      if (current)
      {
        Color cb = focused ? fCurCellBackColor : fCurCellBackColorNoFocus;
        Color cf = focused ? fCurCellForeColor : fCurCellForeColorNoFocus;
        // Empty current-cell colors keep the selection or style colors.
        if (!cb.IsEmpty) back = cb;
        if (!cf.IsEmpty) fore = cf;
      }
      using (SolidBrush brush = new SolidBrush(back))
        g.FillRectangle(brush, rect);

      Rectangle content = ContentRect(row, col, rect);
      if (col == EffectiveTreeCol) DrawTreeParts(g, row, TreeSpace(row, rect));

      // Check box cells draw only the box, with no image or text; a null state leaves just the
      // background.
      if (IsCheckBoxCell(row, col))
      {
        CheckState? state = GetCheckState(row, col);
        if (state.HasValue)
        {
          ButtonState bs = ButtonState.Flat;
          if (state.Value != CheckState.Unchecked) bs |= ButtonState.Checked;
          // Indeterminate is drawn as Checked plus Inactive, a greyed check.
          if (state.Value == CheckState.Indeterminate) bs |= ButtonState.Inactive;
          ControlPaint.DrawCheckBox(g, CheckBoxRect(content), bs);
        }
        return;
      }

      // Images are drawn only when the index falls within the image list.
      if (cell != null && cell.ImageIndex >= 0 && fImageList != null && cell.ImageIndex < fImageList.Images.Count)
      {
        Size size = fImageList.ImageSize;
        iGContentAlignment align = col.CellStyle.ImageAlign;
        int ix = align == iGContentAlignment.MiddleCenter ? content.X + (content.Width - size.Width) / 2
               : align == iGContentAlignment.TopRight ? content.Right - size.Width : content.X;
        int iy = align == iGContentAlignment.TopRight ? content.Y + 1 : content.Y + (content.Height - size.Height) / 2;
        fImageList.Draw(g, ix, iy, cell.ImageIndex);
        // Left-aligned images push the text right by the image width plus 2 pixels; other
        // alignments let the text overlap the image.
        if (align == iGContentAlignment.TopLeft || align == iGContentAlignment.MiddleLeft)
        {
          content.X += size.Width + 2;
          content.Width = Math.Max(0, content.Width - size.Width - 2);
        }
      }

      string text = GetCellText(row, col);
      if (text.Length > 0)
      {
        Font font = (cell != null ? cell.Font : null) ?? Font;
        Region clip = g.Clip;
        // Text is clipped to the cell as well as to the cells area, and the saved clip is restored
        // for the next cell.
        g.IntersectClip(rect);
        TextRenderer.DrawText(g, text, font, content, fore, TextFlags(col.CellStyle.TextAlign));
        g.Clip = clip;
      }
    }

    private static Rectangle CheckBoxRect(Rectangle content)
    {
      // Centered in the content; the horizontal offset is not allowed below 0, so in a cell
      // narrower than the box it starts at the left edge.
      return new Rectangle(content.X + Math.Max(0, (content.Width - cCheckSize) / 2),
                           content.Y + (content.Height - cCheckSize) / 2, cCheckSize, cCheckSize);
    }

    /// <summary>The +/- button of a row with children, in the space before the tree column text.</summary>
    private static Rectangle TreeButtonRect(Rectangle space)
    {
      // Sits at the left of the tree space, centered vertically.
      return new Rectangle(space.X, space.Y + (space.Height - cTreeButtonSize) / 2, cTreeButtonSize, cTreeButtonSize);
    }

    private void DrawTreeParts(Graphics g, iGRowData row, Rectangle space)
    {
      Rectangle button = TreeButtonRect(space);
      int midX = button.X + cTreeButtonSize / 2;
      int midY = button.Y + cTreeButtonSize / 2;
      Color lineColor = TreeLines.Color;
      if (TreeLines.Visible && !lineColor.IsEmpty && lineColor.A > 0 && row.Level > 0)
      {
        using (Pen pen = new Pen(lineColor) { DashStyle = DashStyle.Dot })
        {
          // The vertical dotted line runs one level indent left of this row's button center, under
          // the parent's button. It reaches the bottom of the row when the next row is as deep or
          // deeper, and otherwise stops at the middle to form an elbow.
          int parentX = midX - fLevelIndent;
          int next = row.Index + 1;
          bool more = next < fRows.Count && fRows[next].Level >= row.Level;
          g.DrawLine(pen, parentX, space.Top, parentX, more ? space.Bottom : midY);
          g.DrawLine(pen, parentX, midY, button.Right, midY);
        }
      }
      // Rows without children get only the dotted lines, with no button.
      if (!HasChildRows(row)) return;
      g.FillRectangle(Brushes.White, button);
      g.DrawRectangle(SystemPens.ControlDark, button);
      // The minus bar, inset 2 pixels from each side of the button; the vertical stroke added when
      // collapsed turns it into a plus.
      g.DrawLine(SystemPens.ControlText, button.X + 2, midY, button.Right - 2, midY);
      if (!row.Expanded) g.DrawLine(SystemPens.ControlText, midX, button.Y + 2, midX, button.Bottom - 2);
    }

    private void DrawGridLines(Graphics g, iGRowData row, int top, bool lastRow)
    {
      iGPenStyle h = lastRow ? GridLines.HorizontalLastRow : GridLines.Horizontal;
      // Drawn on the last pixel row of the row, from the content's left edge to its right edge.
      DrawLine(g, h, fCellsArea.Left - fScrollX, top + row.Height - 1, fCellsArea.Left - fScrollX + fContentWidth - 1, top + row.Height - 1);
      int x = fCellsArea.Left - fScrollX;
      iGColPattern last = null;
      // Finds the last visible column, whose right line uses the VerticalLastCol style.
      foreach (iGColPattern col in fCols) if (col.Visible) last = col;
      foreach (iGColPattern col in fCols)
      {
        if (!col.Visible) continue;
        x += col.Width;
        DrawLine(g, col == last ? GridLines.VerticalLastCol : GridLines.Vertical, x - 1, top, x - 1, top + row.Height - 1);
      }
    }

    private static void DrawLine(Graphics g, iGPenStyle style, int x1, int y1, int x2, int y2)
    {
      // A style with no width or with an empty or fully transparent color draws nothing.
      if (style.Width <= 0 || style.Color.IsEmpty || style.Color.A == 0) return;
      using (Pen pen = new Pen(style.Color, style.Width))
        g.DrawLine(pen, x1, y1, x2, y2);
    }

    private void DrawColHeaders(Graphics g, Rectangle inner)
    {
      // Header strip above the cells area; the clip keeps scrolled headers out of the corner box.
      Rectangle area = new Rectangle(fCellsArea.Left, inner.Top, fCellsArea.Width, HeaderHeight);
      g.SetClip(area);
      int x = fCellsArea.Left - fScrollX;
      foreach (iGColPattern col in fCols)
      {
        if (!col.Visible) continue;
        Rectangle r = new Rectangle(x, inner.Top, col.Width, HeaderHeight);
        x += col.Width;
        // Headers wholly outside the strip are skipped after x advances.
        if (r.Right <= area.Left || r.Left >= area.Right) continue;
        DrawHeaderBox(g, r, PaintAppearance(Header.Appearance), !fColHdrDrawnHot.IsEmpty && fColHdrDrawnHot.ColIndex == col.Index);
        Rectangle text = new Rectangle(r.X + 3, r.Y, Math.Max(0, r.Width - 6), r.Height);
        // Text is inset 3 pixels on each side, and its vertical placement is forced to center
        // whatever the column alignment says.
        TextRenderer.DrawText(g, col.Text, Font, text, SystemColors.ControlText, TextFlags(col.ColHdrStyle.TextAlign) & ~TextFormatFlags.Top | TextFormatFlags.VerticalCenter);
      }
      // Fills the strip to the right of the last column with a blank header box.
      if (x < area.Right)
        DrawHeaderBox(g, new Rectangle(x, inner.Top, area.Right - x, HeaderHeight), PaintAppearance(Header.Appearance), false);
      g.ResetClip();
    }

    private void DrawRowHeaders(Graphics g, Rectangle inner, int first)
    {
      g.SetClip(new Rectangle(inner.Left, fCellsArea.Top, RowHdrWidth, fCellsArea.Height));
      for (int pos = first; pos >= 0 && pos < fShown.Count; pos++)
      {
        int top = fCellsArea.Top + fShownTop[pos] - fScrollY;
        if (top >= fCellsArea.Bottom) break;
        Rectangle r = new Rectangle(inner.Left, top, RowHdrWidth, fShown[pos].Height);
        DrawHeaderBox(g, r, PaintAppearance(fRowHeader.Appearance), false);
        // The current row's header gets a small right-pointing triangle, 4 pixels wide and 8 high,
        // at its center.
        if (fShown[pos].Index == fCurCell.RowIndex)
        {
          int cx = r.X + r.Width / 2, cy = r.Y + r.Height / 2;
          g.FillPolygon(SystemBrushes.ControlText, new[] { new Point(cx - 2, cy - 4), new Point(cx + 2, cy), new Point(cx - 2, cy + 4) });
        }
      }
      g.ResetClip();
    }

    /// <summary>A header left at Default takes the grid's Appearance.</summary>
    private iGControlPaintAppearance PaintAppearance(iGControlPaintAppearance own)
    {
      return own != iGControlPaintAppearance.Default ? own : fAppearance;
    }

    private static void DrawHeaderBox(Graphics g, Rectangle r, iGControlPaintAppearance appearance, bool hot)
    {
      // Zero-size boxes are skipped; a linear gradient brush cannot be built for an empty
      // rectangle.
      if (r.Width <= 0 || r.Height <= 0) return;
      if (appearance == iGControlPaintAppearance.Office2007)
      {
        Color top = hot ? Color.FromArgb(255, 247, 222) : Color.FromArgb(250, 252, 254);
        Color bottom = hot ? Color.FromArgb(255, 215, 140) : Color.FromArgb(220, 230, 243);
        using (LinearGradientBrush brush = new LinearGradientBrush(r, top, bottom, LinearGradientMode.Vertical))
          g.FillRectangle(brush, r);
        using (Pen pen = new Pen(Color.FromArgb(158, 182, 206)))
        {
          g.DrawLine(pen, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1);
          g.DrawLine(pen, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
        }
      }
      else
      {
        g.FillRectangle(hot ? SystemBrushes.ControlLightLight : SystemBrushes.Control, r);
        if (appearance == iGControlPaintAppearance.StyleFlat)
        {
          g.DrawLine(SystemPens.ControlDark, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1);
          g.DrawLine(SystemPens.ControlDark, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
        }
        else
        {
          // Appearances other than Office2007 and StyleFlat get a raised 3D border.
          ControlPaint.DrawBorder3D(g, r, Border3DStyle.RaisedInner);
        }
      }
    }

    /// <summary>
    /// Button i is the square that starts i button widths below the top of the buttons area.
    /// </summary>
    private Rectangle CustomButtonRect(int i)
    {
      int size = fButtonsArea.Width;
      return new Rectangle(fButtonsArea.X, fButtonsArea.Y + i * size, size, size);
    }

    private void DrawCustomButtons(Graphics g)
    {
      if (fButtonsArea.IsEmpty) return;
      List<iGScrollBarCustomButton> buttons = VScrollBar.CustomButtons.Items;
      for (int i = 0; i < buttons.Count; i++)
      {
        Rectangle r = CustomButtonRect(i);
        ControlPaint.DrawButton(g, r, buttons[i].Enabled ? ButtonState.Normal : ButtonState.Inactive);
        int cx = r.X + r.Width / 2, cy = r.Y + r.Height / 2;
        // A valid image index wins; otherwise tree actions get a minus or plus glyph and any other
        // action gets a 3 by 3 dot.
        if (buttons[i].ImageIndex >= 0 && fImageList != null && buttons[i].ImageIndex < fImageList.Images.Count)
        {
          fImageList.Draw(g, cx - fImageList.ImageSize.Width / 2, cy - fImageList.ImageSize.Height / 2, buttons[i].ImageIndex);
        }
        else if (buttons[i].Action == iGActions.TreeExpandAll || buttons[i].Action == iGActions.TreeCollapseAll)
        {
          g.DrawLine(SystemPens.ControlText, cx - 3, cy, cx + 3, cy);
          if (buttons[i].Action == iGActions.TreeExpandAll) g.DrawLine(SystemPens.ControlText, cx, cy - 3, cx, cy + 3);
        }
        else
        {
          g.FillRectangle(SystemBrushes.ControlText, cx - 1, cy - 1, 3, 3);
        }
      }
    }

    private static TextFormatFlags TextFlags(iGContentAlignment align)
    {
      // NoPrefix shows ampersands literally; text stays on one line and is cut with an ellipsis.
      TextFormatFlags flags = TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine | TextFormatFlags.EndEllipsis;
      switch (align)
      {
        case iGContentAlignment.TopRight: return flags | TextFormatFlags.Top | TextFormatFlags.Right;
        case iGContentAlignment.MiddleLeft: return flags | TextFormatFlags.VerticalCenter | TextFormatFlags.Left;
        case iGContentAlignment.MiddleCenter: return flags | TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter;
        // Any alignment not listed is drawn top-left.
        default: return flags | TextFormatFlags.Top | TextFormatFlags.Left;
      }
    }
    #endregion
  }
}
