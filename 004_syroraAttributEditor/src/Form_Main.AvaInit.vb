' Resets the main form and rebuilds its views for the current project and area. It clears the
' filter tree, mapping rows and undo trees, and reads display flags from MAPPING.ini. It then
' builds three export context menus, gives AVAgrid and OZgrid identical column sets, and creates
' the tabMenge DataTable. That table is bound through separate views and filters to the two
' quantity DataGridViews. Finally it places the filter, mapping and toolbar controls on pan_Tab3
' by pixel arithmetic; most positions come from controls placed earlier, so the layout steps must
' keep their order.
Imports System.Data.SqlClient
Imports System.Xml
Imports EvteRio.Windows.iGridLib
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports System.ComponentModel
Imports System.Globalization

Imports System.Drawing
Imports Microsoft.Win32

Imports System.Text.Encoding
Imports System.Management


Partial Public Class Form_Main
  Inherits Form


  ''' <summary>
  ''' Builds all state from scratch, so calling it again discards the tree nodes, grid columns, undo
  ''' trees and context menus from the previous run. It depends on AVAbereich, AVAaktordner, AVAprj,
  ''' AVAlv and MaxMappingZeilen being set beforehand, because the ini paths, title, expFields and
  ''' the per-row control names are built from them.
  ''' </summary>
  Sub InitBasic()
    ' ^=Hochzahl
    ' *=Multiplikation
    ' /=Division
    ' +=Addition
    ' -=Subtraktion
    On Error Resume Next

    ' Stays True for the whole run and is reset at the very end. Because errors are resumed, the
    ' reset is reached even when earlier steps fail.
    einlesen = True

    ' The clear is wrapped in SuspendLayout/BeginUpdate so the tree redraws once, not once per
    ' removed node.
    Filterlist.SuspendLayout()
    Filterlist.BeginUpdate()
    Filterlist.Nodes.Clear()
    Filterlist.EndUpdate()
    Filterlist.ResumeLayout()
    Filterlist.Refresh()

    Allg_Filter.Text = ""

    ' z always equals i in this loop. The controls are addressed by name suffix: with
    ' MaxMappingZeilen = 3, it blanks Allg_Formel1..3 and Allg_OZ1..3.
    Dim z As Integer = 1
    For i = 1 To MaxMappingZeilen
      pan_Tab3.Controls.Find("Allg_Formel" & z, True).FirstOrDefault.Text = ""
      pan_Tab3.Controls.Find("Allg_OZ" & z, True).FirstOrDefault.Text = ""
      z += 1
    Next

    ButtonCheck()

    ' Resets the undo counters together with the nine undo trees, so no undo step from a previous
    ' load stays reachable.
    UndoNr = 0
    UndoMAX = 0
    UndoMIN = 0
    Undo1.Nodes.Clear()
    Undo2.Nodes.Clear()
    Undo3.Nodes.Clear()
    Undo4.Nodes.Clear()
    Undo5.Nodes.Clear()
    Undo6.Nodes.Clear()
    Undo7.Nodes.Clear()
    Undo8.Nodes.Clear()
    Undo9.Nodes.Clear()

    ' With PrgTitle "T", AVAprj "P1" and AVAlv "L2", the caption becomes "T   [P1 | L2]".
    Me.Text = PrgTitle & "   " & "[" & AVAprj & " | " & AVAlv & "]"

    ' All three ini files live in the active folder. The per-area file is named after AVAbereich,
    ' so an area "ONORM" in folder F gives F\ONORM.ini.
    AVAiniLV.Pfad = AVAaktordner & "\" & AVAbereich & ".ini"
    MAPPini.Pfad = AVAaktordner & "\MAPPING.ini"
    EXPOini.Pfad = AVAaktordner & "\EXPORT.ini"

    ' Only an exact "0" hides text. Any other value, including an empty result for a missing key,
    ' turns it on.
    If MAPPini.WertLesen(AVAbereich, "TextVisible") = "0" Then
      AVAshowText = False
    Else
      AVAshowText = True
    End If

    ' The ONORM area always starts with zeros hidden and ignores ZeroVisible. Every other area
    ' follows the same only-"0"-disables rule as TextVisible.
    If AVAbereich = "ONORM" Then
      AVAshowZero = False
    Else
      If MAPPini.WertLesen(AVAbereich, "ZeroVisible") = "0" Then
        AVAshowZero = False
      Else
        AVAshowZero = True
      End If
    End If

    ' This flag uses the reverse default: only an exact "1" enables indicators, so a missing key
    ' leaves them off.
    If MAPPini.WertLesen(AVAbereich, "IndicatorVisible") = "1" Then
      AVAshowIndikatoren = True
    Else
      AVAshowIndikatoren = False
    End If

    ' This value is the only one trimmed, so " 0 " counts as 0 here. The other flags compare
    ' untrimmed, and there "0 " would count as enabled.
    If MAPPini.WertLesen(AVAbereich, "TreeQuantities").Trim = "0" Then
      AVAgrid2QTOall = False
    Else
      AVAgrid2QTOall = True
    End If
    If MAPPini.WertLesen(AVAbereich, "NoQuantitiesVisible") = "0" Then
      AVAshowNoQuantities = False
    Else
      AVAshowNoQuantities = True
    End If


    Dim m As ToolStripItem, mspacer As Integer
    ' Each item of this menu uses the same Click handler, so an item is identified by the Name set
    ' on it. Every item starts disabled, and the first five carry the "CheckForEmptyStrings" Tag
    ' while the two spreadsheet items carry an empty Tag.
    cmGAEB = New ContextMenuStrip

    m = cmGAEB.Items.Add("*.d11 " & SprachInfo(245), My.Resources.Res_Images.S1616_Gaeb, AddressOf G_GAEB_Click)
    m.Name = "DA11"
    m.Enabled = False
    m.Tag = "CheckForEmptyStrings"

    m = cmGAEB.Items.Add("*.d11s " & SprachInfo(246), My.Resources.Res_Images.S1616_Gaeb, AddressOf G_GAEB_Click)
    m.Name = "DA11S"
    m.Enabled = False
    m.Tag = "CheckForEmptyStrings"

    m = cmGAEB.Items.Add("*.d12 " & SprachInfo(247), My.Resources.Res_Images.S1616_Gaeb, AddressOf G_GAEB_Click)
    m.Name = "DA12"
    m.Enabled = False
    m.Tag = "CheckForEmptyStrings"

    m = cmGAEB.Items.Add("*.x31 " & SprachInfo(248), My.Resources.Res_Images.S1616_Gaeb, AddressOf G_GAEB_Click)
    m.Name = "X31"
    m.Enabled = False
    m.Tag = "CheckForEmptyStrings"

    ' Items.Add with a ToolStripItem returns the new item's index, which is stored in mspacer.
    mspacer = cmGAEB.Items.Add(New ToolStripSeparator)


    m = cmGAEB.Items.Add("*.xlsx " & SprachInfo(597), My.Resources.Res_Images.S1616_NEVARIS, AddressOf G_GAEB_Click)
    m.Name = "NEVARIS"
    m.Enabled = False
    m.Tag = "CheckForEmptyStrings"

    mspacer = cmGAEB.Items.Add(New ToolStripSeparator)

    m = cmGAEB.Items.Add("*.xml " & SprachInfo(249), My.Resources.Res_Images.S1821_Excel, AddressOf G_GAEB_Click)
    m.Name = "XLSxml"
    m.Enabled = False
    m.Tag = ""

    m = cmGAEB.Items.Add("*.csv " & SprachInfo(250), My.Resources.Res_Images.S1821_Text, AddressOf G_GAEB_Click)
    m.Name = "CSV"
    m.Enabled = False
    m.Tag = ""


    ' Unlike cmGAEB, both items here start enabled. The Names XLSxml and CSV repeat across menus,
    ' but each menu routes to its own handler.
    cmEXCEL = New ContextMenuStrip

    m = cmEXCEL.Items.Add("*.xml " & SprachInfo(249), My.Resources.Res_Images.S1821_Excel, AddressOf G_EXCEL_Click)
    m.Name = "XLSxml"
    m.Enabled = True
    m.Tag = ""

    m = cmEXCEL.Items.Add("*.csv " & SprachInfo(250), My.Resources.Res_Images.S1821_Text, AddressOf G_EXCEL_Click)
    m.Name = "CSV"
    m.Enabled = True
    m.Tag = ""


    ' The first two items start disabled and have no Tag set, unlike the cmGAEB items. The two
    ' spreadsheet items start enabled.
    cmONORM = New ContextMenuStrip

    m = cmONORM.Items.Add("*.onlv " & SprachInfo(572, , "ausschreibungs-lv"), My.Resources.Res_Images.S1616_onorm, AddressOf G_ONORM_Click)
    m.Name = "ONupdate"
    m.Enabled = False

    mspacer = cmONORM.Items.Add(New ToolStripSeparator)

    m = cmONORM.Items.Add("*.xcax " & SprachInfo(579), My.Resources.Res_Images.S1616_onormava, AddressOf G_ONORM_Click)
    m.Name = "ONava"
    m.Enabled = False

    mspacer = cmONORM.Items.Add(New ToolStripSeparator)

    m = cmONORM.Items.Add("*.xml " & SprachInfo(249), My.Resources.Res_Images.S1821_Excel, AddressOf G_ONORM_Click)
    m.Name = "XLSxml"
    m.Enabled = True
    m.Tag = ""

    m = cmONORM.Items.Add("*.csv " & SprachInfo(250), My.Resources.Res_Images.S1821_Text, AddressOf G_ONORM_Click)
    m.Name = "CSV"
    m.Enabled = True
    m.Tag = ""

    ToolTipInfo.SetToolTip(G03a, SprachInfo(252))
    ToolTipInfo.SetToolTip(G03b, SprachInfo(253))
    ToolTipInfo.SetToolTip(G04a, SprachInfo(254))
    ToolTipInfo.SetToolTip(G04b, SprachInfo(255))
    ToolTipInfo.SetToolTip(G05a, SprachInfo(256))
    ToolTipInfo.SetToolTip(G05b, SprachInfo(257))
    ToolTipInfo.SetToolTip(G06a, SprachInfo(258))
    ToolTipInfo.SetToolTip(G06b, SprachInfo(259))
    ToolTipInfo.SetToolTip(G08, SprachInfo(260))
    ToolTipInfo.SetToolTip(G09, SprachInfo(261))
    ' The ten buttons G10 to G19 share text number 262 and differ only in the digit passed as the
    ' third argument, "0" to "9" in button order.
    ToolTipInfo.SetToolTip(G10, SprachInfo(262, , "0"))
    ToolTipInfo.SetToolTip(G11, SprachInfo(262, , "1"))
    ToolTipInfo.SetToolTip(G12, SprachInfo(262, , "2"))
    ToolTipInfo.SetToolTip(G13, SprachInfo(262, , "3"))
    ToolTipInfo.SetToolTip(G14, SprachInfo(262, , "4"))
    ToolTipInfo.SetToolTip(G15, SprachInfo(262, , "5"))
    ToolTipInfo.SetToolTip(G16, SprachInfo(262, , "6"))
    ToolTipInfo.SetToolTip(G17, SprachInfo(262, , "7"))
    ToolTipInfo.SetToolTip(G18, SprachInfo(262, , "8"))
    ToolTipInfo.SetToolTip(G19, SprachInfo(262, , "9"))
    ToolTipInfo.SetToolTip(G_GAEB, SprachInfo(263, , "GAEB"))
    ToolTipInfo.SetToolTip(G_ONORM, SprachInfo(263, , "ÖNORM"))
    ToolTipInfo.SetToolTip(G_EXCEL, SprachInfo(263, , "Excel"))
    ' These two tooltips are built from a fixed prefix plus App_Version, followed by the
    ' SprachInfo text.
    ToolTipInfo.SetToolTip(G_AllplanFill, "Allplan " & App_Version & ": " & SprachInfo(264))
    ToolTipInfo.SetToolTip(G_AllplanReset, "Allplan " & App_Version & ": " & SprachInfo(265))

    ' Reuses z from the earlier loop. The first pass configures AVAgrid and the second OZgrid, so
    ' both grids end up with the same columns in the same order.
    For z = 1 To 2
      Dim grid As iGrid, col As iGCol

      grid = Nothing
      If z = 1 Then
        grid = AVAgrid
      Else
        grid = OZgrid
      End If

      ' Layout_Tabelle runs before rows and columns are cleared, so it acts on the grid as it was
      ' left by any earlier run.
      Layout_Tabelle(False, grid)

      With grid
        ' Rows are cleared before columns, and BeginUpdate follows the clear so that the many
        ' column additions below repaint once at EndUpdate.
        .Rows.Clear()
        .Cols.Clear()
        .BeginUpdate()
        .TreeLines.Visible = True

        .ReadOnly = True

        ' In each column, Tag records the value kind as a string; only "Integer", "Text" and
        ' "Double" occur. Columns whose Visible is App_Debug are shown only in debug mode.
        col = .Cols.Add("ID", SprachInfo(266))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Integer"
        col = Nothing

        col = .Cols.Add("KEY", SprachInfo(267))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("Type", SprachInfo(268))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("SubType", SprachInfo(269))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        ' Width, MinWidth and MaxWidth are all 50, so users cannot resize this column. With
        ' "{0:#,#}" a value of 12345 shows with a group separator, but 0 shows as an empty cell
        ' because the format has no required digit.
        col = .Cols.Add("Info", SprachInfo(270))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.FormatString = "{0:#,#}"
        col.Visible = True
        col.DefaultCellValue = ""
        col.Width = 50
        col.MinWidth = 50
        col.MaxWidth = 50
        col.Tag = "Integer"
        col = Nothing

        col = .Cols.Add("Structure", SprachInfo(271))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        ' The paired ZeroFalse/ZeroTrue columns here and for WBS share one header text and get no
        ' Visible setting, so they keep the grid's default visibility.
        col = .Cols.Add("StructureZeroFalse", SprachInfo(271))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("StructureZeroTrue", SprachInfo(271))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("ItemProvis", "")
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("ItemALNSerNo", "")
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("ItemGroupNo", "")
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("ItemTooltip", "")
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.Visible = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        ' Fixed at 34 pixels by equal Min and Max width; AllowSizing only matters in debug mode.
        col = .Cols.Add("ItemInfo", "")
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.ImageAlign = iGContentAlignment.MiddleLeft
        col.Width = 34
        col.MinWidth = col.Width
        col.MaxWidth = col.Width
        col.AllowSizing = App_Debug
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("WBSzeroFalse", SprachInfo(272))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("WBSzeroTrue", SprachInfo(272))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("OutlineText", SprachInfo(273))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        ' The yellow background marks this column and PriceRevit. "{0:n3}" shows three decimals,
        ' so 1234.5 shows as 1,234.500 under an en-US culture.
        col = .Cols.Add("UnitQuantityRevit", SprachInfo(274))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.BackColor = Color.LightGoldenrodYellow
        col.CellStyle.FormatString = "{0:n3}"
        col.DefaultCellValue = ""
        col.Tag = "Double"
        col = Nothing

        ' The third argument sets the width to the default row height, which makes this
        ' header-less column square. AllowSizing False keeps it that size, and it sits between the
        ' yellow column and the LV column. PriceDif repeats this pattern with two decimals.
        col = .Cols.Add("UnitQuantityDif", "", .DefaultRow.Height)
        col.AllowMoving = False
        col.AllowSizing = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.FormatString = "{0:n3}"
        col.DefaultCellValue = ""
        col.Tag = "Double"
        col = Nothing

        col = .Cols.Add("UnitQuantityLV", SprachInfo(275))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.FormatString = "{0:n3}"
        col.DefaultCellValue = ""
        col.Tag = "Double"
        col = Nothing

        col = .Cols.Add("UnitType", SprachInfo(276))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.DefaultCellValue = ""
        col.Tag = "Text"
        col = Nothing

        col = .Cols.Add("UnitPrice", SprachInfo(277))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.FormatString = "{0:n2}"
        col.DefaultCellValue = ""
        col.Tag = "Double"
        col = Nothing

        col = .Cols.Add("PriceRevit", SprachInfo(278))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.BackColor = Color.LightGoldenrodYellow
        col.CellStyle.FormatString = "{0:n2}"
        col.DefaultCellValue = ""
        col.Tag = "Double"
        col = Nothing

        col = .Cols.Add("PriceDif", "", .DefaultRow.Height)
        col.AllowMoving = False
        col.AllowSizing = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.FormatString = "{0:n2}"
        col.DefaultCellValue = ""
        col.Tag = "Double"
        col = Nothing

        col = .Cols.Add("PriceLV", "")
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.CellStyle.TextAlign = iGContentAlignment.TopRight
        col.ColHdrStyle.TextAlign = iGContentAlignment.TopRight
        col.CellStyle.FormatString = "{0:n2}"
        col.DefaultCellValue = ""
        col.Tag = "Double"
        col = Nothing

        ' The only grid column that is always hidden, whatever the debug setting.
        col = .Cols.Add("TextInfo", SprachInfo(279))
        col.AllowMoving = False
        col.SortOrder = iGSortOrder.None
        col.DefaultCellValue = ""
        col.Visible = False
        col.Tag = "Text"
        col = Nothing

        .EndUpdate()
        .Refresh()
      End With

    Next

    GButton()


    ' Builds the table that both quantity DataGridViews bind to. Its 16 columns are bI and b0 to
    ' b14: b0 is Int32, b1 to b3 are Boolean, b13 is Double and the rest are String.
    tabMenge = New DataTable

    tabMenge.BeginInit()
    tabMenge.BeginLoadData()

    Dim tCol As DataColumn

    tCol = New DataColumn
    tCol.ColumnName = "bI"
    tCol.Caption = SprachInfo(280)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    ' DefaultValue is given as the string "0"; DataColumn converts it to the column's Int32 type,
    ' so new rows get 0. The same applies to the Double column b13.
    tCol = New DataColumn
    tCol.ColumnName = "b0"
    ' b0, b6, b7 and b8 reuse caption numbers 266, 272, 273 and 276, the same texts as the ID,
    ' WBS, OutlineText and UnitType grid headers.
    tCol.Caption = SprachInfo(266)
    tCol.DataType = System.Type.GetType("System.Int32")
    tCol.DefaultValue = "0"
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b1"
    tCol.Caption = SprachInfo(281)
    tCol.DataType = System.Type.GetType("System.Boolean")
    tCol.DefaultValue = False
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b2"
    tCol.Caption = SprachInfo(282)
    tCol.DataType = System.Type.GetType("System.Boolean")
    tCol.DefaultValue = False
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b3"
    tCol.Caption = SprachInfo(283)
    tCol.DataType = System.Type.GetType("System.Boolean")
    tCol.DefaultValue = False
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b4"
    tCol.Caption = SprachInfo(284)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b5"
    tCol.Caption = SprachInfo(285)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b6"
    tCol.Caption = SprachInfo(272)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b7"
    tCol.Caption = SprachInfo(273)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b8"
    tCol.Caption = SprachInfo(276)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b9"
    tCol.Caption = SprachInfo(286)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b10"
    tCol.Caption = SprachInfo(287)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b11"
    tCol.Caption = SprachInfo(288)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b12"
    tCol.Caption = SprachInfo(289)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b13"
    tCol.Caption = SprachInfo(290)
    tCol.DataType = System.Type.GetType("System.Double")
    tCol.DefaultValue = "0"
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    tCol = New DataColumn
    tCol.ColumnName = "b14"
    tCol.Caption = SprachInfo(291)
    tCol.DataType = System.Type.GetType("System.String")
    tCol.DefaultValue = ""
    tCol.ReadOnly = False
    tabMenge.Columns.Add(tCol)

    ' Slots 0 and 5 to 9 hold tabMenge column names, slots 3 and 4 hold the current AVAprj and
    ' AVAlv values, and slots 1 and 2 are empty. The array needs at least ten slots.
    expFields(0) = "b13"
    expFields(1) = ""
    expFields(2) = ""
    expFields(3) = AVAprj
    expFields(4) = AVAlv
    expFields(5) = "b9"
    expFields(6) = "b10"
    expFields(7) = "b11"
    expFields(8) = "b12"
    expFields(9) = "b14"


    Dim MAPPCommentCol As String

    ' The stored Comment is written back only when the trimmed CommentCol differs from it and also
    ' from the QuantityComment text. For example, stored "Note" with CommentCol "Remark" is
    ' overwritten, but a CommentCol equal to the QuantityComment text leaves the stored value
    ' alone. The untrimmed CommentCol is what gets written.
    MAPPCommentCol = MAPPini.WertLesen(AVAbereich, "Comment").Trim
    If CommentCol.Trim <> MAPPCommentCol Then
      If CommentCol.Trim <> SprachInfo("QuantityComment") Then
        MAPPini.WertSchreiben(AVAbereich, "Comment", CommentCol)
      End If
    End If

    ' AVA
    With MengeAVA
      ' DataSource is cleared first because a data-bound DataGridView throws when its Rows
      ' collection is cleared in code. Unbinding lets Columns.Clear and Rows.Clear start from an
      ' empty grid.
      .SuspendLayout()
      .DataSource = Nothing
      .Columns.Clear()
      .Rows.Clear()

      ' Each grid gets its own DataView over the same tabMenge. Rows in the table appear in both
      ' grids, each filtered on its own; dvGRID stays the attribute table's view.
      Dim dvMenge As New DataView(tabMenge)

      ' AutoGenerateColumns is turned off before binding, so only the columns from SpaltenCreate
      ' appear. It also stays off when the grid is rebound to the BindingSource below.
      .AutoGenerateColumns = False
      .DataSource = dvMenge

      Dim i As Integer
      For i = 0 To tabMenge.Columns.Count - 1
        .Columns.Add(SpaltenCreate(tabMenge, i))
      Next

      ' These lookups by name ("bI", "b0" and so on) need SpaltenCreate to name each grid column
      ' after its table column. bI becomes a fixed 18-pixel column with no header.
      .Columns("bI").Visible = True
      .Columns("bI").Width = 18
      .Columns("bI").Resizable = DataGridViewTriState.False
      .Columns("bI").HeaderText = ""

      .Columns("b0").Visible = App_Debug
      .Columns("b1").Visible = App_Debug
      .Columns("b2").Visible = App_Debug
      .Columns("b3").Visible = App_Debug
      .Columns("b5").Visible = App_Debug
      .Columns("b10").Visible = App_Debug
      ' b14 is forced visible. b4, b6 to b9 and b11 to b13 keep whatever visibility SpaltenCreate
      ' gave them.
      .Columns("b14").Visible = True

      For n = 0 To .Columns.Count - 1
        Dim s As String

        ' Widths are keyed by header text, so the key depends on the displayed caption; bI, whose
        ' header was just emptied, reads "Col_Width_". A value "120" sets width 120, and "12.5"
        ' passes IsNumeric and is rounded by CInt to 12. A missing or non-numeric value keeps the
        ' current width. AutoSizeMode None keeps the width from being recomputed.
        s = MAPPini.WertLesen("AvaQTOColumns", "Col_Width_" & .Columns(n).HeaderText)
        If IsNumeric(s) Then
          .Columns(n).Width = CInt(s)
        End If
        .Columns(n).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
      Next

      .ResumeLayout(True)
    End With

    Dim dvmFilterAVA As BindingSource

    ' The BindingSource wraps the grid's DataView so a filter can be applied without touching
    ' tabMenge. The filter admits only rows whose b6 equals the literal, so rows with any other b6
    ' value are hidden until the Filter is replaced.
    dvmFilterAVA = New BindingSource()
    dvmFilterAVA.DataSource = MengeAVA.DataSource
    dvmFilterAVA.Filter = "([b6] = '" & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & "')"
    MengeAVA.DataSource = dvmFilterAVA

    ' REVIT
    With MengeRevit
      ' Same setup as MengeAVA over a second, independent DataView, so sorting or filtering one
      ' grid does not affect the other.
      .SuspendLayout()
      .DataSource = Nothing
      .Columns.Clear()
      .Rows.Clear()

      Dim dvMenge As New DataView(tabMenge)

      .AutoGenerateColumns = False
      .DataSource = dvMenge

      Dim i As Integer
      For i = 0 To tabMenge.Columns.Count - 1
        .Columns.Add(SpaltenCreate(tabMenge, i))
      Next

      .Columns("bI").Visible = True
      .Columns("bI").Width = 18
      .Columns("bI").Resizable = DataGridViewTriState.False
      .Columns("bI").HeaderText = ""

      .Columns("b0").Visible = App_Debug
      .Columns("b1").Visible = App_Debug
      .Columns("b2").Visible = App_Debug
      .Columns("b3").Visible = App_Debug
      .Columns("b5").Visible = App_Debug
      .Columns("b10").Visible = App_Debug
      .Columns("b14").Visible = True

      For n = 0 To .Columns.Count - 1
        Dim s As String

        ' Same width rule as the first grid, but read from this grid's own ini section, so the two
        ' grids keep separate saved widths.
        s = MAPPini.WertLesen("AllplanQTOColumns", "Col_Width_" & .Columns(n).HeaderText)
        If IsNumeric(s) Then
          .Columns(n).Width = CInt(s)
        End If
        .Columns(n).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
      Next

      .ResumeLayout(True)
    End With

    Dim dvmFilterRevit As BindingSource

    ' This grid filters on b4 instead of b6. Its filter string is also kept in MengeRevit.Tag,
    ' which the first grid does not do.
    dvmFilterRevit = New BindingSource()
    dvmFilterRevit.DataSource = MengeRevit.DataSource
    dvmFilterRevit.Filter = "([b4] = '" & "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & "')"
    MengeRevit.Tag = dvmFilterRevit.Filter
    MengeRevit.DataSource = dvmFilterRevit



    ' The four buttons sit in one row, each starting one pixel before the previous one ends so
    ' adjacent borders overlap. With 24-pixel widths the Left values are 0, 23, 46 and 69.
    xClear0.Top = 0
    xClear0.Left = 0
    xClear1.Top = 0
    xClear1.Left = xClear0.Left + xClear0.Width - 1
    xClear2.Top = 0
    xClear2.Left = xClear1.Left + xClear1.Width - 1
    xCalc.Top = 0
    xCalc.Left = xClear2.Left + xClear2.Width - 1

    Glob_FilterLabel.Left = 7
    ' Each filter row is a label at x 7 and a panel at x 100 that reaches to 10 pixels short of
    ' pan_Tab3's right edge. Inside the panel, a square clear button is as tall as the panel minus
    ' 2, and the text box fills the rest. On a 600-pixel-wide pan_Tab3 the panel is 490 wide.
    Glob_FilterLabel.Top = SaveFilterL.Top + SaveFilterL.Height + 10

    Glob_FilterP.Left = 100
    Glob_FilterP.Top = Glob_FilterLabel.Top
    Glob_FilterP.Height = Glob_Filter.Height + 2
    Glob_FilterP.Width = pan_Tab3.Width - Glob_FilterP.Left - 10

    xGlob_Filter.Height = Glob_FilterP.Height - 2
    xGlob_Filter.Width = xGlob_Filter.Height

    Glob_Filter.Left = xGlob_Filter.Width + 2
    Glob_Filter.Width = Glob_FilterP.Width - Glob_Filter.Left - 1

    ' Right anchoring lets the panel and text box stretch with pan_Tab3 after this initial sizing.
    Glob_FilterP.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
    Glob_Filter.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

    Allg_FilterLabel.Left = 7
    ' Stacked from the Glob label's top and height, not the Glob panel's, so the two rows sit 10
    ' pixels apart by label height.
    Allg_FilterLabel.Top = Glob_FilterLabel.Top + Glob_FilterLabel.Height + 10

    Allg_FilterP.Left = 100
    Allg_FilterP.Top = Allg_FilterLabel.Top
    Allg_FilterP.Height = Allg_Filter.Height + 2
    Allg_FilterP.Width = pan_Tab3.Width - Allg_FilterP.Left - 10

    xAllg_Filter.Height = Allg_FilterP.Height - 2
    xAllg_Filter.Width = xAllg_Filter.Height

    Allg_Filter.Left = xAllg_Filter.Width + 2
    Allg_Filter.Width = Allg_FilterP.Width - Allg_Filter.Left - 1

    Allg_FilterP.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
    Allg_Filter.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

    Allg_OZLabel.Left = 7
    Allg_OZLabel.Top = Allg_FilterP.Top + Allg_FilterP.Height + 10
    Dim topPos As Integer

    topPos = Allg_OZLabel.Top + Allg_OZLabel.Height + 3

    ' Each OZ row is a 180-pixel panel holding a square button, a 130-pixel OZ box and a unit box
    ' that fills the rest. If the OZ box is 20 high, the panel is 22 high, the button is 20×20,
    ' the OZ box starts at 22 and the unit box starts at 153 with width 26.
    For i = 1 To MaxMappingZeilen
      ' Controls.Find with True also searches nested containers. Each call repeats the search, so
      ' the same control is looked up several times per row.
      pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Top = topPos

      pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Left = Allg_OZLabel.Left + 3
      pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Height = pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Height + 2

      pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Width = 180

      pan_Tab3.Controls.Find("xOZ" & i, True).FirstOrDefault.Height = pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Height - 2
      pan_Tab3.Controls.Find("xOZ" & i, True).FirstOrDefault.Width = pan_Tab3.Controls.Find("xOZ" & i, True).FirstOrDefault.Height

      pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Left = pan_Tab3.Controls.Find("xOZ" & i, True).FirstOrDefault.Width + 2
      pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Width = pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Width - 50

      pan_Tab3.Controls.Find("Allg_UnitType" & i, True).FirstOrDefault.Left = pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Left + pan_Tab3.Controls.Find("Allg_OZ" & i, True).FirstOrDefault.Width + 1
      pan_Tab3.Controls.Find("Allg_UnitType" & i, True).FirstOrDefault.Width = pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Width - pan_Tab3.Controls.Find("Allg_UnitType" & i, True).FirstOrDefault.Left - 1

      ' This tooltip is a fixed literal rather than a SprachInfo text.
      ToolTipInfo.SetToolTip(pan_Tab3.Controls.Find("xOZ" & i, True).FirstOrDefault, "Aktueller Pfad:")

      ' Advancing by the panel height minus 1 makes consecutive panels overlap by one pixel, so
      ' their borders merge.
      topPos += pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Height - 1
    Next

    ' The formula column starts 10 pixels right of the first OZ panel and shares the OZ label's
    ' top, so both lists start at the same height.
    Allg_FormelLabel.Left = Allg_OZP1.Left + Allg_OZP1.Width + 10
    Allg_FormelLabel.Top = Allg_OZLabel.Top

    topPos = Allg_FormelLabel.Top + Allg_FormelLabel.Height + 3

    For i = 1 To MaxMappingZeilen
      pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Top = topPos

      pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Left = Allg_FormelLabel.Left + 3
      pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Height = pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Height + 2
      ' Formula panels stretch to 10 pixels short of pan_Tab3's right edge. Inside each one,
      ' xSpalten keeps its own Left, xFunction follows it 2 pixels further on, and the formula box
      ' fills the remaining width.
      pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Width = pan_Tab3.Width - pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Left - 10

      pan_Tab3.Controls.Find("xSpalten" & i, True).FirstOrDefault.Height = pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Height - 2
      pan_Tab3.Controls.Find("xSpalten" & i, True).FirstOrDefault.Width = pan_Tab3.Controls.Find("xSpalten" & i, True).FirstOrDefault.Height

      pan_Tab3.Controls.Find("xFunction" & i, True).FirstOrDefault.Height = pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Height - 2
      pan_Tab3.Controls.Find("xFunction" & i, True).FirstOrDefault.Width = pan_Tab3.Controls.Find("xFunction" & i, True).FirstOrDefault.Height

      pan_Tab3.Controls.Find("xFunction" & i, True).FirstOrDefault.Left = pan_Tab3.Controls.Find("xSpalten" & i, True).FirstOrDefault.Width + 2

      pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Left = pan_Tab3.Controls.Find("xFunction" & i, True).FirstOrDefault.Left + pan_Tab3.Controls.Find("xFunction" & i, True).FirstOrDefault.Width + 1
      pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Width = pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Width - pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Left - 1

      pan_Tab3.Controls.Find("Allg_FormelP" & i, True).FirstOrDefault.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
      pan_Tab3.Controls.Find("Allg_Formel" & i, True).FirstOrDefault.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

      ToolTipInfo.SetToolTip(pan_Tab3.Controls.Find("xSpalten" & i, True).FirstOrDefault, "Spalten")
      ToolTipInfo.SetToolTip(pan_Tab3.Controls.Find("xFunction" & i, True).FirstOrDefault, "Funktionen")

      ' The step uses the OZ panel height, so formula rows line up with OZ rows only while the
      ' Allg_OZ and Allg_Formel boxes have the same height.
      topPos += pan_Tab3.Controls.Find("Allg_OZP" & i, True).FirstOrDefault.Height - 1
    Next


    Allg_ListeLabel.FlatAppearance.BorderColor = Color.Silver
    Allg_ListeLabel.Left = 10
    ' Placed 10 pixels below the last formula row, found by its name built from MaxMappingZeilen.
    Allg_ListeLabel.Top = pan_Tab3.Controls.Find("Allg_FormelP" & MaxMappingZeilen, True).FirstOrDefault.Top + pan_Tab3.Controls.Find("Allg_FormelP" & MaxMappingZeilen, True).FirstOrDefault.Height + 10

    X_Trenner1.Left = Allg_ListeLabel.Left + Allg_ListeLabel.Width + 0
    X_Trenner1.Top = Allg_ListeLabel.Top
    ' The separator takes the shared SplitterSize width and the label's height, and starts the
    ' toolbar row that follows.
    X_Trenner1.Width = SplitterSize
    X_Trenner1.Height = Allg_ListeLabel.Height

    ' Toolbar buttons are chained left to right with a one-pixel overlap, in the order undo, redo,
    ' add, add-extra, rename, delete and the two DB buttons.
    X_Undo.Top = X_Trenner1.Top
    X_Undo.Left = X_Trenner1.Left + X_Trenner1.Width - 1
    X_Undo.FlatAppearance.BorderColor = Color.Silver

    X_Redo.Top = X_Trenner1.Top
    X_Redo.Left = X_Undo.Left + X_Undo.Width - 1
    X_Redo.FlatAppearance.BorderColor = Color.Silver

    X_Add.Top = X_Trenner1.Top
    X_Add.Left = X_Redo.Left + X_Redo.Width - 1
    X_Add.FlatAppearance.BorderColor = Color.Silver

    X_AddX.Top = X_Trenner1.Top
    X_AddX.Left = X_Add.Left + X_Add.Width - 1
    ToolTipInfo.SetToolTip(X_AddX, SprachInfo(292))

    ' X_AddT sits one pixel lower at the same Left as X_AddX, and BringToFront draws it above that
    ' button.
    X_AddT.Top = X_Trenner1.Top + 1
    X_AddT.Left = X_AddX.Left
    X_AddT.BringToFront()

    X_Ren.Top = X_Trenner1.Top
    X_Ren.Left = X_AddX.Left + X_AddX.Width - 1
    X_Ren.FlatAppearance.BorderColor = Color.Silver

    X_Del.Top = X_Trenner1.Top
    X_Del.Left = X_Ren.Left + X_Ren.Width - 1
    X_Del.FlatAppearance.BorderColor = Color.Silver

    X_DBAdd.Top = X_Trenner1.Top
    X_DBAdd.Left = X_Del.Left + X_Del.Width - 1
    X_DBAdd.FlatAppearance.BorderColor = Color.Silver

    X_DBReplace.Top = X_Trenner1.Top
    X_DBReplace.Left = X_DBAdd.Left + X_DBAdd.Width - 1
    X_DBReplace.FlatAppearance.BorderColor = Color.Silver


    X_SucheP.Height = X_Suche.Height + 2
    ' Centres the search panel vertically on X_Add; CInt rounds a half to even. With X_Add 25 high
    ' and the panel 22, the offset 1.5 becomes 2. That same offset is used as the horizontal gap
    ' after X_DBReplace, and the width is ten times the height, 220 here.
    X_SucheP.Top = X_Add.Top + CInt((X_Add.Height - X_SucheP.Height) / 2)
    X_SucheP.Left = X_DBReplace.Left + X_DBReplace.Width + X_SucheP.Top - X_Add.Top
    X_SucheP.Width = 10 * X_SucheP.Height

    ' A square icon as tall as the search box sits at (1,1), and the box fills the rest of the
    ' panel minus one pixel.
    X_SucheL.Left = 1
    X_SucheL.Top = 1
    X_SucheL.Height = X_Suche.Height
    X_SucheL.Width = X_Suche.Height

    X_Suche.Top = 1
    X_Suche.Left = X_SucheL.Left + X_SucheL.Width
    X_Suche.Width = X_SucheP.Width - X_Suche.Left - 1
    ' The search box starts with Tag "-1".
    X_Suche.Tag = "-1"

    ' The list panel fills the rest of pan_Tab3 below the toolbar, with 10-pixel margins, and is
    ' anchored on all sides so it resizes with the tab.
    Filterlistp.Left = 10
    Filterlistp.Top = Allg_ListeLabel.Top + Allg_ListeLabel.Height - 1
    Filterlistp.Width = pan_Tab3.Width - 20
    Filterlistp.Height = pan_Tab3.Height - Filterlistp.Top - 10

    Filterlistp.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

    ' Each list sits one pixel inside its panel so the panel's edge shows as a border. OZspaltenP
    ' and OZfunctionsP are not sized here, so those two lists take the size the panels already
    ' have.
    Filterlist.Left = 1
    Filterlist.Top = 1
    Filterlist.Width = Filterlistp.Width - 2
    Filterlist.Height = Filterlistp.Height - 2

    Filterlist.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

    OZspalten.Left = 1
    OZspalten.Top = 1
    OZspalten.Width = OZspaltenP.Width - 2
    OZspalten.Height = OZspaltenP.Height - 2

    OZspalten.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

    OZfunctions.Left = 1
    OZfunctions.Top = 1
    OZfunctions.Width = OZfunctionsP.Width - 2
    OZfunctions.Height = OZfunctionsP.Height - 2

    OZfunctions.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

    ' H00a stores its tooltip text in Tag as well, built from text 582 with the BillOfQuantity
    ' text as third argument. The other H buttons reuse the G buttons' text numbers, and H10 to
    ' H19 pass the digits "0" to "9".
    H00a.Tag = SprachInfo(582, , SprachInfo("BillOfQuantity"))
    ToolTipInfo.SetToolTip(H00a, H00a.Tag.ToString)
    ToolTipInfo.SetToolTip(H01a, SprachInfo(293))
    ToolTipInfo.SetToolTip(H01b, SprachInfo(294))
    ToolTipInfo.SetToolTip(H04a, SprachInfo(254))
    ToolTipInfo.SetToolTip(H04b, SprachInfo(255))
    ToolTipInfo.SetToolTip(H08, SprachInfo(260))
    ToolTipInfo.SetToolTip(H09, SprachInfo(261))
    ToolTipInfo.SetToolTip(H10, SprachInfo(262, , "0"))
    ToolTipInfo.SetToolTip(H11, SprachInfo(262, , "1"))
    ToolTipInfo.SetToolTip(H12, SprachInfo(262, , "2"))
    ToolTipInfo.SetToolTip(H13, SprachInfo(262, , "3"))
    ToolTipInfo.SetToolTip(H14, SprachInfo(262, , "4"))
    ToolTipInfo.SetToolTip(H15, SprachInfo(262, , "5"))
    ToolTipInfo.SetToolTip(H16, SprachInfo(262, , "6"))
    ToolTipInfo.SetToolTip(H17, SprachInfo(262, , "7"))
    ToolTipInfo.SetToolTip(H18, SprachInfo(262, , "8"))
    ToolTipInfo.SetToolTip(H19, SprachInfo(262, , "9"))

    ' Fills the function list in three groups separated by empty nodes: operators and basics,
    ' general math functions, and trigonometric functions. Entries show argument slots as 1 and 2
    ' separated by a semicolon, as in "Pow(1;2)"; the operator symbols match the notes at the top
    ' of this routine.
    With OZfunctions
      .BeginUpdate()
      .Nodes.Clear()
      .Nodes.Add("+")
      .Nodes.Add("-")
      .Nodes.Add("*")
      .Nodes.Add("/")
      .Nodes.Add("^")
      .Nodes.Add("Sqrt(1)")
      .Nodes.Add("Pow(1;2)")
      .Nodes.Add("PI")
      .Nodes.Add("( )")


      .Nodes.Add("")
      .Nodes.Add("Abs(1)")
      .Nodes.Add("Ceiling(1)")
      .Nodes.Add("Floor(1)")
      .Nodes.Add("Round(1)")
      .Nodes.Add("Round(1;2)")
      .Nodes.Add("Truncate(1)")
      .Nodes.Add("Max(1;2)")
      .Nodes.Add("Min(1;2)")
      .Nodes.Add("Sign(1)")
      .Nodes.Add("Exp(1)")
      .Nodes.Add("Log(1)")
      .Nodes.Add("Log10(1)")

      .Nodes.Add("")
      .Nodes.Add("Cos(1)")
      .Nodes.Add("Cosh(1)")
      .Nodes.Add("Acos(1)")
      .Nodes.Add("Sin(1)")
      .Nodes.Add("Sinh(1)")
      .Nodes.Add("Asin(1)")
      .Nodes.Add("Tan(1)")
      .Nodes.Add("Tanh(1)")
      .Nodes.Add("Atan(1)")

      .EndUpdate()
    End With

    ' Reached even if earlier statements failed, because every error was resumed.
    einlesen = False
  End Sub

End Class
