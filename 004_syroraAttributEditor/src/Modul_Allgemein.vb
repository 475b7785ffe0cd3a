Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Diagnostics
Imports System.IO
Imports System.Xml
Imports EvteRio.Windows.iGridLib

Partial Module Modul_Allgemein

    ''' <summary>
    ''' Selects edition-specific behaviour in ProgramFolders2: syrora gets a Privat folder, and
    ''' AllplanAT turns default attribute import on when STDPRJ is unset.
    ''' </summary>
    Public App_Type As App_TypeName
    ''' <summary>
    ''' Root data folder, built in ProgramFolders2 as
    ''' Allpl_PathNet\STD\Reports\deu\&lt;App_Title&gt;; the Settings and Privat folders lie below
    ''' it.
    ''' </summary>
    Public Folder_Data As String

#Region "ExportAttribute XML"
    ''' <summary>
    ''' Raw FieldsAsEnum text from the Attributes section of Definition.ini, stored without parsing.
    ''' </summary>
    Public Attr_Enum As String
#End Region

    Public App_Version As String
    Public App_Title As String
    ''' <summary>
    ''' This module only ever switches it on, when the user INI's Program/Debug value matches a
    ''' fixed word ignoring case and spaces; nothing here resets it to False.
    ''' </summary>
    Public App_Debug As Boolean
    Public Folder_Windows As String
    Public Folder_Setting As String

    Public User_Name As String
    ''' <summary>
    ''' Both INI wrappers must already exist when ProgramFolders2 runs, because it only assigns
    ''' their Pfad. DEFINITION points to the shared Settings\Definition.ini; USER points to a
    ''' per-user file named after User_Name.
    ''' </summary>
    Public Ini_DEFINITION As INIunicode
    Public Ini_USER As INIunicode

    ''' <summary>
    ''' Each of these three keeps its prior value unless the Global section of Definition.ini
    ''' supplies a whole number from 1 to 12.
    ''' </summary>
    Public DecimalDigits As Integer
    Public DecimalRounding As Integer
    Public CalcDigits As Integer
    ''' <summary>
    ''' A single character: the current culture's number separator, unless the user INI overrides
    ''' it.
    ''' </summary>
    Public DecimalSeparator As String

    ''' <summary>
    ''' Raw strings from the Attributes section of Definition.ini; this module stores them without
    ''' splitting or checking.
    ''' </summary>
    Public Attr_String As String
    Public Attr_Integer As String
    Public Attr_Decimal As String
    Public Attr_Date As String
    Public Attr_Allways As String
    Public Attr_Never As String
    Public Attr_RoomGroup As String
    Public Attr_RoomAreaGlassPart As String

    ''' <summary>
    ''' Lower bounds of the ID ranges for added String, Integer, Decimal, Date and checkbox fields;
    ''' they are read here but never changed.
    ''' </summary>
    Public MinCStr As Integer
    Public MinCInt As Integer
    Public MinCDec As Integer
    Public MinCDate As Integer
    Public MinCheck As Integer

    ''' <summary>
    ''' Before ProgramFolders2 these hold a count used as a fallback; afterwards they hold upper
    ''' bounds (Min plus count), capped at 20000, 30000, 40000, 50000 and 60000. A second run would
    ''' add the Min value again.
    ''' </summary>
    Public MaxCStr As Integer
    Public MaxCInt As Integer
    Public MaxCDec As Integer
    Public MaxCDate As Integer
    Public MaxCheck As Integer

    ''' <summary>
    ''' Environment values supplied from outside this module; ProgramFolders2 copies them into the
    ''' AllplanInfo section of the user INI.
    ''' </summary>
    Public Allpl_PathProgram As String
    Public Allpl_PathProgramData As String
    Public Allpl_PathNet As String
    Public Allpl_PathData As String
    Public Allpl_PathUser As String
    Public Allpl_PathPrjDat As String
    Public Allpl_64isBit As Boolean
    Public Allpl_Admin As Boolean
    Public Allpl_Workgroup As Boolean

    Public Allpl_NameMachine As String
    Public Allpl_NameUser As String
    Public Allpl_ExportFile As String

    ''' <summary>
    ''' Attribute names used as lookup keys. ProgramFolders2 first sets German defaults, then
    ''' replaces them with the names found in Allplan's language-specific attribute XML.
    ''' </summary>
    Public AllplKey_Allright_Bauteil_ID As String
    Public AllplKey_Zeichnung As String
    Public AllplKey_Teilbildname As String
    Public AllplKey_Layer As String
    Public AllplKey_Objektname As String
    Public AllplKey_Menge As String
    Public AllplKey_VOB_Länge As String
    Public AllplKey_VOB_Fläche As String
    Public AllplKey_VOB_Volumen As String
    Public AllplKey_Objekttyp As String
    Public AllplKey_Objeke As String
    Public AllplKey_ObjekttypIFC As String
    Public AllplKey_CenterX As String
    Public AllplKey_CenterY As String
    Public AllplKey_CordX As String
    Public AllplKey_CordY As String

    Public AllplKey_Dimensions As String
    Public AllplKey_AreaRough As String
    Public AllplKey_AreaFinish As String
    Public AllplKey_Description As String
    Public AllplKey_GlassPart As String
    Public AllplKey_GlassArea As String
    Public AllplKey_Trade As String
    Public AllplKey_Material As String
    Public AllplKey_Bauteilnummer As String
    Public AllplKey_Bezeichnung As String
    Public AllplKey_Schichtnummer As String

    ''' <summary>
    ''' Declared without a type, so it is an Object. ProgramFolders2 sets it True and changes it to
    ''' False only when Special1/Name is a single dash.
    ''' </summary>
    Public Special_ColIsVisible

    ''' <summary>
    ''' Decided at the end of ProgramFolders2 from the App_Version, STDPRJ and App_Type values. The
    ''' list beside it is stored trimmed and lower-cased.
    ''' </summary>
    Public ImportDefaultAttrib As Boolean
    Public ImportDefaultAttribList As String

    ''' <summary>
    ''' Language suffix that picks the file AttributeDefinitionCollectionAllplan_&lt;suffix&gt;.xml.
    ''' </summary>
    Public SpracheXML As String

    ''' <summary>
    ''' Creates folders and files, seeds and reads the INI files and fills the module globals; it is
    ''' meant to run once at start-up, after the inputs named in the overview are set.
    ''' </summary>
    Public Sub ProgramFolders2()
        '-----------
        ' Programm Ordner
        Try
            ' The folder always sits under the deu subfolder, whatever SpracheXML holds.
            Folder_Data = Allpl_PathNet + "\STD\Reports\deu\" & App_Title

            ' Everything in this block runs only when the folder is new. An existing folder keeps
            ' its desktop.ini and report files, so a later App_Version gets no new .rdlc from
            ' here.
            If Not System.IO.Directory.Exists(Folder_Data) Then
                System.IO.Directory.CreateDirectory(Folder_Data)
                ' desktop.ini gives the folder an icon taken from Folder_Windows; the Hidden and
                ' System attributes keep the file out of normal listings.
                INIunicodeDirect.DirectWrite(Folder_Data + "\desktop.ini", ".ShellClassInfo", "IconResource", Folder_Windows + "\syroraDir.ico,0")
                INIunicodeDirect.DirectWrite(Folder_Data + "\desktop.ini", ".ShellClassInfo", "IconFile", Folder_Windows + "\syroraDir.ico")
                INIunicodeDirect.DirectWrite(Folder_Data + "\desktop.ini", ".ShellClassInfo", "IconIndex", "0")
                File.SetAttributes(Folder_Data + "\desktop.ini", FileAttributes.Hidden Or FileAttributes.System)

                ' The report template is written from the embedded resource, read back as UTF-8,
                ' and every %VERSION% placeholder is replaced by App_Version, ignoring case. The
                ' file name is App_Title plus App_Version plus .rdlc.
                System.IO.File.WriteAllBytes(Folder_Data + "\" & App_Title + App_Version + ".rdlc", My.Resources.Res_Images.report)
                File.WriteAllText(Folder_Data + "\" & App_Title + App_Version + ".rdlc", Replace(File.ReadAllText(Folder_Data + "\" & App_Title + App_Version + ".rdlc", Encoding.UTF8), "%VERSION%", App_Version, 1, -1, CompareMethod.Text), Encoding.UTF8)
            End If

            ' If the folder is still missing here, that is fatal: the message shows the path and
            ' End terminates the whole program.
            If Not System.IO.Directory.Exists(Folder_Data) Then
                MsgBox(SprachInfo(9) & vbNewLine & Folder_Data, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground, App_Title)  'Ordner konnte nicht angelegt werden!
                End
            End If

            '-----------
            ' Einstellungen
            Folder_Setting = Folder_Data & "\Settings"
            ' The Settings folder gets the same create-then-verify treatment, and a failure ends
            ' the program just as it does for the data folder.
            If Not System.IO.Directory.Exists(Folder_Setting) Then
                System.IO.Directory.CreateDirectory(Folder_Setting)
            End If
            If Not System.IO.Directory.Exists(Folder_Setting) Then
                MsgBox(SprachInfo(9) & vbNewLine & Folder_Setting, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground, App_Title)  'Ordner konnte nicht angelegt werden!
                End
            End If

            ' The Privat folder is created only for the syrora app type.
            If App_Type = App_TypeName.syrora Then
                '-----------
                ' Privat
                If Not System.IO.Directory.Exists(Folder_Data & "\Privat") Then
                    System.IO.Directory.CreateDirectory(Folder_Data & "\Privat")
                End If
            End If

            Ini_DEFINITION.Pfad = Folder_Setting & "\Definition.ini"

            ' A missing Definition.ini is seeded with empty keys in four sections so every
            ' supported setting is visible. An existing file is left as it is, so keys added later
            ' are not filled in. FieldsAddCheckbox, STDPRJ and STDPRJ_List are read below but not
            ' seeded here.
            If Not File.Exists(Ini_DEFINITION.Pfad) Then
                Dim MyArr() As String
                Dim MyInt0 As Integer
                Dim MyInt1 As Integer

                'Global
                MyArr = Split("DecimalDigits,DecimalRounding,CalcDigits", ",", -1, CompareMethod.Text)
                ' Split with limit -1 keeps all parts and UBound gives the last index, so the loop
                ' writes each name exactly once; for example, three names give indices 0 to 2.
                MyInt0 = UBound(MyArr)
                For MyInt1 = 0 To MyInt0
                    Ini_DEFINITION.WertSchreiben("Global", MyArr(MyInt1), "")
                Next
                Ini_DEFINITION.AddEmptyRowAtEnd("Global", False)

                'Allplan
                MyArr = Split("WaitTime1_MilliSec,WaitTime2_MilliSec", ",", -1, CompareMethod.Text)
                MyInt0 = UBound(MyArr)
                For MyInt1 = 0 To MyInt0
                    Ini_DEFINITION.WertSchreiben("Allplan", MyArr(MyInt1), "")
                Next
                Ini_DEFINITION.AddEmptyRowAtEnd("Allplan", False)

                'Attributes
                MyArr = Split("FormatAsString,FormatAsInteger,FormatAsDecimal,FormatAsDate,FieldsAsEnum,FieldsShowAllways,FieldsShowNever,GroupsShowNever,FieldsAddString,FieldsAddInteger,FieldsAddDecimal,FieldsAddDate,RoomGroup,RoomAreaGlassPart", ",", -1, CompareMethod.Text)
                MyInt0 = UBound(MyArr)
                For MyInt1 = 0 To MyInt0
                    Ini_DEFINITION.WertSchreiben("Attributes", MyArr(MyInt1), "")
                Next
                Ini_DEFINITION.AddEmptyRowAtEnd("Attributes", False)

                'Address
                MyArr = Split("Address1,Address2,Street,ZIP,Phone,Fax,Internet,Email,Logo", ",", -1, CompareMethod.Text)
                MyInt0 = UBound(MyArr)
                For MyInt1 = 0 To MyInt0
                    Ini_DEFINITION.WertSchreiben("Address", MyArr(MyInt1), "")
                Next
                Ini_DEFINITION.AddEmptyRowAtEnd("Address", False)

            End If

            Special_ColIsVisible = True
            ' A name of "-" hides the special column, an empty name writes a full default set, and
            ' any other name leaves the section unchanged.
            Dim Key As String = Trim(Ini_DEFINITION.WertLesen("Special1", "Name", "", 1024))
            If Key = "-" Then
                Special_ColIsVisible = False
            ElseIf Key = "" Then
                Ini_DEFINITION.WertSchreiben("Special1", "Name", "Türenzuordung 'nach Raum'")
                Ini_DEFINITION.WertSchreiben("Special1", "SQLWhere", "#Objektname#='Türmakro' OR #Objektname#='Türmakro, -SmartPart' OR #Objektname#='Türmakro,-SmartPart'")
                Ini_DEFINITION.WertSchreiben("Special1", "PointDistance", "500")
                Ini_DEFINITION.WertSchreiben("Special1", "FileRange", "10")
                Ini_DEFINITION.WertSchreiben("Special1", "FillColor1", "76")
                Ini_DEFINITION.WertSchreiben("Special1", "FillColor2", "124")
            End If
            ' Upgrades the older two-alternative filter to the three-alternative one. Both sides
            ' are lower-cased, so a filter differing only in case still matches; any other custom
            ' filter is kept.
            If Trim(Ini_DEFINITION.WertLesen("Special1", "SQLWhere", "", 1024)).ToLower = "#Objektname#='Türmakro' OR #Objektname#='Türmakro, -SmartPart'".ToLower Then
                Ini_DEFINITION.WertSchreiben("Special1", "SQLWhere", "#Objektname#='Türmakro' OR #Objektname#='Türmakro, -SmartPart' OR #Objektname#='Türmakro,-SmartPart'")
            End If

            ' The per-user INI sits in the Settings folder and is named User_Name plus .ini.
            Ini_USER.Pfad = Folder_Setting & "\" & User_Name & ".ini"
            ' A timestamp is written and then read back to prove the file is writable. The date
            ' part is fixed as yyyy-MM-dd; the time part uses the language's FormatTime pattern.
            Dim LastUsed As String = Date.Now.ToString("yyyy-MM-dd") & " - " & Date.Now.ToString(SprachInfo("FormatTime"))
            Ini_USER.WertSchreiben("Program", "LastUsed", LastUsed)
            ' A mismatch means the write did not reach the file, so the program ends rather than
            ' run with settings it cannot save.
            If Not Ini_USER.WertLesen("Program", "LastUsed") = LastUsed Then
                MsgBox(SprachInfo(10) & vbNewLine & Ini_USER.Pfad, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground, App_Title)  'Konnte die Ini-Datei für den SCHREIB-Zugriff nicht verwenden. Bitte setzen Sie bei der Datei die Schreibberechtigungen!
                End
            End If
            Ini_USER.WertSchreiben("Settings", "RDLCfile", Allpl_ExportFile)

            If Ini_USER.WertLesen("Program", "Debug", "").Trim.ToLower = "Ceres".ToLower Then
                App_Debug = True
            End If

            ' The section is deleted first so that keys no longer written here do not survive from
            ' earlier runs. The Boolean values are passed straight to WertSchreiben.
            Ini_USER.SektionLöschen("AllplanInfo")
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Path_Program", Allpl_PathProgram)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Path_ProgramData", Allpl_PathProgramData)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Path_Net", Allpl_PathNet)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Path_Data", Allpl_PathData)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Path_PrjDat", Allpl_PathPrjDat)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Path_User", Allpl_PathUser)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_NameUser", Allpl_NameUser)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Admin", Allpl_Admin)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_Workgroup", Allpl_Workgroup)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_64Bit", Allpl_64isBit)
            Ini_USER.WertSchreiben("AllplanInfo", "Allplan_NameMachine", Allpl_NameMachine)

            '_______________________
            '_______________________
            AllplKey_Allright_Bauteil_ID = "Allright_Bauteil_ID"
            ' These defaults stay in use when the XML file is missing or has no entry for a key;
            ' Description and Bezeichnung start with the same text.
            AllplKey_Zeichnung = "Zeichnungsname"
            AllplKey_Teilbildname = "Teilbildname"
            AllplKey_Layer = "Layer"
            AllplKey_Objektname = "Objektname"
            AllplKey_Menge = "Menge"
            AllplKey_VOB_Länge = "VOB_Länge"
            AllplKey_VOB_Fläche = "VOB_Fläche"
            AllplKey_VOB_Volumen = "VOB_Volumen"
            AllplKey_ObjekttypIFC = "IFC-Objekttyp"
            AllplKey_Objekttyp = "Objekttyp"
            AllplKey_Objeke = "Objekte"
            ' The localized Object text from SprachInfo replaces the literal before the value is
            ' ever used.
            AllplKey_Objeke = SprachInfo("Object")
            AllplKey_CenterX = "Schwerpunkt_X"
            AllplKey_CenterY = "Schwerpunkt_Y"
            AllplKey_CordX = "X_Koordinate"
            AllplKey_CordY = "Y_Koordinate"
            AllplKey_Dimensions = "Abmessungen"
            AllplKey_AreaRough = "Wohnfläche_Rohbau"
            AllplKey_AreaFinish = "Wohnfläche_Ausbau"
            AllplKey_Description = "Bezeichnung"
            AllplKey_GlassPart = "Glasanteil"
            AllplKey_GlassArea = "Glasfläche"
            AllplKey_Trade = "Gewerk"
            AllplKey_Material = "Material"
            AllplKey_Bauteilnummer = "Bauteilnummer"
            AllplKey_Bezeichnung = "Bezeichnung"
            AllplKey_Schichtnummer = "Schichtnummer"
            '_______________________
            '_______________________
            If File.Exists(Allpl_PathProgramData & "\etc\xml\AttributeDefinitionCollectionAllplan_" & SpracheXML & ".xml") Then
                ' With PreserveWhitespace off, whitespace-only nodes between elements are not
                ' loaded into ChildNodes.
                Dim ConfigXml As XmlDocument = New XmlDocument
                ConfigXml.PreserveWhitespace = False
                ConfigXml.Load(Allpl_PathProgramData & "\etc\xml\AttributeDefinitionCollectionAllplan_" & SpracheXML & ".xml")
                ' If the root node is missing, every default above stays in place.
                Dim Knoten1 As XmlNode = _XML.XML_getNode(ConfigXml, "AttributeDefinitionCollection")
                If Not IsNothing(Knoten1) Then
                    For Each itemXML As XmlNode In Knoten1.ChildNodes
                        ' Only AttributeDefinition children, matched ignoring case, are read. Each
                        ' entry's Ifnr is compared with the fixed numbers below, and the first
                        ' matching branch copies that entry's trimmed Text into the corresponding
                        ' key.
                        If itemXML.Name.ToString.ToLower = "AttributeDefinition".ToLower Then
                            ' Ifnr is read again in every ElseIf, so an entry with an unlisted
                            ' number is read once per branch and changes nothing.
                            If _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "10" Then
                                AllplKey_Allright_Bauteil_ID = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "409" Then
                                AllplKey_Zeichnung = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "425" Then
                                AllplKey_Teilbildname = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "498" Then
                                AllplKey_Objektname = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "201" Then
                                AllplKey_Menge = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "80" Then
                                AllplKey_VOB_Länge = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "81" Then
                                AllplKey_VOB_Fläche = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "82" Then
                                AllplKey_VOB_Volumen = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "684" Then
                                AllplKey_ObjekttypIFC = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                                ' For this entry, a plain Objekttyp key is derived by stripping
                                ' IFC and its separator. For example, IFC-Objekttyp loses IFC- and
                                ' becomes Objekttyp. Text without IFC leaves Objekttyp at its
                                ' default. The xxx padding does not change whether InStr finds
                                ' IFC.
                                If InStr("xxx" & AllplKey_ObjekttypIFC & "xxx", "IFC", CompareMethod.Text) > 0 Then
                                    AllplKey_Objekttyp = AllplKey_ObjekttypIFC
                                    AllplKey_Objekttyp = Replace(AllplKey_Objekttyp, "IFC-", "", 1, -1, CompareMethod.Text).Trim
                                    AllplKey_Objekttyp = Replace(AllplKey_Objekttyp, "-IFC", "", 1, -1, CompareMethod.Text).Trim
                                    AllplKey_Objekttyp = Replace(AllplKey_Objekttyp, "IFC_", "", 1, -1, CompareMethod.Text).Trim
                                    AllplKey_Objekttyp = Replace(AllplKey_Objekttyp, "_IFC", "", 1, -1, CompareMethod.Text).Trim
                                    AllplKey_Objekttyp = Replace(AllplKey_Objekttyp, "IFC ", "", 1, -1, CompareMethod.Text).Trim
                                    AllplKey_Objekttyp = Replace(AllplKey_Objekttyp, " IFC", "", 1, -1, CompareMethod.Text).Trim
                                    ' The bare IFC is removed last, after the forms with a
                                    ' separator, so no stray dash, underscore or space is left
                                    ' behind; for example, Objekttyp_IFC becomes Objekttyp.
                                    AllplKey_Objekttyp = Replace(AllplKey_Objekttyp, "IFC", "", 1, -1, CompareMethod.Text).Trim
                                End If
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "612" Then
                                AllplKey_CenterX = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "613" Then
                                AllplKey_CenterY = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "163" Then
                                AllplKey_CordX = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "164" Then
                                AllplKey_CordY = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim

                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "225" Then
                                AllplKey_Dimensions = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "196" Then
                                AllplKey_AreaRough = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "197" Then
                                AllplKey_AreaFinish = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "507" Then
                                AllplKey_Description = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                                ' Bezeichnung is set to the same name as Description from this
                                ' entry.
                                AllplKey_Bezeichnung = AllplKey_Description
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "621" Then
                                AllplKey_GlassPart = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "1000" Then
                                AllplKey_GlassArea = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "209" Then
                                AllplKey_Trade = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "508" Then
                                AllplKey_Material = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "214" Then
                                AllplKey_Bauteilnummer = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "507" Then
                                AllplKey_Bezeichnung = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            ElseIf _XML.XML_getValueString(itemXML, "Ifnr", _XML.XML_Attribut.InnerText, "").Trim = "210" Then
                                AllplKey_Schichtnummer = _XML.XML_getValueString(itemXML, "Text", _XML.XML_Attribut.InnerText, "").Trim
                            End If
                        End If
                    Next
                End If
            End If

            Dim MyErg As String = ""
            Dim MyInt As Integer

            '_______________________
            'Min und Max berechnen, für neue Felder anlegen

            MyErg = Ini_DEFINITION.WertLesen("Attributes", "FieldsAddString", "", 1024)
            ' Each Max becomes Min plus a count: the INI value if it is numeric, otherwise the Max
            ' preset. For example, MinCStr 10000 with FieldsAddString 50 gives 10050; with the key
            ' empty and a preset of 100 it gives 10100. CInt rounds fractions, so 12.7 counts as
            ' 13.
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MaxCStr = MinCStr + CInt(MyErg)
            Else
                MaxCStr = MinCStr + MaxCStr
            End If

            MyErg = Ini_DEFINITION.WertLesen("Attributes", "FieldsAddInteger", "", 1024)
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MaxCInt = MinCInt + CInt(MyErg)
            Else
                MaxCInt = MinCInt + MaxCInt
            End If

            MyErg = Ini_DEFINITION.WertLesen("Attributes", "FieldsAddDecimal", "", 1024)
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MaxCDec = MinCDec + CInt(MyErg)
            Else
                MaxCDec = MinCDec + MaxCDec
            End If

            MyErg = Ini_DEFINITION.WertLesen("Attributes", "FieldsAddDate", "", 1024)
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MaxCDate = MinCDate + CInt(MyErg)
            Else
                MaxCDate = MinCDate + MaxCDate
            End If

            ' FieldsAddCheckbox is not among the keys seeded into a new Definition.ini, so the
            ' preset applies unless someone adds the key by hand.
            MyErg = Ini_DEFINITION.WertLesen("Attributes", "FieldsAddCheckbox", "", 1024)
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MaxCheck = MinCheck + CInt(MyErg)
            Else
                MaxCheck = MinCheck + MaxCheck
            End If

            ' Upper bounds are clamped, so a computed 20050 becomes 20000; a value below the cap
            ' is kept.
            If MaxCStr >= 20000 Then MaxCStr = 20000
            If MaxCInt >= 30000 Then MaxCInt = 30000
            If MaxCDec >= 40000 Then MaxCDec = 40000
            If MaxCDate >= 50000 Then MaxCDate = 50000
            If MaxCheck >= 60000 Then MaxCheck = 60000

            '_______________________
            MyErg = Ini_DEFINITION.WertLesen("Global", "DecimalDigits", "", 1024)
            ' Only whole numbers from 1 to 12 are accepted; 0, negatives and 13 or more leave the
            ' previous value. CInt rounds first, so 12.4 becomes 12 and is accepted, while 12.6
            ' becomes 13 and is ignored.
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MyInt = CInt(MyErg)
                If MyInt > 0 Then
                    If MyInt < 13 Then
                        DecimalDigits = MyInt
                    End If
                End If
            End If

            MyErg = Ini_DEFINITION.WertLesen("Global", "DecimalRounding", "", 1024)
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MyInt = CInt(MyErg)
                If MyInt > 0 Then
                    If MyInt < 13 Then
                        DecimalRounding = MyInt
                    End If
                End If
            End If

            MyErg = Ini_DEFINITION.WertLesen("Global", "CalcDigits", "", 1024)
            If Not MyErg.Trim = "" AndAlso IsNumeric(MyErg) Then
                MyInt = CInt(MyErg)
                If MyInt > 0 Then
                    If MyInt < 13 Then
                        CalcDigits = MyInt
                    End If
                End If
            End If

            Attr_String = Ini_DEFINITION.WertLesen("Attributes", "FormatAsString", "", 1024)
            Attr_Integer = Ini_DEFINITION.WertLesen("Attributes", "FormatAsInteger", "", 1024)
            Attr_Decimal = Ini_DEFINITION.WertLesen("Attributes", "FormatAsDecimal", "", 1024)
            Attr_Date = Ini_DEFINITION.WertLesen("Attributes", "FormatAsDate", "", 1024)
            Attr_Allways = Ini_DEFINITION.WertLesen("Attributes", "FieldsShowAllways", "", 1024)
            Attr_Never = Ini_DEFINITION.WertLesen("Attributes", "FieldsShowNever", "", 1024)
            Attr_Enum = Ini_DEFINITION.WertLesen("Attributes", "FieldsAsEnum", "", 1024)
            Attr_RoomGroup = Ini_DEFINITION.WertLesen("Attributes", "RoomGroup", "", 1024)
            ' The default here is the mapped AllplKey_AreaFinish, so this read must come after the
            ' XML mapping above.
            Attr_RoomAreaGlassPart = Ini_DEFINITION.WertLesen("Attributes", "RoomAreaGlassPart", AllplKey_AreaFinish, 1024)

            DecimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' The override keeps only the first character after trimming; for example, " ,x"
            ' yields ",".
            If Not Trim(Ini_USER.WertLesen("NumberFormat", "DecimalSeparator", "", 1024)) = "" Then
                DecimalSeparator = Left(Trim(Ini_USER.WertLesen("NumberFormat", "DecimalSeparator", "", 1024)), 1)
            End If


            ' Versions before 2018 never import. Otherwise "true" or "false" (any case) decides,
            ' and any other value falls back to the edition: import is on only for AllplanAT. CInt
            ' on a non-numeric App_Version throws, and the Catch leaves ImportDefaultAttrib
            ' unchanged.
            MyErg = Ini_DEFINITION.WertLesen("Attributes", "STDPRJ", "", 1024).Trim.ToLower
            ImportDefaultAttribList = Ini_DEFINITION.WertLesen("Attributes", "STDPRJ_List", "", 1024).Trim.ToLower
            If CInt(App_Version) < 2018 Then
                ImportDefaultAttrib = False
            ElseIf MyErg = "true" Then
                ImportDefaultAttrib = True
            ElseIf MyErg = "false" Then
                ImportDefaultAttrib = False
            Else
                If App_Type = App_TypeName.AllplanAT Then
                    ImportDefaultAttrib = True
                Else
                    ImportDefaultAttrib = False
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

End Module
