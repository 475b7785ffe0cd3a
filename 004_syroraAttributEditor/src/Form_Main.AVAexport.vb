' The AVA exports: the interface tabs of the module strip (GAEB, ÖNORM, Excel) choose the
' area the AVA part works on and the export button that goes with it; the export buttons open their
' menus (InitBasic builds them), whose entries run AVAexportieren.
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Private Sub tab_TABgaeb_Click(sender As Object, e As EventArgs) Handles tab_TABgaeb.Click
        AVAbereichWaehlen("GAEB")
    End Sub

    Private Sub tab_TABonorm_Click(sender As Object, e As EventArgs) Handles tab_TABonorm.Click
        AVAbereichWaehlen("ONORM")
    End Sub

    Private Sub tab_TABexcel_Click(sender As Object, e As EventArgs) Handles tab_TABexcel.Click
        AVAbereichWaehlen("Excel")
    End Sub

    ''' <summary>
    ''' Makes nBereich the AVA area: the bill of quantities and assignment tabs appear, the export
    ''' button of the area takes the shared slot and the interface tabs are painted anew.
    ''' </summary>
    Private Sub AVAbereichWaehlen(nBereich As String)
        Fokus.Focus()
        AVAbereich = nBereich
        G_GAEB.Visible = nBereich = "GAEB"
        G_ONORM.Visible = nBereich = "ONORM"
        G_EXCEL.Visible = nBereich = "Excel"
        tab_TABtrenner2.Visible = True
        tab_TAB2.Visible = True
        tab_TAB3.Visible = True
        tab_TABgaeb.Invalidate()
        tab_TABonorm.Invalidate()
        tab_TABexcel.Invalidate()
    End Sub

    ''' <summary>
    ''' Marks the interface tab of the chosen AVA area with a bar on its left edge.
    ''' </summary>
    Private Sub tab_Interface_Paint(sender As Object, e As PaintEventArgs) Handles tab_TABgaeb.Paint, tab_TABonorm.Paint, tab_TABexcel.Paint
        Dim Tab As Button = CType(sender, Button)
        Dim Bereich As String = If(Tab Is tab_TABgaeb, "GAEB", If(Tab Is tab_TABonorm, "ONORM", "Excel"))
        If AVAbereich <> Bereich Then Exit Sub
        Using Pinsel As New SolidBrush(SystemColors.Highlight)
            e.Graphics.FillRectangle(Pinsel, 0, 0, 3, Tab.Height)
        End Using
    End Sub

    Private Sub G_GAEB_MouseDown(sender As Object, e As MouseEventArgs) Handles G_GAEB.MouseDown
        ExportMenuZeigen(cmGAEB, G_GAEB, e.Location)
    End Sub

    Private Sub G_EXCEL_MouseDown(sender As Object, e As MouseEventArgs) Handles G_EXCEL.MouseDown
        ExportMenuZeigen(cmEXCEL, G_EXCEL, e.Location)
    End Sub

    Private Sub G_ONORM_MouseDown(sender As Object, e As MouseEventArgs) Handles G_ONORM.MouseDown
        ExportMenuZeigen(cmONORM, G_ONORM, e.Location)
    End Sub

    ''' <summary>
    ''' Shows an export menu at the button. The GAEB formats and the ÖNORM bill and code list need
    ''' the AVA interface licence; the ÖNORM bill also needs the ÖNORM file kept at its import
    ''' (ONORM.zip). Nothing is offered before a bill of quantities is loaded.
    ''' </summary>
    Private Sub ExportMenuZeigen(nMenu As ContextMenuStrip, nButton As Button, nOrt As Point)
        Fokus.Focus()
        If nMenu Is Nothing Then Exit Sub
        Dim Lizenz As Boolean = LicenceAVA = LicType_AVA.GAEBlocal OrElse LicenceAVA = LicType_AVA.GAEBserver
        Dim Geladen As Boolean = AVAgrid.Rows.Count > 0
        For Each Eintrag As ToolStripItem In nMenu.Items
            If TypeOf Eintrag Is ToolStripSeparator Then Continue For
            Select Case Eintrag.Name
                Case "XLSxml", "CSV"
                    Eintrag.Enabled = Geladen AndAlso (nMenu IsNot cmGAEB OrElse Lizenz)
                Case "ONupdate"
                    Eintrag.Enabled = Geladen AndAlso Lizenz AndAlso IO.File.Exists(AVAaktordner & "\ONORM.zip")
                Case Else
                    Eintrag.Enabled = Geladen AndAlso Lizenz
            End Select
        Next
        nMenu.Show(nButton, nOrt)
    End Sub

End Class
