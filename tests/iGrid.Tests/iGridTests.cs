/*
 * xUnit tests that drive the grid in memory, with no form shown, covering tree collapsing, mouse
 * hits on tree and scroll bar buttons, key lookup, row identity, text formatting, sorting and
 * current-row events. TestGrid calls the protected mouse handlers directly and computes cell
 * centers from the layout rules of the painting code. MakeTree builds the five-row tree that most
 * tests share.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using EvteRio.Windows.iGridLib;
using Xunit;

namespace iGrid.Tests
{
  /// <summary>A grid that takes mouse input from the test.</summary>
  internal class TestGrid : EvteRio.Windows.iGridLib.iGrid
  {
    /// <summary>
    /// Raises down, up and click in that order, as a real click would.
    /// </summary>
    public void MouseClickAt(int x, int y)
    {
      MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, x, y, 0);
      OnMouseDown(e);
      OnMouseUp(e);
      OnMouseClick(e);
    }

    public void MouseDoubleClickAt(int x, int y)
    {
      OnMouseDoubleClick(new MouseEventArgs(MouseButtons.Left, 2, x, y, 0));
    }

    /// <summary>The middle of a cell of the first rows (no scrolling, no row header, flat border).</summary>
    public Point CellCenter(int row, int col)
    {
      // Starts after the one-pixel flat border. The y value adds the header height, Font.Height +
      // 6, and whole default-height rows, so it holds only while no rows above are hidden and
      // nothing is scrolled.
      int x = 1;
      for (int c = 0; c < col; c++) x += Cols[c].Width;
      return new Point(x + Cols[col].Width / 2, 1 + Font.Height + 6 + row * DefaultRow.Height + DefaultRow.Height / 2);
    }
  }

  public class iGridTests
  {
    /// <summary>A tree: root (0), title (1) with two items (2), second title (1).</summary>
    private static TestGrid MakeTree()
    {
      // Two columns and five rows with levels 0,1,2,2,1, so row 0 and row 1 have children and rows
      // 2, 3 and 4 do not.
      TestGrid grid = new TestGrid { Size = new Size(300, 200) };
      grid.Cols.Add("Name", "Name");
      grid.Cols.Add("Qty", "Quantity");
      int[] levels = { 0, 1, 2, 2, 1 };
      foreach (int level in levels)
      {
        iGRow row = grid.Rows.Add();
        row.Level = level;
        row.Cells["Name"].Value = "L" + level;
      }
      return grid;
    }

    [Fact]
    public void CollapsingARowHidesTheDeeperRowsBelowItAndTreeButtonReadsAsFlags()
    {
      TestGrid grid = MakeTree();
      grid.Rows[1].Expanded = false;

      // Only the rows deeper than the collapsed row 1 are hidden; row 4 at the same level stays
      // visible.
      Assert.False(grid.Rows[2].VisibleUnderGrouping);
      Assert.False(grid.Rows[3].VisibleUnderGrouping);
      Assert.True(grid.Rows[4].VisibleUnderGrouping);
      // Expanded with children reads as Minus, collapsed with children as Visible, and no children
      // as Hidden.
      Assert.Equal(iGTreeButtonState.Minus, grid.Rows[0].TreeButton);
      Assert.Equal(iGTreeButtonState.Visible, grid.Rows[1].TreeButton);
      Assert.Equal(iGTreeButtonState.Hidden, grid.Rows[4].TreeButton);

      grid.Rows[1].TreeButton = iGTreeButtonState.Visible | iGTreeButtonState.Expanded;
      Assert.True(grid.Rows[3].VisibleUnderGrouping);
      grid.Rows[0].TreeButton = iGTreeButtonState.VisibleAndCollapsed;
      Assert.False(grid.Rows[4].VisibleUnderGrouping);
      // Hidden leaves the children shown: nobody could open them.
      grid.Rows[0].TreeButton = iGTreeButtonState.Hidden;
      Assert.True(grid.Rows[0].Expanded);
    }

    [Fact]
    public void TreeButtonClickAndCollapseAllButtonRaiseAfterRowStateChanged()
    {
      TestGrid grid = MakeTree();
      // Keeping the vertical bar on makes the custom button column appear even though five rows
      // fit.
      grid.VScrollBar.Visibility = iGScrollBarVisibility.Always;
      grid.VScrollBar.CustomButtons.AddRange(new[] {
        new iGScrollBarCustomButton(iGScrollBarCustomButtonAlign.TopLeft, iGActions.TreeCollapseAll, -1, "Collapse all", true, null) });
      List<int> changed = new List<int>();
      grid.AfterRowStateChanged += (s, e) => changed.Add(e.RowIndex);

      // The +/- button of row 1 sits after one level of indent in the first column.
      Point cell = grid.CellCenter(1, 0);
      // The x value is the border pixel plus offsets into row 1's button.
      grid.MouseClickAt(1 + 2 + grid.LevelIndent + 4, cell.Y);
      Assert.False(grid.Rows[1].Expanded);
      Assert.Equal(new[] { 1 }, changed);
      // Clicking the tree button changes expansion without making the row current.
      Assert.Null(grid.CurRow);
      // The collapsed rows 2 and 3 take no place: the third line shown is row 4.
      Point third = grid.CellCenter(2, 1);
      grid.MouseClickAt(third.X, third.Y);
      Assert.Equal(4, grid.CurRow.Index);

      changed.Clear();
      int vw = SystemInformation.VerticalScrollBarWidth;
      // The center of the first custom button square, at the top right inside the border.
      grid.MouseClickAt(grid.Width - 1 - vw / 2, 1 + vw / 2);
      Assert.False(grid.Rows[0].Expanded);
      // Only row 0 is reported after Collapse all.
      Assert.Equal(new[] { 0 }, changed);
    }

    [Fact]
    public void ColumnsAndCellsAreFoundByKeyAndRowsKeepTheirIdentity()
    {
      TestGrid grid = MakeTree();
      grid.Cells[2, "Qty"].Value = 7;
      Assert.Equal(7, grid.Rows[2].Cells[1].Value);
      // Column keys are case-sensitive, and adding a duplicate key throws.
      Assert.Throws<ArgumentException>(() => grid.Cols["qty"]);
      Assert.Throws<ArgumentException>(() => grid.Cols.Add("Qty", "again"));

      iGRow third = grid.Rows[2];
      iGRow inserted = grid.Rows.Insert(0);
      Assert.Equal(0, inserted.Index);
      // Inserting at 0 shifts the existing rows down, and row objects keep tracking their new
      // index.
      Assert.Equal(3, third.Index);
      grid.Rows.RemoveAt(3);
      // A removed row reports index -1, and the count is back to 5 after one insert and one
      // remove.
      Assert.Equal(-1, third.Index);
      Assert.Equal(5, grid.Rows.Count);

      // A column copied into another grid keeps key and text and gets styles of its own.
      grid.Cols["Qty"].CellStyle.FormatString = "{0:n1}";
      iGCol copy = new TestGrid().Cols.Add(grid.Cols["Qty"].Pattern);
      Assert.Equal("Quantity", copy.Text);
      copy.CellStyle.FormatString = "{0:n3}";
      Assert.Equal("{0:n1}", grid.Cols["Qty"].CellStyle.FormatString);

      grid.Cols.Clear();
      Assert.Equal(0, grid.Cols.Count);
      Assert.Throws<ArgumentException>(() => grid.Cells[0, "Name"]);
    }

    [Fact]
    public void TextIsTheValueFormattedWithTheColumnStyleAndNeverNull()
    {
      CultureInfo saved = Thread.CurrentThread.CurrentCulture;
      // Invariant culture fixes the group and decimal separators for the n2 format; the previous
      // culture is restored in finally.
      Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
      try
      {
        TestGrid grid = MakeTree();
        iGCol qty = grid.Cols["Qty"];
        qty.CellStyle.FormatString = "{0:n2}";
        grid.Cells[0, "Qty"].Value = 1234.5;
        Assert.Equal("1,234.50", grid.Cells[0, "Qty"].Text);

        // An unset value reads as null, and its text is an empty string, not null.
        Assert.Null(grid.Cells[1, "Qty"].Value);
        Assert.Equal("", grid.Cells[1, "Qty"].Text);
        qty.DefaultCellValue = "";
        Assert.Equal("", grid.Cells[1, "Qty"].Value);
        grid.Cells[1, "Qty"].Value = null;
        Assert.Equal("", grid.Cells[1, "Qty"].Text);
      }
      finally
      {
        Thread.CurrentThread.CurrentCulture = saved;
      }
    }

    [Fact]
    public void SortOrdersRowsByTheSortObjectColumnsAndKeepsTheCurrentRow()
    {
      TestGrid grid = new TestGrid();
      grid.Cols.Add("Key", "Key");
      grid.Cols.Add("Name", "Name");
      object[] keys = { 10, 2, null, 2.5, 2 };
      for (int i = 0; i < keys.Length; i++)
      {
        iGRow row = grid.Rows.Add();
        row.Cells["Key"].Value = keys[i];
        row.Cells["Name"].Value = "r" + i;
      }
      grid.SetCurRow(0);

      grid.SortObject.Add("Key");
      grid.Sort();
      string[] names = new string[5];
      for (int i = 0; i < 5; i++) names[i] = grid.Cells[i, "Name"].Text;
      // Null sorts first, and the two equal keys 2 keep their original order (r1 before r4), then
      // 2.5 and 10.
      Assert.Equal(new[] { "r2", "r1", "r4", "r3", "r0" }, names);
      // The current row follows its row, r0, to its new index 4.
      Assert.Equal("r0", grid.Cells[grid.CurRow.Index, "Name"].Text);

      grid.Cols["Key"].SortOrder = iGSortOrder.Descending;
      grid.Sort();
      Assert.Equal("r0", grid.Cells[0, "Name"].Text);
    }

    [Fact]
    public void ClickMakesTheRowCurrentAndSelectedAndRaisesCellClick()
    {
      TestGrid grid = MakeTree();
      grid.RowMode = true;
      int curRowChanged = 0;
      iGCellClickEventArgs click = null;
      grid.CurRowChanged += (s, e) => curRowChanged++;
      grid.CellClick += (s, e) => click = e;

      Point p = grid.CellCenter(2, 1);
      grid.MouseClickAt(p.X, p.Y);
      Assert.Equal(2, grid.CurRow.Index);
      Assert.True(grid.Rows[2].Selected);
      Assert.Equal(1, curRowChanged);
      Assert.Equal(2, click.RowIndex);
      Assert.Equal(1, click.ColIndex);
      int doubleClicked = -1;
      grid.CellDoubleClick += (s, e) => doubleClicked = e.RowIndex;
      grid.MouseDoubleClickAt(p.X, p.Y);
      Assert.Equal(2, doubleClicked);

      // Selecting a row makes it current; clearing the current row keeps the selection.
      grid.Rows[4].Selected = true;
      // Selecting row 4 makes it current and, in row mode, drops the earlier selection of row 2.
      Assert.Equal(4, grid.CurRow.Index);
      Assert.False(grid.Rows[2].Selected);
      grid.CurRow = null;
      Assert.Null(grid.CurRow);
      Assert.True(grid.Rows[4].Selected);
      // One change from the click, one from selecting row 4 and one from clearing the current row.
      Assert.Equal(3, curRowChanged);

      // Removing the current row clears it and says so.
      grid.SetCurRow(3);
      grid.Rows.RemoveAt(3);
      Assert.Null(grid.CurRow);
      // SetCurRow(3) and then the removal of the current row each add one change.
      Assert.Equal(5, curRowChanged);
    }
  }
}
