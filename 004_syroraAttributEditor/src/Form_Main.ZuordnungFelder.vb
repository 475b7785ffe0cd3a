' Declares, as fields of the main form, the controls used by this part of the form: buttons,
' panels, picture boxes, a label, nine tree views and one grid. Every field is WithEvents, so code
' in any part of the partial class can handle its events with Handles clauses. Assigning a new
' control to such a field moves those handlers from the old control to the new one.
Imports EvteRio.Windows.iGridLib

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Deklarationen"

    Friend WithEvents H17 As System.Windows.Forms.Button
    Friend WithEvents H16 As System.Windows.Forms.Button
    Friend WithEvents H15 As System.Windows.Forms.Button
    Friend WithEvents H10 As System.Windows.Forms.Button
    Friend WithEvents H14 As System.Windows.Forms.Button
    Friend WithEvents H13 As System.Windows.Forms.Button
    Friend WithEvents H12 As System.Windows.Forms.Button
    Friend WithEvents H11 As System.Windows.Forms.Button
    Friend WithEvents H09 As System.Windows.Forms.Button
    Friend WithEvents H08 As System.Windows.Forms.Button
    Friend WithEvents H21 As System.Windows.Forms.Panel
    Friend WithEvents H21Lupe As System.Windows.Forms.Panel
    Friend WithEvents H_Header As System.Windows.Forms.PictureBox
    Friend WithEvents H_HeaderL As System.Windows.Forms.PictureBox
    Friend WithEvents Allg_ListeLabel As System.Windows.Forms.Button
    Friend WithEvents X_Trenner1 As System.Windows.Forms.PictureBox
    Friend WithEvents X_DBReplace As System.Windows.Forms.Button
    Friend WithEvents X_DBAdd As System.Windows.Forms.Button
    Friend WithEvents X_SucheP As System.Windows.Forms.Panel
    Friend WithEvents X_SucheL As System.Windows.Forms.Panel
    Friend WithEvents SaveFilterL As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The grid type resolves through the Imports at the top. Unlike the Friend fields, this one is
    ''' Private, so only Form_Main's own code can reach it, across all its partial files.
    ''' </summary>
    Private WithEvents AVAexport As iGrid
    ''' <summary>
    ''' The Undo tree views are listed Undo5 down to Undo1, then Undo9 down to Undo6; field order
    ''' carries no meaning here.
    ''' </summary>
    Friend WithEvents Undo5 As System.Windows.Forms.TreeView
    Friend WithEvents Undo4 As System.Windows.Forms.TreeView
    Friend WithEvents Undo3 As System.Windows.Forms.TreeView
    Friend WithEvents Undo2 As System.Windows.Forms.TreeView
    Friend WithEvents Undo1 As System.Windows.Forms.TreeView
    Friend WithEvents X_AddT As System.Windows.Forms.PictureBox
    Friend WithEvents Undo9 As System.Windows.Forms.TreeView
    Friend WithEvents Undo8 As System.Windows.Forms.TreeView
    Friend WithEvents Undo7 As System.Windows.Forms.TreeView
    Friend WithEvents Undo6 As System.Windows.Forms.TreeView
    Friend WithEvents xCalc As System.Windows.Forms.Button
    Friend WithEvents xClear2 As System.Windows.Forms.Button
    Friend WithEvents xClear1 As System.Windows.Forms.Button
    Friend WithEvents Glob_FilterLabel As System.Windows.Forms.Label

#End Region

End Class
