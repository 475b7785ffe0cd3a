Imports System.IO

' The start of the editor: the enums and globals its modules use, and how Allplan's hand-over (the
' export file and the Allplan folders) is taken from the command line, the environment and csp.ini.
Partial Module Modul_Allgemein


#Region "Globals"
    ' Folders: the program's own, the temporary folder, the folder of csp.ini (shared with the
    ' list generator and the Allplan bridge) and the folder Folder_LG the licence looks in.
    Public Folder_Application As String
    Public Folder_Temp As String
    Public Folder_CSPini As String
    Public App_Name As String

    ' The Allplan versions an export file may carry in its Referenz<n> / Reference<n> header.
    Public VersionMin As Integer
    Public VersionMax As Integer

    ' Allplan: the active project (from csp.ini [AllplanPrj]), its window, the last error text,
    ' the rows' IDs as loaded and the info shown on the reload button.
    Public Allpl_PathPrj As String
    Public Allpl_PathID As String
    Public Allpl_PrjName As String
    Public Allpl_PathSettings(6) As Integer
    Public Allpl_Handle As IntPtr
    Public Allpl_ErrInfo As String
    Public Allpl_IDs As New List(Of String)
    Public Allpl_InfoString As String
    Public Allpl_ExportFileAdd As String = ""
    Public Allpl_EnumDelete As Boolean
    Public Allpl_NAMEText As String
    Public Allpl_BWSText As String

    ' Allplan's attribute definitions, parallel arrays by index: number, name, type (C, I, R, D
    ' or E), enumeration values, modifiable, visible and shown as a checkbox.
    Public Allpl_AttributeNr() As Integer = {}
    Public Allpl_AttributeName() As String = {}
    Public Allpl_AttributeType() As String = {}
    Public Allpl_AttributEnumeration() As String = {}
    Public Allpl_AttributModify() As String = {}
    Public Allpl_AttributVisible() As String = {}
    Public Allpl_Checkbox() As Boolean = {}

    ' Allplan's layer tree: the name of each layer's first and second level, parallel to
    ' Allpl_LayerAbbreviation.
    Public Allpl_LayerLevel1Name() As String = {}
    Public Allpl_LayerLevel2Name() As String = {}

    Public AllplKey_Solmetra_Bauteil_ID As String

    ' The export file as loaded: the next free b<n> column, the special columns and the
    ' pipe-separated lists of date, locked and parent-copy columns.
    Public dr As DataRow
    Public ColMax As Integer
    Public ColObj As String = ""
    Public ColIFC As String = ""
    Public ColWal As String = ""
    Public ColMaterial As String = ""
    Public ColBauteilnummer As String = ""
    Public ColBezeichnung As String = ""
    Public ColSchichtnummer As String = ""
    Public DateTimeSpalten As String = ""
    Public LockedSpecial As String = ""
    Public RefCol As String = ""
    Public ParentCode As String = "P_"
    Public IsMindModel As Boolean
    Public VollVersionZeilen As Integer

    ' The configuration files of the chosen configuration (column, filter, edit, autofill,
    ' multiedit, material) and whether it may be changed.
    Public Ini_COLUMN As New INIunicode("")
    Public Ini_Filter As New INIunicode("")
    Public Ini_Autofill As New INIunicode("")
    Public Ini_Multiedit As New INIunicode("")
    Public Ini_Material As New INIunicode("")
    Public Ini_MatDef As New INIunicode("")
    Public Ini_edit As Boolean = True
    Public LGFormPfad As String = ""
    Public LGFormType As String = ""
    Public LG_Referenz As String = "LG_Referenz"
    Public MaterialList As String = "|"
    Public MaterialArrayName() As String = {}
    Public MaterialArrayEnum() As String = {}

    ' Values handed between the dialogs and the main window.
    Public TempString As String = ""
    Public TempLastString As String = ""
    Public TempLayerShort As String = ""
    Public TempLayerName As String = ""
    Public AutoFillName As String = ""
    Public MultieditName As String = ""
    Public Zwischenspeicher As String = ""
    Public Special_ColIsAllplanID As Boolean

    ' AVA: the area (GAEB, ONORM or EXCEL), the projects folder, the open project and bill of
    ' quantities, their folder and INI files, the import file and the steps AVAtoDoAktion runs.
    Public AVAbereich As String = ""
    Public AVApfad As String = ""
    Public AVAprj As String = ""
    Public AVAlv As String = ""
    Public AVAaktordner As String = ""
    Public AVAiniLV As New INIunicode("")
    Public AVAiniPrjMapping As New INIunicode("")
    Public AVAimport_File As String = ""
    Public AVAimportUpdate As Boolean
    Public AVAversion As Integer
    Public AVAheader As String = ""
    Public AVAtoDo(9) As Boolean
    Public tabMenge As DataTable

    ' Licence texts of the Allplan editions.
    Public licAT_CODE As String = ""
    Public alltolDEU_SN As String = ""
#End Region

#Region "Start"

    ''' <summary>
    ''' The command line the program was started with (set by My.Application at its start).
    ''' </summary>
    Public StartArgumente() As String = {}

    ''' <summary>
    ''' Takes what Allplan hands the editor when it starts it, and sets the globals the start
    ''' needs before ProgramFolders2:
    ''' - the command line: the export file (.obj, or .objx in UTF-16), then optionally the
    '''   Allplan version (e.g. 2024); without it, the version is the first Referenz&lt;n&gt; or
    '''   Reference&lt;n&gt; of the export file's header;
    ''' - Allplan's folders and user, from the environment variables named as the user INI's
    '''   [AllplanInfo] keys (Allplan_Path_Program, Allplan_Path_ProgramData, Allplan_Path_Net,
    '''   Allplan_Path_Data, Allplan_Path_PrjDat, Allplan_Path_User, Allplan_NameUser,
    '''   Allplan_NameMachine), each else from the [AllplanInfo] section of csp.ini;
    ''' - the active project, from csp.ini's [AllplanPrj] section as the Allplan bridge writes it
    '''   (Path, Number, and STD or PRJ for STIFT, FONTS, MUSTER, LISTEN, LAYER, ASW, ATTR).
    ''' csp.ini is looked for in the parent of the program folder first, else in the program
    ''' folder, as the bridge does.
    ''' </summary>
    Public Sub StartEinstellungen(nArgs() As String)
        App_Type = App_TypeName.syrora
        App_Title = "syrora AttributEditor"
        App_Name = "syroraAttributEditor"
        LizenzPRG = "AttributEditor"
        SpracheXML = "deu"
        User_Name = Environment.UserName
        Computer_Name = Environment.MachineName

        Folder_Application = Application.StartupPath.TrimEnd("\"c, "/"c)
        Folder_Temp = Path.GetTempPath.TrimEnd("\"c, "/"c)
        Folder_Windows = Environment.GetEnvironmentVariable("WINDIR")
        If Folder_Windows Is Nothing Then Folder_Windows = ""
        Folder_LG = Folder_Application
        Folder_CSPini = Folder_Application
        Dim Oben As DirectoryInfo = Directory.GetParent(Folder_Application)
        If Oben IsNot Nothing AndAlso File.Exists(Oben.FullName & "\csp.ini") Then Folder_CSPini = Oben.FullName
        Dim CspIni As String = Folder_CSPini & "\csp.ini"

        Allpl_ExportFile = If(nArgs.Length > 0, nArgs(0).Trim, "")
        If Allpl_ExportFile <> "" Then Allpl_ExportFile = Path.GetFullPath(Allpl_ExportFile)

        VersionMin = 2013
        VersionMax = 2035
        App_Version = If(nArgs.Length > 1, nArgs(1).Trim, "")
        If App_Version = "" Then App_Version = ExportDateiVersion(Allpl_ExportFile)
        If App_Version = "" Then App_Version = CStr(VersionMax)

        Allpl_PathProgram = AllplanWert("Allplan_Path_Program", CspIni)
        Allpl_PathProgramData = AllplanWert("Allplan_Path_ProgramData", CspIni)
        Allpl_PathNet = AllplanWert("Allplan_Path_Net", CspIni)
        Allpl_PathData = AllplanWert("Allplan_Path_Data", CspIni)
        Allpl_PathPrjDat = AllplanWert("Allplan_Path_PrjDat", CspIni)
        Allpl_PathUser = AllplanWert("Allplan_Path_User", CspIni)
        Allpl_NameUser = AllplanWert("Allplan_NameUser", CspIni)
        Allpl_NameMachine = AllplanWert("Allplan_NameMachine", CspIni)
        If Allpl_NameUser = "" Then Allpl_NameUser = User_Name
        If Allpl_NameMachine = "" Then Allpl_NameMachine = Computer_Name
        Allpl_64isBit = Environment.Is64BitOperatingSystem
        Allpl_Admin = False
        Allpl_Workgroup = False

        Allpl_PathPrj = INIansiDirect.DirectRead(CspIni, "AllplanPrj", "Path", "", 1024).Trim.TrimEnd("\"c)
        Allpl_PathID = INIansiDirect.DirectRead(CspIni, "AllplanPrj", "Number", "", 1024).Trim
        Allpl_PrjName = If(Allpl_PathPrj = "", "", Path.GetFileName(Allpl_PathPrj))
        Dim Schluessel() As String = {"STIFT", "FONTS", "MUSTER", "LISTEN", "LAYER", "ASW", "ATTR"}
        For i As Integer = 0 To Schluessel.Length - 1
            Allpl_PathSettings(i) = If(INIansiDirect.DirectRead(CspIni, "AllplanPrj", Schluessel(i), "STD", 1024).Trim.ToUpper = "PRJ", 2, 1)
        Next

        ' The field number ranges per type: strings from 10000, integers from 20000, decimals
        ' from 30000, dates from 40000, checkboxes from 50000; the Max values here are the number
        ' of reserve fields, which ProgramFolders2 turns into the upper ends.
        MinCStr = 10000 : MaxCStr = 50
        MinCInt = 20000 : MaxCInt = 50
        MinCDec = 30000 : MaxCDec = 50
        MinCDate = 40000 : MaxCDate = 50
        MinCheck = 50000 : MaxCheck = 50

        DecimalDigits = 2
        DecimalRounding = 3
        CalcDigits = 3

        Ini_DEFINITION = New INIunicode("")
        Ini_USER = New INIunicode("")

        Allpl_NAMEText = "Name"
        Allpl_BWSText = "Bauwerksstruktur"
        AllplKey_Solmetra_Bauteil_ID = "Allright_Bauteil_ID"
        SpaltenListe = New ArrayList
        App_ErrInfo = ""
        Allpl_ErrInfo = ""
        LockedCol = ""
        ColLayerShort = "" : ColLayerName = "" : ColRef = "" : ColRau = "" : ColTyp = "" : ColWinkel = "" : ColBWS = ""
        licAT_CAL = "---"
    End Sub

    Private Function AllplanWert(nName As String, nCspIni As String) As String
        Dim Wert As String = Environment.GetEnvironmentVariable(nName)
        If Wert Is Nothing OrElse Wert.Trim = "" Then Wert = INIansiDirect.DirectRead(nCspIni, "AllplanInfo", nName, "", 1024)
        Return Wert.Trim.TrimEnd("\"c)
    End Function

    ''' <summary>
    ''' The Allplan version the export file was written with: the first n from VersionMin to
    ''' VersionMax for which its header holds Referenz&lt;n&gt; or Reference&lt;n&gt;; "" when there is
    ''' none or the file cannot be read.
    ''' </summary>
    Public Function ExportDateiVersion(nFile As String) As String
        Try
            If nFile = "" OrElse Not File.Exists(nFile) Then Return ""
            Dim Kodierung As System.Text.Encoding = If(Right(nFile, 1).ToLower = "x", System.Text.Encoding.Unicode, System.Text.Encoding.Default)
            Dim Kopf As String
            Using r As New StreamReader(nFile, Kodierung)
                Kopf = r.ReadLine
            End Using
            If Kopf Is Nothing Then Return ""
            For i As Integer = VersionMin To VersionMax
                If InStr(Kopf, "Referenz" & i, CompareMethod.Text) > 0 OrElse InStr(Kopf, "Reference" & i, CompareMethod.Text) > 0 Then Return CStr(i)
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Reads Allplan's attribute definitions into the Allpl_Attribute* arrays: the program's
    ''' AttributeDefinitionCollectionAllplan_&lt;SpracheXML&gt;.xml under etc\xml, then the user
    ''' attributes (AttributeDefinitionCollectionUser*.xml) of the office standard (std\XML) or,
    ''' when the project keeps its own attributes (ATTR = PRJ), of the project (XML). Each
    ''' AttributeDefinition gives Ifnr, Text, Type (C, I, R, D or E), Modify, Visible, Checkbox
    ''' and the enumeration values as Value elements (kept joined by Chr(0)). A later definition
    ''' of a number replaces an earlier one.
    ''' </summary>
    Public Sub AllplanAttributeLaden()
        Dim Dateien As New List(Of String)
        Dateien.Add(Allpl_PathProgramData & "\etc\xml\AttributeDefinitionCollectionAllplan_" & SpracheXML & ".xml")
        Dim UserOrdner As String = If(Allpl_PathSettings(6) = 2 AndAlso Allpl_PathPrj <> "", Allpl_PathPrj & "\XML", Allpl_PathNet & "\std\XML")
        If Directory.Exists(UserOrdner) Then
            Dim Liste() As String = Directory.GetFiles(UserOrdner, "AttributeDefinitionCollectionUser*.xml")
            Array.Sort(Liste)
            Dateien.AddRange(Liste)
        End If

        Dim Nr As New List(Of Integer), Name As New List(Of String), Typ As New List(Of String)
        Dim Enumeration As New List(Of String), Modify As New List(Of String), Sichtbar As New List(Of String), Checkbox As New List(Of Boolean)
        For Each Datei As String In Dateien
            If Not File.Exists(Datei) Then Continue For
            Try
                Dim Doc As New XmlDocument
                Doc.Load(Datei)
                Dim Wurzel As XmlNode = _XML.XML_getNode(Doc, "AttributeDefinitionCollection")
                If Wurzel Is Nothing Then Continue For
                For Each Knoten As XmlNode In Wurzel.ChildNodes
                    If Knoten.NodeType <> XmlNodeType.Element OrElse Knoten.LocalName.ToLower <> "attributedefinition" Then Continue For
                    Dim Ifnr As String = _XML.XML_getValueString(Knoten, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim
                    Dim Text As String = _XML.XML_getValueString(Knoten, "Text", _XML.XML_Attribut.InnerText, "").Trim
                    If Not IsNumeric(Ifnr) OrElse Text = "" Then Continue For
                    Dim Werte As New List(Of String)
                    Dim Aufzaehlung As XmlNode = _XML.XML_getNode(Knoten, "Enumeration")
                    If Aufzaehlung IsNot Nothing Then
                        For Each w As XmlNode In Aufzaehlung.ChildNodes
                            If w.NodeType = XmlNodeType.Element Then Werte.Add(w.InnerText)
                        Next
                    End If
                    Dim i As Integer = Nr.IndexOf(CInt(Ifnr))
                    If i < 0 Then
                        Nr.Add(CInt(Ifnr)) : Name.Add("") : Typ.Add("") : Enumeration.Add("") : Modify.Add("") : Sichtbar.Add("") : Checkbox.Add(False)
                        i = Nr.Count - 1
                    End If
                    Name(i) = Text
                    Typ(i) = _XML.XML_getValueString(Knoten, "Type", _XML.XML_Attribut.InnerText, "C").Trim.ToUpper
                    Enumeration(i) = String.Join(Chr(0), Werte)
                    Modify(i) = _XML.XML_getValueString(Knoten, "Modify", _XML.XML_Attribut.InnerText, "True").Trim
                    Sichtbar(i) = _XML.XML_getValueString(Knoten, "Visible", _XML.XML_Attribut.InnerText, "True").Trim
                    Checkbox(i) = _XML.XML_getValueString(Knoten, "Checkbox", _XML.XML_Attribut.InnerText, "False").Trim.ToLower = "true"
                Next
            Catch ex As Exception
                Debug.Print("AllplanAttributeLaden " & Datei & ": " & ex.Message)
            End Try
        Next
        Allpl_AttributeNr = Nr.ToArray
        Allpl_AttributeName = Name.ToArray
        Allpl_AttributeType = Typ.ToArray
        Allpl_AttributEnumeration = Enumeration.ToArray
        Allpl_AttributModify = Modify.ToArray
        Allpl_AttributVisible = Sichtbar.ToArray
        Allpl_Checkbox = Checkbox.ToArray
    End Sub

    ''' <summary>
    ''' Reads Allplan's layer structure into the parallel Allpl_Layer* arrays (main group, group,
    ''' short name, full name, number), sorted by main group and group as the layer picker needs
    ''' them. It comes from layer.txt in the office standard (std) or, when the project keeps its
    ''' own layers (LAYER = PRJ), in the project folder: one layer a line, its five parts separated
    ''' by tabs. Without the file the arrays are empty.
    ''' </summary>
    Public Sub AllplanLayerLaden()
        Dim Ordner As String = If(Allpl_PathSettings(4) = 2 AndAlso Allpl_PathPrj <> "", Allpl_PathPrj, Allpl_PathNet & "\std")
        Dim Layer As New List(Of String())
        If File.Exists(Ordner & "\layer.txt") Then
            For Each Zeile As String In File.ReadAllLines(Ordner & "\layer.txt", System.Text.Encoding.UTF8)
                Dim Teile() As String = Zeile.Split(Chr(9))
                If Teile.Length >= 5 AndAlso Teile(2).Trim <> "" AndAlso IsNumeric(Teile(4)) Then Layer.Add(Teile)
            Next
        End If
        Layer = Layer.OrderBy(Function(t) t(0).Trim).ThenBy(Function(t) t(1).Trim).ToList
        Allpl_LayerLevel1Name = Layer.Select(Function(t) t(0).Trim).ToArray
        Allpl_LayerLevel2Name = Layer.Select(Function(t) t(1).Trim).ToArray
        Allpl_LayerAbbreviation = Layer.Select(Function(t) t(2).Trim).ToArray
        Allpl_LayerFullName = Layer.Select(Function(t) t(3).Trim).ToArray
        Allpl_LayerNumber = Layer.Select(Function(t) CInt(t(4))).ToArray
    End Sub

    ''' <summary>
    ''' Checks the lines of an export file before they are loaded. -1: every line fits the header.
    ''' A positive count: so many data lines have fewer fields than the header (their missing
    ''' fields keep the column defaults). -2: a data line has more fields than the header, so its
    ''' values would land in the wrong columns; -3: the header has an empty column name between
    ''' names. For -2 and -3, nErrInfo and Allpl_ErrInfo name the line. Lines starting with Chr(0)
    ''' (the special values of an ID) and empty lines are not counted.
    ''' </summary>
    Public Function AllplanFileCheck(nLines() As String, ByRef nErrInfo As String) As Integer
        nErrInfo = ""
        If nLines Is Nothing OrElse nLines.Length = 0 Then Return -1
        Dim Namen() As String = Split(nLines(0).TrimEnd(vbTab.ToCharArray), vbTab)
        For i As Integer = 0 To Namen.Length - 1
            If Namen(i).Trim = "" Then
                nErrInfo = SprachInfo(171) & " 1: " & (i + 1)
                Allpl_ErrInfo = nErrInfo
                Return -3
            End If
        Next
        Dim Kurz As Integer = 0
        For z As Integer = 1 To nLines.Length - 1
            Dim Zeile As String = nLines(z)
            If Zeile = "" OrElse Left(Zeile, 1) = vbNullChar Then Continue For
            Dim Felder As Integer = Split(Zeile.TrimEnd(vbTab.ToCharArray), vbTab).Length
            If Felder > Namen.Length Then
                nErrInfo = SprachInfo(171) & " " & (z + 1) & ": " & Felder & " / " & Namen.Length
                Allpl_ErrInfo = nErrInfo
                Return -2
            ElseIf Felder < Namen.Length Then
                Kurz += 1
            End If
        Next
        If Kurz > 0 Then Return Kurz
        Return -1
    End Function

    ''' <summary>
    ''' Tests attribute names for Array.FindIndex: an entry matches when it equals Attributname.
    ''' </summary>
    Public Class clCheckAttributes
        Public Attributname As String

        Public Sub New(nAttributname As String)
            Attributname = nAttributname
        End Sub

        Public Function AttributTest(nName As String) As Boolean
            Return nName = Attributname
        End Function
    End Class

#End Region

#Region "Hilfsfunktionen"

    ''' <summary>
    ''' The decimal mark (True) or the digit grouping mark (False) of the current culture, which
    ''' CDec and CDbl use.
    ''' </summary>
    Public Function GetDecimalChar(Optional nDecimal As Boolean = True) As String
        Dim Zahlformat As Globalization.NumberFormatInfo = Globalization.CultureInfo.CurrentCulture.NumberFormat
        Return If(nDecimal, Zahlformat.NumberDecimalSeparator, Zahlformat.NumberGroupSeparator)
    End Function

    ''' <summary>
    ''' The angle in degrees (0 to 360, counter-clockwise from the x axis) of the line from point 1
    ''' to point 2, rounded to DecimalRounding digits; 0 when the points coincide.
    ''' </summary>
    Public Function GetAngleByCord(nX1 As Double, nY1 As Double, nX2 As Double, nY2 As Double) As Decimal
        If nX1 = nX2 AndAlso nY1 = nY2 Then Return 0
        Dim Winkel As Double = Math.Atan2(nY2 - nY1, nX2 - nX1) * 180 / Math.PI
        If Winkel < 0 Then Winkel += 360
        Return CDec(Math.Round(Winkel, DecimalRounding, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' The text of an error for the messages: its message, and the method it came from.
    ''' </summary>
    Public Function MainError(nEx As Exception) As String
        If nEx Is Nothing Then Return ""
        Dim Text As String = nEx.Message
        If nEx.TargetSite IsNot Nothing Then Text &= " (" & nEx.TargetSite.Name & ")"
        Return Text
    End Function

    ''' <summary>
    ''' A number from text in either notation ("1.5" or "1,5"), rounded to nDigits; 0 for text
    ''' that is not a number.
    ''' </summary>
    Public Function DoubleConvert(nText As String, nDigits As Integer) As Double
        If nText Is Nothing Then Return 0
        Dim Text As String = nText.Trim.Replace(".", GetDecimalChar(True)).Replace(",", GetDecimalChar(True))
        If Not IsNumeric(Text) Then Return 0
        Return Math.Round(CDbl(Text), nDigits, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Drops the control characters other than tab and line ends, which XML can't hold; the text
    ''' stays as it is otherwise (a field name of a list template stays that name).
    ''' </summary>
    Public Function StringSonderZeichen(nText As String) As String
        If nText Is Nothing Then Return ""
        Return New String(nText.Where(Function(c) Not Char.IsControl(c) OrElse c = vbTab OrElse c = vbCr OrElse c = vbLf).ToArray)
    End Function

    ''' <summary>
    ''' Makes text safe for XML content: StringSonderZeichen's text with the markup characters
    ''' as entities.
    ''' </summary>
    Public Function XmlText(nText As String) As String
        Return StringSonderZeichen(nText).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Public Function SetForegroundWindow(hWnd As IntPtr) As Boolean
    End Function

#End Region

#Region "Bearbeiten und Filtern"

    ''' <summary>
    ''' Adds the mark nMark (a column name, or -name- for a value to delete in Allplan) to a row's
    ''' edit marks (column a0: the marks between commas, e.g. ",b5,b7,"); a mark already there is
    ''' not added twice.
    ''' </summary>
    Public Function EditStringCheck(nEdit As String, nMark As String) As String
        Dim Text As String = If(nEdit, "")
        If Not Text.StartsWith(",") Then Text = "," & Text
        If Not Text.EndsWith(",") Then Text &= ","
        If InStr(Text, "," & nMark & ",", CompareMethod.Text) = 0 Then Text &= nMark & ","
        Return Text
    End Function

    ''' <summary>
    ''' Takes the mark nMark (and its delete form -nMark-) out of a row's edit marks.
    ''' </summary>
    Public Function EditStringClear(nEdit As String, nMark As String) As String
        Dim Text As String = If(nEdit, "")
        If Not Text.StartsWith(",") Then Text = "," & Text
        If Not Text.EndsWith(",") Then Text &= ","
        Text = Replace(Text, "," & nMark & ",", ",", 1, -1, CompareMethod.Text)
        Return Replace(Text, ",-" & nMark & "-,", ",", 1, -1, CompareMethod.Text)
    End Function

    ''' <summary>
    ''' A number rounded to nDigits (half away from zero) when nDigits is 0 or more; other values
    ''' and a negative nDigits leave the value as it is.
    ''' </summary>
    Public Function FormatAttributNachkommastellen(nValue As Object, nDigits As Integer) As Object
        If nDigits < 0 OrElse nValue Is Nothing OrElse IsDBNull(nValue) OrElse Not IsNumeric(nValue) Then Return nValue
        Return Math.Round(CDec(nValue), nDigits, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' A filter without the conditions on column nColumn: the conditions joined by AND that name
    ''' [nColumn] are left out, so the values of that column can be listed under the other
    ''' conditions.
    ''' </summary>
    Public Function FilterstringReplace(nColumn As String, nWhere As String) As String
        If nWhere Is Nothing OrElse nWhere.Trim = "" Then Return ""
        Dim Rest As New List(Of String), Teil As String = ""
        For Each Stueck As String In Split(nWhere, " AND ", -1, CompareMethod.Text)
            ' A condition in brackets that holds AND stays one condition.
            Teil &= If(Teil = "", "", " AND ") & Stueck
            If Teil.Count(Function(c) c = "("c) > Teil.Count(Function(c) c = ")"c) Then Continue For
            If Teil.Trim <> "" AndAlso InStr(Teil, "[" & nColumn & "]", CompareMethod.Text) = 0 Then Rest.Add(Teil.Trim)
            Teil = ""
        Next
        Return String.Join(" AND ", Rest)
    End Function

    ''' <summary>
    ''' The column part of a mapping criterion such as "[Länge] &gt; 5": the bracketed name at its
    ''' start, brackets included; "" when it does not start with one.
    ''' </summary>
    Public Function FindColNameFromFilter(nCriterion As String) As String
        Dim Text As String = If(nCriterion, "").Trim
        If Not Text.StartsWith("[") Then Return ""
        Dim Ende As Integer = Text.IndexOf("]"c)
        If Ende < 0 Then Return ""
        Return Text.Substring(0, Ende + 1)
    End Function

    ''' <summary>
    ''' The comparison (&lt;&gt;, &lt;=, &gt;=, =, &lt; or &gt;) that nText starts with, "" for none; it is
    ''' cut off nText and the rest trimmed.
    ''' </summary>
    Public Function OperatorAbtrennen(ByRef nText As String) As String
        For Each Zeichen As String In {"<>", "<=", ">=", "=", "<", ">"}
            If nText.StartsWith(Zeichen) Then
                nText = nText.Substring(Zeichen.Length).Trim
                Return Zeichen
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Splits one criterion of a mapping filter for column type nType into the criterion, the
    ''' operator and the value as DataTable.Select reads it: a leading =, &lt;&gt;, &lt;=, &gt;=, &lt; or &gt;
    ''' is the operator (else "=" for numbers and "like" for text, with * as wildcard); "NULL" or
    ''' an empty criterion gives "is null"; text values are quoted.
    ''' </summary>
    Public Function FilterSub(nCriterion As String, nType As String) As String()
        Dim Kriterium As String = If(nCriterion, "").Trim
        If Kriterium = "" OrElse Kriterium.ToUpper = "NULL" Then Return {nCriterion, "is null", ""}
        Dim Op As String = OperatorAbtrennen(Kriterium)
        Dim Zahl As Boolean = InStr("|Int32|Int64|Integer|Long|Decimal|Double|", "|" & nType & "|", CompareMethod.Text) > 0
        If Zahl AndAlso IsNumeric(Kriterium) Then
            Return {nCriterion, If(Op = "", "=", Op), CDec(Kriterium).ToString(Globalization.CultureInfo.InvariantCulture)}
        End If
        If Op = "" Then Op = If(Kriterium.Contains("*") OrElse Kriterium.Contains("?"), "like", "=")
        Return {nCriterion, Op, "'" & Kriterium.Replace("'", "''").Replace("?", "_") & "'"}
    End Function

#End Region

#Region "Formeln"

    ' The language of Excel's formulas as MultiEdit found it ("" for English) and the text that
    ' stands for a line break in a formula of that language.
    Public ExcelFormelSprache As String = ""
    Public ExcelZeichenSprache As String = "Char(13) & Char(10)"

    ''' <summary>
    ''' Evaluates "IF condition THEN value ELSE value" (ELSE optional): the condition is a
    ''' comparison DataTable.Compute reads (=, &lt;&gt;, &lt;, &gt;, AND, OR, NOT), each value a number,
    ''' a calculation or a text. nText receives the chosen value as text (quotes removed), nNumber
    ''' its value as number (0 for a text). False when the formula cannot be read.
    ''' </summary>
    Public Function Formula_IfElse(ByRef nNumber As Double, nFormula As String, ByRef nText As String) As Boolean
        nNumber = 0
        nText = ""
        Dim Formel As String = If(nFormula, "").Trim
        If Not Formel.ToUpper.StartsWith("IF ") Then Return False
        Dim PosThen As Integer = InStr(Formel, " THEN ", CompareMethod.Text)
        If PosThen = 0 Then Return False
        Dim PosElse As Integer = InStrRev(Formel, " ELSE ", -1, CompareMethod.Text)
        If PosElse < PosThen Then PosElse = 0
        Dim Bedingung As String = Mid(Formel, 4, PosThen - 4).Trim
        Dim Dann As String = If(PosElse > 0, Mid(Formel, PosThen + 6, PosElse - PosThen - 6), Mid(Formel, PosThen + 6)).Trim
        Dim Sonst As String = If(PosElse > 0, Mid(Formel, PosElse + 6), "").Trim
        Try
            Dim Wahr As Boolean = CBool(New DataTable().Compute(Bedingung.Replace(",", "."), ""))
            Dim Wert As String = If(Wahr, Dann, Sonst)
            If Wert.Length >= 2 AndAlso Wert.StartsWith("""") AndAlso Wert.EndsWith("""") Then Wert = Wert.Substring(1, Wert.Length - 2)
            nText = Wert
            Try
                nNumber = CDbl(New DataTable().Compute(Wert.Replace(",", "."), ""))
            Catch ex As Exception
                nNumber = 0
            End Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The value of a MultiEdit formula for a column of type nType (a leading "=" is optional):
    ''' IF ... THEN ... ELSE goes to Formula_IfElse; any other formula Excel computes (ZelleRechnen)
    ''' while MultiEdit has Excel running; without Excel a calculation goes to DataTable.Compute for
    ''' number columns, and a quoted text (e.g. "#DoNotEditCell#") gives the text; anything else is
    ''' returned as it is.
    ''' </summary>
    Public Function CalculateFormula(nFormula As String, nType As String) As Object
        Dim Formel As String = If(nFormula, "").Trim
        If Formel.StartsWith("=") Then Formel = Formel.Substring(1).Trim
        If Formel.ToUpper.StartsWith("IF ") AndAlso InStr(Formel, " THEN ", CompareMethod.Text) > 0 Then
            Dim Zahl As Double, Text As String = ""
            If Formula_IfElse(Zahl, Formel, Text) Then
                If InStr("|Int32|Int64|Integer|Long|Decimal|Double|", "|" & nType & "|", CompareMethod.Text) > 0 Then Return Zahl
                Return Text
            End If
        End If
        Dim Ergebnis As Object = ZelleRechnen(Formel, nType)
        If Ergebnis IsNot Nothing Then Return Ergebnis
        If Formel.Length >= 2 AndAlso Formel.StartsWith("""") AndAlso Formel.EndsWith("""") AndAlso Formel.IndexOf(""""c, 1) = Formel.Length - 1 Then
            Return Formel.Substring(1, Formel.Length - 2)
        End If
        If InStr("|Int32|Int64|Integer|Long|Decimal|Double|", "|" & nType & "|", CompareMethod.Text) > 0 Then
            Try
                Return New DataTable().Compute(Formel.Replace(",", "."), "")
            Catch ex As Exception
            End Try
        End If
        Return Formel
    End Function

#End Region

#Region "Lizenz-Hilfen"

    <Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Private Function GetVolumeInformation(RootPathName As String, VolumeNameBuffer As System.Text.StringBuilder, VolumeNameSize As Integer,
                                          ByRef VolumeSerialNumber As UInteger, ByRef MaximumComponentLength As UInteger, ByRef FileSystemFlags As UInteger,
                                          FileSystemNameBuffer As System.Text.StringBuilder, nFileSystemNameSize As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The serial number of drive nDrive (e.g. "c") as eight hex digits, "" where the system has
    ''' no such drive or cannot tell it.
    ''' </summary>
    Public Function LicGetVolumeSerialNumber(nDrive As String) As String
        Try
            Dim Seriennummer As UInteger
            Dim a, b As UInteger
            If GetVolumeInformation(Left(nDrive, 1) & ":\", New System.Text.StringBuilder(256), 256, Seriennummer, a, b, New System.Text.StringBuilder(256), 256) Then
                Return Seriennummer.ToString("X8")
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Reads a licence text written in the scheme of Form_Licence's StringCryptSimple: two hex
    ''' digits per character, each XOR the key's character in turn. The editor only reads such
    ''' texts (every caller passes nEncode False); writing one is not its business.
    ''' </summary>
    Public Function LicCryptSimple(nString As String, nKey As String, nEncode As Boolean) As String
        If nEncode Then Throw New NotSupportedException("LicCryptSimple only reads licence texts.")
        If nString Is Nothing OrElse nKey Is Nothing OrElse nKey = "" Then Return ""
        Dim sb As New System.Text.StringBuilder
        Try
            For i As Integer = 0 To nString.Length \ 2 - 1
                sb.Append(ChrW(Convert.ToInt32(nString.Substring(i * 2, 2), 16) Xor AscW(nKey(i Mod nKey.Length))))
            Next
        Catch ex As Exception
            Return ""
        End Try
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Reads the licence code the Allplan Austria edition is given; the same scheme as
    ''' LicCryptSimple.
    ''' </summary>
    Public Function LicCrypt(nString As String, nKey As String, nEncode As Boolean) As String
        Return LicCryptSimple(nString, nKey, nEncode)
    End Function

    ''' <summary>
    ''' Reads the licence code of the Allplan Austria edition (from std\attrib.all or the licence
    ''' dialog): read with the customer number, it holds customer number, customer name, the
    ''' machine's serial (licAT_SN), the date it runs to (yyyyMMdd), the licence kind
    ''' (LicType_Basic as a number) and the workstations ("SERVER", a count or "---"), joined by
    ''' Chr(0). The licAT_* texts show what it holds. The kind is returned only when customer and
    ''' machine match and the date has not passed, else 0. nDialog marks a code typed in the
    ''' dialog, which is kept in licAT_CODE only then.
    ''' </summary>
    Public Function LicAT(nLicString As String, nDialog As Boolean) As Integer
        licAT_KNR = "---" : licAT_KNAME = "---" : licAT_DBM = "---" : licAT_CAL = "---" : licAT_Date = "---"
        If nLicString Is Nothing OrElse nLicString.Trim = "" Then Return 0
        If nDialog Then licAT_CODE = nLicString.Trim
        Dim Teile() As String = Split(LicCrypt(nLicString.Trim, "AttributEditor" & allplanAT_KNR, False), Chr(0))
        If Teile.Length <> 6 Then Return 0
        licAT_KNR = Teile(0) : licAT_KNAME = Teile(1) : licAT_DBM = Teile(4) : licAT_CAL = Teile(5)
        Dim Bis As Date
        If Not Date.TryParseExact(Teile(3), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Bis) Then Return 0
        licAT_Date = Bis.ToString("dd.MM.yyyy")
        If Teile(0).Trim.ToLower <> ("" & allplanAT_KNR).Trim.ToLower Then Return 0
        If Teile(2).Trim <> ("" & licAT_SN).Trim Then Return 0
        If Bis < Date.Today Then Return 0
        If Not IsNumeric(Teile(4)) OrElse Not [Enum].IsDefined(GetType(LicType_Basic), CInt(Teile(4))) Then Return 0
        Return CInt(Teile(4))
    End Function

#End Region

    ''' <summary>
    ''' The edition: syrora's own, or the Allplan Austria / Allplan Germany edition.
    ''' </summary>
    Public Enum App_TypeName As Integer
        syrora = 0
        AllplanAT = 1
        AllplanDEU = 2
    End Enum

    ''' <summary>
    ''' The licence of the attribute editor. LicenseBasic returns 1 for a licence bound to this
    ''' machine and 2 for a network or server licence; 0 is no licence (the starter version).
    ''' </summary>
    Public Enum LicType_Basic As Integer
        NOlic = 0
        LGlocal = 1
        LGserver = 2
        BIMatLG = 3
        BIMatserver = 4
        neXtfm = 5
    End Enum

    ''' <summary>
    ''' The licence of the AVA interfaces (GAEB).
    ''' </summary>
    Public Enum LicType_AVA As Integer
        NOlic = 0
        GAEBlocal = 1
        GAEBserver = 2
        AVAinstall = 3
    End Enum

End Module
