' Runs the configuration picker on the main form. Clicking Konfig shows a tree of configuration
' folders, and a timer hides it again once the mouse leaves that area. Double-clicking a leaf node
' sets Konfig's tag, text and tooltip to the chosen path, stores the choice in the user settings
' and reruns OBJselectorToDo for the current selector node. A separate button handler calls
' SetAllplanSelect and reports any failure in a message box.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports EvteRio.Windows.iGridLib
Imports ae = syrora.AttributEditor

Imports Microsoft.Win32
Imports EvteRio.Windows

Partial Public Class Form_Main
    Inherits System.Windows.Forms.Form

    Private Sub But_AllplanReset_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles But_AllplanReset.MouseDown
        On Error Resume Next
        Fokus.Focus()

        Dim ignore As String = ""

        Dim erg As Integer = SetAllplanSelect("", Allpl_ErrInfo, SprachInfo(197), SprachInfo(198))

        ' Only a result of 1 ends quietly; any other value shows the error text filled into
        ' Allpl_ErrInfo.
        If erg = 1 Then Exit Sub

        MsgBox("Allplan " & App_Version & ": " & SprachInfo(191) & vbNewLine & SprachInfo(192) & vbNewLine & Allpl_ErrInfo, MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical, App_Title)

    End Sub

    Private Sub Konfig_Click(sender As Object, e As System.EventArgs) Handles Konfig.Click
        On Error Resume Next
        KonfigTree.Visible = True
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next

        Dim mausLoc As Point = getMouseLoc()

        ' The tree is hidden once the cursor is right of PanelSplit's left edge or below a limit
        ' summed from Konfig's and KonfigTree's tops and heights; positions above or left of the
        ' form are not checked.
        If mausLoc.X > PanelSplit.Location.X OrElse _
            mausLoc.Y > Konfig.Top + Konfig.Height + KonfigTree.Top + KonfigTree.Height Then
            Timer1.Enabled = False
            KonfigTree.Visible = False
        End If
    End Sub

    Private Function getMouseLoc() As Point
        On Error Resume Next
        getMouseLoc = Me.PointToClient(System.Windows.Forms.Cursor.Position)
        getMouseLoc = getMouseLoc
    End Function

    Private Sub FindRecursiveColor(ByVal tNode As System.Windows.Forms.TreeNode)
        On Error Resume Next

        For Each subnode As System.Windows.Forms.TreeNode In tNode.Nodes
            ' Only nodes that have children are greyed, so leaves keep their colour; the recursion
            ' reaches every depth.
            If subnode.Nodes.Count > 0 Then subnode.ForeColor = Color.Gray
            FindRecursiveColor(subnode)
        Next subnode
    End Sub

    Private Sub KonfigTree_DoubleClick(sender As Object, e As System.EventArgs) Handles KonfigTree.DoubleClick
        On Error Resume Next

        If KonfigTree.SelectedNode Is Nothing Then Exit Sub

        ' Only a leaf node selects a configuration.
        If KonfigTree.SelectedNode.Nodes.Count > 0 Then Exit Sub

        Timer1.Enabled = False

        If KonfigTree.SelectedNode.Text.ToLower = SprachInfo("Private").ToLower Then
            If Not Directory.Exists(Folder_Data & "\" & KonfigTree.SelectedNode.FullPath & "\" & User_Name) Then
                Directory.CreateDirectory(Folder_Data & "\" & KonfigTree.SelectedNode.FullPath & "\" & User_Name)
            End If

            ' If the per-user folder still doesn't exist because creation failed silently under On
            ' Error Resume Next, the shared folder path is used.
            If Not Directory.Exists(Folder_Data & "\" & KonfigTree.SelectedNode.FullPath & "\" & User_Name) Then
                Konfig.Tag = KonfigTree.SelectedNode.FullPath
            Else
                Konfig.Tag = KonfigTree.SelectedNode.FullPath & "\" & User_Name
            End If
            ' The private choice is saved as the fixed value "Privat" rather than the path.
            Ini_USER.WertSchreiben("Settings", "Config_Path", "Privat")
        Else
            Konfig.Tag = KonfigTree.SelectedNode.FullPath
            Ini_USER.WertSchreiben("Settings", "Config_Path", KonfigTree.SelectedNode.FullPath)
        End If
        Konfig.Text = KonfigTree.SelectedNode.Text

        ToolTipInfo.SetToolTip(Konfig, Konfig.Tag.ToString)

        OBJselectorToDo(OBJselector.SelectedNode)
        KonfigTree.Visible = False
    End Sub

End Class
