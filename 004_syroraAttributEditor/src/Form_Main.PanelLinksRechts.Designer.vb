Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        PanelLinksUnten.Controls.Add(GliederSelect)
        PanelLinksUnten.Controls.Add(HeaderCol)
        PanelLinksUnten.Dock = System.Windows.Forms.DockStyle.Fill
        PanelLinksUnten.Location = New System.Drawing.Point(0, 213)
        PanelLinksUnten.Name = "PanelLinksUnten"
        PanelLinksUnten.Size = New System.Drawing.Size(250, 409)
        PanelLinksUnten.TabIndex = 14
        '
        'HeaderHG
        '
        HeaderHG.Controls.Add(xSuche)
        HeaderHG.Controls.Add(xSucheHG)
        HeaderHG.Location = New System.Drawing.Point(100, 46)
        HeaderHG.Name = "HeaderHG"
        HeaderHG.Size = New System.Drawing.Size(98, 20)
        HeaderHG.TabIndex = 11
        '
        'xSuche
        '
        xSuche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        xSuche.BackColor = System.Drawing.Color.White
        xSuche.BorderStyle = System.Windows.Forms.BorderStyle.None
        xSuche.Location = New System.Drawing.Point(44, 4)
        xSuche.Name = "xSuche"
        xSuche.Size = New System.Drawing.Size(40, 13)
        xSuche.TabIndex = 29
        xSuche.TabStop = False
        '
        'xSucheHG
        '
        xSucheHG.BackColor = System.Drawing.Color.Gold
        xSucheHG.Location = New System.Drawing.Point(19, 0)
        xSucheHG.Name = "xSucheHG"
        xSucheHG.Size = New System.Drawing.Size(32, 20)
        xSucheHG.TabIndex = 30
        '
        'GliederTree
        '
        GliederTree.BackColor = System.Drawing.Color.Gold
        GliederTree.BorderStyle = System.Windows.Forms.BorderStyle.None
        GliederTree.ForeColor = System.Drawing.Color.Black
        GliederTree.Indent = 16
        GliederTree.Location = New System.Drawing.Point(110, 230)
        GliederTree.Name = "GliederTree"
        GliederTree.Size = New System.Drawing.Size(100, 100)
        GliederTree.TabIndex = 14
        GliederTree.TabStop = False
        GliederTree.Tag = ""
        GliederTree.Visible = False
        '
        'SpaltenAll
        '
        SpaltenAll.AllowDrop = True
        SpaltenAll.BackColor = System.Drawing.Color.IndianRed
        SpaltenAll.BorderStyle = System.Windows.Forms.BorderStyle.None
        SpaltenAll.ForeColor = System.Drawing.Color.Black
        SpaltenAll.ImageIndex = 0
        SpaltenAll.ImageList = SpaltenImage
        SpaltenAll.Indent = 16
        SpaltenAll.Location = New System.Drawing.Point(70, 190)
        SpaltenAll.Name = "SpaltenAll"
        SpaltenAll.SelectedImageIndex = 0
        SpaltenAll.ShowLines = False
        SpaltenAll.ShowNodeToolTips = True
        SpaltenAll.ShowRootLines = False
        SpaltenAll.Size = New System.Drawing.Size(100, 100)
        SpaltenAll.TabIndex = 17
        SpaltenAll.TabStop = False
        SpaltenAll.Tag = ""
        '
        'SpaltenMat
        '
        SpaltenMat.AllowDrop = True
        SpaltenMat.BackColor = System.Drawing.Color.Green
        SpaltenMat.BorderStyle = System.Windows.Forms.BorderStyle.None
        SpaltenMat.ForeColor = System.Drawing.Color.Black
        SpaltenMat.ImageIndex = 0
        SpaltenMat.ImageList = SpaltenImage
        SpaltenMat.Indent = 16
        SpaltenMat.Location = New System.Drawing.Point(50, 170)
        SpaltenMat.Name = "SpaltenMat"
        SpaltenMat.SelectedImageIndex = 0
        SpaltenMat.ShowLines = False
        SpaltenMat.ShowNodeToolTips = True
        SpaltenMat.ShowRootLines = False
        SpaltenMat.Size = New System.Drawing.Size(100, 100)
        SpaltenMat.TabIndex = 19
        SpaltenMat.TabStop = False
        SpaltenMat.Tag = ""
        '
        'SpaltenMatH
        '
        SpaltenMatH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        SpaltenMatH.BackgroundImage = My.Resources.Res_Images.HeadColMat
        SpaltenMatH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        SpaltenMatH.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        SpaltenMatH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        SpaltenMatH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SpaltenMatH.Location = New System.Drawing.Point(85, 35)
        SpaltenMatH.Name = "SpaltenMatH"
        SpaltenMatH.Size = New System.Drawing.Size(36, 25)
        SpaltenMatH.TabIndex = 18
        SpaltenMatH.TabStop = False
        SpaltenMatH.Tag = "0"
        SpaltenMatH.Text = " "
        SpaltenMatH.UseVisualStyleBackColor = True
        '
        'TreeH
        '
        TreeH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        TreeH.BackgroundImage = My.Resources.Res_Images.HeadTree
        TreeH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        TreeH.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        TreeH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        TreeH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TreeH.Location = New System.Drawing.Point(205, 35)
        TreeH.Name = "TreeH"
        TreeH.Size = New System.Drawing.Size(36, 25)
        TreeH.TabIndex = 10
        TreeH.TabStop = False
        TreeH.Text = " "
        TreeH.UseVisualStyleBackColor = True
        '
        'GliederungenH
        '
        GliederungenH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        GliederungenH.BackgroundImage = My.Resources.Res_Images.HeadRow
        GliederungenH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        GliederungenH.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        GliederungenH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        GliederungenH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GliederungenH.Location = New System.Drawing.Point(165, 35)
        GliederungenH.Name = "GliederungenH"
        GliederungenH.Size = New System.Drawing.Size(36, 25)
        GliederungenH.TabIndex = 6
        GliederungenH.TabStop = False
        GliederungenH.Text = " "
        GliederungenH.UseVisualStyleBackColor = True
        '
        'SpaltenAllH
        '
        SpaltenAllH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        SpaltenAllH.BackgroundImage = My.Resources.Res_Images.HeadColAll
        SpaltenAllH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        SpaltenAllH.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        SpaltenAllH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        SpaltenAllH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SpaltenAllH.Location = New System.Drawing.Point(125, 35)
        SpaltenAllH.Name = "SpaltenAllH"
        SpaltenAllH.Size = New System.Drawing.Size(36, 25)
        SpaltenAllH.TabIndex = 16
        SpaltenAllH.TabStop = False
        SpaltenAllH.Text = " "
        SpaltenAllH.UseVisualStyleBackColor = True
        '
        'SpaltenPasH
        '
        SpaltenPasH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        SpaltenPasH.BackgroundImage = My.Resources.Res_Images.HeadColPas
        SpaltenPasH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        SpaltenPasH.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        SpaltenPasH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        SpaltenPasH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SpaltenPasH.Location = New System.Drawing.Point(45, 35)
        SpaltenPasH.Name = "SpaltenPasH"
        SpaltenPasH.Size = New System.Drawing.Size(36, 25)
        SpaltenPasH.TabIndex = 8
        SpaltenPasH.TabStop = False
        SpaltenPasH.Text = " "
        SpaltenPasH.UseVisualStyleBackColor = True
        '
        'SpaltenAktH
        '
        SpaltenAktH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        SpaltenAktH.BackgroundImage = My.Resources.Res_Images.HeadColAct
        SpaltenAktH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        SpaltenAktH.FlatAppearance.BorderColor = System.Drawing.Color.White
        SpaltenAktH.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        SpaltenAktH.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        SpaltenAktH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        SpaltenAktH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SpaltenAktH.Location = New System.Drawing.Point(5, 35)
        SpaltenAktH.Name = "SpaltenAktH"
        SpaltenAktH.Size = New System.Drawing.Size(36, 25)
        SpaltenAktH.TabIndex = 5
        SpaltenAktH.TabStop = False
        SpaltenAktH.UseVisualStyleBackColor = True
        '
        'GliederSelectHG
        '
        GliederSelectHG.BackColor = System.Drawing.Color.Silver
        GliederSelectHG.Dock = System.Windows.Forms.DockStyle.Top
        GliederSelectHG.Location = New System.Drawing.Point(0, 91)
        GliederSelectHG.Name = "GliederSelectHG"
        GliederSelectHG.Size = New System.Drawing.Size(250, 5)
        GliederSelectHG.TabIndex = 15
        GliederSelectHG.TabStop = False
        '
        'GliederSelect
        '
        GliederSelect.BackColor = System.Drawing.Color.White
        GliederSelect.Dock = System.Windows.Forms.DockStyle.Top
        GliederSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        GliederSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        GliederSelect.ForeColor = System.Drawing.Color.Black
        GliederSelect.FormattingEnabled = True
        GliederSelect.Location = New System.Drawing.Point(0, 70)
        GliederSelect.Name = "GliederSelect"
        GliederSelect.Size = New System.Drawing.Size(250, 21)
        GliederSelect.TabIndex = 13
        GliederSelect.TabStop = False
        GliederSelect.Visible = False
        '
        'HeaderCol
        '
        HeaderCol.BackColor = System.Drawing.Color.Silver
        HeaderCol.Dock = System.Windows.Forms.DockStyle.Top
        HeaderCol.Location = New System.Drawing.Point(0, 0)
        HeaderCol.Name = "HeaderCol"
        HeaderCol.Size = New System.Drawing.Size(250, 70)
        HeaderCol.TabIndex = 5
        HeaderCol.TabStop = False
        HeaderCol.Tag = ""
        '
        'PanelLinksOben
        '
        PanelLinksOben.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        PanelLinksOben.BackColor = System.Drawing.Color.White
        PanelLinksOben.Controls.Add(KonfigTree)
        PanelLinksOben.Controls.Add(OBJselector)
        PanelLinksOben.Controls.Add(MatSelectH)
        PanelLinksOben.Controls.Add(MatSelect)
        PanelLinksOben.Dock = System.Windows.Forms.DockStyle.Top
        PanelLinksOben.Location = New System.Drawing.Point(0, 25)
        PanelLinksOben.Name = "PanelLinksOben"
        PanelLinksOben.Size = New System.Drawing.Size(250, 188)
        PanelLinksOben.TabIndex = 13
        '
        'KonfigTree
        '
        KonfigTree.BackColor = System.Drawing.Color.Pink
        KonfigTree.BorderStyle = System.Windows.Forms.BorderStyle.None
        KonfigTree.ForeColor = System.Drawing.Color.Black
        KonfigTree.Indent = 16
        KonfigTree.ItemHeight = 16
        KonfigTree.Location = New System.Drawing.Point(0, 0)
        KonfigTree.Name = "KonfigTree"
        KonfigTree.Size = New System.Drawing.Size(151, 159)
        KonfigTree.TabIndex = 22
        KonfigTree.TabStop = False
        KonfigTree.Visible = False
        '
        'MatSelectH
        '
        MatSelectH.BackColor = System.Drawing.Color.Silver
        MatSelectH.Dock = System.Windows.Forms.DockStyle.Bottom
        MatSelectH.Location = New System.Drawing.Point(0, 159)
        MatSelectH.Name = "MatSelectH"
        MatSelectH.Size = New System.Drawing.Size(250, 8)
        MatSelectH.TabIndex = 21
        MatSelectH.TabStop = False
        '
        'MatSelect
        '
        MatSelect.BackColor = System.Drawing.Color.White
        MatSelect.Dock = System.Windows.Forms.DockStyle.Bottom
        MatSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        MatSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        MatSelect.ForeColor = System.Drawing.Color.Black
        MatSelect.FormattingEnabled = True
        MatSelect.Location = New System.Drawing.Point(0, 167)
        MatSelect.Name = "MatSelect"
        MatSelect.Size = New System.Drawing.Size(250, 21)
        MatSelect.TabIndex = 20
        MatSelect.TabStop = False
        '
        'HeaderLinks
        '
        HeaderLinks.BackColor = System.Drawing.Color.Silver
        HeaderLinks.Dock = System.Windows.Forms.DockStyle.Top
        HeaderLinks.Location = New System.Drawing.Point(0, 0)
        HeaderLinks.Name = "HeaderLinks"
        HeaderLinks.Size = New System.Drawing.Size(250, 25)
        HeaderLinks.TabIndex = 4
        HeaderLinks.TabStop = False
        '
        'PanelSplit
        '
        PanelSplit.BackColor = System.Drawing.Color.Silver
        PanelSplit.Location = New System.Drawing.Point(250, 0)
        PanelSplit.MinSize = 125
        PanelSplit.Name = "PanelSplit"
        PanelSplit.Size = New System.Drawing.Size(3, 622)
        PanelSplit.TabIndex = 9
        PanelSplit.TabStop = False
        '
        'PanelRechts
        '
        PanelRechts.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        PanelRechts.BackColor = System.Drawing.Color.White
        PanelRechts.Controls.Add(Search)
        PanelRechts.Controls.Add(But_AllplanReloadT)
        PanelRechts.Controls.Add(Suche)
        PanelRechts.Controls.Add(But_AllplanReloadX)
        PanelRechts.Controls.Add(But_AllplanSendenT)
        PanelRechts.Controls.Add(But_AllplanSendenX)
        PanelRechts.Controls.Add(But_Excel_lg)
        PanelRechts.Controls.Add(But_Excel_imp)
        PanelRechts.Controls.Add(But_Help)
        PanelRechts.Controls.Add(But_Lic)
        PanelRechts.Controls.Add(But_AllplanReload)
        PanelRechts.Controls.Add(GesamtAnz)
        PanelRechts.Controls.Add(GesamtAnzHG)
        PanelRechts.Controls.Add(SucheHG)
        PanelRechts.Controls.Add(HeaderRechtsHG)
        PanelRechts.Controls.Add(PanelRechtsOben)
        PanelRechts.Controls.Add(But_AllplanReset)
        PanelRechts.Controls.Add(But_AllplanFill)
        PanelRechts.Controls.Add(But_AllplanSenden)
        PanelRechts.Controls.Add(But_Trenner2)
        PanelRechts.Controls.Add(But_Excel_exp)
        PanelRechts.Controls.Add(But_Trenner1)
        PanelRechts.Controls.Add(But_PanelOnOff)
        PanelRechts.Controls.Add(PanelRechtsSplit)
        PanelRechts.Controls.Add(PanelRechtsUnten)
        PanelRechts.Controls.Add(HeaderRechts)
        PanelRechts.Dock = System.Windows.Forms.DockStyle.Fill
        PanelRechts.Location = New System.Drawing.Point(253, 0)
        PanelRechts.Name = "PanelRechts"
        PanelRechts.Size = New System.Drawing.Size(705, 622)
        PanelRechts.TabIndex = 10
        '
        'Search
        '
        Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Search.BackColor = System.Drawing.Color.White
        Search.BorderStyle = System.Windows.Forms.BorderStyle.None
        Search.Location = New System.Drawing.Point(605, 5)
        Search.Name = "Search"
        Search.Size = New System.Drawing.Size(40, 13)
        Search.TabIndex = 38
        Search.TabStop = False
        '
        'But_AllplanReloadT
        '
        But_AllplanReloadT.BackColor = System.Drawing.Color.White
        But_AllplanReloadT.Location = New System.Drawing.Point(295, 0)
        But_AllplanReloadT.Name = "But_AllplanReloadT"
        But_AllplanReloadT.Size = New System.Drawing.Size(1, 23)
        But_AllplanReloadT.TabIndex = 37
        But_AllplanReloadT.TabStop = False
        '
        'But_AllplanReloadX
        '
        But_AllplanReloadX.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_AllplanReloadX.BackgroundImage = My.Resources.Res_Images.AllplanSendenX
        But_AllplanReloadX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_AllplanReloadX.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_AllplanReloadX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_AllplanReloadX.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_AllplanReloadX.Location = New System.Drawing.Point(297, 0)
        But_AllplanReloadX.Name = "But_AllplanReloadX"
        But_AllplanReloadX.Size = New System.Drawing.Size(15, 25)
        But_AllplanReloadX.TabIndex = 36
        But_AllplanReloadX.TabStop = False
        But_AllplanReloadX.Text = " "
        But_AllplanReloadX.UseVisualStyleBackColor = True
        '
        'But_AllplanSendenT
        '
        But_AllplanSendenT.BackColor = System.Drawing.Color.White
        But_AllplanSendenT.Location = New System.Drawing.Point(348, 0)
        But_AllplanSendenT.Name = "But_AllplanSendenT"
        But_AllplanSendenT.Size = New System.Drawing.Size(1, 23)
        But_AllplanSendenT.TabIndex = 35
        But_AllplanSendenT.TabStop = False
        '
        'But_AllplanSendenX
        '
        But_AllplanSendenX.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_AllplanSendenX.BackgroundImage = My.Resources.Res_Images.AllplanSendenX
        But_AllplanSendenX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_AllplanSendenX.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_AllplanSendenX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_AllplanSendenX.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_AllplanSendenX.Location = New System.Drawing.Point(350, 0)
        But_AllplanSendenX.Name = "But_AllplanSendenX"
        But_AllplanSendenX.Size = New System.Drawing.Size(15, 25)
        But_AllplanSendenX.TabIndex = 22
        But_AllplanSendenX.TabStop = False
        But_AllplanSendenX.Text = " "
        But_AllplanSendenX.UseVisualStyleBackColor = True
        '
        'But_Excel_lg
        '
        But_Excel_lg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_Excel_lg.BackgroundImage = My.Resources.Res_Images.Excel_lg
        But_Excel_lg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_Excel_lg.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_Excel_lg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_Excel_lg.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_Excel_lg.Location = New System.Drawing.Point(210, 0)
        But_Excel_lg.Name = "But_Excel_lg"
        But_Excel_lg.Size = New System.Drawing.Size(36, 25)
        But_Excel_lg.TabIndex = 34
        But_Excel_lg.TabStop = False
        But_Excel_lg.Text = " "
        But_Excel_lg.UseVisualStyleBackColor = True
        '
        'But_Excel_imp
        '
        But_Excel_imp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_Excel_imp.BackgroundImage = My.Resources.Res_Images.Excel_imp
        But_Excel_imp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_Excel_imp.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_Excel_imp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_Excel_imp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_Excel_imp.Location = New System.Drawing.Point(170, 0)
        But_Excel_imp.Name = "But_Excel_imp"
        But_Excel_imp.Size = New System.Drawing.Size(36, 25)
        But_Excel_imp.TabIndex = 33
        But_Excel_imp.TabStop = False
        But_Excel_imp.Text = " "
        But_Excel_imp.UseVisualStyleBackColor = True
        '
        'But_Help
        '
        But_Help.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_Help.BackgroundImage = My.Resources.Res_Images.Help
        But_Help.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_Help.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_Help.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_Help.Location = New System.Drawing.Point(45, 0)
        But_Help.Name = "But_Help"
        But_Help.Size = New System.Drawing.Size(36, 25)
        But_Help.TabIndex = 32
        But_Help.TabStop = False
        But_Help.Text = " "
        But_Help.UseVisualStyleBackColor = True
        '
        'But_Lic
        '
        But_Lic.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_Lic.BackgroundImage = My.Resources.Res_Images.license
        But_Lic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_Lic.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_Lic.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_Lic.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_Lic.Location = New System.Drawing.Point(85, 0)
        But_Lic.Name = "But_Lic"
        But_Lic.Size = New System.Drawing.Size(36, 25)
        But_Lic.TabIndex = 31
        But_Lic.TabStop = False
        But_Lic.Text = " "
        But_Lic.UseVisualStyleBackColor = True
        '
        'But_AllplanReload
        '
        But_AllplanReload.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_AllplanReload.BackgroundImage = My.Resources.Res_Images.AllplanReload
        But_AllplanReload.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_AllplanReload.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_AllplanReload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_AllplanReload.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_AllplanReload.Location = New System.Drawing.Point(255, 0)
        But_AllplanReload.Name = "But_AllplanReload"
        But_AllplanReload.Size = New System.Drawing.Size(36, 25)
        But_AllplanReload.TabIndex = 30
        But_AllplanReload.TabStop = False
        But_AllplanReload.Text = " "
        But_AllplanReload.UseVisualStyleBackColor = True
        '
        'GesamtAnzHG
        '
        GesamtAnzHG.BackColor = System.Drawing.Color.Gold
        GesamtAnzHG.Location = New System.Drawing.Point(575, 5)
        GesamtAnzHG.Name = "GesamtAnzHG"
        GesamtAnzHG.Size = New System.Drawing.Size(49, 18)
        GesamtAnzHG.TabIndex = 29
        '
        'SucheHG
        '
        SucheHG.BackColor = System.Drawing.Color.Gold
        SucheHG.Controls.Add(SearchLupe)
        SucheHG.Controls.Add(SucheLupe)
        SucheHG.Location = New System.Drawing.Point(485, 5)
        SucheHG.Name = "SucheHG"
        SucheHG.Size = New System.Drawing.Size(40, 18)
        SucheHG.TabIndex = 28
        '
        'SearchLupe
        '
        SearchLupe.BackColor = System.Drawing.Color.White
        SearchLupe.BackgroundImage = My.Resources.Res_Images.S1821_Gaeb_Suche
        SearchLupe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        SearchLupe.Location = New System.Drawing.Point(20, 1)
        SearchLupe.Name = "SearchLupe"
        SearchLupe.Size = New System.Drawing.Size(16, 16)
        SearchLupe.TabIndex = 30
        '
        'SucheLupe
        '
        SucheLupe.BackColor = System.Drawing.Color.White
        SucheLupe.BackgroundImage = My.Resources.Res_Images.S1821_Gaeb_Search
        SucheLupe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        SucheLupe.Location = New System.Drawing.Point(1, 1)
        SucheLupe.Name = "SucheLupe"
        SucheLupe.Size = New System.Drawing.Size(16, 16)
        SucheLupe.TabIndex = 30
        '
        'HeaderRechtsHG
        '
        HeaderRechtsHG.Location = New System.Drawing.Point(440, 5)
        HeaderRechtsHG.Name = "HeaderRechtsHG"
        HeaderRechtsHG.Size = New System.Drawing.Size(40, 14)
        HeaderRechtsHG.TabIndex = 27
        '
        'PanelRechtsOben
        '
        PanelRechtsOben.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        PanelRechtsOben.Controls.Add(FilterSym)
        PanelRechtsOben.Controls.Add(FilterGlob)
        PanelRechtsOben.Controls.Add(FussSym)
        PanelRechtsOben.Controls.Add(DatagridViewAuswertung)
        PanelRechtsOben.Controls.Add(Sorter2)
        PanelRechtsOben.Controls.Add(Sorter1)
        PanelRechtsOben.Controls.Add(DataGridViewFilter)
        PanelRechtsOben.Controls.Add(sorter)
        PanelRechtsOben.Controls.Add(DataGridViewFuss)
        PanelRechtsOben.Controls.Add(DataGridViewFilterHG)
        PanelRechtsOben.Controls.Add(DataGridViewFussHG)
        PanelRechtsOben.Dock = System.Windows.Forms.DockStyle.Fill
        PanelRechtsOben.Location = New System.Drawing.Point(0, 25)
        PanelRechtsOben.Name = "PanelRechtsOben"
        PanelRechtsOben.Size = New System.Drawing.Size(705, 452)
        PanelRechtsOben.TabIndex = 26
        '
        'FilterSym
        '
        FilterSym.BackColor = System.Drawing.Color.White
        FilterSym.BackgroundImage = My.Resources.Res_Images.FilterDis
        FilterSym.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        FilterSym.FlatAppearance.BorderColor = System.Drawing.Color.White
        FilterSym.FlatAppearance.BorderSize = 0
        FilterSym.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        FilterSym.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        FilterSym.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        FilterSym.Location = New System.Drawing.Point(31, 17)
        FilterSym.Name = "FilterSym"
        FilterSym.Size = New System.Drawing.Size(16, 16)
        FilterSym.TabIndex = 14
        FilterSym.TabStop = False
        FilterSym.Tag = "false"
        FilterSym.UseVisualStyleBackColor = False
        '
        'FilterGlob
        '
        FilterGlob.BackColor = System.Drawing.Color.White
        FilterGlob.BackgroundImage = My.Resources.Res_Images.Pfeil
        FilterGlob.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        FilterGlob.FlatAppearance.BorderColor = System.Drawing.Color.White
        FilterGlob.FlatAppearance.BorderSize = 0
        FilterGlob.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        FilterGlob.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        FilterGlob.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        FilterGlob.Location = New System.Drawing.Point(53, 17)
        FilterGlob.Name = "FilterGlob"
        FilterGlob.Size = New System.Drawing.Size(16, 16)
        FilterGlob.TabIndex = 16
        FilterGlob.TabStop = False
        FilterGlob.Tag = ""
        FilterGlob.UseVisualStyleBackColor = False
        '
        'FussSym
        '
        FussSym.BackColor = System.Drawing.Color.White
        FussSym.BackgroundImage = My.Resources.Res_Images.FussSUM
        FussSym.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        FussSym.FlatAppearance.BorderColor = System.Drawing.Color.White
        FussSym.FlatAppearance.BorderSize = 0
        FussSym.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        FussSym.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        FussSym.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        FussSym.Location = New System.Drawing.Point(46, 98)
        FussSym.Name = "FussSym"
        FussSym.Size = New System.Drawing.Size(16, 16)
        FussSym.TabIndex = 17
        FussSym.TabStop = False
        FussSym.Tag = "SUM"
        FussSym.UseVisualStyleBackColor = False
        '
        'DataGridViewFilterHG
        '
        DataGridViewFilterHG.BackColor = System.Drawing.Color.Silver
        DataGridViewFilterHG.Location = New System.Drawing.Point(260, 24)
        DataGridViewFilterHG.Name = "DataGridViewFilterHG"
        DataGridViewFilterHG.Size = New System.Drawing.Size(20, 80)
        DataGridViewFilterHG.TabIndex = 3
        DataGridViewFilterHG.TabStop = False
        '
        'DataGridViewFussHG
        '
        DataGridViewFussHG.BackColor = System.Drawing.Color.Silver
        DataGridViewFussHG.Location = New System.Drawing.Point(174, 73)
        DataGridViewFussHG.Name = "DataGridViewFussHG"
        DataGridViewFussHG.Size = New System.Drawing.Size(80, 20)
        DataGridViewFussHG.TabIndex = 4
        DataGridViewFussHG.TabStop = False
        '
        'But_AllplanReset
        '
        But_AllplanReset.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_AllplanReset.BackgroundImage = My.Resources.Res_Images.AllplanClear
        But_AllplanReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_AllplanReset.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_AllplanReset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_AllplanReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_AllplanReset.Location = New System.Drawing.Point(400, 0)
        But_AllplanReset.Name = "But_AllplanReset"
        But_AllplanReset.Size = New System.Drawing.Size(36, 25)
        But_AllplanReset.TabIndex = 22
        But_AllplanReset.TabStop = False
        But_AllplanReset.Text = " "
        But_AllplanReset.UseVisualStyleBackColor = True
        '
        'But_AllplanFill
        '
        But_AllplanFill.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_AllplanFill.BackgroundImage = My.Resources.Res_Images.AllplanFill
        But_AllplanFill.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_AllplanFill.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_AllplanFill.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_AllplanFill.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_AllplanFill.Location = New System.Drawing.Point(365, 0)
        But_AllplanFill.Name = "But_AllplanFill"
        But_AllplanFill.Size = New System.Drawing.Size(36, 25)
        But_AllplanFill.TabIndex = 25
        But_AllplanFill.TabStop = False
        But_AllplanFill.Text = " "
        But_AllplanFill.UseVisualStyleBackColor = True
        '
        'But_AllplanSenden
        '
        But_AllplanSenden.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_AllplanSenden.BackgroundImage = My.Resources.Res_Images.AllplanSenden
        But_AllplanSenden.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_AllplanSenden.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_AllplanSenden.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_AllplanSenden.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_AllplanSenden.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        But_AllplanSenden.Location = New System.Drawing.Point(310, 0)
        But_AllplanSenden.Name = "But_AllplanSenden"
        But_AllplanSenden.Size = New System.Drawing.Size(36, 25)
        But_AllplanSenden.TabIndex = 21
        But_AllplanSenden.TabStop = False
        But_AllplanSenden.Text = " "
        But_AllplanSenden.UseVisualStyleBackColor = True
        '
        'But_Trenner2
        '
        But_Trenner2.BackColor = System.Drawing.Color.RoyalBlue
        But_Trenner2.Location = New System.Drawing.Point(250, 0)
        But_Trenner2.Name = "But_Trenner2"
        But_Trenner2.Size = New System.Drawing.Size(4, 25)
        But_Trenner2.TabIndex = 24
        But_Trenner2.TabStop = False
        '
        'But_Excel_exp
        '
        But_Excel_exp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_Excel_exp.BackgroundImage = My.Resources.Res_Images.Excel_exp
        But_Excel_exp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_Excel_exp.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_Excel_exp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_Excel_exp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_Excel_exp.Location = New System.Drawing.Point(130, 0)
        But_Excel_exp.Name = "But_Excel_exp"
        But_Excel_exp.Size = New System.Drawing.Size(36, 25)
        But_Excel_exp.TabIndex = 20
        But_Excel_exp.TabStop = False
        But_Excel_exp.Text = " "
        But_Excel_exp.UseVisualStyleBackColor = True
        '
        'But_Trenner1
        '
        But_Trenner1.BackColor = System.Drawing.Color.Green
        But_Trenner1.Location = New System.Drawing.Point(125, 0)
        But_Trenner1.Name = "But_Trenner1"
        But_Trenner1.Size = New System.Drawing.Size(4, 25)
        But_Trenner1.TabIndex = 23
        But_Trenner1.TabStop = False
        '
        'But_PanelOnOff
        '
        But_PanelOnOff.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        But_PanelOnOff.BackgroundImage = My.Resources.Res_Images.zu
        But_PanelOnOff.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        But_PanelOnOff.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        But_PanelOnOff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        But_PanelOnOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        But_PanelOnOff.Location = New System.Drawing.Point(5, 0)
        But_PanelOnOff.Name = "But_PanelOnOff"
        But_PanelOnOff.Size = New System.Drawing.Size(36, 25)
        But_PanelOnOff.TabIndex = 19
        But_PanelOnOff.TabStop = False
        But_PanelOnOff.Text = " "
        But_PanelOnOff.UseVisualStyleBackColor = True
        '
        'PanelRechtsSplit
        '
        PanelRechtsSplit.BackColor = System.Drawing.Color.Silver
        PanelRechtsSplit.Dock = System.Windows.Forms.DockStyle.Bottom
        PanelRechtsSplit.Location = New System.Drawing.Point(0, 477)
        PanelRechtsSplit.MinExtra = 200
        PanelRechtsSplit.MinSize = 0
        PanelRechtsSplit.Name = "PanelRechtsSplit"
        PanelRechtsSplit.Size = New System.Drawing.Size(705, 3)
        PanelRechtsSplit.TabIndex = 9
        PanelRechtsSplit.TabStop = False
        '
        'PanelRechtsUnten
        '
        PanelRechtsUnten.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        PanelRechtsUnten.BackColor = System.Drawing.Color.White
        PanelRechtsUnten.Controls.Add(MengeRevit)
        PanelRechtsUnten.Controls.Add(DatagridViewSUB)
        PanelRechtsUnten.Controls.Add(PanelRechtsUntenHG)
        PanelRechtsUnten.Controls.Add(A_Pan)
        PanelRechtsUnten.Dock = System.Windows.Forms.DockStyle.Bottom
        PanelRechtsUnten.Location = New System.Drawing.Point(0, 480)
        PanelRechtsUnten.Name = "PanelRechtsUnten"
        PanelRechtsUnten.Size = New System.Drawing.Size(705, 142)
        PanelRechtsUnten.TabIndex = 8
        '
        'MengeRevit
        '
        MengeRevit.AllowUserToAddRows = False
        MengeRevit.AllowUserToDeleteRows = False
        MengeRevit.AllowUserToResizeRows = False
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle25.ForeColor = System.Drawing.Color.Black
        MengeRevit.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle25
        MengeRevit.BackgroundColor = System.Drawing.Color.White
        MengeRevit.BorderStyle = System.Windows.Forms.BorderStyle.None
        MengeRevit.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        MengeRevit.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        MengeRevit.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle26
        MengeRevit.ColumnHeadersHeight = 20
        MengeRevit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        MengeRevit.DefaultCellStyle = DataGridViewCellStyle27
        MengeRevit.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        MengeRevit.GridColor = System.Drawing.Color.Silver
        MengeRevit.Location = New System.Drawing.Point(272, 59)
        MengeRevit.Margin = New System.Windows.Forms.Padding(0)
        MengeRevit.Name = "MengeRevit"
        MengeRevit.ReadOnly = True
        MengeRevit.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        MengeRevit.RowHeadersDefaultCellStyle = DataGridViewCellStyle28
        MengeRevit.RowHeadersWidth = 36
        MengeRevit.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        MengeRevit.RowTemplate.Height = 18
        MengeRevit.ShowCellErrors = False
        MengeRevit.ShowRowErrors = False
        MengeRevit.Size = New System.Drawing.Size(100, 30)
        MengeRevit.TabIndex = 24
        MengeRevit.Visible = False
        '
        'DatagridViewSUB
        '
        DatagridViewSUB.AllowUserToAddRows = False
        DatagridViewSUB.AllowUserToDeleteRows = False
        DatagridViewSUB.AllowUserToResizeColumns = False
        DatagridViewSUB.AllowUserToResizeRows = False
        DataGridViewCellStyle29.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle29.ForeColor = System.Drawing.Color.Black
        DatagridViewSUB.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle29
        DatagridViewSUB.BackgroundColor = System.Drawing.Color.White
        DatagridViewSUB.BorderStyle = System.Windows.Forms.BorderStyle.None
        DatagridViewSUB.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DatagridViewSUB.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle30.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle30.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DatagridViewSUB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle30
        DatagridViewSUB.ColumnHeadersHeight = 20
        DatagridViewSUB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DatagridViewSUB.ColumnHeadersVisible = False
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        DatagridViewSUB.DefaultCellStyle = DataGridViewCellStyle31
        DatagridViewSUB.GridColor = System.Drawing.Color.Silver
        DatagridViewSUB.Location = New System.Drawing.Point(46, 59)
        DatagridViewSUB.Margin = New System.Windows.Forms.Padding(0)
        DatagridViewSUB.Name = "DatagridViewSUB"
        DatagridViewSUB.ReadOnly = True
        DatagridViewSUB.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        DatagridViewSUB.RowHeadersDefaultCellStyle = DataGridViewCellStyle32
        DatagridViewSUB.RowHeadersWidth = 36
        DatagridViewSUB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DatagridViewSUB.RowTemplate.Height = 19
        DatagridViewSUB.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        DatagridViewSUB.ShowCellErrors = False
        DatagridViewSUB.ShowCellToolTips = False
        DatagridViewSUB.ShowRowErrors = False
        DatagridViewSUB.Size = New System.Drawing.Size(200, 30)
        DatagridViewSUB.TabIndex = 18
        DatagridViewSUB.TabStop = False
        '
        'PanelRechtsUntenHG
        '
        PanelRechtsUntenHG.BackColor = System.Drawing.Color.Silver
        PanelRechtsUntenHG.Location = New System.Drawing.Point(13, 42)
        PanelRechtsUntenHG.Name = "PanelRechtsUntenHG"
        PanelRechtsUntenHG.Size = New System.Drawing.Size(533, 82)
        PanelRechtsUntenHG.TabIndex = 18
        PanelRechtsUntenHG.TabStop = False
        '
        'A_Pan
        '
        A_Pan.BackColor = System.Drawing.Color.White
        A_Pan.Controls.Add(A_TAB1)
        A_Pan.Controls.Add(A_TAB2)
        A_Pan.Dock = System.Windows.Forms.DockStyle.Top
        A_Pan.Location = New System.Drawing.Point(0, 0)
        A_Pan.Name = "A_Pan"
        A_Pan.Size = New System.Drawing.Size(705, 30)
        A_Pan.TabIndex = 20
        '
        'A_TAB1
        '
        A_TAB1.AutoSize = True
        A_TAB1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        A_TAB1.BackColor = System.Drawing.SystemColors.Highlight
        A_TAB1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        A_TAB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        A_TAB1.ForeColor = System.Drawing.SystemColors.HighlightText
        A_TAB1.Location = New System.Drawing.Point(0, 0)
        A_TAB1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        A_TAB1.Name = "A_TAB1"
        A_TAB1.Size = New System.Drawing.Size(127, 25)
        A_TAB1.TabIndex = 13
        A_TAB1.TabStop = False
        A_TAB1.Text = "Referenztabelle Allplan"
        A_TAB1.UseVisualStyleBackColor = False
        '
        'A_TAB2
        '
        A_TAB2.AutoSize = True
        A_TAB2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        A_TAB2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        A_TAB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        A_TAB2.Location = New System.Drawing.Point(148, 0)
        A_TAB2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        A_TAB2.Name = "A_TAB2"
        A_TAB2.Size = New System.Drawing.Size(121, 25)
        A_TAB2.TabIndex = 14
        A_TAB2.TabStop = False
        A_TAB2.Text = "Mengentabelle GAEB"
        A_TAB2.UseVisualStyleBackColor = True
        '
        'HeaderRechts
        '
        HeaderRechts.BackColor = System.Drawing.Color.Silver
        HeaderRechts.Dock = System.Windows.Forms.DockStyle.Top
        HeaderRechts.Location = New System.Drawing.Point(0, 0)
        HeaderRechts.Name = "HeaderRechts"
        HeaderRechts.Size = New System.Drawing.Size(705, 25)
        HeaderRechts.TabIndex = 0
        HeaderRechts.TabStop = False
        '
        'BackgroundWorkerCancel
        '
        BackgroundWorkerCancel.WorkerSupportsCancellation = True
        '
        'BrowseObj
        '
        BrowseObj.AddExtension = False
        BrowseObj.OverwritePrompt = False
        BrowseObj.SupportMultiDottedExtensions = True
        '
        'Timer1
        '
        Timer1.Interval = 25
        '
        'pan_Tab1
        '
        pan_Tab1.Controls.Add(PanelRechts)
        pan_Tab1.Controls.Add(PanelSplit)
        pan_Tab1.Controls.Add(PanelLinks)
        pan_Tab1.Location = New System.Drawing.Point(160, 0)
        pan_Tab1.Name = "pan_Tab1"
        pan_Tab1.Size = New System.Drawing.Size(958, 622)
        pan_Tab1.TabIndex = 11
        pan_Tab1.Tag = ""
        '
        'tab_TAB1
        '
        tab_TAB1.AutoSize = True
        tab_TAB1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        tab_TAB1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        tab_TAB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab_TAB1.ForeColor = System.Drawing.Color.Black
        tab_TAB1.Location = New System.Drawing.Point(5, 14)
        tab_TAB1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        tab_TAB1.Name = "tab_TAB1"
        tab_TAB1.Size = New System.Drawing.Size(50, 25)
        tab_TAB1.TabIndex = 13
        tab_TAB1.TabStop = False
        tab_TAB1.Text = "Allplan"
        tab_TAB1.UseVisualStyleBackColor = True
        '
        'tab_TAB2
        '
        tab_TAB2.AutoSize = True
        tab_TAB2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        tab_TAB2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        tab_TAB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab_TAB2.Location = New System.Drawing.Point(4, 220)
        tab_TAB2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        tab_TAB2.Name = "tab_TAB2"
        tab_TAB2.Size = New System.Drawing.Size(117, 25)
        tab_TAB2.TabIndex = 14
        tab_TAB2.TabStop = False
        tab_TAB2.Text = "Leistungsverzeichnis"
        tab_TAB2.UseVisualStyleBackColor = True
        '
        'pan_Tab2
        '
        pan_Tab2.Controls.Add(G32)
        pan_Tab2.Controls.Add(G31)
        pan_Tab2.Controls.Add(But_Trenner12)
        pan_Tab2.Controls.Add(G21)
        pan_Tab2.Controls.Add(G19)
        pan_Tab2.Controls.Add(G18)
        pan_Tab2.Controls.Add(G17)
        pan_Tab2.Controls.Add(G16)
        pan_Tab2.Controls.Add(G15)
        pan_Tab2.Controls.Add(G14)
        pan_Tab2.Controls.Add(G13)
        pan_Tab2.Controls.Add(G12)
        pan_Tab2.Controls.Add(G11)
        pan_Tab2.Controls.Add(G10)
        pan_Tab2.Controls.Add(G09)
        pan_Tab2.Controls.Add(G06b)
        pan_Tab2.Controls.Add(G05b)
        pan_Tab2.Controls.Add(G04b)
        pan_Tab2.Controls.Add(G03b)
        pan_Tab2.Controls.Add(G02)
        pan_Tab2.Controls.Add(G08)
        pan_Tab2.Controls.Add(But_Help1)
        pan_Tab2.Controls.Add(G06a)
        pan_Tab2.Controls.Add(But_Lic1)
        pan_Tab2.Controls.Add(G05a)
        pan_Tab2.Controls.Add(But_Trenner11)
        pan_Tab2.Controls.Add(G04a)
        pan_Tab2.Controls.Add(G_Top)
        pan_Tab2.Controls.Add(G03a)
        pan_Tab2.Controls.Add(G_Split)
        pan_Tab2.Controls.Add(G01)
        pan_Tab2.Controls.Add(G_Bottom)
        pan_Tab2.Controls.Add(AVAname)
        pan_Tab2.Controls.Add(G_Header)
        pan_Tab2.Location = New System.Drawing.Point(1147, 12)
        pan_Tab2.Name = "pan_Tab2"
        pan_Tab2.Size = New System.Drawing.Size(665, 378)
        pan_Tab2.TabIndex = 16
        pan_Tab2.Tag = ""
        pan_Tab2.Visible = False
        '
        'G32
        '
        G32.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        G32.BackgroundImage = My.Resources.Res_Images.Excel_lg
        G32.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        G32.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        G32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        G32.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        G32.Location = New System.Drawing.Point(454, 3)
        G32.Name = "G32"
        G32.Size = New System.Drawing.Size(36, 25)
        G32.TabIndex = 145
        G32.TabStop = False
        G32.Text = " "
        G32.UseVisualStyleBackColor = True
        '
        'G31
        '
        G31.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        G31.BackgroundImage = My.Resources.Res_Images.Excel_exp
        G31.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        G31.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        G31.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        G31.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        G31.Location = New System.Drawing.Point(412, 3)
        G31.Name = "G31"
        G31.Size = New System.Drawing.Size(36, 25)
        G31.TabIndex = 143
        G31.TabStop = False
        G31.Text = " "
        G31.UseVisualStyleBackColor = True
        '
        'But_Trenner12
        '
        But_Trenner12.BackColor = System.Drawing.Color.Green
        But_Trenner12.Location = New System.Drawing.Point(407, 3)
        But_Trenner12.Name = "But_Trenner12"
        But_Trenner12.Size = New System.Drawing.Size(4, 25)
        But_Trenner12.TabIndex = 144
        But_Trenner12.TabStop = False
        '
        'G21
        '
        G21.BackColor = System.Drawing.Color.Silver
        G21.Controls.Add(G21Lupe)
        G21.Controls.Add(G21text)
        G21.Location = New System.Drawing.Point(412, 33)
        G21.Name = "G21"
        G21.Size = New System.Drawing.Size(164, 20)
        G21.TabIndex = 28
        '
        'G21Lupe
        '
        G21Lupe.BackColor = System.Drawing.Color.White
        G21Lupe.BackgroundImage = My.Resources.Res_Images.S1821_Gaeb_Search
        G21Lupe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        G21Lupe.Location = New System.Drawing.Point(2, 2)
        G21Lupe.Name = "G21Lupe"
        G21Lupe.Size = New System.Drawing.Size(16, 16)
        G21Lupe.TabIndex = 29
        '
        'G21text
        '
        G21text.BorderStyle = System.Windows.Forms.BorderStyle.None
        G21text.Location = New System.Drawing.Point(52, 3)
        G21text.Name = "G21text"
        G21text.Size = New System.Drawing.Size(109, 13)
        G21text.TabIndex = 140
        '
        'G19
        '
        G19.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        G19.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev9
        G19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        G19.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        G19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        G19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        G19.Location = New System.Drawing.Point(381, 27)
        G19.Name = "G19"
        G19.Size = New System.Drawing.Size(25, 25)
        G19.TabIndex = 57
        G19.TabStop = False
        G19.Text = " "
        G19.UseVisualStyleBackColor = True
        '
        'G18
        '
        G18.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        G18.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev8
    End Sub

End Class
