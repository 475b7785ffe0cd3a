using System;

namespace EvteRio.Windows.iGridLib
{
  public delegate void iGRequestCellToolTipTextEventHandler(object sender, iGRequestCellToolTipTextEventArgs e);

  public delegate void iGAfterRowStateChangedEventHandler(object sender, iGAfterRowStateChangedEventArgs e);

  public delegate void iGRowHdrDoubleClickEventHandler(object sender, iGRowHdrDoubleClickEventArgs e);

  /// <summary>
  /// Asks for the tooltip of the cell under the mouse. Text starts as the cell text when it does
  /// not fit in the cell, else empty; an empty Text shows no tip.
  /// </summary>
  public class iGRequestCellToolTipTextEventArgs : EventArgs
  {
    public iGRequestCellToolTipTextEventArgs(int rowIndex, int colIndex, string text)
    {
      RowIndex = rowIndex;
      ColIndex = colIndex;
      Text = text;
    }

    public int RowIndex { get; }

    public int ColIndex { get; }

    public string Text { get; set; }
  }

  /// <summary>Tells that the user expanded or collapsed a row.</summary>
  public class iGAfterRowStateChangedEventArgs : EventArgs
  {
    public iGAfterRowStateChangedEventArgs(int rowIndex, bool expanded)
    {
      RowIndex = rowIndex;
      Expanded = expanded;
    }

    public int RowIndex { get; }

    public bool Expanded { get; }
  }

  public class iGRowHdrDoubleClickEventArgs : EventArgs
  {
    public iGRowHdrDoubleClickEventArgs(int rowIndex)
    {
      RowIndex = rowIndex;
    }

    public int RowIndex { get; }
  }
}
