Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
        Me.DatagridViewAuswertung = New System.Windows.Forms.DataGridView()
        Me.DataGridViewFilter = New System.Windows.Forms.DataGridView()
        Me.DataGridViewFuss = New System.Windows.Forms.DataGridView()
        Me.Planungsphasen = New System.Windows.Forms.ComboBox()
        Me.OBJselector = New System.Windows.Forms.TreeView()
        Me.Gliederungen = New System.Windows.Forms.TreeView()
        Me.SpaltenImage = New System.Windows.Forms.ImageList(Me.components)
        Me.SpaltenPasP = New System.Windows.Forms.Panel()
        Me.SpaltenAktP = New System.Windows.Forms.Panel()
        Me.GesamtAnz = New System.Windows.Forms.Label()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.InfoCancel = New System.Windows.Forms.PictureBox()
        Me.xClear0 = New System.Windows.Forms.Button()
        Me.xCalc = New System.Windows.Forms.Button()
        Me.xClear2 = New System.Windows.Forms.Button()
        Me.xClear1 = New System.Windows.Forms.Button()
        Me.X_Redo = New System.Windows.Forms.Button()
        Me.X_Undo = New System.Windows.Forms.Button()
        Me.X_DBReplace = New System.Windows.Forms.Button()
        Me.X_DBAdd = New System.Windows.Forms.Button()
        Me.X_Del = New System.Windows.Forms.Button()
        Me.X_Ren = New System.Windows.Forms.Button()
        Me.X_Add = New System.Windows.Forms.Button()
        Me.Suche = New System.Windows.Forms.TextBox()
        Me.Sorter1 = New System.Windows.Forms.ListBox()
        Me.Sorter2 = New System.Windows.Forms.ListBox()
        Me.sorter = New System.Windows.Forms.ListBox()
        Me.PanelLinks = New System.Windows.Forms.Panel()
        Me.Fav = New System.Windows.Forms.Panel()
        Me.Konfig = New System.Windows.Forms.Label()
        Me.PanelLinksSplit = New System.Windows.Forms.Splitter()
        Me.PanelLinksUnten = New System.Windows.Forms.Panel()
        Me.HeaderHG = New System.Windows.Forms.Panel()
        Me.xSuche = New System.Windows.Forms.TextBox()
        Me.xSucheHG = New System.Windows.Forms.Panel()
        Me.GliederTree = New System.Windows.Forms.TreeView()
        Me.SpaltenAll = New System.Windows.Forms.TreeView()
        Me.SpaltenMat = New System.Windows.Forms.TreeView()
        Me.SpaltenMatH = New System.Windows.Forms.Button()
        Me.TreeH = New System.Windows.Forms.Button()
        Me.GliederungenH = New System.Windows.Forms.Button()
        Me.SpaltenAllH = New System.Windows.Forms.Button()
        Me.SpaltenPasH = New System.Windows.Forms.Button()
        Me.SpaltenAktH = New System.Windows.Forms.Button()
        Me.GliederSelectHG = New System.Windows.Forms.PictureBox()
        Me.GliederSelect = New System.Windows.Forms.ComboBox()
        Me.HeaderCol = New System.Windows.Forms.PictureBox()
        Me.PanelLinksOben = New System.Windows.Forms.Panel()
        Me.KonfigTree = New System.Windows.Forms.TreeView()
        Me.MatSelectH = New System.Windows.Forms.PictureBox()
        Me.MatSelect = New System.Windows.Forms.ComboBox()
        Me.HeaderLinks = New System.Windows.Forms.PictureBox()
        Me.PanelSplit = New System.Windows.Forms.Splitter()
        Me.PanelRechts = New System.Windows.Forms.Panel()
        Me.Search = New System.Windows.Forms.TextBox()
        Me.But_AllplanReloadT = New System.Windows.Forms.PictureBox()
        Me.But_AllplanReloadX = New System.Windows.Forms.Button()
        Me.But_AllplanSendenT = New System.Windows.Forms.PictureBox()
        Me.But_AllplanSendenX = New System.Windows.Forms.Button()
        Me.But_Excel_lg = New System.Windows.Forms.Button()
        Me.But_Excel_imp = New System.Windows.Forms.Button()
        Me.But_Help = New System.Windows.Forms.Button()
        Me.But_Lic = New System.Windows.Forms.Button()
        Me.But_AllplanReload = New System.Windows.Forms.Button()
        Me.GesamtAnzHG = New System.Windows.Forms.Panel()
        Me.SucheHG = New System.Windows.Forms.Panel()
        Me.SearchLupe = New System.Windows.Forms.Panel()
        Me.SucheLupe = New System.Windows.Forms.Panel()
        Me.HeaderRechtsHG = New System.Windows.Forms.Panel()
        Me.PanelRechtsOben = New System.Windows.Forms.Panel()
        Me.FilterSym = New System.Windows.Forms.Button()
        Me.FilterGlob = New System.Windows.Forms.Button()
        Me.FussSym = New System.Windows.Forms.Button()
        Me.DataGridViewFilterHG = New System.Windows.Forms.PictureBox()
        Me.DataGridViewFussHG = New System.Windows.Forms.PictureBox()
        Me.But_AllplanReset = New System.Windows.Forms.Button()
        Me.But_AllplanFill = New System.Windows.Forms.Button()
        Me.But_AllplanSenden = New System.Windows.Forms.Button()
        Me.But_Trenner2 = New System.Windows.Forms.PictureBox()
        Me.But_Excel_exp = New System.Windows.Forms.Button()
        Me.But_Trenner1 = New System.Windows.Forms.PictureBox()
        Me.But_PanelOnOff = New System.Windows.Forms.Button()
        Me.PanelRechtsSplit = New System.Windows.Forms.Splitter()
        Me.PanelRechtsUnten = New System.Windows.Forms.Panel()
        Me.MengeRevit = New System.Windows.Forms.DataGridView()
        Me.DatagridViewSUB = New System.Windows.Forms.DataGridView()
        Me.PanelRechtsUntenHG = New System.Windows.Forms.PictureBox()
        Me.A_Pan = New System.Windows.Forms.Panel()
        Me.A_TAB1 = New System.Windows.Forms.Button()
        Me.A_TAB2 = New System.Windows.Forms.Button()
        Me.HeaderRechts = New System.Windows.Forms.PictureBox()
        Me.BrowseExcel = New System.Windows.Forms.OpenFileDialog()
        Me.BackgroundWorkerCancel = New System.ComponentModel.BackgroundWorker()
        Me.BrowseObj = New System.Windows.Forms.SaveFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pan_Tab1 = New System.Windows.Forms.Panel()
        Me.tab_TAB1 = New System.Windows.Forms.Button()
        Me.tab_TAB2 = New System.Windows.Forms.Button()
        Me.pan_Tab2 = New System.Windows.Forms.Panel()
        Me.G32 = New System.Windows.Forms.Button()
        Me.G31 = New System.Windows.Forms.Button()
        Me.But_Trenner12 = New System.Windows.Forms.PictureBox()
        Me.G21 = New System.Windows.Forms.Panel()
        Me.G21Lupe = New System.Windows.Forms.Panel()
        Me.G21text = New System.Windows.Forms.TextBox()
        Me.G19 = New System.Windows.Forms.Button()
        Me.G18 = New System.Windows.Forms.Button()
        Me.G17 = New System.Windows.Forms.Button()
        Me.G16 = New System.Windows.Forms.Button()
        Me.G15 = New System.Windows.Forms.Button()
        Me.G14 = New System.Windows.Forms.Button()
        Me.G13 = New System.Windows.Forms.Button()
        Me.G12 = New System.Windows.Forms.Button()
        Me.G11 = New System.Windows.Forms.Button()
        Me.G10 = New System.Windows.Forms.Button()
        Me.G09 = New System.Windows.Forms.Button()
        Me.G06b = New System.Windows.Forms.Button()
        Me.G05b = New System.Windows.Forms.Button()
        Me.G04b = New System.Windows.Forms.Button()
        Me.G03b = New System.Windows.Forms.Button()
        Me.G02 = New System.Windows.Forms.Button()
        Me.G08 = New System.Windows.Forms.Button()
        Me.But_Help1 = New System.Windows.Forms.Button()
        Me.G06a = New System.Windows.Forms.Button()
        Me.But_Lic1 = New System.Windows.Forms.Button()
        Me.G05a = New System.Windows.Forms.Button()
        Me.But_Trenner11 = New System.Windows.Forms.PictureBox()
        Me.G04a = New System.Windows.Forms.Button()
        Me.G_Top = New System.Windows.Forms.Panel()
        Me.AVAexport = New EvteRio.Windows.iGridLib.iGrid()
        Me.IGrid1DefaultCellStyle = New EvteRio.Windows.iGridLib.iGCellStyle()
        Me.IGrid1DefaultColHdrStyle = New EvteRio.Windows.iGridLib.iGColHdrStyle()
        Me.AVAImage = New System.Windows.Forms.ImageList(Me.components)
        Me.AVAgrid = New EvteRio.Windows.iGridLib.iGrid()
        Me.G03a = New System.Windows.Forms.Button()
        Me.G_Split = New System.Windows.Forms.Splitter()
        Me.G01 = New System.Windows.Forms.Button()
        Me.G_Bottom = New System.Windows.Forms.Panel()
        Me.AVALangtext = New System.Windows.Forms.WebBrowser()
        Me.MengeAVA = New System.Windows.Forms.DataGridView()
        Me.G_PanelHG = New System.Windows.Forms.PictureBox()
        Me.G_Panel = New System.Windows.Forms.Panel()
        Me.G_EXCEL = New System.Windows.Forms.Button()
        Me.G_ONORM = New System.Windows.Forms.Button()
        Me.G_GAEB = New System.Windows.Forms.Button()
        Me.G_AllplanReset = New System.Windows.Forms.Button()
        Me.G_AllplanFill = New System.Windows.Forms.Button()
        Me.A_TAB11 = New System.Windows.Forms.Button()
        Me.A_TAB12 = New System.Windows.Forms.Button()
        Me.G_Trenner1 = New System.Windows.Forms.PictureBox()
        Me.G_Trenner2 = New System.Windows.Forms.PictureBox()
        Me.AVAname = New System.Windows.Forms.Label()
        Me.G_Header = New System.Windows.Forms.PictureBox()
        Me.tab_TAB3 = New System.Windows.Forms.Button()
        Me.pan_Tab3 = New System.Windows.Forms.Panel()
        Me.Allg_FormelP9 = New System.Windows.Forms.Panel()
        Me.xFunction9 = New System.Windows.Forms.Button()
        Me.xSpalten9 = New System.Windows.Forms.Button()
        Me.Allg_Formel9 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP9 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType9 = New System.Windows.Forms.TextBox()
        Me.xOZ9 = New System.Windows.Forms.Button()
        Me.Allg_OZ9 = New System.Windows.Forms.TextBox()
        Me.Glob_FilterLabel = New System.Windows.Forms.Label()
        Me.Glob_FilterP = New System.Windows.Forms.Panel()
        Me.xGlob_Filter = New System.Windows.Forms.Button()
        Me.Glob_Filter = New System.Windows.Forms.TextBox()
        Me.Undo9 = New System.Windows.Forms.TreeView()
        Me.Undo8 = New System.Windows.Forms.TreeView()
        Me.Undo7 = New System.Windows.Forms.TreeView()
        Me.Undo6 = New System.Windows.Forms.TreeView()
        Me.X_AddT = New System.Windows.Forms.PictureBox()
        Me.X_AddX = New System.Windows.Forms.Button()
        Me.Undo5 = New System.Windows.Forms.TreeView()
        Me.Undo4 = New System.Windows.Forms.TreeView()
        Me.Undo3 = New System.Windows.Forms.TreeView()
        Me.Undo2 = New System.Windows.Forms.TreeView()
        Me.Undo1 = New System.Windows.Forms.TreeView()
        Me.SaveFilterL = New System.Windows.Forms.PictureBox()
        Me.X_SucheP = New System.Windows.Forms.Panel()
        Me.X_SucheL = New System.Windows.Forms.Panel()
        Me.X_Suche = New System.Windows.Forms.TextBox()
        Me.SaveFilter = New System.Windows.Forms.Label()
        Me.X_Trenner1 = New System.Windows.Forms.PictureBox()
        Me.Allg_ListeLabel = New System.Windows.Forms.Button()
        Me.OZfunctionsP = New System.Windows.Forms.Panel()
        Me.OZfunctions = New System.Windows.Forms.TreeView()
        Me.OZspaltenP = New System.Windows.Forms.Panel()
        Me.OZspalten = New System.Windows.Forms.TreeView()
        Me.OZgridP = New System.Windows.Forms.Panel()
        Me.H00b = New System.Windows.Forms.Button()
        Me.H00a = New System.Windows.Forms.Button()
        Me.H_HeaderL = New System.Windows.Forms.PictureBox()
        Me.H01b = New System.Windows.Forms.Button()
        Me.H01a = New System.Windows.Forms.Button()
        Me.OZhtml = New System.Windows.Forms.WebBrowser()
        Me.OZgrid = New EvteRio.Windows.iGridLib.iGrid()
        Me.H21 = New System.Windows.Forms.Panel()
        Me.H21Lupe = New System.Windows.Forms.Panel()
        Me.H21Text = New System.Windows.Forms.TextBox()
        Me.H04b = New System.Windows.Forms.Button()
        Me.H04a = New System.Windows.Forms.Button()
        Me.H19 = New System.Windows.Forms.Button()
        Me.H18 = New System.Windows.Forms.Button()
        Me.H17 = New System.Windows.Forms.Button()
        Me.H16 = New System.Windows.Forms.Button()
        Me.H15 = New System.Windows.Forms.Button()
        Me.H10 = New System.Windows.Forms.Button()
        Me.H14 = New System.Windows.Forms.Button()
        Me.H13 = New System.Windows.Forms.Button()
        Me.H12 = New System.Windows.Forms.Button()
        Me.H11 = New System.Windows.Forms.Button()
        Me.H09 = New System.Windows.Forms.Button()
        Me.H08 = New System.Windows.Forms.Button()
        Me.H_Header = New System.Windows.Forms.PictureBox()
        Me.Allg_FormelP8 = New System.Windows.Forms.Panel()
        Me.xFunction8 = New System.Windows.Forms.Button()
        Me.xSpalten8 = New System.Windows.Forms.Button()
        Me.Allg_Formel8 = New System.Windows.Forms.TextBox()
        Me.Allg_FormelP7 = New System.Windows.Forms.Panel()
        Me.xFunction7 = New System.Windows.Forms.Button()
        Me.xSpalten7 = New System.Windows.Forms.Button()
        Me.Allg_Formel7 = New System.Windows.Forms.TextBox()
        Me.Allg_FormelP6 = New System.Windows.Forms.Panel()
        Me.xFunction6 = New System.Windows.Forms.Button()
        Me.xSpalten6 = New System.Windows.Forms.Button()
        Me.Allg_Formel6 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP8 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType8 = New System.Windows.Forms.TextBox()
        Me.xOZ8 = New System.Windows.Forms.Button()
        Me.Allg_OZ8 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP7 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType7 = New System.Windows.Forms.TextBox()
        Me.xOZ7 = New System.Windows.Forms.Button()
        Me.Allg_OZ7 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP6 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType6 = New System.Windows.Forms.TextBox()
        Me.xOZ6 = New System.Windows.Forms.Button()
        Me.Allg_OZ6 = New System.Windows.Forms.TextBox()
        Me.Allg_OZLabel = New System.Windows.Forms.Label()
        Me.Allg_FormelLabel = New System.Windows.Forms.Label()
        Me.Allg_FormelP5 = New System.Windows.Forms.Panel()
        Me.xFunction5 = New System.Windows.Forms.Button()
        Me.xSpalten5 = New System.Windows.Forms.Button()
        Me.Allg_Formel5 = New System.Windows.Forms.TextBox()
        Me.Allg_FormelP4 = New System.Windows.Forms.Panel()
        Me.xFunction4 = New System.Windows.Forms.Button()
        Me.xSpalten4 = New System.Windows.Forms.Button()
        Me.Allg_Formel4 = New System.Windows.Forms.TextBox()
        Me.Allg_FormelP3 = New System.Windows.Forms.Panel()
        Me.xFunction3 = New System.Windows.Forms.Button()
        Me.xSpalten3 = New System.Windows.Forms.Button()
        Me.Allg_Formel3 = New System.Windows.Forms.TextBox()
        Me.Allg_FormelP2 = New System.Windows.Forms.Panel()
        Me.xFunction2 = New System.Windows.Forms.Button()
        Me.xSpalten2 = New System.Windows.Forms.Button()
        Me.Allg_Formel2 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP5 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType5 = New System.Windows.Forms.TextBox()
        Me.xOZ5 = New System.Windows.Forms.Button()
        Me.Allg_OZ5 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP4 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType4 = New System.Windows.Forms.TextBox()
        Me.xOZ4 = New System.Windows.Forms.Button()
        Me.Allg_OZ4 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP3 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType3 = New System.Windows.Forms.TextBox()
        Me.xOZ3 = New System.Windows.Forms.Button()
        Me.Allg_OZ3 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP2 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType2 = New System.Windows.Forms.TextBox()
        Me.xOZ2 = New System.Windows.Forms.Button()
        Me.Allg_OZ2 = New System.Windows.Forms.TextBox()
        Me.Allg_OZP1 = New System.Windows.Forms.Panel()
        Me.Allg_UnitType1 = New System.Windows.Forms.TextBox()
        Me.xOZ1 = New System.Windows.Forms.Button()
        Me.Allg_OZ1 = New System.Windows.Forms.TextBox()
        Me.Allg_FormelP1 = New System.Windows.Forms.Panel()
        Me.xFunction1 = New System.Windows.Forms.Button()
        Me.xSpalten1 = New System.Windows.Forms.Button()
        Me.Allg_Formel1 = New System.Windows.Forms.TextBox()
        Me.Allg_FilterP = New System.Windows.Forms.Panel()
        Me.xAllg_Filter = New System.Windows.Forms.Button()
        Me.Allg_Filter = New System.Windows.Forms.TextBox()
        Me.Allg_FilterLabel = New System.Windows.Forms.Label()
        Me.FilterListP = New System.Windows.Forms.Panel()
        Me.FilterList = New System.Windows.Forms.TreeView()
        Me.pan_Modul = New System.Windows.Forms.Panel()
        Me.tab_TABtrenner2 = New System.Windows.Forms.Button()
        Me.tab_TABtrenner1 = New System.Windows.Forms.Button()
        Me.tab_TABexcel = New System.Windows.Forms.Button()
        Me.tab_TABonorm = New System.Windows.Forms.Button()
        Me.tab_TABgaeb = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.fGrid = New EvteRio.Windows.iGridLib.iGrid()
        Me.Fokus = New System.Windows.Forms.TextBox()
        Me.FavDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Blender = New System.Windows.Forms.PictureBox()
        Me.InfoBox = New System.Windows.Forms.Panel()
        Me.InfoTMP = New System.Windows.Forms.Label()
        Me.Info = New System.Windows.Forms.Label()
        Me.InfoProgressHG = New System.Windows.Forms.Panel()
        Me.InfoProgress = New System.Windows.Forms.PictureBox()
        Me.pan_ModulTop = New System.Windows.Forms.Panel()
        CType(Me.DatagridViewAuswertung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewFuss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InfoCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLinks.SuspendLayout()
        Me.PanelLinksUnten.SuspendLayout()
        Me.HeaderHG.SuspendLayout()
        CType(Me.GliederSelectHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeaderCol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLinksOben.SuspendLayout()
        CType(Me.MatSelectH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeaderLinks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelRechts.SuspendLayout()
        CType(Me.But_AllplanReloadT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.But_AllplanSendenT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SucheHG.SuspendLayout()
        Me.PanelRechtsOben.SuspendLayout()
        CType(Me.DataGridViewFilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewFussHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.But_Trenner2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.But_Trenner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelRechtsUnten.SuspendLayout()
        CType(Me.MengeRevit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DatagridViewSUB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelRechtsUntenHG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.A_Pan.SuspendLayout()
        CType(Me.HeaderRechts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan_Tab1.SuspendLayout()
        Me.pan_Tab2.SuspendLayout()
        CType(Me.But_Trenner12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.G21.SuspendLayout()
        CType(Me.But_Trenner11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.G_Top.SuspendLayout()
        CType(Me.AVAexport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AVAgrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.G_Bottom.SuspendLayout()
        CType(Me.MengeAVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.G_PanelHG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.G_Panel.SuspendLayout()
        CType(Me.G_Trenner1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.G_Trenner2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.G_Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan_Tab3.SuspendLayout()
        Me.Allg_FormelP9.SuspendLayout()
        Me.Allg_OZP9.SuspendLayout()
        Me.Glob_FilterP.SuspendLayout()
        CType(Me.X_AddT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SaveFilterL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.X_SucheP.SuspendLayout()
        CType(Me.X_Trenner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OZfunctionsP.SuspendLayout()
        Me.OZspaltenP.SuspendLayout()
        Me.OZgridP.SuspendLayout()
        CType(Me.H_HeaderL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OZgrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.H21.SuspendLayout()
        CType(Me.H_Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Allg_FormelP8.SuspendLayout()
        Me.Allg_FormelP7.SuspendLayout()
        Me.Allg_FormelP6.SuspendLayout()
        Me.Allg_OZP8.SuspendLayout()
        Me.Allg_OZP7.SuspendLayout()
        Me.Allg_OZP6.SuspendLayout()
        Me.Allg_FormelP5.SuspendLayout()
        Me.Allg_FormelP4.SuspendLayout()
        Me.Allg_FormelP3.SuspendLayout()
        Me.Allg_FormelP2.SuspendLayout()
        Me.Allg_OZP5.SuspendLayout()
        Me.Allg_OZP4.SuspendLayout()
        Me.Allg_OZP3.SuspendLayout()
        Me.Allg_OZP2.SuspendLayout()
        Me.Allg_OZP1.SuspendLayout()
        Me.Allg_FormelP1.SuspendLayout()
        Me.Allg_FilterP.SuspendLayout()
        Me.FilterListP.SuspendLayout()
        Me.pan_Modul.SuspendLayout()
        CType(Me.fGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Blender, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Blender.SuspendLayout()
        Me.InfoBox.SuspendLayout()
        Me.InfoProgressHG.SuspendLayout()
        CType(Me.InfoProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DatagridViewAuswertung
        '
        Me.DatagridViewAuswertung.AllowUserToAddRows = False
        Me.DatagridViewAuswertung.AllowUserToDeleteRows = False
        Me.DatagridViewAuswertung.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        Me.DatagridViewAuswertung.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DatagridViewAuswertung.BackgroundColor = System.Drawing.Color.Yellow
        Me.DatagridViewAuswertung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DatagridViewAuswertung.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DatagridViewAuswertung.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DatagridViewAuswertung.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DatagridViewAuswertung.ColumnHeadersHeight = 20
        Me.DatagridViewAuswertung.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DatagridViewAuswertung.DefaultCellStyle = DataGridViewCellStyle13
        Me.DatagridViewAuswertung.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DatagridViewAuswertung.GridColor = System.Drawing.Color.Silver
        Me.DatagridViewAuswertung.Location = New System.Drawing.Point(13, 24)
        Me.DatagridViewAuswertung.Margin = New System.Windows.Forms.Padding(0)
        Me.DatagridViewAuswertung.Name = "DatagridViewAuswertung"
        Me.DatagridViewAuswertung.ReadOnly = True
        Me.DatagridViewAuswertung.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DatagridViewAuswertung.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DatagridViewAuswertung.RowHeadersWidth = 36
        Me.DatagridViewAuswertung.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DatagridViewAuswertung.RowTemplate.Height = 18
        Me.DatagridViewAuswertung.ShowCellErrors = False
        Me.DatagridViewAuswertung.ShowCellToolTips = False
        Me.DatagridViewAuswertung.ShowRowErrors = False
        Me.DatagridViewAuswertung.Size = New System.Drawing.Size(200, 80)
        Me.DatagridViewAuswertung.TabIndex = 0
        '
        'DataGridViewFilter
        '
        Me.DataGridViewFilter.AllowUserToAddRows = False
        Me.DataGridViewFilter.AllowUserToDeleteRows = False
        Me.DataGridViewFilter.AllowUserToResizeColumns = False
        Me.DataGridViewFilter.AllowUserToResizeRows = False
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Black
        Me.DataGridViewFilter.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewFilter.BackgroundColor = System.Drawing.Color.GreenYellow
        Me.DataGridViewFilter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewFilter.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridViewFilter.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewFilter.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewFilter.ColumnHeadersHeight = 20
        Me.DataGridViewFilter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewFilter.ColumnHeadersVisible = False
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewFilter.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridViewFilter.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DataGridViewFilter.GridColor = System.Drawing.Color.Silver
        Me.DataGridViewFilter.Location = New System.Drawing.Point(172, 43)
        Me.DataGridViewFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridViewFilter.MultiSelect = False
        Me.DataGridViewFilter.Name = "DataGridViewFilter"
        Me.DataGridViewFilter.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewFilter.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewFilter.RowHeadersVisible = False
        Me.DataGridViewFilter.RowHeadersWidth = 25
        Me.DataGridViewFilter.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewFilter.RowTemplate.Height = 19
        Me.DataGridViewFilter.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridViewFilter.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridViewFilter.ShowCellErrors = False
        Me.DataGridViewFilter.ShowCellToolTips = False
        Me.DataGridViewFilter.ShowEditingIcon = False
        Me.DataGridViewFilter.ShowRowErrors = False
        Me.DataGridViewFilter.Size = New System.Drawing.Size(200, 18)
        Me.DataGridViewFilter.TabIndex = 1
        Me.DataGridViewFilter.TabStop = False
        '
        'DataGridViewFuss
        '
        Me.DataGridViewFuss.AllowUserToAddRows = False
        Me.DataGridViewFuss.AllowUserToDeleteRows = False
        Me.DataGridViewFuss.AllowUserToResizeColumns = False
        Me.DataGridViewFuss.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.Black
        Me.DataGridViewFuss.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridViewFuss.BackgroundColor = System.Drawing.Color.Aqua
        Me.DataGridViewFuss.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewFuss.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridViewFuss.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewFuss.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewFuss.ColumnHeadersHeight = 20
        Me.DataGridViewFuss.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewFuss.ColumnHeadersVisible = False
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewFuss.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewFuss.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridViewFuss.GridColor = System.Drawing.Color.Silver
        Me.DataGridViewFuss.Location = New System.Drawing.Point(172, 64)
        Me.DataGridViewFuss.MultiSelect = False
        Me.DataGridViewFuss.Name = "DataGridViewFuss"
        Me.DataGridViewFuss.ReadOnly = True
        Me.DataGridViewFuss.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewFuss.RowHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewFuss.RowHeadersVisible = False
        Me.DataGridViewFuss.RowHeadersWidth = 25
        Me.DataGridViewFuss.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewFuss.RowTemplate.Height = 19
        Me.DataGridViewFuss.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridViewFuss.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridViewFuss.ShowCellErrors = False
        Me.DataGridViewFuss.ShowCellToolTips = False
        Me.DataGridViewFuss.ShowEditingIcon = False
        Me.DataGridViewFuss.ShowRowErrors = False
        Me.DataGridViewFuss.Size = New System.Drawing.Size(200, 18)
        Me.DataGridViewFuss.TabIndex = 2
        Me.DataGridViewFuss.TabStop = False
        '
        'Planungsphasen
        '
        Me.Planungsphasen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Planungsphasen.BackColor = System.Drawing.Color.White
        Me.Planungsphasen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Planungsphasen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Planungsphasen.ForeColor = System.Drawing.Color.Black
        Me.Planungsphasen.FormattingEnabled = True
        Me.Planungsphasen.Location = New System.Drawing.Point(12, 2)
        Me.Planungsphasen.Name = "Planungsphasen"
        Me.Planungsphasen.Size = New System.Drawing.Size(138, 21)
        Me.Planungsphasen.TabIndex = 12
        Me.Planungsphasen.TabStop = False
        '
        'OBJselector
        '
        Me.OBJselector.BackColor = System.Drawing.Color.White
        Me.OBJselector.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.OBJselector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OBJselector.ForeColor = System.Drawing.Color.Black
        Me.OBJselector.Indent = 16
        Me.OBJselector.ItemHeight = 16
        Me.OBJselector.Location = New System.Drawing.Point(0, 0)
        Me.OBJselector.Name = "OBJselector"
        Me.OBJselector.Size = New System.Drawing.Size(250, 159)
        Me.OBJselector.TabIndex = 4
        Me.OBJselector.TabStop = False
        '
        'Gliederungen
        '
        Me.Gliederungen.BackColor = System.Drawing.Color.DarkOrange
        Me.Gliederungen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Gliederungen.ForeColor = System.Drawing.Color.Black
        Me.Gliederungen.ImageIndex = 0
        Me.Gliederungen.ImageList = Me.SpaltenImage
        Me.Gliederungen.Indent = 16
        Me.Gliederungen.Location = New System.Drawing.Point(90, 210)
        Me.Gliederungen.Name = "Gliederungen"
        Me.Gliederungen.SelectedImageIndex = 0
        Me.Gliederungen.ShowLines = False
        Me.Gliederungen.ShowRootLines = False
        Me.Gliederungen.Size = New System.Drawing.Size(100, 100)
        Me.Gliederungen.TabIndex = 7
        Me.Gliederungen.TabStop = False
        Me.Gliederungen.Tag = ""
        Me.Gliederungen.Visible = False
        '
        'SpaltenImage
        '
        Me.SpaltenImage.ImageStream = CType(resources.GetObject("SpaltenImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SpaltenImage.TransparentColor = System.Drawing.Color.Transparent
        Me.SpaltenImage.Images.SetKeyName(0, "sel.png")
        Me.SpaltenImage.Images.SetKeyName(1, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(2, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(3, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(4, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(5, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(6, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(7, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(8, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(9, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(10, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(11, "act.png")
        Me.SpaltenImage.Images.SetKeyName(12, "pas.png")
        Me.SpaltenImage.Images.SetKeyName(13, "mat.png")
        Me.SpaltenImage.Images.SetKeyName(14, "matPAS.png")
        Me.SpaltenImage.Images.SetKeyName(15, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(16, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(17, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(18, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(19, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(20, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(21, "actLCK.png")
        Me.SpaltenImage.Images.SetKeyName(22, "pasLCK.png")
        Me.SpaltenImage.Images.SetKeyName(23, "matLCK.png")
        Me.SpaltenImage.Images.SetKeyName(24, "matPASLCK.png")
        Me.SpaltenImage.Images.SetKeyName(25, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(26, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(27, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(28, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(29, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(30, "empty.png")
        Me.SpaltenImage.Images.SetKeyName(31, "actREF.png")
        Me.SpaltenImage.Images.SetKeyName(32, "pasREF.png")
        Me.SpaltenImage.Images.SetKeyName(33, "matREF.png")
        Me.SpaltenImage.Images.SetKeyName(34, "matPASREF.png")
        '
        'SpaltenPasP
        '
        Me.SpaltenPasP.BackColor = System.Drawing.Color.Gainsboro
        Me.SpaltenPasP.Location = New System.Drawing.Point(30, 150)
        Me.SpaltenPasP.Name = "SpaltenPasP"
        Me.SpaltenPasP.Size = New System.Drawing.Size(100, 100)
        Me.SpaltenPasP.TabIndex = 9
        '
        'SpaltenAktP
        '
        Me.SpaltenAktP.BackColor = System.Drawing.Color.SkyBlue
        Me.SpaltenAktP.Location = New System.Drawing.Point(10, 130)
        Me.SpaltenAktP.Name = "SpaltenAktP"
        Me.SpaltenAktP.Size = New System.Drawing.Size(100, 100)
        Me.SpaltenAktP.TabIndex = 5
        '
        'GesamtAnz
        '
        Me.GesamtAnz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GesamtAnz.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GesamtAnz.Location = New System.Drawing.Point(662, 8)
        Me.GesamtAnz.Name = "GesamtAnz"
        Me.GesamtAnz.Size = New System.Drawing.Size(40, 13)
        Me.GesamtAnz.TabIndex = 2
        Me.GesamtAnz.Text = "0/0"
        Me.GesamtAnz.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolTipInfo
        '
        Me.ToolTipInfo.UseAnimation = False
        Me.ToolTipInfo.UseFading = False
        '
        'InfoCancel
        '
        Me.InfoCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoCancel.BackColor = System.Drawing.Color.White
        Me.InfoCancel.BackgroundImage = My.Resources.Res_Images.Cancel
        Me.InfoCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.InfoCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.InfoCancel.Location = New System.Drawing.Point(300, 0)
        Me.InfoCancel.Name = "InfoCancel"
        Me.InfoCancel.Size = New System.Drawing.Size(43, 23)
        Me.InfoCancel.TabIndex = 19
        Me.InfoCancel.TabStop = False
        Me.ToolTipInfo.SetToolTip(Me.InfoCancel, "Funktion abbrechen")
        Me.InfoCancel.Visible = False
        '
        'xClear0
        '
        Me.xClear0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xClear0.BackgroundImage = My.Resources.Res_Images.clearFilter
        Me.xClear0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.xClear0.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.xClear0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xClear0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xClear0.Location = New System.Drawing.Point(368, 0)
        Me.xClear0.Name = "xClear0"
        Me.xClear0.Size = New System.Drawing.Size(36, 25)
        Me.xClear0.TabIndex = 173
        Me.xClear0.TabStop = False
        Me.xClear0.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.xClear0, "Globalen Filter leeren")
        Me.xClear0.UseVisualStyleBackColor = True
        '
        'xCalc
        '
        Me.xCalc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xCalc.BackgroundImage = My.Resources.Res_Images.FussSUM
        Me.xCalc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.xCalc.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.xCalc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xCalc.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xCalc.Location = New System.Drawing.Point(496, 0)
        Me.xCalc.Name = "xCalc"
        Me.xCalc.Size = New System.Drawing.Size(36, 25)
        Me.xCalc.TabIndex = 170
        Me.xCalc.TabStop = False
        Me.xCalc.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.xCalc, "Mengen neu berechnen")
        Me.xCalc.UseVisualStyleBackColor = True
        '
        'xClear2
        '
        Me.xClear2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xClear2.BackgroundImage = My.Resources.Res_Images.clearGAEB
        Me.xClear2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.xClear2.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.xClear2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xClear2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xClear2.Location = New System.Drawing.Point(454, 0)
        Me.xClear2.Name = "xClear2"
        Me.xClear2.Size = New System.Drawing.Size(36, 25)
        Me.xClear2.TabIndex = 169
        Me.xClear2.TabStop = False
        Me.xClear2.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.xClear2, "OZ und Formel leeren")
        Me.xClear2.UseVisualStyleBackColor = True
        '
        'xClear1
        '
        Me.xClear1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xClear1.BackgroundImage = My.Resources.Res_Images.clearFilter
        Me.xClear1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.xClear1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.xClear1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xClear1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xClear1.Location = New System.Drawing.Point(410, 0)
        Me.xClear1.Name = "xClear1"
        Me.xClear1.Size = New System.Drawing.Size(36, 25)
        Me.xClear1.TabIndex = 168
        Me.xClear1.TabStop = False
        Me.xClear1.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.xClear1, "Aktuellen Filter leeren")
        Me.xClear1.UseVisualStyleBackColor = True
        '
        'X_Redo
        '
        Me.X_Redo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_Redo.BackgroundImage = My.Resources.Res_Images.Redo_Pas
        Me.X_Redo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_Redo.Enabled = False
        Me.X_Redo.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_Redo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_Redo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_Redo.Location = New System.Drawing.Point(281, 55)
        Me.X_Redo.Name = "X_Redo"
        Me.X_Redo.Size = New System.Drawing.Size(36, 25)
        Me.X_Redo.TabIndex = 155
        Me.X_Redo.TabStop = False
        Me.X_Redo.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.X_Redo, "Wiederholen")
        Me.X_Redo.UseVisualStyleBackColor = True
        '
        'X_Undo
        '
        Me.X_Undo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_Undo.BackgroundImage = My.Resources.Res_Images.Undo_Pas
        Me.X_Undo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_Undo.Enabled = False
        Me.X_Undo.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_Undo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_Undo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_Undo.Location = New System.Drawing.Point(239, 55)
        Me.X_Undo.Name = "X_Undo"
        Me.X_Undo.Size = New System.Drawing.Size(36, 25)
        Me.X_Undo.TabIndex = 154
        Me.X_Undo.TabStop = False
        Me.X_Undo.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.X_Undo, "Rückgängig")
        Me.X_Undo.UseVisualStyleBackColor = True
        '
        'X_DBReplace
        '
        Me.X_DBReplace.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_DBReplace.BackgroundImage = My.Resources.Res_Images.TablePrjDB
        Me.X_DBReplace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_DBReplace.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_DBReplace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_DBReplace.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_DBReplace.Location = New System.Drawing.Point(299, 95)
        Me.X_DBReplace.Name = "X_DBReplace"
        Me.X_DBReplace.Size = New System.Drawing.Size(36, 25)
        Me.X_DBReplace.TabIndex = 143
        Me.X_DBReplace.TabStop = False
        Me.X_DBReplace.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.X_DBReplace, "Knoten aus anderer Datenbank: ersetzen")
        Me.X_DBReplace.UseVisualStyleBackColor = True
        '
        'X_DBAdd
        '
        Me.X_DBAdd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_DBAdd.BackgroundImage = My.Resources.Res_Images.TablePrjAdd
        Me.X_DBAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_DBAdd.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_DBAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_DBAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_DBAdd.Location = New System.Drawing.Point(261, 95)
        Me.X_DBAdd.Name = "X_DBAdd"
        Me.X_DBAdd.Size = New System.Drawing.Size(36, 25)
        Me.X_DBAdd.TabIndex = 142
        Me.X_DBAdd.TabStop = False
        Me.X_DBAdd.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.X_DBAdd, "Knoten aus anderer Datenbank: hinzufügen")
        Me.X_DBAdd.UseVisualStyleBackColor = True
        '
        'X_Del
        '
        Me.X_Del.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas
        Me.X_Del.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_Del.Enabled = False
        Me.X_Del.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_Del.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_Del.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_Del.Location = New System.Drawing.Point(220, 95)
        Me.X_Del.Name = "X_Del"
        Me.X_Del.Size = New System.Drawing.Size(36, 25)
        Me.X_Del.TabIndex = 141
        Me.X_Del.TabStop = False
        Me.X_Del.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.X_Del, "Knoten löschen")
        Me.X_Del.UseVisualStyleBackColor = True
        '
        'X_Ren
        '
        Me.X_Ren.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas
        Me.X_Ren.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_Ren.Enabled = False
        Me.X_Ren.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_Ren.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_Ren.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_Ren.Location = New System.Drawing.Point(178, 95)
        Me.X_Ren.Name = "X_Ren"
        Me.X_Ren.Size = New System.Drawing.Size(36, 25)
        Me.X_Ren.TabIndex = 140
        Me.X_Ren.TabStop = False
        Me.X_Ren.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.X_Ren, "Knoten umbenennen")
        Me.X_Ren.UseVisualStyleBackColor = True
        '
        'X_Add
        '
        Me.X_Add.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_Add.BackgroundImage = My.Resources.Res_Images.TableAddPas
        Me.X_Add.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_Add.Enabled = False
        Me.X_Add.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_Add.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_Add.Location = New System.Drawing.Point(119, 95)
        Me.X_Add.Name = "X_Add"
        Me.X_Add.Size = New System.Drawing.Size(36, 25)
        Me.X_Add.TabIndex = 137
        Me.X_Add.TabStop = False
        Me.X_Add.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.X_Add, "Knoten hinzufügen")
        Me.X_Add.UseVisualStyleBackColor = True
        '
        'Suche
        '
        Me.Suche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Suche.BackColor = System.Drawing.Color.White
        Me.Suche.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Suche.Location = New System.Drawing.Point(550, 5)
        Me.Suche.Name = "Suche"
        Me.Suche.Size = New System.Drawing.Size(40, 13)
        Me.Suche.TabIndex = 4
        Me.Suche.TabStop = False
        '
        'Sorter1
        '
        Me.Sorter1.FormattingEnabled = True
        Me.Sorter1.Location = New System.Drawing.Point(104, 132)
        Me.Sorter1.Name = "Sorter1"
        Me.Sorter1.Size = New System.Drawing.Size(85, 56)
        Me.Sorter1.Sorted = True
        Me.Sorter1.TabIndex = 5
        Me.Sorter1.TabStop = False
        Me.Sorter1.Visible = False
        '
        'Sorter2
        '
        Me.Sorter2.FormattingEnabled = True
        Me.Sorter2.Location = New System.Drawing.Point(195, 132)
        Me.Sorter2.Name = "Sorter2"
        Me.Sorter2.Size = New System.Drawing.Size(105, 56)
        Me.Sorter2.Sorted = True
        Me.Sorter2.TabIndex = 6
        Me.Sorter2.TabStop = False
        Me.Sorter2.Visible = False
        '
        'sorter
        '
        Me.sorter.FormattingEnabled = True
        Me.sorter.Location = New System.Drawing.Point(13, 132)
        Me.sorter.Name = "sorter"
        Me.sorter.Size = New System.Drawing.Size(85, 56)
        Me.sorter.Sorted = True
        Me.sorter.TabIndex = 7
        Me.sorter.TabStop = False
        Me.sorter.Visible = False
        '
        'PanelLinks
        '
        Me.PanelLinks.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelLinks.BackColor = System.Drawing.Color.White
        Me.PanelLinks.Controls.Add(Me.Fav)
        Me.PanelLinks.Controls.Add(Me.Konfig)
        Me.PanelLinks.Controls.Add(Me.PanelLinksSplit)
        Me.PanelLinks.Controls.Add(Me.PanelLinksUnten)
        Me.PanelLinks.Controls.Add(Me.PanelLinksOben)
        Me.PanelLinks.Controls.Add(Me.Planungsphasen)
        Me.PanelLinks.Controls.Add(Me.HeaderLinks)
        Me.PanelLinks.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelLinks.Location = New System.Drawing.Point(0, 0)
        Me.PanelLinks.Name = "PanelLinks"
        Me.PanelLinks.Size = New System.Drawing.Size(250, 622)
        Me.PanelLinks.TabIndex = 8
        '
        'Fav
        '
        Me.Fav.BackColor = System.Drawing.Color.White
        Me.Fav.BackgroundImage = My.Resources.Res_Images.Fav
        Me.Fav.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Fav.Location = New System.Drawing.Point(218, 2)
        Me.Fav.Name = "Fav"
        Me.Fav.Size = New System.Drawing.Size(25, 25)
        Me.Fav.TabIndex = 31
        '
        'Konfig
        '
        Me.Konfig.Location = New System.Drawing.Point(169, 3)
        Me.Konfig.Name = "Konfig"
        Me.Konfig.Size = New System.Drawing.Size(61, 20)
        Me.Konfig.TabIndex = 16
        Me.Konfig.Tag = "Default"
        Me.Konfig.Text = "Default"
        Me.Konfig.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelLinksSplit
        '
        Me.PanelLinksSplit.BackColor = System.Drawing.Color.Silver
        Me.PanelLinksSplit.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLinksSplit.Location = New System.Drawing.Point(0, 213)
        Me.PanelLinksSplit.MinExtra = 100
        Me.PanelLinksSplit.MinSize = 100
        Me.PanelLinksSplit.Name = "PanelLinksSplit"
        Me.PanelLinksSplit.Size = New System.Drawing.Size(250, 3)
        Me.PanelLinksSplit.TabIndex = 15
        Me.PanelLinksSplit.TabStop = False
        '
        'PanelLinksUnten
        '
        Me.PanelLinksUnten.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelLinksUnten.BackColor = System.Drawing.Color.White
        Me.PanelLinksUnten.Controls.Add(Me.HeaderHG)
        Me.PanelLinksUnten.Controls.Add(Me.GliederTree)
        Me.PanelLinksUnten.Controls.Add(Me.Gliederungen)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenAll)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenMat)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenMatH)
        Me.PanelLinksUnten.Controls.Add(Me.TreeH)
        Me.PanelLinksUnten.Controls.Add(Me.GliederungenH)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenAllH)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenPasH)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenAktH)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenPasP)
        Me.PanelLinksUnten.Controls.Add(Me.SpaltenAktP)
        Me.PanelLinksUnten.Controls.Add(Me.GliederSelectHG)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub
End Class
