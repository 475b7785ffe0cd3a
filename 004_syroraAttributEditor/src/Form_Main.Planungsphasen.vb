' Filters the main grid by planning phase, object tree node and material set. Selecting a tree
' node builds a condition fragment and sets the node tag, then PlanungshasenObjekte picks a
' settings folder from the phase combo box or the Konfig tag. It points the column, filter,
' multi-edit, autofill and material files at files named after the selected type, reloads
' materials and columns, clears the filter row and refilters. The einlesen and MatSelectorID flags
' stop handlers from reloading while controls are being filled.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
Imports EvteRio.Windows.iGridLib
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.IO.Compression
Imports ExtendFileDialog.FolderBrowserDialogEX
Imports System.Management


Partial Public Class Form_Main
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Only its visibility is read, to decide whether PlanungshasenObjekte shows its own lock
  ''' message.
  ''' </summary>
  Private FormSplash As Form_Splash
  ''' <summary>
  ''' Condition fragment that is either empty or ends in " AND ", so further conditions can be
  ''' appended to it.
  ''' </summary>
  Private objWhere As String
    ''' <summary>
    ''' Phase entries with an index above this value map to the owner folders, and the rest map to
    ''' the supplier or AllplanAT folders.
    ''' </summary>
    Private OBjSelectorID As Integer
 ''' <summary>
 ''' Kept False while MaterialAnzeige restores the selection, so MatSelect_SelectedIndexChanged does
 ''' not trigger a second reload.
 ''' </summary>
 Private MatSelectorID As Boolean

  Friend WithEvents Fav As Panel

  Public Sub OBJselectorToDo(ByVal objNode As TreeNode)
    On Error Resume Next

    ' The favourites panel shows only for the Default and Private configurations, compared against
    ' localized labels. AllplanAT always hides it.
    If App_Type = App_TypeName.AllplanAT Then
      Fav.Visible = False
    Else
      If Konfig.Text = SprachInfo("Default", "", "", "", "", "", "", "") Then
        Fav.Visible = True
      ElseIf Konfig.Text = SprachInfo("Private", "", "", "", "", "", "", "") Then
        Fav.Visible = True
      ElseIf Konfig.Text = SprachInfo("Supplier", "", "", "", "", "", "", "") Then
        Fav.Visible = False
      ElseIf Konfig.Text = SprachInfo("Office", "", "", "", "", "", "", "") Then
        Fav.Visible = False
      Else
        Fav.Visible = False
      End If
    End If

    If IsNothing(OBJselector.SelectedNode) Then Exit Sub

    ' Node names end in a six-digit index after a kind prefix. For example, "Obj000003" gives
    ' valIndex 3 and valText "Obj".
    Dim valIndex As Integer = CInt(Strings.Right(OBJselector.SelectedNode.Name, 6))
    Dim valText As String = Strings.Left(OBJselector.SelectedNode.Name, OBJselector.SelectedNode.Name.Length - 6)

    OBJselector.Tag = ""

    '' Alten Node wieder normalisieren
    With OBJselector
      ' The previously highlighted node gets the tree colours back first, so only one node stays
      ' marked.
      If SelNode_OBJselector IsNot Nothing Then
        SelNode_OBJselector.BackColor = .BackColor
        SelNode_OBJselector.ForeColor = .ForeColor
      End If
      ' Aktueller Node markieren
      .SelectedNode.BackColor = SystemColors.Highlight
      .SelectedNode.ForeColor = Color.White
      SelNode_OBJselector = .SelectedNode
    End With

    ' Builds a pipe-delimited list of locked columns. With both column names set, it becomes
    ' "|<ColObj>|<ColIFC>|". Index 0 nodes reset it to "|".
    LockedSpecial = "|"
    If ColObj <> "" Then
      LockedSpecial = LockedSpecial & ColObj & "|"
    End If
    If ColIFC <> "" Then
      LockedSpecial = LockedSpecial & ColIFC & "|"
    End If
    ' Single quotes are doubled so the text can sit inside a quoted literal. For example, O'Brien
    ' becomes O''Brien.
    Dim nodeValue As String = objNode.Text.Replace("'", "''")
    ' Index 0 is the root entry and clears the condition. Otherwise objWhere gets the trailing "
    ' AND " form, while Tag holds the bare condition.
    If valText = "Typ" Then
      If valIndex = 0 Then
        objWhere = ""
        LockedSpecial = "|"
      Else
        objWhere = "[" & ColTyp & "]='" & nodeValue & "' AND "
        OBJselector.Tag = "[" & ColTyp & "] = '" & nodeValue & "'"
      End If
    ElseIf valText = "Obj" Then
      If valIndex = 0 Then
        objWhere = ""
        LockedSpecial = "|"
      Else
        objWhere = "[" & ColObj & "]='" & nodeValue & "' AND "
        OBJselector.Tag = "[" & ColObj & "] = '" & nodeValue & "'"
      End If
    ElseIf valText = "IFC" Then
      If valIndex = 0 Then
        objWhere = ""
        LockedSpecial = "|"
      Else
        objWhere = "[" & ColIFC & "]='" & nodeValue & "' AND "
        OBJselector.Tag = "[" & ColIFC & "] = '" & nodeValue & "'"
      End If
    End If

    ' No reload while einlesen marks a bulk fill in progress.
    If einlesen = False Then
      PlanungshasenObjekte()
    End If
  End Sub

  Private Sub Planungsphasen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Planungsphasen.MouseDown
    On Error Resume Next
    If e.Button = Windows.Forms.MouseButtons.Right Then
      ' A blank entry or the separator entry opens the configuration folder named by Konfig.Tag
      ' instead of a phase folder.
      If Planungsphasen.Text = "" OrElse Planungsphasen.Text = New String(Chr(151), 20) Then
        Process.Start(Folder_Data & "\" & Konfig.Tag.ToString)
      Else
        If Planungsphasen.SelectedIndex > OBjSelectorID Then
          Process.Start(Folder_Data & "\Planungsphasen\Eigene\" & Planungsphasen.Text)
        Else
          Process.Start(Folder_Data & "\Planungsphasen\AllplanAT\" & Planungsphasen.Text)
        End If
      End If
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' Stores the phase as Config_Path in the user settings (empty for blank or separator), then
  ''' reloads. This is ignored during einlesen.
  ''' </summary>
  Private Sub Planungsphasen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Planungsphasen.SelectedIndexChanged
    On Error Resume Next
    If einlesen = True Then Exit Sub

    If Planungsphasen.Text = "" OrElse Planungsphasen.Text = New String(Chr(151), 20) Then
      Ini_USER.WertSchreiben("Settings", "Config_Path", "")
    Else
      Ini_USER.WertSchreiben("Settings", "Config_Path", Planungsphasen.Text)
    End If
    DatagridViewAuswertung.Focus()
    PlanungshasenObjekte()
  End Sub

  Private Sub MatSelect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MatSelect.MouseDown
    On Error Resume Next
    If e.Button = Windows.Forms.MouseButtons.Right Then
      ' Unlike the phase box, a blank phase here opens Folder_Data itself, and the subfolder names
      ' come from SprachInfo.
      If Planungsphasen.Text = "" OrElse Planungsphasen.Text = New String(Chr(151), 20) Then
        Process.Start(Folder_Data)
      Else
        If Planungsphasen.SelectedIndex > OBjSelectorID Then
          Process.Start(Folder_Data & "\" & SprachInfo("Phases", "", "", "", "", "", "", "") & "\" & SprachInfo("PhasesOwner", "", "", "", "", "", "", ""))
        Else
          Process.Start(Folder_Data & "\" & SprachInfo("Phases", "", "", "", "", "", "", "") & "\" & SprachInfo("PhasesSupplier", "", "", "", "", "", "", ""))
        End If
      End If
      Exit Sub
    End If
  End Sub

  Private Sub MatSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MatSelect.SelectedIndexChanged
    On Error Resume Next

    ' Focus moves before the flag check, so it happens even when the reload is suppressed.
    DatagridViewAuswertung.Focus()

    If MatSelectorID = False Then Exit Sub

    PlanungshasenObjekte()
  End Sub

  Public Sub PlanungshasenObjekte()
    On Error Resume Next

    ' The form is locked here and released by FormFrei at the end, unless the splash screen is
    ' already visible.
    If FormSplash.Visible = False Then
      FormSperren(SprachInfo(87, "", "", "", "", "", "", "") & " ...", Nothing, False, False) 'einlesen
    End If

    DatagridViewAuswertung.SuspendLayout()
    DataGridViewFilter.SuspendLayout()
    DataGridViewFuss.SuspendLayout()

    Dim Pfad As String = Folder_Data
    Ini_edit = True
    ' With no phase, the path is Folder_Data\<Konfig.Tag>. Editing is then disabled when the tag
    ' starts with the Office or Supplier label (case-insensitive), unless Edit_Office or
    ' Edit_Supplier is "1" or "true". With a phase, the path is Phases\PhasesOwner or
    ' Phases\PhasesSupplier plus the phase name.
    If Planungsphasen.Text = "" OrElse Planungsphasen.Text = New String(Chr(151), 20) Then
      Pfad = Pfad & "\" & Konfig.Tag.ToString
      If Strings.Left(Konfig.Tag.ToString, SprachInfo("Office", "", "", "", "", "", "", "").Length).ToLower = SprachInfo("Office", "", "", "", "", "", "", "").ToLower Then
        If Ini_USER.WertLesen("Settings", "Edit_Office", "", 1024) = "1" OrElse Ini_USER.WertLesen("Settings", "Edit_Office", "", 1024).ToLower = "true".ToLower Then
        Else
          Ini_edit = False
        End If
      ElseIf Strings.Left(Konfig.Tag.ToString, SprachInfo("Supplier", "", "", "", "", "", "", "").Length).ToLower = SprachInfo("Supplier", "", "", "", "", "", "", "").ToLower Then
        If Ini_USER.WertLesen("Settings", "Edit_Supplier", "", 1024) = "1" OrElse Ini_USER.WertLesen("Settings", "Edit_Supplier", "", 1024).ToLower = "true".ToLower Then
        Else
          Ini_edit = False
        End If
      End If

    Else
      If Planungsphasen.SelectedIndex > OBjSelectorID Then
        Pfad = Pfad & "\" & SprachInfo("Phases", "", "", "", "", "", "", "") & "\" & SprachInfo("PhasesOwner", "", "", "", "", "", "", "") & "\" & Planungsphasen.Text
      Else
        Pfad = Pfad & "\" & SprachInfo("Phases", "", "", "", "", "", "", "") & "\" & SprachInfo("PhasesSupplier", "", "", "", "", "", "", "") & "\" & Planungsphasen.Text
      End If
    End If
    LGFormPfad = ""
    LGFormType = ""
    ' The folder is created so that later writes to the settings files have a target.
    If Not Directory.Exists(Pfad) Then
      Directory.CreateDirectory(Pfad)
    End If
    ' With no node selected, the settings paths keep their previous values and LGFormPfad and
    ' LGFormType stay empty.
    If Not IsNothing(OBJselector.SelectedNode) Then

      ' A root node uses its own text, and deeper nodes use the second path level. For example,
      ' "Wall\Outer\Part" gives Outer.column, Outer.filter and so on. The material definitions
      ' always come from =MATERIAL=.material in the same folder.
      Dim myAry() As String = Split(OBJselector.SelectedNode.FullPath, "\", -1, CompareMethod.Text)
      If myAry.Length = 1 Then

        Ini_COLUMN.Pfad = Pfad & "\" & myAry(0) & ".column"
        Ini_Filter.Pfad = Pfad & "\" & myAry(0) & ".filter"
        Ini_Multiedit.Pfad = Pfad & "\" & myAry(0) & ".multi"
        Ini_Autofill.Pfad = Pfad & "\" & myAry(0) & ".autofill"
        Ini_Material.Pfad = Pfad & "\" & myAry(0) & ".material"
        Ini_MatDef.Pfad = Pfad & "\" & "=MATERIAL=.material"
        LGFormPfad = Pfad
        LGFormType = myAry(0)

      ElseIf Not (myAry.Length < 2) Then

        Ini_COLUMN.Pfad = Pfad & "\" & myAry(1) & ".column"
        Ini_Filter.Pfad = Pfad & "\" & myAry(1) & ".filter"
        Ini_Multiedit.Pfad = Pfad & "\" & myAry(1) & ".multi"
        Ini_Autofill.Pfad = Pfad & "\" & myAry(1) & ".autofill"
        Ini_Material.Pfad = Pfad & "\" & myAry(1) & ".material"
        Ini_MatDef.Pfad = Pfad & "\" & "=MATERIAL=.material"
        LGFormPfad = Pfad
        LGFormType = myAry(1)

      End If
    End If
    ' Materials load first, then columns, and the refresh runs before layout resumes on the three
    ' grids.
    MaterialAnzeige()
    SpaltenAnzeige("")
    SpaltenAktualisieren(True, False)

    DataGridViewFuss.ResumeLayout()
    DataGridViewFilter.ResumeLayout()
    DatagridViewAuswertung.ResumeLayout()

    '' Filter resetten
    einlesen = True
    For [iF] As Integer = 0 To DataGridViewFilter.Columns.Count - 1
      DataGridViewFilter.Item([iF], 0).Value = ""
    Next [iF]
    einlesen = False
    Filtern("", True, False)


    FormFrei()
    Exit Sub

  End Sub

  ''' <summary>
  ''' Rebuilds MatSelect from the Material section, then loads the names and enumerations of the
  ''' chosen material into parallel arrays.
  ''' </summary>
  Public Sub MaterialAnzeige()
    On Error Resume Next
    ' The previous text is remembered so it can be reselected after the list is rebuilt. If it is
    ' no longer in the list, the selection stays cleared.
    Dim Matsel As String = MatSelect.Text
    Dim Value As String = ""

    With MatSelect
      .SuspendLayout()
      .BeginUpdate()
      .Items.Clear()
      .Items.Add("")
      Dim ListMaterial() As String = Ini_Material.SektionGetLines("Material", 65536)
      ' Keys "1", "2", … are read in order, up to 999, and stop at the first empty value. Keys 1,
      ' 2 and 4 would yield only 1 and 2.
      For iB As Integer = 1 To 999
        Value = SpaltenValue(ListMaterial, iB.ToString, "")
        If Value <> "" Then
          .Items.Add(Value)
        Else
          Exit For
        End If
      Next iB
      MatSelectorID = False

      For i As Integer = 0 To .Items.Count - 1
        If .Items.Item(i) = Matsel Then
          .SelectedItem = .Items.Item(i)
          Exit For
        End If
      Next
      MatSelectorID = True

      .EndUpdate()
      .ResumeLayout()
    End With

    ' MaterialList becomes "|A|B|". The two arrays grow by one per entry and share indices. Pipes
    ' inside Enum values are replaced with Chr(0).
    MaterialList = "|"
    ReDim MaterialArrayName(-1)
    ReDim MaterialArrayEnum(-1)
    ' With no material chosen, the list stays "|" and the arrays stay empty.
    If MatSelect.Text.Trim = "" Then Exit Sub
    Dim ListMatDef() As String = Ini_MatDef.SektionGetLines(MatSelect.Text.Trim, 65536)
    For iB As Integer = 1 To 999
      Value = SpaltenValue(ListMatDef, iB.ToString & ".Name", "").Trim
      If Value <> "" Then
        MaterialList = MaterialList & Value & "|"
        ReDim Preserve MaterialArrayName(MaterialArrayName.Length)
        MaterialArrayName(MaterialArrayName.Length - 1) = Value
        ReDim Preserve MaterialArrayEnum(MaterialArrayEnum.Length)
        MaterialArrayEnum(MaterialArrayEnum.Length - 1) = SpaltenValue(ListMatDef, iB.ToString & ".Enum", "").Trim.Replace("|", Chr(0))
      Else
        Exit For
      End If
    Next iB
  End Sub
End Class
