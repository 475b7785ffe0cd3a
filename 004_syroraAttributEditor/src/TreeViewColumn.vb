''' <summary>
''' Defines two custom DataGridView column types: one whose cells are edited in a combo box and one
''' whose cells are edited in a tree view. Each column passes a cell to its base constructor, and
''' that cell's EditType tells the grid which editing control to create. The editing control
''' implements IDataGridViewEditingControl and exchanges the cell value with the grid as its Text
''' string. The grid assigns EditingControlDataGridView before editing begins. OnTextChanged then
''' uses that stored grid to mark the current cell dirty. Escape is left to the grid, and every
''' other key is kept by the control.
''' </summary>
Public Class DataGridViewComboOwnColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' The cell passed here becomes the column's CellTemplate, so each new cell added to this
        ' column is cloned from a DataGridViewCombo.
        MyBase.New(New DataGridViewCombo())
    End Sub
End Class

Public Class DataGridViewCombo
    Inherits DataGridViewTextBoxCell

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' The grid creates an instance of this type when a cell of this column enters edit
            ' mode.
            Return GetType(ComboOwn)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Cell values are strings, matching the Text that the editing control hands back.
            Return GetType(String)
        End Get
    End Property


End Class

Friend Class ComboOwn
    Inherits ComboBox
    Implements IDataGridViewEditingControl


    ''' <summary>
    ''' These fields only hold what the grid assigns through the interface properties below.
    ''' </summary>
    Private _dataGridView As DataGridView
    Private _rowIndex As Integer
    Private _valueChanged As Boolean


    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' The colours and the font follow the cell style.
        BackColor = dataGridViewCellStyle.BackColor

        ForeColor = dataGridViewCellStyle.ForeColor

        Font = dataGridViewCellStyle.Font

        ' The drop-down is widened to fit the longest item, but it is never narrowed. For example,
        ' items measuring 80 and 120 pixels with a 17 pixel scroll bar give 137. A DropDownWidth
        ' of 121 then becomes 137, while a width of 200 stays 200.
        Dim maxWidth As Integer = 0
        Dim current_width As Integer = 0

        For i As Integer = 0 To Items.Count - 1
            ' Items are measured in the cell font that was just applied, so the width follows the
            ' cell style. CStr requires every item to be convertible to a string.
            Dim textSize As Size = TextRenderer.MeasureText(CStr(Items(i)), Font)
            ' The scroll bar width is added to leave room for the list's vertical scroll bar
            ' beside the widest entry.
            current_width = textSize.Width + SystemInformation.VerticalScrollBarWidth
            If current_width > maxWidth Then
                maxWidth = current_width
            End If
        Next

        If maxWidth > DropDownWidth Then
            DropDownWidth = maxWidth
        End If
    End Sub

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return _dataGridView
        End Get
        Set(value As DataGridView)
            _dataGridView = value

        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get

            ' The formatted value is the raw typed or selected text, with no parsing or
            ' validation.
            Return Text
        End Get
        Set(value As Object)
            Text = value.ToString()

        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(value As Integer)
            _rowIndex = value

        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return _valueChanged

        End Get
        Set(value As Boolean)
            _valueChanged = value

        End Set
    End Property


    Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Returning False for Escape lets the grid handle the key and cancel the edit. All other
        ' keys, including arrows and Enter, stay with the combo box.
        If keyData = Keys.Escape Then
            Return False
        End If

        Return True
    End Function

    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursor
        End Get
    End Property


    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Text
    End Function

    ''' <summary>
    ''' The body is empty, so the selectAll flag has no effect and the existing text is not selected
    ''' when editing starts.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False means the grid does not move or resize the control when its value changes.
            Return False
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        ' Setting the flag and calling NotifyCurrentCellDirty(True) tells the grid that the cell
        ' holds an uncommitted change. The grid then reads the formatted value back when the edit
        ' is committed.
        _valueChanged = True
        _dataGridView.NotifyCurrentCellDirty(True)
    End Sub


End Class


Public Class DataGridViewTreeOwnColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' As with the combo column, this cell becomes the template for every cell of the column.
        MyBase.New(New DataGridViewTree())
    End Sub
End Class


Public Class DataGridViewTree
    Inherits DataGridViewTextBoxCell

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' The grid creates a TreeOwn to edit cells of this column.
            Return GetType(TreeOwn)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property


End Class

Friend Class TreeOwn
    Inherits TreeView
    Implements IDataGridViewEditingControl


    Private _dataGridView As DataGridView
    Private _rowIndex As Integer
    Private _valueChanged As Boolean


    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        BackColor = dataGridViewCellStyle.BackColor

        ForeColor = dataGridViewCellStyle.ForeColor

        ' Unlike the combo version, there is no drop-down width to adjust; only colours and font
        ' are copied.
        Font = dataGridViewCellStyle.Font
    End Sub

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return _dataGridView
        End Get
        Set(value As DataGridView)
            _dataGridView = value

        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get

            ' Only the control's Text is exchanged with the cell, while the selected node is not
            ' read.
            Return Text
        End Get
        Set(value As Object)
            Text = value.ToString()

        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(value As Integer)
            _rowIndex = value

        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return _valueChanged

        End Get
        Set(value As Boolean)
            _valueChanged = value

        End Set
    End Property


    Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' This is the same key rule as the combo box: Escape goes to the grid, and every other key
        ' stays in the tree.
        If keyData = Keys.Escape Then
            Return False
        End If

        Return True
    End Function

    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursor
        End Get
    End Property


    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Text
    End Function

    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        _valueChanged = True
        ' Any change to Text marks the cell dirty, just as it does in the combo control.
        _dataGridView.NotifyCurrentCellDirty(True)
    End Sub


End Class
