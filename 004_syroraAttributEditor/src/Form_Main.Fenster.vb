' Parts of the main window: the licence dialog (But_Lic, But_Lic1), the help menu (But_Help,
' But_Help1), the module tab "Allplan" (tab_TAB1) and its strip (pan_Modul), the left panel's
' button (But_PanelOnOff), the splitters, and the InfoBox that shows a running job (Info,
' InfoCancel).
Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

#Region "Lizenz und Hilfe"

    Private Sub But_Lic_MouseDown(sender As Object, e As MouseEventArgs) Handles But_Lic.MouseDown, But_Lic1.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        LizenzDialog()
    End Sub

    ''' <summary>
    ''' Shows the licence dialog laid out for the edition. Whatever was entered in it, the licence
    ''' is then checked again from what is stored (LicenseCheck), so only a key the check accepts
    ''' changes the edition; the dialog asks for a restart when it stored one.
    ''' </summary>
    Private Sub LizenzDialog()
        TempString = ""
        Using Dialog As New Form_Licence
            If Not Dialog.Initialize() Then Exit Sub
            Dialog.StartPosition = FormStartPosition.CenterParent
            Dialog.ShowDialog(Me)
        End Using
        LicenseCheck()
        TempString = ""
    End Sub

    ''' <summary>
    ''' The help buttons open the menu of the help documents FormInit found; without any, FormInit
    ''' hides the buttons.
    ''' </summary>
    Private Sub But_Help_MouseDown(sender As Object, e As MouseEventArgs) Handles But_Help.MouseDown, But_Help1.MouseDown
        Dim Knopf As Control = CType(sender, Control)
        If HelpMenu Is Nothing OrElse HelpMenu.Items.Count = 0 Then Exit Sub
        HelpMenu.Show(Knopf, New Point(0, Knopf.Height))
    End Sub

#End Region

#Region "Module und Seitenbereich"

    ''' <summary>
    ''' Shows a module's page and marks its tab in the module strip: the chosen tab is white and
    ''' opens into the page, the others are grey.
    ''' </summary>
    Private Sub ModulZeigen(nTab As Button, nSeite As Panel)
        For Each Seite As Panel In {pan_Tab1, pan_Tab2, pan_Tab3}
            Seite.Visible = Seite Is nSeite
        Next
        nSeite.BringToFront()
        pan_Modul.Tag = nTab.Name
        For Each Knopf As Control In pan_Modul.Controls
            If TypeOf Knopf Is Button AndAlso Knopf.Text <> "" Then
                Knopf.BackColor = If(Knopf Is nTab, Color.White, Color.Gainsboro)
            End If
        Next
        pan_Modul.Invalidate(True)
    End Sub

    Private Sub tab_TAB1_Click(sender As Object, e As EventArgs) Handles tab_TAB1.Click
        ModulZeigen(tab_TAB1, pan_Tab1)
    End Sub

    ' The tab of the shown module is drawn without its right edge, so it opens into the page.
    Private Sub tab_TAB1_Paint(sender As Object, e As PaintEventArgs) Handles tab_TAB1.Paint
        If Not pan_Tab1.Visible Then Exit Sub
        Using Stift As New Pen(Color.White)
            e.Graphics.DrawLine(Stift, tab_TAB1.Width - 1, 1, tab_TAB1.Width - 1, tab_TAB1.Height - 2)
        End Using
    End Sub

    ' The module strip's right edge is the pages' border, broken where the shown module's tab is.
    Private Sub pan_Modul_Paint(sender As Object, e As PaintEventArgs) Handles pan_Modul.Paint
        Dim x As Integer = pan_Modul.Width - 1
        Using Stift As New Pen(Color.Silver)
            Dim Aktiv As Control = If(pan_Modul.Tag Is Nothing, Nothing, pan_Modul.Controls(pan_Modul.Tag.ToString))
            If Aktiv Is Nothing OrElse Not Aktiv.Visible Then
                e.Graphics.DrawLine(Stift, x, 0, x, pan_Modul.Height)
            Else
                e.Graphics.DrawLine(Stift, x, 0, x, Aktiv.Top)
                e.Graphics.DrawLine(Stift, x, Aktiv.Bottom - 1, x, pan_Modul.Height)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Opens or closes the left panel, as the panel entries of the menu do (SubMenu_Click
    ''' "Panel|auf" / "Panel|aus"); the button's Tag holds the state, "auf" for open.
    ''' </summary>
    Private Sub But_PanelOnOff_MouseDown(sender As Object, e As MouseEventArgs) Handles But_PanelOnOff.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim Eintrag As New ToolStripMenuItem With {.Tag = If(If(But_PanelOnOff.Tag, "").ToString = "auf", "Panel|aus", "Panel|auf")}
        SubMenu_Click(Eintrag, EventArgs.Empty)
    End Sub

    ' A splitter under the mouse is drawn in the highlight colour.
    Private Sub Splitter_MouseEnter(sender As Object, e As EventArgs) Handles PanelSplit.MouseEnter, PanelLinksSplit.MouseEnter, PanelRechtsSplit.MouseEnter
        CType(sender, Control).BackColor = SystemColors.Highlight
    End Sub

    Private Sub Splitter_MouseLeave(sender As Object, e As EventArgs) Handles PanelSplit.MouseLeave, PanelLinksSplit.MouseLeave, PanelRechtsSplit.MouseLeave
        CType(sender, Control).BackColor = Color.Silver
    End Sub

#End Region

#Region "InfoBox"

    ''' <summary>
    ''' A job's text in the InfoBox: shown at once (jobs set it inside their loops) and in full as
    ''' the tool tip when the box is too narrow.
    ''' </summary>
    Private Sub Info_TextChanged(sender As Object, e As EventArgs) Handles Info.TextChanged
        Info.Visible = Info.Text <> ""
        ToolTipInfo.SetToolTip(Info, Info.Text)
        If InfoBox.Visible Then InfoBox.Refresh()
    End Sub

    ' The InfoBox is framed in grey; the progress strip and the cancel button sit inside.
    Private Sub InfoBox_Paint(sender As Object, e As PaintEventArgs) Handles InfoBox.Paint
        ControlPaint.DrawBorder(e.Graphics, InfoBox.ClientRectangle, Color.DimGray, ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' The cancel button of a job that FormSperren started with nCancel: the job sees
    ''' InfoBoxCancel at its next row and asks whether to stop.
    ''' </summary>
    Private Sub InfoCancel_Click(sender As Object, e As EventArgs) Handles InfoCancel.Click
        InfoBoxCancel = True
    End Sub

#End Region

End Class
