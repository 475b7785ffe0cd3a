/*
 * Exposes the grid's current-cell, current-row and selection settings as designer-visible
 * properties, raises the related selection events, and keeps the stored current cell in step when
 * columns or rows are added, removed, cleared or moved. Most color and mode setters follow one
 * pattern: return if the value is unchanged, store it, then repaint either the whole control or
 * only the current cell or row, and only while fRedraw is set. The mode setters also call
 * AdjustSelectionOnModeChanged after storing the new value. Events go through a Do method that
 * passes EventArgs.Empty to a protected virtual On method, which invokes the subscribers. Pairs of
 * ShouldSerialize and Reset methods let the designer compare colors with their default constants.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Resources;
using System.Xml.XPath;
using Microsoft.Win32;

namespace EvteRio.Windows.iGridLib
{  
  public partial class iGrid : System.Windows.Forms.Control, ISupportInitialize
  {
    #region grid members
    #region properties
    #region .............. new in v5.0 (cont.)
    /// <summary>
    /// Repaints only when redrawing is enabled and the grid is in row mode; in cell mode the new
    /// value is stored without any repaint.
    /// </summary>
    [Category("Behavior")]
    [Description("Determines whether to highlight the current cell in row mode.")]
    [DefaultValue(false)]
    public bool RowModeHasCurCell
    {
      get
      {
        return fRowModeHasCurCell;
      }
      set
      {
        if (fRowModeHasCurCell == value) return;
        fRowModeHasCurCell = value;

        if (fRedraw && fRowMode)
		  {
			  Invalidate();
		  }
      }
    }

    /// <summary>
    /// The setter only stores the flag, with no equality check and no repaint, so changing it does
    /// not redraw anything already on screen.
    /// </summary>
    [Description("Determines whether to select the invisible cells when selecting multiple cells (using a combination with the Shift key or mouse pressed move).")]
    [Category("Behavior")]
    [DefaultValue(false)]
    public bool SelectInvisibleCells
    {
      get
      {
        return fSelectInvisibleCells;
      }
      set
      {
        fSelectInvisibleCells = value;
      }
    }

    /// <summary>
    /// The wrapper is built on first access, right after AdjustSelectedCellsCollection has run on
    /// fSelectedCells; later reads return the same cached wrapper and do not call the adjust step
    /// again.
    /// </summary>
    [Browsable(false)]
    public iGSelectedCellsCollection SelectedCells
    {
      get
      {
        if (fSelectedCellsPublicCollection == null)
        {
          AdjustSelectedCellsCollection();
          fSelectedCellsPublicCollection = new iGSelectedCellsCollection(this, fSelectedCells);
        }
        return fSelectedCellsPublicCollection;
      }
    }

    /// <summary>
    /// Same lazy pattern as SelectedCells: AdjustSelectedRowsCollection runs once, before the
    /// wrapper around fSelectedRows is created and cached.
    /// </summary>
    [Browsable(false)]
    public iGSelectedRowsCollection SelectedRows
    {
      get
      {
        if (fSelectedRowsPublicCollection == null)
        {
          AdjustSelectedRowsCollection();
          fSelectedRowsPublicCollection = new iGSelectedRowsCollection(this, fSelectedRows);
        }
        return fSelectedRowsPublicCollection;
      }
    }
    
    /// <summary>
    /// An unchanged value returns early, so assigning the same value never repaints; a real change
    /// repaints only the current cell or row through InvalidateCurrentCellOrRowIfNecessary.
    /// </summary>
    [Description("Determines whether to display the focus rectangle.")]
    [Category("Appearance")]
    [DefaultValue(true)]
    public bool FocusRect
    {
      get
      {
        return fFocusRect;
      }
      set
      {
        if (fFocusRect == value) return;

        fFocusRect = value;
        InvalidateCurrentCellOrRowIfNecessary();
      }

    }

    /// <summary>
    /// Like FocusRect, only the current cell or row area is repainted, and nothing is repainted
    /// when there is no current cell or redrawing is off.
    /// </summary>
    [Description("The first color of the focus rectangle.")]
    [Category("Appearance")]
    public Color FocusRectColor1
    {
      get
      {
        return fFocusRectColor1;
      }

      set
      {
        if (value == fFocusRectColor1) return;

        fFocusRectColor1 = value;
        InvalidateCurrentCellOrRowIfNecessary();
      }
    }

    [Description("The second color of the focus rectangle.")]
    [Category("Appearance")]    
    public Color FocusRectColor2
    {
      get
      {
        return fFocusRectColor2;
      }
      set
      {
        if (value == fFocusRectColor2) return;

        fFocusRectColor2 = value;
        InvalidateCurrentCellOrRowIfNecessary();
      }
    }

    /// <summary>
    /// A change to this color repaints the whole control, while the current cell back color below
    /// repaints only the current cell or row.
    /// </summary>
    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The color of the text in the current cell.")]
    [Category("Appearance")]    
    public Color CurCellForeColor
    {
      get
      {
        return fCurCellForeColor;
      }

      set
      {
        if (fCurCellForeColor == value) return;
        
        fCurCellForeColor = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }
    
    /// <summary>
    /// A change repaints only the current cell or row, plus its row header when that header is
    /// visible.
    /// </summary>
    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The background color of the current cell.")]
    [Category("Appearance")]    
    public Color CurCellBackColor
    {
      get
      {
        return fCurCellBackColor;
      }

      set
      {
        if (value == fCurCellBackColor) return;
        
        fCurCellBackColor = value;
        if (fRedraw)
        {
          InvalidateCurrentCellOrRowIfNecessary();
        }
      }
    }
    
    /// <summary>
    /// The no-focus colors are stored apart from the focused ones; a change to this one repaints
    /// the entire control.
    /// </summary>
    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The color of the text in the current cell when the grid does not have focus.")]
    [Category("Appearance")]    
    public Color CurCellForeColorNoFocus
    {
      get
      {
        return fCurCellForeColorNoFocus;
      }

      set
      {
        if (fCurCellForeColorNoFocus == value) return;
        
        fCurCellForeColorNoFocus = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }
    
    /// <summary>
    /// Like CurCellBackColor, a change repaints only the current cell or row area.
    /// </summary>
    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The background color of the current cell when the grid does not have focus.")]
    [Category("Appearance")]    
    public Color CurCellBackColorNoFocus
    {
      get
      {
        return fCurCellBackColorNoFocus;
      }

      set
      {
        if (value == fCurCellBackColorNoFocus) return;

        fCurCellBackColorNoFocus = value;
        if (fRedraw)
        {
          InvalidateCurrentCellOrRowIfNecessary();
        }
      }
    }
    
    /// <summary>
    /// The selection color setters share one pattern: compare, store, then repaint the whole
    /// control only while fRedraw is set.
    /// </summary>
    [Description("The background color of the selected cells when the grid has focus.")]
    [Category("Appearance")]
    public Color SelCellsBackColor
    {
      get
      {
        return fSelCellsBackColor;
      }

      set
      {
        if (value == fSelCellsBackColor) return;
        
        fSelCellsBackColor = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }

    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The color of the text in the selected cells when the grid has focus.")]
    [Category("Appearance")]    
    public Color SelCellsForeColor
    {
      get
      {
        return fSelCellsForeColor;
      }
      set
      {
        if (value == fSelCellsForeColor) return;
        
        fSelCellsForeColor = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }
    
    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The color of the text in the selected cells when the grid does not have focus.")]
    [Category("Appearance")]    
    public Color SelCellsForeColorNoFocus
    {
      get
      {
        return fSelCellsForeColorNoFocus;
      }
      set
      {
        if (value == fSelCellsForeColorNoFocus) return;
        
        fSelCellsForeColorNoFocus = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }

    [Description("The background color of the selected cells when the grid does not have focus.")]
    [Category("Appearance")]
    public Color SelCellsBackColorNoFocus
    {
      get
      {
        return fSelCellsBackColorNoFocus;
      }

      set
      {
        if (value == fSelCellsBackColorNoFocus) return;
        
        fSelCellsBackColorNoFocus = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }

    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The background color of the selected rows when the grid has focus.")]
    [Category("Appearance")]
    public Color SelRowsBackColor
    {
      get
      {
        return fSelRowsBackColor;
      }

      set
      {
        if (value == fSelRowsBackColor) return;
        
        fSelRowsBackColor = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }

    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The color of the text in the selected rows when the grid has focus.")]
    [Category("Appearance")]
    public Color SelRowsForeColor
    {
      get
      {
        return fSelRowsForeColor;
      }
      set
      {
        if (value == fSelRowsForeColor) return;
        
        fSelRowsForeColor = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }
    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    [Description("The color of the text in the selected rows when the grid does not have focus.")]
    [Category("Appearance")]
    public Color SelRowsForeColorNoFocus
    {
      get
      {
        return fSelRowsForeColorNoFocus;
      }
      set
      {
        if (value == fSelRowsForeColorNoFocus) return;
        
        fSelRowsForeColorNoFocus = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }

    [Description("The background color of the selected rows when the grid does not have focus.")]
    [Category("Appearance")]
    [System.ComponentModel.TypeConverterAttribute("EvteRio.Windows.iGridLib.Design.iGColorEmptyAsNotSetConverter, EvteRio.Windows.iGridLib.iGrid.Design.v5.0, Version=5.0.2.0")]
    public Color SelRowsBackColorNoFocus
    {
      get
      {
        return fSelRowsBackColorNoFocus;
      }

      set
      {
        if (value == fSelRowsBackColorNoFocus) return;
        
        fSelRowsBackColorNoFocus = value;
				if (fRedraw)
				{
					Invalidate();
				}
      }
    }

    /// <summary>
    /// Built from fColHdrDrawnHot and null when that is empty; each read creates a new iGColHdr
    /// object for the stored header row and column indices.
    /// </summary>
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public iGColHdr CurColHdr
    {
      get
      {
        if (fColHdrDrawnHot.IsEmpty) return null;
        return new iGColHdr(this, fColHdrDrawnHot.RowIndex, fColHdrDrawnHot.ColIndex);
      }
    }

    /// <summary>
    /// The getter returns null when no cell is current and otherwise a new iGCell for the stored
    /// indices; assigning null passes (-1, -1) to SetCurCell, which is how the current cell is
    /// cleared.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    public iGCell CurCell
    {
      get
      {
        if (fCurCell.IsEmpty) return null;
        return new iGCell(this, fCurCell.RowIndex, fCurCell.ColIndex);
      }

      set
      {        
        if (value == null)
        {
          SetCurCell(-1, -1);
        }
        else
        {
          SetCurCell(value.RowIndex, value.ColIndex);
        }
      }
    }

    /// <summary>
    /// The current row comes from the current cell's row index, so there is no separate row state;
    /// assigning null passes -1 to SetCurRow.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [Browsable(false)]
    public iGRow CurRow
    {
      get
      {
        if (fCurCell.IsEmpty) return null;
        return new iGRow(this, fCurCell.RowIndex);
      }

      set
      {
        if (value == null)
        {
          SetCurRow(-1);
        }
        else
        {
          SetCurRow(value.Index);
        }
      }
    }

    /// <summary>
    /// The field is stored before AdjustSelectionOnModeChanged, so that step runs with the new mode
    /// already in place; it runs even when redrawing is off, and only the repaint depends on
    /// fRedraw.
    /// </summary>
    [DefaultValue(false)]
    [Description("Determines whether to select by row or by cell.")]
    [Category("Behavior")]
    public bool RowMode
    {
      get
      {
        return fRowMode;
      }
      set
      {
        if (value == fRowMode) return;

        fRowMode = value;
        AdjustSelectionOnModeChanged();
        if (fRedraw)
        {
          Invalidate();
        }
      }
    }

    /// <summary>
    /// Same order as RowMode: store the mode, adjust the selection, then repaint the whole control
    /// if redrawing is on.
    /// </summary>
    [DefaultValue(iGSelectionMode.One)]
    [Description("The method in which cells are selected in the grid.")]
    [Category("Behavior")]
    public iGSelectionMode SelectionMode
    {
      get
      {
        return fSelectionMode;
      }
      set
      {
        if (fSelectionMode == value) return;

        fSelectionMode = value;
        AdjustSelectionOnModeChanged();
        if (fRedraw)
        {
          Invalidate();
        }
      }
    }

    /// <summary>
    /// Only the selected area is repainted, through InvalidateSelected, rather than the whole
    /// control.
    /// </summary>
    [DefaultValue(true)]
    [Description("Determines whether the selected cells should be highlighted.")]
    [Category("Appearance")]
    public bool HighlightSelCells
    {
      get
      {
        return fHighlightSelCells;
      }
      set
      {
        if (value == fHighlightSelCells) return;

        fHighlightSelCells = value;
        if (fRedraw)
        {
          InvalidateSelected();
        }
      }
    }

    /// <summary>
    /// Like HighlightSelCells, a change repaints only the selected area through InvalidateSelected.
    /// </summary>
    [DefaultValue(iGHighlightSelCellItems.None)]
    [Description("Determines whether the images and controls in the selected cells should be highlighted.")]
    [Category("Appearance")]
    public iGHighlightSelCellItems HighlightSelCellItems
    {
      get
      {
        return fHighlightSelCellItems;
      }

      set
      {
        if (value == fHighlightSelCellItems) return;

        fHighlightSelCellItems = value;
        if (fRedraw)
        {
          InvalidateSelected();
        }
      }
    }

    /// <summary>
    /// Changes to this value go through the same store, adjust and repaint sequence as RowMode and
    /// SelectionMode.
    /// </summary>
    [DefaultValue(iGRowSelectionInCellModeTypes.None)]
    [Description("Determines whether and how rows can be selected in cell mode.")]
    [Category("Behavior")]
    public iGRowSelectionInCellModeTypes RowSelectionInCellMode
    {
      get
      {
        return fRowSelectionInCellMode;
      }
      set
      {
        if (value == fRowSelectionInCellMode) return;

        fRowSelectionInCellMode = value;
        AdjustSelectionOnModeChanged();
        if (fRedraw)
        {
          Invalidate();
        }
      }
    }

    #endregion
    #endregion

    #region events
    #region ..............new in v5.0 events
    /// <summary>
    /// SelectionStartChange and SelectionEndChange share one delegate type whose args carry the row
    /// and column of a cell.
    /// </summary>
    [Category("Selection")]
    [Description("Occurs when selection with mouse pressed move is started.")]
    public event iGSelectionStartEndChangeEventHandler SelectionStartChange;

    /// <summary>
    /// Its args carry a Cancel flag that a handler can set for the cell being reached.
    /// </summary>
    [Category("Selection")]
    [Description("Occurs while the selection is changing with mouse pressed move.")]
    public event iGSelectionChangingEventHandler SelectionChanging;

    [Category("Selection")]
    [Description("Occurs when the selection has been changed with mouse pressed move.")]
    public event iGSelectionStartEndChangeEventHandler SelectionEndChange;

    [Category("Selection")]
    [Description("Occurs when the current cell is changed.")]
    public event EventHandler CurCellChanged;

    /// <summary>
    /// Raised through the virtual OnCurCellChangeRequest; the args expose the requested row, column
    /// and KeepSelection value plus a settable Cancel flag.
    /// </summary>
    [Category("Selection")]
    [Description("Occurs when the current cell is about to be changed by the user.")]
    public event iGCurCellChangeRequestEventHandler CurCellChangeRequest;

    [Category("Selection")]
    [Description("Occurs when the current row is changed.")]
    public event EventHandler CurRowChanged;

    [Category("Selection")]
    [Description("Occurs when the current row is about to be changed by the user.")]
    public event iGCurRowChangeRequestEventHandler CurRowChangeRequest;

    /// <summary>
    /// Raised by DoSelectionChanged through the virtual OnSelectionChanged.
    /// </summary>
    [Category("Selection")]
    [Description("Occurs when the selection is changed.")]
    public event EventHandler SelectionChanged;
    #endregion
    #endregion

    #region private parts
    #region methods ...............new in v5.0
    /// <summary>
    /// Adjusts the current cell after count columns starting at colIndex are removed. If the
    /// current column lies inside the removed range, or subtracting count would give a negative
    /// index, the current cell is cleared and CurCellChanged is raised, plus CurRowChanged when the
    /// row index differs after clearing. Otherwise a column to the right moves left by count:
    /// column 7 with columns 2 and 3 removed becomes 5, and this branch raises no event.
    /// </summary>
    private void CurCellOnColRemoved(int colIndex, int count)
    {
      if (fCurCell.ColIndex >= colIndex)
      {
        if (fCurCell.ColIndex < colIndex + count || fCurCell.ColIndex - count < 0)
        {
          // The row is saved before clearing so the comparison after SetCurCellCore can tell
          // whether the current row changed too.
          int prevRow = fCurCell.RowIndex;
          SetCurCellCore(iGCellNavigator.Empty);
          DoCurCellChanged();
          if (prevRow != fCurCell.RowIndex)
          {
            DoCurRowChanged();
          }
        }
        else
        {
          SetCurCellCore(new iGCellNavigator(fCurCell.RowIndex, fCurCell.ColIndex - count));
        }
      }
      // Emptied on every call, whatever happened to the current cell, because removing columns
      // shifts the indices a stored cell may refer to.
      fBeginSelectWithShiftCell = iGCellNavigator.Empty;
    }

    /// <summary>
    /// Inserting count columns at colIndex pushes a current column at or after it right by count:
    /// column 4 with two columns inserted at 3 becomes 6. Columns before colIndex keep their index,
    /// and no event is raised.
    /// </summary>
    private void CurCellOnColAdded(int colIndex, int count)
    {
      if (fCurCell.ColIndex >= colIndex)
      {
        SetCurCellCore(new iGCellNavigator(fCurCell.RowIndex, fCurCell.ColIndex + count));
      }
      fBeginSelectWithShiftCell = iGCellNavigator.Empty;
    }

    /// <summary>
    /// Once all rows are gone no cell can remain current, so both the current cell and
    /// fBeginSelectWithShiftCell are set to empty; this method raises no change event.
    /// </summary>
    private void CurCellOnRowsClear()
    {
      SetCurCellCore(iGCellNavigator.Empty);
      fBeginSelectWithShiftCell = iGCellNavigator.Empty;
    }

    /// <summary>
    /// Remaps the current row after a block of count rows starting at srcIndex is moved so that its
    /// first row lands at dstIndex; the column never changes. A row inside the block keeps its
    /// offset: with srcIndex 2, count 3 and dstIndex 6, row 3 becomes 7. When moving down, the rows
    /// after the block up to dstIndex + count - 1 close the gap, so row 6 becomes 3. When moving
    /// up, rows from dstIndex to srcIndex - 1 make room: with srcIndex 6, count 2 and dstIndex 1,
    /// row 3 becomes 5. All other rows keep their index.
    /// </summary>
    private void CurCellAfterRowsMove(int srcIndex, int count, int dstIndex)
    {
      // An empty current cell has nothing to remap, so the method does nothing.
      if (!fCurCell.IsEmpty)
      {
        // Rows inside the moved block are handled first, so the two shift branches below only see
        // rows outside it.
        if (fCurCell.RowIndex >= srcIndex && fCurCell.RowIndex < srcIndex + count)
        {
          SetCurCellCore(new iGCellNavigator(dstIndex + fCurCell.RowIndex - srcIndex, fCurCell.ColIndex));
        }
        else if (srcIndex < dstIndex)
        {
          if (fCurCell.RowIndex > srcIndex && fCurCell.RowIndex < dstIndex + count)
          {
            SetCurCellCore(new iGCellNavigator(fCurCell.RowIndex - count, fCurCell.ColIndex));
          }
        }
        else if (fCurCell.RowIndex < srcIndex && fCurCell.RowIndex >= dstIndex)
        {
          SetCurCellCore(new iGCellNavigator(fCurCell.RowIndex + count, fCurCell.ColIndex));
        }
      }
    }

    /// <summary>
    /// Repaints the smallest area that shows the current cell: its row header when visible, then
    /// the whole row in row mode or just the cell otherwise. It returns at once when redrawing is
    /// off or no cell is current, so callers need not check either.
    /// </summary>
    private void InvalidateCurrentCellOrRowIfNecessary()
    {
      if (!fRedraw || fCurCell.IsEmpty) return;

      if (fRowHeader.Visible)
      {
        Invalidate(GetRowHdrBounds(fCurCell.RowIndex));
      }
          
      if (fRowMode)
        InvalidateRow(fCurCell.RowIndex);
      else
        InvalidateCell(fCurCell.RowIndex, fCurCell.ColIndex);
    }

    /// <summary>
    /// Returns -1 when no cell is current, otherwise the value GetColOrder gives for the current
    /// column.
    /// </summary>
    private int GetCurCellColOrder()
    {
      if (fCurCell.IsEmpty) return -1;

      return GetColOrder(fCurCell.ColIndex);
    }

    /// <summary>
    /// The Do methods pass EventArgs.Empty to the virtual On methods, so a derived grid that
    /// overrides OnSelectionChanged must call the base method for subscribers to be notified.
    /// </summary>
    private void DoSelectionChanged()
    {
      OnSelectionChanged(EventArgs.Empty);
    }

    protected virtual void OnSelectionChanged(EventArgs e)
    {
      if (SelectionChanged != null)
      {
        SelectionChanged(this, e);
      }
    }

    /// <summary>
    /// Internal rather than private, so other types in the assembly can raise CurCellChanged
    /// through it.
    /// </summary>
    internal void DoCurCellChanged()
    {
      OnCurCellChanged(EventArgs.Empty);
    }

    protected virtual void OnCurCellChanged(EventArgs e)
    {
      if (CurCellChanged != null)
      {
        CurCellChanged(this, e);
      }
    }

    /// <summary>
    /// Handlers receive the caller's args object, so after this returns the caller can read
    /// whatever Cancel value a handler set.
    /// </summary>
    protected virtual void OnCurCellChangeRequest(iGCurCellChangeRequestEventArgs e)
    {
      if (CurCellChangeRequest != null)
      {
        CurCellChangeRequest(this, e);
      }
    }

    private void DoCurRowChanged()
    {
      OnCurRowChanged(EventArgs.Empty);
    }

    protected virtual void OnCurRowChanged(EventArgs e)
    {
      if (CurRowChanged != null)
      {
        CurRowChanged(this, e);
      }
    }

    /// <summary>
    /// Works like OnCurCellChangeRequest: handlers may set Cancel on the same args object the
    /// caller then reads.
    /// </summary>
    protected virtual void OnCurRowChangeRequest(iGCurRowChangeRequestEventArgs e)
    {
      if (CurRowChangeRequest != null)
      {
        CurRowChangeRequest(this, e);
      }
    }

    /// <summary>
    /// The designer finds ShouldSerialize methods by naming convention and writes a color into
    /// generated code only when its method returns true, which here means the color differs from
    /// its default constant.
    /// </summary>
    private bool ShouldSerializeFocusRectColor1()
    {
      return fFocusRectColor1 != cDefaultFocusRectColor1;
    }

    private bool ShouldSerializeFocusRectColor2()
    {
      return fFocusRectColor2 != cDefaultFocusRectColor2;
    }

    private bool ShouldSerializeCurCellBackColor()
    {
      return fCurCellBackColor != cDefaultCurCellBackColor;
    }

    private bool ShouldSerializeCurCellForeColor()
    {
      return fCurCellForeColor != cDefaultCurCellForeColor;
    }

    private bool ShouldSerializeCurCellBackColorNoFocus()
    {
      return fCurCellBackColorNoFocus != cDefaultCurCellBackColorNoFocus;
    }

    private bool ShouldSerializeCurCellForeColorNoFocus()
    {
      return fCurCellForeColorNoFocus != cDefaultCurCellForeColorNoFocus;
    }
    
    private bool ShouldSerializeSelCellsBackColor()
    {
      return fSelCellsBackColor != cDefaultSelCellsBackColor;
    }

    private bool ShouldSerializeSelCellsForeColor()
    {
      return fSelCellsForeColor != cDefaultSelCellsForeColor;
    }

    private bool ShouldSerializeSelCellsBackColorNoFocus()
    {
      return fSelCellsBackColorNoFocus != cDefaultSelCellsBackColorNoFocus;
    }

    private bool ShouldSerializeSelCellsForeColorNoFocus()
    {
      return fSelCellsForeColorNoFocus != cDefaultSelCellsForeColorNoFocus;
    }

    private bool ShouldSerializeSelRowsBackColor()
    {
      return fSelRowsBackColor != cDefaultSelRowsBackColor;
    }

    private bool ShouldSerializeSelRowsForeColor()
    {
      return fSelRowsForeColor != cDefaultSelRowsForeColor;
    }

    private bool ShouldSerializeSelRowsBackColorNoFocus()
    {
      return fSelRowsBackColorNoFocus != cDefaultSelRowsBackColorNoFocus;
    }

    private bool ShouldSerializeSelRowsForeColorNoFocus()
    {
      return fSelRowsForeColorNoFocus != cDefaultSelRowsForeColorNoFocus;
    }

    /// <summary>
    /// Reset methods write the default constant straight into the field and bypass the setter, so
    /// no repaint is triggered.
    /// </summary>
    private void ResetFocusRectColor1()
    {
      fFocusRectColor1 = cDefaultFocusRectColor1;
    }

    private void ResetFocusRectColor2()
    {
      fFocusRectColor2 = cDefaultFocusRectColor2;
    }

    private void ResetSelCellsBackColor()
    {
      fSelCellsBackColor = cDefaultSelCellsBackColor;
    }

    private void ResetSelCellsBackColorNoFocus()
    {
      fSelCellsBackColorNoFocus = cDefaultSelCellsBackColorNoFocus;
    }

    private void ResetSelCellsForeColor()
    {
      fSelCellsForeColor = cDefaultSelCellsForeColor;
    }

    private void ResetSelCellsForeColorNoFocus()
    {
      fSelCellsForeColorNoFocus = cDefaultSelCellsForeColorNoFocus;
    }

    private void ResetSelRowsBackColor()
    {
      fSelRowsBackColor = cDefaultSelRowsBackColor;
    }

    private void ResetSelRowsBackColorNoFocus()
    {
      fSelRowsBackColorNoFocus = cDefaultSelRowsBackColorNoFocus;
    }

    private void ResetSelRowsForeColor()
    {
      fSelRowsForeColor = cDefaultSelRowsForeColor;
    }

    private void ResetSelRowsForeColorNoFocus()
    {
      fSelRowsForeColorNoFocus = cDefaultSelRowsForeColorNoFocus;
    }
    #endregion
    #endregion
    #endregion

    #region sheet members
    #region private parts
    #region methods ...............new in v5.0
    /// <summary>
    /// A key counts as valid only when it is non-null and has at least one character.
    /// </summary>
    private bool IsKeyValid(string key)
    {
      return key != null && key.Length > 0;
    }

    /// <summary>
    /// Looks up the row data for the index and tests its type; the overloads chain from index to
    /// row data to row type.
    /// </summary>
    private bool IsGroupRow(int rowIndex)
    {
      return IsGroupRow(GetRowDataInternal(rowIndex));
    }

    private bool IsGroupRow(iGRowData rowData)
    {
      return IsGroupRow(rowData.Type);
    }

    /// <summary>
    /// Both automatic and manual group rows count, and any other row type returns false.
    /// </summary>
    private bool IsGroupRow(iGRowType rowType)
    {
      return rowType == iGRowType.AutoGroupRow || rowType == iGRowType.ManualGroupRow;
    }
    #endregion
    #endregion
    #endregion
  }
}
