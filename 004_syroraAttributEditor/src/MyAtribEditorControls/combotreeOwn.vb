' Lets DataGridView cells be edited through a ComboBox or a TreeView by pairing each column type
' with a template cell and an editing control. The column hands its template cell to the base
' class; the cell reports string values and names the control type in EditType, so the grid
' creates that control when editing starts. The grid then sets the control's grid, row and value
' through the IDataGridViewEditingControl members. On each text change the control marks itself
' changed and tells the grid the current cell is dirty, so the edited text is read back through
' GetEditingControlFormattedValue.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace MyAtribEditorControls

Public Class DataGridViewComboOwnColumn
     Inherits DataGridViewColumn
    Public Sub New()
        ' The template cell decides the cell type for every row added to this column.
        MyBase.New(New DataGridViewCombo())
    End Sub
End Class

Public Class DataGridViewCombo
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' The grid reads this type to create the editing control when a cell of this kind
            ' enters edit mode.
            Return GetType(ComboOwn)
        End Get
    End Property

    ''' <summary>
    ''' Cell values are stored and compared as strings, matching the Text that the editing control
    ''' returns.
    ''' </summary>
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property
End Class

Friend Class ComboOwn
    Inherits ComboBox
    Implements IDataGridViewEditingControl
    Private _dataGridView As DataGridView
    Private _rowIndex As Integer
    Private _valueChanged As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

        ' The colours and the font follow the cell style.
        ' EditingControlDataGridView must be set first.
        Me.BackColor = dataGridViewCellStyle.BackColor
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.Font = dataGridViewCellStyle.Font

        ' Finds the widest item so the drop-down list can show every entry without cutting it off.
        Dim highestWidth As Integer = 0
        Dim curWidth As Integer = 0

        For i As Integer = 0 To Me.Items.Count - 1
            ' Each item is converted with CStr, so items must be convertible to String; the scroll
            ' bar width is added so a scrolling list still fits.
            curWidth = TextRenderer.MeasureText(CStr(Me.Items(i)), Me.Font).Width + SystemInformation.VerticalScrollBarWidth
            If curWidth > highestWidth Then
                highestWidth = curWidth
            End If
        Next

        ' The drop-down only widens and never shrinks, e.g. items measuring 80 and 120 pixels plus
        ' a 17-pixel scroll bar give 137, which replaces a width of 121 but leaves one of 200.
        If highestWidth > Me.DropDownWidth Then
            Me.DropDownWidth = highestWidth
        End If
    End Sub

    Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return _dataGridView
        End Get
        Set(ByVal value As DataGridView)
            _dataGridView = value
        End Set
    End Property

    Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The committed value is the typed or selected text, not the selected item object.
            Return Text
        End Get
        Set(ByVal value As Object)
            Me.Text = value.ToString()
        End Set
    End Property

    Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(ByVal value As Integer)
            _rowIndex = value
        End Set
    End Property

    Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return _valueChanged
        End Get
        Set(ByVal value As Boolean)
            _valueChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Returning True keeps the key in the control, so arrow and Enter keys go to the combo box;
    ''' only Escape goes back to the grid, which handles it itself. The grid's own preference in
    ''' dataGridViewWantsInputKey is ignored.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Select Case keyData
            Case Keys.Escape
                Return False

            Case Else
                Return True

        End Select
    End Function

    ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' The editing panel uses the same cursor as the control.
            Return MyBase.Cursor
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Text
    End Function

    ''' <summary>
    ''' Nothing is done when editing starts, so selectAll has no effect and the text is not
    ''' selected.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False means the grid keeps the control where it is when the value changes.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Marking the value changed and notifying the grid makes it treat the cell as dirty, so the
    ''' edit is committed when the cell loses focus.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        _valueChanged = True
        _dataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class

Public Class DataGridViewTreeOwnColumn
    Inherits DataGridViewColumn
    Public Sub New()
        ' Same pattern as the combo column: every new row gets a DataGridViewTree cell edited by
        ' TreeOwn.
        MyBase.New(New DataGridViewTree())
    End Sub
End Class

Public Class DataGridViewTree
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' A TreeView is created as the editor, yet the cell still holds a single string.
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

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only colours and font are applied; unlike the combo box, no width adjustment is made.
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

        BackColor = dataGridViewCellStyle.BackColor
        ForeColor = dataGridViewCellStyle.ForeColor
        Me.Font = dataGridViewCellStyle.Font
    End Sub

    Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return _dataGridView
        End Get
        Set(ByVal value As DataGridView)
            _dataGridView = value
        End Set
    End Property

    Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The value exchanged with the grid is the TreeView's Text, not the selected node.
            Return Text
        End Get
        Set(ByVal value As Object)
            ' Setting the value writes Text only; the nodes and the selected node are not changed.
            Text = value.ToString()
        End Set
    End Property

    Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(ByVal value As Integer)
            _rowIndex = value
        End Set
    End Property

    Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return _valueChanged
        End Get
        Set(ByVal value As Boolean)
            _valueChanged = value
        End Set
    End Property

    ''' <summary>
    ''' As in the combo box, every key except Escape stays with the tree, so arrow keys move between
    ''' nodes instead of moving between grid cells.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Select Case keyData
            Case Keys.Escape
                Return False

            Case Else
                Return True

        End Select
    End Function

    ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Text
    End Function

    ''' <summary>
    ''' Nothing is set up when editing starts; selectAll is not used.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each Text change dirties the current cell, just as in ComboOwn.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        _valueChanged = True
        _dataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class

End Namespace
