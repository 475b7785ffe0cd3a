using System;

namespace EvteRio.Windows.iGridLib
{
  /// <summary>How the grid, its headers and scroll bars are painted.</summary>
  /// <remarks>The designers store these by number: 1 is Office2007.</remarks>
  public enum iGControlPaintAppearance
  {
    Default = 0,
    Office2007 = 1,
    StyleFlat = 2
  }

  /// <summary>The frame around the grid. The designers store Flat as 3.</summary>
  public enum iGBorderStyle
  {
    None = 0,
    Flat = 3
  }

  /// <summary>How grid lines are drawn. The designers store FlatGroups as 0.</summary>
  public enum iGGridLinesMode
  {
    FlatGroups = 0
  }

  /// <summary>When the vertical scroll bar is shown. The designers store Always as 1.</summary>
  public enum iGScrollBarVisibility
  {
    /// <summary>Only when the rows do not fit.</summary>
    OnDemand = 0,
    Always = 1
  }

  /// <summary>What a custom scroll-bar button does. The designers store 16 and 17 for expand all and collapse all.</summary>
  public enum iGActions
  {
    /// <summary>No built-in action.</summary>
    CustomAction1 = 1,
    CustomAction2 = 2,
    TreeExpandAll = 16,
    TreeCollapseAll = 17
  }

  public enum iGScrollBarCustomButtonAlign
  {
    /// <summary>Above the scroll arrows of the vertical scroll bar.</summary>
    TopLeft = 0
  }

  /// <summary>
  /// The tree button of a row, as flags. A row shows its button when rows of a deeper level follow
  /// it; Expanded tells whether they are shown. Minus is a visible, expanded button.
  /// </summary>
  [Flags]
  public enum iGTreeButtonState
  {
    Hidden = 0,
    Visible = 1,
    VisibleAndCollapsed = Visible,
    Expanded = 2,
    Minus = Visible | Expanded
  }

  public enum iGSortOrder
  {
    /// <summary>A click on the column header does not sort.</summary>
    None = 0,
    Ascending = 1,
    Descending = 2
  }

  public enum iGContentAlignment
  {
    TopLeft = 1,
    TopRight = 4,
    MiddleLeft = 16,
    MiddleCenter = 32
  }

  public enum iGCellType
  {
    Normal = 0,
    /// <summary>The cell shows a check box for a CheckState or Boolean value.</summary>
    CheckBox = 1
  }

  [Flags]
  public enum iGCellTypeFlags
  {
    None = 0,
    /// <summary>A check box cell also reads strings ("True", "1", "Checked") as its state.</summary>
    CheckStringOption = 1
  }

  public enum iGSelectionMode
  {
    /// <summary>One row or cell at a time; it follows the current row or cell.</summary>
    One = 0,
    /// <summary>Ctrl+click adds or removes, Shift+click selects a range.</summary>
    MultiExtended = 1
  }

  public enum iGHighlightSelCellItems
  {
    None = 0
  }

  public enum iGRowSelectionInCellModeTypes
  {
    None = 0
  }

  public enum iGRowType
  {
    Normal = 0,
    AutoGroupRow = 1,
    ManualGroupRow = 2
  }

  /// <summary>Kept for the designer; rows are always drawn double-buffered.</summary>
  public enum iGRowResizeMode
  {
    DoubleBuffered = 0
  }

  /// <summary>When the column header height is recalculated: it follows the font on resize.</summary>
  public enum iGAutoHeightEvents
  {
    Resize = 0
  }

  /// <summary>The modifier keys held at a mouse event.</summary>
  [Flags]
  public enum iGKeys
  {
    None = 0,
    Shift = 1,
    Control = 2,
    Alt = 4
  }

  /// <summary>A position in the grid, or Empty (row -1).</summary>
  internal struct iGCellNavigator
  {
    public static readonly iGCellNavigator Empty = new iGCellNavigator(-1, -1);

    public readonly int RowIndex;
    public readonly int ColIndex;

    public iGCellNavigator(int rowIndex, int colIndex)
    {
      RowIndex = rowIndex;
      ColIndex = colIndex;
    }

    public bool IsEmpty { get { return RowIndex < 0; } }
  }

  /// <summary>The tip shown for a cell (named by iGCellShowingTipEventArgs).</summary>
  public class iGToolTipBase
  {
  }

  /// <summary>A key extension for a linked value (named by iGLinkedValueChangingEventArgs).</summary>
  public class iGLinkedValueChangingEventArgsKeyExt
  {
  }
}
