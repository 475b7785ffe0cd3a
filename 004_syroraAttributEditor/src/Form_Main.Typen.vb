' Holds part of the main window: Friend WithEvents fields for panels, buttons and text boxes, a
' private record of per-column display settings, and a public enumeration with three fixed integer
' values. None of the fields has an initializer, so each stays Nothing until it is assigned.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods of this class bind to these controls' events through Handles
    ''' clauses, and assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Glob_FilterP As System.Windows.Forms.Panel
    Friend WithEvents xClear0 As System.Windows.Forms.Button
    Friend WithEvents Search As System.Windows.Forms.TextBox
    Friend WithEvents SearchLupe As System.Windows.Forms.Panel
    Friend WithEvents tab_TABgaeb As System.Windows.Forms.Button
    Friend WithEvents tab_TABexcel As System.Windows.Forms.Button
    Friend WithEvents tab_TABonorm As System.Windows.Forms.Button
    Friend WithEvents tab_TABtrenner2 As System.Windows.Forms.Button
    Friend WithEvents tab_TABtrenner1 As System.Windows.Forms.Button
    Friend WithEvents G_EXCEL As System.Windows.Forms.Button
    Friend WithEvents Allg_FormelP9 As System.Windows.Forms.Panel
    Friend WithEvents xFunction9 As System.Windows.Forms.Button
    Friend WithEvents xSpalten9 As System.Windows.Forms.Button
    Friend WithEvents Allg_Formel9 As System.Windows.Forms.TextBox
    Friend WithEvents Allg_OZP9 As System.Windows.Forms.Panel
    Friend WithEvents Allg_UnitType9 As System.Windows.Forms.TextBox
    Friend WithEvents xOZ9 As System.Windows.Forms.Button
    Friend WithEvents Allg_OZ9 As System.Windows.Forms.TextBox
    Friend WithEvents pan_ModulTop As System.Windows.Forms.Panel

    ''' <summary>
    ''' A plain property bag with no logic, so ColType and ColOrder are stored as given without any
    ''' range check.
    ''' </summary>
    Private Class ColAct
        Public Property ColName As String
        Public Property ColHeader As String
        Public Property ColType As Integer
        Public Property ColVisible As Boolean
        Public Property ColWidth As Integer
        Public Property ColOrder As String
    End Class

    ''' <summary>
    ''' The values are set explicitly to 0, 1 and 2, so integers that are stored or cast keep their
    ''' meaning even if the members are reordered.
    ''' </summary>
    Public Enum NodeAnz As Integer
        Original = 0
        TrimLeft = 1
        FillLeft = 2
    End Enum

End Class
