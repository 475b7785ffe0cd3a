Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Undo3.ShowRootLines = False
        Undo3.Size = New System.Drawing.Size(50, 50)
        Undo3.TabIndex = 159
        Undo3.Tag = ""
        Undo3.Visible = False
        '
        'Undo2
        '
        Undo2.AllowDrop = True
        Undo2.BackColor = System.Drawing.Color.PaleTurquoise
        Undo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Undo2.FullRowSelect = True
        Undo2.Location = New System.Drawing.Point(200, 5)
        Undo2.Name = "Undo2"
        Undo2.ShowLines = False
        Undo2.ShowNodeToolTips = True
        Undo2.ShowPlusMinus = False
        Undo2.ShowRootLines = False
        Undo2.Size = New System.Drawing.Size(50, 50)
        Undo2.TabIndex = 158
        Undo2.Tag = ""
        Undo2.Visible = False
        '
        'Undo1
        '
        Undo1.AllowDrop = True
        Undo1.BackColor = System.Drawing.Color.PaleTurquoise
        Undo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Undo1.FullRowSelect = True
        Undo1.Location = New System.Drawing.Point(190, 5)
        Undo1.Name = "Undo1"
        Undo1.ShowLines = False
        Undo1.ShowNodeToolTips = True
        Undo1.ShowPlusMinus = False
        Undo1.ShowRootLines = False
        Undo1.Size = New System.Drawing.Size(50, 50)
        Undo1.TabIndex = 157
        Undo1.Tag = ""
        Undo1.Visible = False
        '
        'SaveFilterL
        '
        SaveFilterL.BackColor = System.Drawing.Color.Silver
        SaveFilterL.Dock = System.Windows.Forms.DockStyle.Top
        SaveFilterL.Location = New System.Drawing.Point(0, 24)
        SaveFilterL.Name = "SaveFilterL"
        SaveFilterL.Size = New System.Drawing.Size(672, 1)
        SaveFilterL.TabIndex = 153
        SaveFilterL.TabStop = False
        '
        'X_SucheP
        '
        X_SucheP.BackColor = System.Drawing.Color.Silver
        X_SucheP.Controls.Add(X_SucheL)
        X_SucheP.Controls.Add(X_Suche)
        X_SucheP.Location = New System.Drawing.Point(122, 129)
        X_SucheP.Name = "X_SucheP"
        X_SucheP.Size = New System.Drawing.Size(164, 20)
        X_SucheP.TabIndex = 152
        '
        'X_SucheL
        '
        X_SucheL.BackColor = System.Drawing.Color.White
        X_SucheL.BackgroundImage = My.Resources.Res_Images.S1821_Gaeb_Search
        X_SucheL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        X_SucheL.Location = New System.Drawing.Point(2, 2)
        X_SucheL.Name = "X_SucheL"
        X_SucheL.Size = New System.Drawing.Size(16, 16)
        X_SucheL.TabIndex = 29
        '
        'X_Suche
        '
        X_Suche.BorderStyle = System.Windows.Forms.BorderStyle.None
        X_Suche.Location = New System.Drawing.Point(52, 3)
        X_Suche.Name = "X_Suche"
        X_Suche.Size = New System.Drawing.Size(109, 13)
        X_Suche.TabIndex = 140
        '
        'SaveFilter
        '
        SaveFilter.BackColor = System.Drawing.Color.PaleGreen
        SaveFilter.Dock = System.Windows.Forms.DockStyle.Top
        SaveFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SaveFilter.Location = New System.Drawing.Point(0, 0)
        SaveFilter.Name = "SaveFilter"
        SaveFilter.Padding = New System.Windows.Forms.Padding(140, 0, 0, 0)
        SaveFilter.Size = New System.Drawing.Size(672, 24)
        SaveFilter.TabIndex = 139
        SaveFilter.Tag = ""
        SaveFilter.Text = "  Mengen berechnen aktiviert"
        SaveFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'X_Trenner1
        '
        X_Trenner1.BackColor = System.Drawing.SystemColors.MenuHighlight
        X_Trenner1.Location = New System.Drawing.Point(109, 97)
        X_Trenner1.Name = "X_Trenner1"
        X_Trenner1.Size = New System.Drawing.Size(4, 25)
        X_Trenner1.TabIndex = 138
        X_Trenner1.TabStop = False
        '
        'Allg_ListeLabel
        '
        Allg_ListeLabel.AutoSize = True
        Allg_ListeLabel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Allg_ListeLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Allg_ListeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Allg_ListeLabel.Location = New System.Drawing.Point(25, 95)
        Allg_ListeLabel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_ListeLabel.Name = "Allg_ListeLabel"
        Allg_ListeLabel.Size = New System.Drawing.Size(79, 25)
        Allg_ListeLabel.TabIndex = 136
        Allg_ListeLabel.TabStop = False
        Allg_ListeLabel.Text = "Filtereinträge"
        Allg_ListeLabel.UseVisualStyleBackColor = True
        '
        'OZfunctionsP
        '
        OZfunctionsP.BackColor = System.Drawing.Color.DimGray
        OZfunctionsP.Controls.Add(OZfunctions)
        OZfunctionsP.Location = New System.Drawing.Point(110, 207)
        OZfunctionsP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        OZfunctionsP.Name = "OZfunctionsP"
        OZfunctionsP.Size = New System.Drawing.Size(82, 95)
        OZfunctionsP.TabIndex = 135
        OZfunctionsP.Visible = False
        '
        'OZfunctions
        '
        OZfunctions.AllowDrop = True
        OZfunctions.BorderStyle = System.Windows.Forms.BorderStyle.None
        OZfunctions.FullRowSelect = True
        OZfunctions.HideSelection = False
        OZfunctions.Location = New System.Drawing.Point(3, 3)
        OZfunctions.Name = "OZfunctions"
        OZfunctions.ShowLines = False
        OZfunctions.ShowNodeToolTips = True
        OZfunctions.ShowPlusMinus = False
        OZfunctions.ShowRootLines = False
        OZfunctions.Size = New System.Drawing.Size(75, 58)
        OZfunctions.TabIndex = 134
        OZfunctions.Tag = ""
        '
        'OZspaltenP
        '
        OZspaltenP.BackColor = System.Drawing.Color.DimGray
        OZspaltenP.Controls.Add(OZspalten)
        OZspaltenP.Location = New System.Drawing.Point(25, 207)
        OZspaltenP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        OZspaltenP.Name = "OZspaltenP"
        OZspaltenP.Size = New System.Drawing.Size(81, 95)
        OZspaltenP.TabIndex = 134
        OZspaltenP.Visible = False
        '
        'OZspalten
        '
        OZspalten.AllowDrop = True
        OZspalten.BorderStyle = System.Windows.Forms.BorderStyle.None
        OZspalten.FullRowSelect = True
        OZspalten.HideSelection = False
        OZspalten.Location = New System.Drawing.Point(3, 3)
        OZspalten.Name = "OZspalten"
        OZspalten.ShowLines = False
        OZspalten.ShowNodeToolTips = True
        OZspalten.ShowPlusMinus = False
        OZspalten.ShowRootLines = False
        OZspalten.Size = New System.Drawing.Size(75, 58)
        OZspalten.TabIndex = 134
        OZspalten.Tag = ""
        '
        'OZgridP
        '
        OZgridP.BackColor = System.Drawing.Color.DimGray
        OZgridP.Controls.Add(H00b)
        OZgridP.Controls.Add(H00a)
        OZgridP.Controls.Add(H_HeaderL)
        OZgridP.Controls.Add(H01b)
        OZgridP.Controls.Add(H01a)
        OZgridP.Controls.Add(OZhtml)
        OZgridP.Controls.Add(OZgrid)
        OZgridP.Controls.Add(H21)
        OZgridP.Controls.Add(H04b)
        OZgridP.Controls.Add(H04a)
        OZgridP.Controls.Add(H19)
        OZgridP.Controls.Add(H18)
        OZgridP.Controls.Add(H17)
        OZgridP.Controls.Add(H16)
        OZgridP.Controls.Add(H15)
        OZgridP.Controls.Add(H10)
        OZgridP.Controls.Add(H14)
        OZgridP.Controls.Add(H13)
        OZgridP.Controls.Add(H12)
        OZgridP.Controls.Add(H11)
        OZgridP.Controls.Add(H09)
        OZgridP.Controls.Add(H08)
        OZgridP.Controls.Add(H_Header)
        OZgridP.Location = New System.Drawing.Point(207, 169)
        OZgridP.Name = "OZgridP"
        OZgridP.Size = New System.Drawing.Size(458, 133)
        OZgridP.TabIndex = 121
        OZgridP.Visible = False
        '
        'H00b
        '
        H00b.BackColor = System.Drawing.Color.White
        H00b.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H00b.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        H00b.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        H00b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H00b.Image = My.Resources.Res_Images.S1616_Gaeb_SelectX
        H00b.Location = New System.Drawing.Point(45, 28)
        H00b.Name = "H00b"
        H00b.Size = New System.Drawing.Size(25, 25)
        H00b.TabIndex = 159
        H00b.UseVisualStyleBackColor = False
        '
        'H00a
        '
        H00a.BackColor = System.Drawing.Color.White
        H00a.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H00a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H00a.Image = My.Resources.Res_Images.S1616_Gaeb_Select
        H00a.Location = New System.Drawing.Point(42, 0)
        H00a.Name = "H00a"
        H00a.Size = New System.Drawing.Size(25, 25)
        H00a.TabIndex = 158
        H00a.UseVisualStyleBackColor = False
        '
        'H_HeaderL
        '
        H_HeaderL.BackColor = System.Drawing.Color.Silver
        H_HeaderL.Location = New System.Drawing.Point(278, 38)
        H_HeaderL.Name = "H_HeaderL"
        H_HeaderL.Size = New System.Drawing.Size(148, 8)
        H_HeaderL.TabIndex = 157
        H_HeaderL.TabStop = False
        '
        'H01b
        '
        H01b.BackColor = System.Drawing.Color.White
        H01b.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        H01b.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H01b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H01b.Image = My.Resources.Res_Images.S1616_Gaeb_OZ
        H01b.Location = New System.Drawing.Point(15, 28)
        H01b.Name = "H01b"
        H01b.Size = New System.Drawing.Size(25, 25)
        H01b.TabIndex = 156
        H01b.Tag = "on"
        H01b.UseVisualStyleBackColor = False
        H01b.Visible = False
        '
        'H01a
        '
        H01a.BackColor = System.Drawing.Color.White
        H01a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        H01a.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H01a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H01a.Image = My.Resources.Res_Images.S1616_Gaeb_Langtext
        H01a.Location = New System.Drawing.Point(15, 0)
        H01a.Name = "H01a"
        H01a.Size = New System.Drawing.Size(25, 25)
        H01a.TabIndex = 155
        H01a.Tag = "on"
        H01a.UseVisualStyleBackColor = False
        '
        'OZhtml
        '
        OZhtml.Location = New System.Drawing.Point(105, 66)
        OZhtml.MinimumSize = New System.Drawing.Size(20, 20)
        OZhtml.Name = "OZhtml"
        OZhtml.Size = New System.Drawing.Size(350, 56)
        OZhtml.TabIndex = 154
        OZhtml.Visible = False
        '
        'OZgrid
        '
        OZgrid.Appearance = CType(1, EvteRio.Windows.iGridLib.iGControlPaintAppearance)
        OZgrid.BackColor = System.Drawing.Color.White
        OZgrid.BorderColor = System.Drawing.Color.Silver
        OZgrid.BorderStyle = CType(3, EvteRio.Windows.iGridLib.iGBorderStyle)
        OZgrid.ImageList = AVAImage
        OZgrid.Location = New System.Drawing.Point(12, 66)
        OZgrid.Name = "OZgrid"
        OZgrid.Size = New System.Drawing.Size(87, 54)
        OZgrid.TabIndex = 153
        '
        'H21
        '
        H21.BackColor = System.Drawing.Color.Silver
        H21.Controls.Add(H21Lupe)
        H21.Controls.Add(H21Text)
        H21.Location = New System.Drawing.Point(276, 7)
        H21.Name = "H21"
        H21.Size = New System.Drawing.Size(164, 20)
        H21.TabIndex = 151
        '
        'H21Lupe
        '
        H21Lupe.BackColor = System.Drawing.Color.White
        H21Lupe.BackgroundImage = My.Resources.Res_Images.S1821_Gaeb_Search
        H21Lupe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        H21Lupe.Location = New System.Drawing.Point(2, 2)
        H21Lupe.Name = "H21Lupe"
        H21Lupe.Size = New System.Drawing.Size(16, 16)
        H21Lupe.TabIndex = 29
        '
        'H21Text
        '
        H21Text.BorderStyle = System.Windows.Forms.BorderStyle.None
        H21Text.Location = New System.Drawing.Point(52, 3)
        H21Text.Name = "H21Text"
        H21Text.Size = New System.Drawing.Size(109, 13)
        H21Text.TabIndex = 140
        '
        'H04b
        '
        H04b.BackColor = System.Drawing.Color.White
        H04b.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H04b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H04b.Image = My.Resources.Res_Images.S1616_Gaeb_Text2
        H04b.Location = New System.Drawing.Point(78, 28)
        H04b.Name = "H04b"
        H04b.Size = New System.Drawing.Size(25, 25)
        H04b.TabIndex = 150
        H04b.Tag = "off"
        H04b.UseVisualStyleBackColor = False
        H04b.Visible = False
        '
        'H04a
        '
        H04a.BackColor = System.Drawing.Color.White
        H04a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        H04a.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H04a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H04a.Image = My.Resources.Res_Images.S1616_Gaeb_Text1
        H04a.Location = New System.Drawing.Point(78, 0)
        H04a.Name = "H04a"
        H04a.Size = New System.Drawing.Size(25, 25)
        H04a.TabIndex = 149
        H04a.Tag = "on"
        H04a.UseVisualStyleBackColor = False
        '
        'H19
        '
        H19.BackColor = System.Drawing.Color.White
        H19.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H19.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev9
        H19.Location = New System.Drawing.Point(242, 28)
        H19.Name = "H19"
        H19.Size = New System.Drawing.Size(25, 25)
        H19.TabIndex = 146
        H19.UseVisualStyleBackColor = False
        H19.Visible = False
        '
        'H18
        '
        H18.BackColor = System.Drawing.Color.White
        H18.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H18.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev8
        H18.Location = New System.Drawing.Point(216, 28)
        H18.Name = "H18"
        H18.Size = New System.Drawing.Size(25, 25)
        H18.TabIndex = 145
        H18.UseVisualStyleBackColor = False
        H18.Visible = False
        '
        'H17
        '
        H17.BackColor = System.Drawing.Color.White
        H17.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H17.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev7
        H17.Location = New System.Drawing.Point(190, 28)
        H17.Name = "H17"
        H17.Size = New System.Drawing.Size(25, 25)
        H17.TabIndex = 144
        H17.UseVisualStyleBackColor = False
        H17.Visible = False
        '
        'H16
        '
        H16.BackColor = System.Drawing.Color.White
        H16.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H16.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev6
        H16.Location = New System.Drawing.Point(164, 28)
        H16.Name = "H16"
        H16.Size = New System.Drawing.Size(25, 25)
        H16.TabIndex = 143
        H16.UseVisualStyleBackColor = False
        H16.Visible = False
        '
        'H15
        '
        H15.BackColor = System.Drawing.Color.White
        H15.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H15.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev5
        H15.Location = New System.Drawing.Point(136, 27)
        H15.Name = "H15"
        H15.Size = New System.Drawing.Size(25, 25)
        H15.TabIndex = 142
        H15.UseVisualStyleBackColor = False
        H15.Visible = False
        '
        'H10
        '
        H10.BackColor = System.Drawing.Color.White
        H10.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H10.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev0
        H10.Location = New System.Drawing.Point(136, 1)
        H10.Name = "H10"
        H10.Size = New System.Drawing.Size(25, 25)
        H10.TabIndex = 141
        H10.UseVisualStyleBackColor = False
        H10.Visible = False
        '
        'H14
        '
        H14.BackColor = System.Drawing.Color.White
        H14.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H14.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev4
        H14.Location = New System.Drawing.Point(242, 1)
        H14.Name = "H14"
        H14.Size = New System.Drawing.Size(25, 25)
        H14.TabIndex = 140
        H14.UseVisualStyleBackColor = False
        H14.Visible = False
        '
        'H13
        '
        H13.BackColor = System.Drawing.Color.White
        H13.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H13.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev3
        H13.Location = New System.Drawing.Point(216, 1)
        H13.Name = "H13"
        H13.Size = New System.Drawing.Size(25, 25)
        H13.TabIndex = 139
        H13.UseVisualStyleBackColor = False
        H13.Visible = False
        '
        'H12
        '
        H12.BackColor = System.Drawing.Color.White
        H12.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H12.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev2
        H12.Location = New System.Drawing.Point(190, 1)
        H12.Name = "H12"
        H12.Size = New System.Drawing.Size(25, 25)
        H12.TabIndex = 138
        H12.UseVisualStyleBackColor = False
        H12.Visible = False
        '
        'H11
        '
        H11.BackColor = System.Drawing.Color.White
        H11.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H11.Image = My.Resources.Res_Images.S1616_Gaeb_TreeLev1
        H11.Location = New System.Drawing.Point(162, 1)
        H11.Name = "H11"
        H11.Size = New System.Drawing.Size(25, 25)
        H11.TabIndex = 137
        H11.UseVisualStyleBackColor = False
        H11.Visible = False
        '
        'H09
        '
        H09.BackColor = System.Drawing.Color.White
        H09.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H09.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H09.Image = My.Resources.Res_Images.S1616_Gaeb_Tree2
        H09.Location = New System.Drawing.Point(105, 28)
        H09.Name = "H09"
        H09.Size = New System.Drawing.Size(25, 25)
        H09.TabIndex = 128
        H09.UseVisualStyleBackColor = False
        '
        'H08
        '
        H08.BackColor = System.Drawing.Color.White
        H08.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        H08.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        H08.Image = My.Resources.Res_Images.S1616_Gaeb_Tree1
        H08.Location = New System.Drawing.Point(105, 0)
        H08.Name = "H08"
        H08.Size = New System.Drawing.Size(25, 25)
        H08.TabIndex = 127
        H08.UseVisualStyleBackColor = False
        '
        'H_Header
        '
        H_Header.BackColor = System.Drawing.Color.White
        H_Header.Location = New System.Drawing.Point(0, 0)
        H_Header.Name = "H_Header"
        H_Header.Size = New System.Drawing.Size(455, 60)
        H_Header.TabIndex = 152
        H_Header.TabStop = False
        '
        'Allg_FormelP8
        '
        Allg_FormelP8.BackColor = System.Drawing.Color.DarkGray
        Allg_FormelP8.Controls.Add(xFunction8)
        Allg_FormelP8.Controls.Add(xSpalten8)
        Allg_FormelP8.Controls.Add(Allg_Formel8)
        Allg_FormelP8.Location = New System.Drawing.Point(508, 213)
        Allg_FormelP8.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_FormelP8.Name = "Allg_FormelP8"
        Allg_FormelP8.Size = New System.Drawing.Size(150, 15)
        Allg_FormelP8.TabIndex = 130
        '
        'xFunction8
        '
        xFunction8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xFunction8.BackColor = System.Drawing.Color.Gainsboro
        xFunction8.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xFunction8.FlatAppearance.BorderSize = 0
        xFunction8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xFunction8.Location = New System.Drawing.Point(15, 1)
        xFunction8.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xFunction8.Name = "xFunction8"
        xFunction8.Size = New System.Drawing.Size(13, 13)
        xFunction8.TabIndex = 175
        xFunction8.TabStop = False
        xFunction8.Tag = ""
        xFunction8.UseVisualStyleBackColor = False
        '
        'xSpalten8
        '
        xSpalten8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xSpalten8.BackColor = System.Drawing.Color.Gainsboro
        xSpalten8.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xSpalten8.FlatAppearance.BorderSize = 0
        xSpalten8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xSpalten8.Location = New System.Drawing.Point(1, 1)
        xSpalten8.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xSpalten8.Name = "xSpalten8"
        xSpalten8.Size = New System.Drawing.Size(13, 13)
        xSpalten8.TabIndex = 174
        xSpalten8.TabStop = False
        xSpalten8.Tag = ""
        xSpalten8.UseVisualStyleBackColor = False
        '
        'Allg_Formel8
        '
        Allg_Formel8.BackColor = System.Drawing.Color.White
        Allg_Formel8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_Formel8.ForeColor = System.Drawing.Color.Black
        Allg_Formel8.Location = New System.Drawing.Point(29, 1)
        Allg_Formel8.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_Formel8.Name = "Allg_Formel8"
        Allg_Formel8.Size = New System.Drawing.Size(100, 13)
        Allg_Formel8.TabIndex = 0
        '
        'Allg_FormelP7
        '
        Allg_FormelP7.BackColor = System.Drawing.Color.DarkGray
        Allg_FormelP7.Controls.Add(xFunction7)
        Allg_FormelP7.Controls.Add(xSpalten7)
        Allg_FormelP7.Controls.Add(Allg_Formel7)
        Allg_FormelP7.Location = New System.Drawing.Point(508, 192)
        Allg_FormelP7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_FormelP7.Name = "Allg_FormelP7"
        Allg_FormelP7.Size = New System.Drawing.Size(150, 15)
        Allg_FormelP7.TabIndex = 129
        '
        'xFunction7
        '
        xFunction7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xFunction7.BackColor = System.Drawing.Color.Gainsboro
        xFunction7.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xFunction7.FlatAppearance.BorderSize = 0
        xFunction7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xFunction7.Location = New System.Drawing.Point(15, 1)
        xFunction7.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xFunction7.Name = "xFunction7"
        xFunction7.Size = New System.Drawing.Size(13, 13)
        xFunction7.TabIndex = 175
        xFunction7.TabStop = False
        xFunction7.Tag = ""
        xFunction7.UseVisualStyleBackColor = False
        '
        'xSpalten7
        '
        xSpalten7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xSpalten7.BackColor = System.Drawing.Color.Gainsboro
        xSpalten7.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xSpalten7.FlatAppearance.BorderSize = 0
        xSpalten7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xSpalten7.Location = New System.Drawing.Point(1, 1)
        xSpalten7.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xSpalten7.Name = "xSpalten7"
        xSpalten7.Size = New System.Drawing.Size(13, 13)
        xSpalten7.TabIndex = 174
        xSpalten7.TabStop = False
        xSpalten7.Tag = ""
        xSpalten7.UseVisualStyleBackColor = False
        '
        'Allg_Formel7
        '
        Allg_Formel7.BackColor = System.Drawing.Color.White
        Allg_Formel7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_Formel7.ForeColor = System.Drawing.Color.Black
        Allg_Formel7.Location = New System.Drawing.Point(29, 1)
        Allg_Formel7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_Formel7.Name = "Allg_Formel7"
        Allg_Formel7.Size = New System.Drawing.Size(100, 13)
        Allg_Formel7.TabIndex = 0
        '
        'Allg_FormelP6
        '
        Allg_FormelP6.BackColor = System.Drawing.Color.DarkGray
        Allg_FormelP6.Controls.Add(xFunction6)
        Allg_FormelP6.Controls.Add(xSpalten6)
        Allg_FormelP6.Controls.Add(Allg_Formel6)
        Allg_FormelP6.Location = New System.Drawing.Point(508, 172)
        Allg_FormelP6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_FormelP6.Name = "Allg_FormelP6"
        Allg_FormelP6.Size = New System.Drawing.Size(150, 15)
        Allg_FormelP6.TabIndex = 128
        '
        'xFunction6
        '
        xFunction6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xFunction6.BackColor = System.Drawing.Color.Gainsboro
        xFunction6.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xFunction6.FlatAppearance.BorderSize = 0
        xFunction6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xFunction6.Location = New System.Drawing.Point(15, 1)
        xFunction6.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xFunction6.Name = "xFunction6"
        xFunction6.Size = New System.Drawing.Size(13, 13)
        xFunction6.TabIndex = 175
        xFunction6.TabStop = False
        xFunction6.Tag = ""
        xFunction6.UseVisualStyleBackColor = False
        '
        'xSpalten6
        '
        xSpalten6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xSpalten6.BackColor = System.Drawing.Color.Gainsboro
        xSpalten6.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xSpalten6.FlatAppearance.BorderSize = 0
        xSpalten6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xSpalten6.Location = New System.Drawing.Point(1, 1)
        xSpalten6.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xSpalten6.Name = "xSpalten6"
        xSpalten6.Size = New System.Drawing.Size(13, 13)
        xSpalten6.TabIndex = 174
        xSpalten6.TabStop = False
        xSpalten6.Tag = ""
        xSpalten6.UseVisualStyleBackColor = False
        '
        'Allg_Formel6
        '
        Allg_Formel6.BackColor = System.Drawing.Color.White
        Allg_Formel6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_Formel6.ForeColor = System.Drawing.Color.Black
        Allg_Formel6.Location = New System.Drawing.Point(29, 1)
        Allg_Formel6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_Formel6.Name = "Allg_Formel6"
        Allg_Formel6.Size = New System.Drawing.Size(100, 13)
        Allg_Formel6.TabIndex = 0
        '
        'Allg_OZP8
        '
        Allg_OZP8.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP8.Controls.Add(Allg_UnitType8)
        Allg_OZP8.Controls.Add(xOZ8)
        Allg_OZP8.Controls.Add(Allg_OZ8)
        Allg_OZP8.Location = New System.Drawing.Point(342, 213)
        Allg_OZP8.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZP8.Name = "Allg_OZP8"
        Allg_OZP8.Size = New System.Drawing.Size(150, 15)
        Allg_OZP8.TabIndex = 127
        '
        'Allg_UnitType8
        '
        Allg_UnitType8.BackColor = System.Drawing.Color.White
        Allg_UnitType8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_UnitType8.ForeColor = System.Drawing.Color.Black
        Allg_UnitType8.Location = New System.Drawing.Point(100, 1)
        Allg_UnitType8.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_UnitType8.Name = "Allg_UnitType8"
        Allg_UnitType8.ReadOnly = True
        Allg_UnitType8.Size = New System.Drawing.Size(25, 13)
        Allg_UnitType8.TabIndex = 177
        Allg_UnitType8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ8
        '
        xOZ8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xOZ8.BackColor = System.Drawing.Color.Gainsboro
        xOZ8.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xOZ8.FlatAppearance.BorderSize = 0
        xOZ8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xOZ8.Location = New System.Drawing.Point(1, 1)
        xOZ8.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xOZ8.Name = "xOZ8"
        xOZ8.Size = New System.Drawing.Size(13, 13)
        xOZ8.TabIndex = 175
        xOZ8.TabStop = False
        xOZ8.Tag = ""
        xOZ8.UseVisualStyleBackColor = False
        '
        'Allg_OZ8
        '
        Allg_OZ8.BackColor = System.Drawing.Color.White
        Allg_OZ8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_OZ8.ForeColor = System.Drawing.Color.Black
        Allg_OZ8.Location = New System.Drawing.Point(15, 1)
        Allg_OZ8.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZ8.Name = "Allg_OZ8"
        Allg_OZ8.Size = New System.Drawing.Size(75, 13)
        Allg_OZ8.TabIndex = 0
        '
        'Allg_OZP7
        '
        Allg_OZP7.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP7.Controls.Add(Allg_UnitType7)
        Allg_OZP7.Controls.Add(xOZ7)
        Allg_OZP7.Controls.Add(Allg_OZ7)
        Allg_OZP7.Location = New System.Drawing.Point(342, 192)
        Allg_OZP7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZP7.Name = "Allg_OZP7"
        Allg_OZP7.Size = New System.Drawing.Size(150, 15)
        Allg_OZP7.TabIndex = 126
        '
        'Allg_UnitType7
        '
        Allg_UnitType7.BackColor = System.Drawing.Color.White
        Allg_UnitType7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_UnitType7.ForeColor = System.Drawing.Color.Black
        Allg_UnitType7.Location = New System.Drawing.Point(100, 1)
        Allg_UnitType7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_UnitType7.Name = "Allg_UnitType7"
        Allg_UnitType7.ReadOnly = True
        Allg_UnitType7.Size = New System.Drawing.Size(25, 13)
        Allg_UnitType7.TabIndex = 177
        Allg_UnitType7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ7
        '
        xOZ7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xOZ7.BackColor = System.Drawing.Color.Gainsboro
        xOZ7.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xOZ7.FlatAppearance.BorderSize = 0
        xOZ7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xOZ7.Location = New System.Drawing.Point(1, 1)
        xOZ7.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xOZ7.Name = "xOZ7"
        xOZ7.Size = New System.Drawing.Size(13, 13)
        xOZ7.TabIndex = 175
        xOZ7.TabStop = False
        xOZ7.Tag = ""
        xOZ7.UseVisualStyleBackColor = False
        '
        'Allg_OZ7
        '
        Allg_OZ7.BackColor = System.Drawing.Color.White
        Allg_OZ7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_OZ7.ForeColor = System.Drawing.Color.Black
        Allg_OZ7.Location = New System.Drawing.Point(15, 1)
        Allg_OZ7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZ7.Name = "Allg_OZ7"
        Allg_OZ7.Size = New System.Drawing.Size(75, 13)
        Allg_OZ7.TabIndex = 0
        '
        'Allg_OZP6
        '
        Allg_OZP6.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP6.Controls.Add(Allg_UnitType6)
        Allg_OZP6.Controls.Add(xOZ6)
        Allg_OZP6.Controls.Add(Allg_OZ6)
        Allg_OZP6.Location = New System.Drawing.Point(342, 171)
        Allg_OZP6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZP6.Name = "Allg_OZP6"
        Allg_OZP6.Size = New System.Drawing.Size(150, 15)
        Allg_OZP6.TabIndex = 125
        '
        'Allg_UnitType6
        '
        Allg_UnitType6.BackColor = System.Drawing.Color.White
        Allg_UnitType6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_UnitType6.ForeColor = System.Drawing.Color.Black
        Allg_UnitType6.Location = New System.Drawing.Point(100, 1)
        Allg_UnitType6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_UnitType6.Name = "Allg_UnitType6"
        Allg_UnitType6.ReadOnly = True
        Allg_UnitType6.Size = New System.Drawing.Size(25, 13)
        Allg_UnitType6.TabIndex = 177
        Allg_UnitType6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ6
        '
        xOZ6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xOZ6.BackColor = System.Drawing.Color.Gainsboro
        xOZ6.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xOZ6.FlatAppearance.BorderSize = 0
        xOZ6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xOZ6.Location = New System.Drawing.Point(1, 1)
        xOZ6.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xOZ6.Name = "xOZ6"
        xOZ6.Size = New System.Drawing.Size(13, 13)
        xOZ6.TabIndex = 175
        xOZ6.TabStop = False
        xOZ6.Tag = ""
        xOZ6.UseVisualStyleBackColor = False
        '
        'Allg_OZ6
        '
        Allg_OZ6.BackColor = System.Drawing.Color.White
        Allg_OZ6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_OZ6.ForeColor = System.Drawing.Color.Black
        Allg_OZ6.Location = New System.Drawing.Point(15, 1)
        Allg_OZ6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZ6.Name = "Allg_OZ6"
        Allg_OZ6.Size = New System.Drawing.Size(75, 13)
        Allg_OZ6.TabIndex = 0
        '
        'Allg_OZLabel
        '
        Allg_OZLabel.AutoSize = True
        Allg_OZLabel.Location = New System.Drawing.Point(339, 40)
        Allg_OZLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Allg_OZLabel.Name = "Allg_OZLabel"
        Allg_OZLabel.Size = New System.Drawing.Size(25, 13)
        Allg_OZLabel.TabIndex = 123
        Allg_OZLabel.Text = "OZ:"
        '
        'Allg_FormelLabel
        '
        Allg_FormelLabel.AutoSize = True
        Allg_FormelLabel.Location = New System.Drawing.Point(510, 40)
        Allg_FormelLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Allg_FormelLabel.Name = "Allg_FormelLabel"
        Allg_FormelLabel.Size = New System.Drawing.Size(41, 13)
        Allg_FormelLabel.TabIndex = 122
        Allg_FormelLabel.Text = "Formel:"
        '
        'Allg_FormelP5
        '
        Allg_FormelP5.BackColor = System.Drawing.Color.DarkGray
        Allg_FormelP5.Controls.Add(xFunction5)
        Allg_FormelP5.Controls.Add(xSpalten5)
        Allg_FormelP5.Controls.Add(Allg_Formel5)
        Allg_FormelP5.Location = New System.Drawing.Point(508, 148)
        Allg_FormelP5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_FormelP5.Name = "Allg_FormelP5"
        Allg_FormelP5.Size = New System.Drawing.Size(150, 15)
        Allg_FormelP5.TabIndex = 120
        '
        'xFunction5
        '
        xFunction5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xFunction5.BackColor = System.Drawing.Color.Gainsboro
        xFunction5.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xFunction5.FlatAppearance.BorderSize = 0
        xFunction5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xFunction5.Location = New System.Drawing.Point(15, 1)
        xFunction5.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xFunction5.Name = "xFunction5"
        xFunction5.Size = New System.Drawing.Size(13, 13)
        xFunction5.TabIndex = 175
        xFunction5.TabStop = False
        xFunction5.Tag = ""
        xFunction5.UseVisualStyleBackColor = False
        '
        'xSpalten5
        '
        xSpalten5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xSpalten5.BackColor = System.Drawing.Color.Gainsboro
        xSpalten5.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xSpalten5.FlatAppearance.BorderSize = 0
        xSpalten5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xSpalten5.Location = New System.Drawing.Point(1, 1)
        xSpalten5.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xSpalten5.Name = "xSpalten5"
        xSpalten5.Size = New System.Drawing.Size(13, 13)
        xSpalten5.TabIndex = 174
        xSpalten5.TabStop = False
        xSpalten5.Tag = ""
        xSpalten5.UseVisualStyleBackColor = False
        '
        'Allg_Formel5
        '
        Allg_Formel5.BackColor = System.Drawing.Color.White
        Allg_Formel5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_Formel5.ForeColor = System.Drawing.Color.Black
        Allg_Formel5.Location = New System.Drawing.Point(29, 1)
        Allg_Formel5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_Formel5.Name = "Allg_Formel5"
        Allg_Formel5.Size = New System.Drawing.Size(100, 13)
        Allg_Formel5.TabIndex = 0
        '
        'Allg_FormelP4
        '
        Allg_FormelP4.BackColor = System.Drawing.Color.DarkGray
        Allg_FormelP4.Controls.Add(xFunction4)
        Allg_FormelP4.Controls.Add(xSpalten4)
        Allg_FormelP4.Controls.Add(Allg_Formel4)
        Allg_FormelP4.Location = New System.Drawing.Point(508, 127)
        Allg_FormelP4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_FormelP4.Name = "Allg_FormelP4"
        Allg_FormelP4.Size = New System.Drawing.Size(150, 15)
        Allg_FormelP4.TabIndex = 119
        '
        'xFunction4
        '
        xFunction4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xFunction4.BackColor = System.Drawing.Color.Gainsboro
        xFunction4.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xFunction4.FlatAppearance.BorderSize = 0
        xFunction4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xFunction4.Location = New System.Drawing.Point(15, 1)
        xFunction4.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xFunction4.Name = "xFunction4"
        xFunction4.Size = New System.Drawing.Size(13, 13)
        xFunction4.TabIndex = 175
        xFunction4.TabStop = False
        xFunction4.Tag = ""
        xFunction4.UseVisualStyleBackColor = False
        '
        'xSpalten4
        '
        xSpalten4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xSpalten4.BackColor = System.Drawing.Color.Gainsboro
        xSpalten4.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xSpalten4.FlatAppearance.BorderSize = 0
        xSpalten4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xSpalten4.Location = New System.Drawing.Point(1, 1)
        xSpalten4.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xSpalten4.Name = "xSpalten4"
        xSpalten4.Size = New System.Drawing.Size(13, 13)
        xSpalten4.TabIndex = 174
        xSpalten4.TabStop = False
        xSpalten4.Tag = ""
        xSpalten4.UseVisualStyleBackColor = False
        '
        'Allg_Formel4
        '
        Allg_Formel4.BackColor = System.Drawing.Color.White
        Allg_Formel4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_Formel4.ForeColor = System.Drawing.Color.Black
        Allg_Formel4.Location = New System.Drawing.Point(29, 1)
        Allg_Formel4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_Formel4.Name = "Allg_Formel4"
        Allg_Formel4.Size = New System.Drawing.Size(100, 13)
        Allg_Formel4.TabIndex = 0
        '
        'Allg_FormelP3
        '
        Allg_FormelP3.BackColor = System.Drawing.Color.DarkGray
        Allg_FormelP3.Controls.Add(xFunction3)
        Allg_FormelP3.Controls.Add(xSpalten3)
        Allg_FormelP3.Controls.Add(Allg_Formel3)
        Allg_FormelP3.Location = New System.Drawing.Point(508, 107)
        Allg_FormelP3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_FormelP3.Name = "Allg_FormelP3"
        Allg_FormelP3.Size = New System.Drawing.Size(150, 15)
        Allg_FormelP3.TabIndex = 118
        '
        'xFunction3
        '
        xFunction3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xFunction3.BackColor = System.Drawing.Color.Gainsboro
        xFunction3.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xFunction3.FlatAppearance.BorderSize = 0
        xFunction3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xFunction3.Location = New System.Drawing.Point(15, 1)
        xFunction3.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xFunction3.Name = "xFunction3"
        xFunction3.Size = New System.Drawing.Size(13, 13)
        xFunction3.TabIndex = 175
        xFunction3.TabStop = False
        xFunction3.Tag = ""
        xFunction3.UseVisualStyleBackColor = False
        '
        'xSpalten3
        '
        xSpalten3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xSpalten3.BackColor = System.Drawing.Color.Gainsboro
        xSpalten3.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xSpalten3.FlatAppearance.BorderSize = 0
        xSpalten3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xSpalten3.Location = New System.Drawing.Point(1, 1)
        xSpalten3.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xSpalten3.Name = "xSpalten3"
        xSpalten3.Size = New System.Drawing.Size(13, 13)
        xSpalten3.TabIndex = 174
        xSpalten3.TabStop = False
        xSpalten3.Tag = ""
        xSpalten3.UseVisualStyleBackColor = False
        '
        'Allg_Formel3
        '
        Allg_Formel3.BackColor = System.Drawing.Color.White
        Allg_Formel3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_Formel3.ForeColor = System.Drawing.Color.Black
        Allg_Formel3.Location = New System.Drawing.Point(29, 1)
        Allg_Formel3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_Formel3.Name = "Allg_Formel3"
        Allg_Formel3.Size = New System.Drawing.Size(100, 13)
        Allg_Formel3.TabIndex = 0
        '
        'Allg_FormelP2
        '
        Allg_FormelP2.BackColor = System.Drawing.Color.DarkGray
        Allg_FormelP2.Controls.Add(xFunction2)
        Allg_FormelP2.Controls.Add(xSpalten2)
        Allg_FormelP2.Controls.Add(Allg_Formel2)
        Allg_FormelP2.Location = New System.Drawing.Point(508, 86)
        Allg_FormelP2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_FormelP2.Name = "Allg_FormelP2"
        Allg_FormelP2.Size = New System.Drawing.Size(150, 15)
        Allg_FormelP2.TabIndex = 117
        '
        'xFunction2
        '
        xFunction2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xFunction2.BackColor = System.Drawing.Color.Gainsboro
        xFunction2.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xFunction2.FlatAppearance.BorderSize = 0
        xFunction2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xFunction2.Location = New System.Drawing.Point(15, 1)
        xFunction2.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xFunction2.Name = "xFunction2"
        xFunction2.Size = New System.Drawing.Size(13, 13)
        xFunction2.TabIndex = 175
        xFunction2.TabStop = False
        xFunction2.Tag = ""
        xFunction2.UseVisualStyleBackColor = False
        '
        'xSpalten2
        '
        xSpalten2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xSpalten2.BackColor = System.Drawing.Color.Gainsboro
        xSpalten2.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xSpalten2.FlatAppearance.BorderSize = 0
        xSpalten2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xSpalten2.Location = New System.Drawing.Point(1, 1)
        xSpalten2.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xSpalten2.Name = "xSpalten2"
        xSpalten2.Size = New System.Drawing.Size(13, 13)
        xSpalten2.TabIndex = 174
        xSpalten2.TabStop = False
        xSpalten2.Tag = ""
        xSpalten2.UseVisualStyleBackColor = False
        '
        'Allg_Formel2
        '
        Allg_Formel2.BackColor = System.Drawing.Color.White
        Allg_Formel2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_Formel2.ForeColor = System.Drawing.Color.Black
        Allg_Formel2.Location = New System.Drawing.Point(29, 1)
        Allg_Formel2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_Formel2.Name = "Allg_Formel2"
        Allg_Formel2.Size = New System.Drawing.Size(100, 13)
        Allg_Formel2.TabIndex = 0
        '
        'Allg_OZP5
        '
        Allg_OZP5.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP5.Controls.Add(Allg_UnitType5)
        Allg_OZP5.Controls.Add(xOZ5)
        Allg_OZP5.Controls.Add(Allg_OZ5)
        Allg_OZP5.Location = New System.Drawing.Point(342, 148)
        Allg_OZP5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZP5.Name = "Allg_OZP5"
        Allg_OZP5.Size = New System.Drawing.Size(150, 15)
        Allg_OZP5.TabIndex = 116
        '
        'Allg_UnitType5
        '
        Allg_UnitType5.BackColor = System.Drawing.Color.White
        Allg_UnitType5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_UnitType5.ForeColor = System.Drawing.Color.Black
        Allg_UnitType5.Location = New System.Drawing.Point(100, 1)
        Allg_UnitType5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_UnitType5.Name = "Allg_UnitType5"
        Allg_UnitType5.ReadOnly = True
        Allg_UnitType5.Size = New System.Drawing.Size(25, 13)
        Allg_UnitType5.TabIndex = 177
        Allg_UnitType5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ5
        '
        xOZ5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xOZ5.BackColor = System.Drawing.Color.Gainsboro
        xOZ5.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xOZ5.FlatAppearance.BorderSize = 0
        xOZ5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xOZ5.Location = New System.Drawing.Point(1, 1)
        xOZ5.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xOZ5.Name = "xOZ5"
        xOZ5.Size = New System.Drawing.Size(13, 13)
        xOZ5.TabIndex = 175
        xOZ5.TabStop = False
        xOZ5.Tag = ""
        xOZ5.UseVisualStyleBackColor = False
        '
        'Allg_OZ5
        '
        Allg_OZ5.BackColor = System.Drawing.Color.White
        Allg_OZ5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_OZ5.ForeColor = System.Drawing.Color.Black
        Allg_OZ5.Location = New System.Drawing.Point(15, 1)
        Allg_OZ5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZ5.Name = "Allg_OZ5"
        Allg_OZ5.Size = New System.Drawing.Size(75, 13)
        Allg_OZ5.TabIndex = 0
        '
        'Allg_OZP4
        '
        Allg_OZP4.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP4.Controls.Add(Allg_UnitType4)
        Allg_OZP4.Controls.Add(xOZ4)
        Allg_OZP4.Controls.Add(Allg_OZ4)
        Allg_OZP4.Location = New System.Drawing.Point(342, 127)
        Allg_OZP4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZP4.Name = "Allg_OZP4"
        Allg_OZP4.Size = New System.Drawing.Size(150, 15)
        Allg_OZP4.TabIndex = 115
        '
        'Allg_UnitType4
        '
        Allg_UnitType4.BackColor = System.Drawing.Color.White
        Allg_UnitType4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_UnitType4.ForeColor = System.Drawing.Color.Black
        Allg_UnitType4.Location = New System.Drawing.Point(100, 1)
        Allg_UnitType4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_UnitType4.Name = "Allg_UnitType4"
        Allg_UnitType4.ReadOnly = True
        Allg_UnitType4.Size = New System.Drawing.Size(25, 13)
        Allg_UnitType4.TabIndex = 177
        Allg_UnitType4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ4
        '
        xOZ4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xOZ4.BackColor = System.Drawing.Color.Gainsboro
        xOZ4.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xOZ4.FlatAppearance.BorderSize = 0
        xOZ4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xOZ4.Location = New System.Drawing.Point(1, 1)
        xOZ4.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xOZ4.Name = "xOZ4"
        xOZ4.Size = New System.Drawing.Size(13, 13)
        xOZ4.TabIndex = 175
        xOZ4.TabStop = False
        xOZ4.Tag = ""
        xOZ4.UseVisualStyleBackColor = False
        '
        'Allg_OZ4
        '
        Allg_OZ4.BackColor = System.Drawing.Color.White
        Allg_OZ4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_OZ4.ForeColor = System.Drawing.Color.Black
        Allg_OZ4.Location = New System.Drawing.Point(15, 1)
        Allg_OZ4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZ4.Name = "Allg_OZ4"
        Allg_OZ4.Size = New System.Drawing.Size(75, 13)
        Allg_OZ4.TabIndex = 0
        '
        'Allg_OZP3
        '
        Allg_OZP3.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP3.Controls.Add(Allg_UnitType3)
        Allg_OZP3.Controls.Add(xOZ3)
        Allg_OZP3.Controls.Add(Allg_OZ3)
        Allg_OZP3.Location = New System.Drawing.Point(342, 106)
        Allg_OZP3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZP3.Name = "Allg_OZP3"
        Allg_OZP3.Size = New System.Drawing.Size(150, 15)
        Allg_OZP3.TabIndex = 114
        '
        'Allg_UnitType3
        '
        Allg_UnitType3.BackColor = System.Drawing.Color.White
        Allg_UnitType3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_UnitType3.ForeColor = System.Drawing.Color.Black
        Allg_UnitType3.Location = New System.Drawing.Point(100, 1)
        Allg_UnitType3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_UnitType3.Name = "Allg_UnitType3"
        Allg_UnitType3.ReadOnly = True
        Allg_UnitType3.Size = New System.Drawing.Size(25, 13)
        Allg_UnitType3.TabIndex = 177
        Allg_UnitType3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ3
        '
        xOZ3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xOZ3.BackColor = System.Drawing.Color.Gainsboro
        xOZ3.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xOZ3.FlatAppearance.BorderSize = 0
        xOZ3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xOZ3.Location = New System.Drawing.Point(1, 1)
        xOZ3.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xOZ3.Name = "xOZ3"
        xOZ3.Size = New System.Drawing.Size(13, 13)
        xOZ3.TabIndex = 175
        xOZ3.TabStop = False
        xOZ3.Tag = ""
        xOZ3.UseVisualStyleBackColor = False
        '
        'Allg_OZ3
        '
        Allg_OZ3.BackColor = System.Drawing.Color.White
        Allg_OZ3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_OZ3.ForeColor = System.Drawing.Color.Black
        Allg_OZ3.Location = New System.Drawing.Point(15, 1)
        Allg_OZ3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZ3.Name = "Allg_OZ3"
        Allg_OZ3.Size = New System.Drawing.Size(75, 13)
        Allg_OZ3.TabIndex = 0
        '
        'Allg_OZP2
        '
        Allg_OZP2.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP2.Controls.Add(Allg_UnitType2)
        Allg_OZP2.Controls.Add(xOZ2)
        Allg_OZP2.Controls.Add(Allg_OZ2)
        Allg_OZP2.Location = New System.Drawing.Point(342, 85)
        Allg_OZP2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZP2.Name = "Allg_OZP2"
        Allg_OZP2.Size = New System.Drawing.Size(150, 15)
        Allg_OZP2.TabIndex = 113
        '
        'Allg_UnitType2
        '
        Allg_UnitType2.BackColor = System.Drawing.Color.White
        Allg_UnitType2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_UnitType2.ForeColor = System.Drawing.Color.Black
        Allg_UnitType2.Location = New System.Drawing.Point(100, 1)
        Allg_UnitType2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_UnitType2.Name = "Allg_UnitType2"
        Allg_UnitType2.ReadOnly = True
        Allg_UnitType2.Size = New System.Drawing.Size(25, 13)
        Allg_UnitType2.TabIndex = 177
        Allg_UnitType2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ2
        '
        xOZ2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        xOZ2.BackColor = System.Drawing.Color.Gainsboro
        xOZ2.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        xOZ2.FlatAppearance.BorderSize = 0
        xOZ2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        xOZ2.Location = New System.Drawing.Point(1, 1)
        xOZ2.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        xOZ2.Name = "xOZ2"
        xOZ2.Size = New System.Drawing.Size(13, 13)
        xOZ2.TabIndex = 175
        xOZ2.TabStop = False
        xOZ2.Tag = ""
        xOZ2.UseVisualStyleBackColor = False
        '
        'Allg_OZ2
        '
        Allg_OZ2.BackColor = System.Drawing.Color.White
        Allg_OZ2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Allg_OZ2.ForeColor = System.Drawing.Color.Black
        Allg_OZ2.Location = New System.Drawing.Point(15, 1)
        Allg_OZ2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Allg_OZ2.Name = "Allg_OZ2"
        Allg_OZ2.Size = New System.Drawing.Size(75, 13)
        Allg_OZ2.TabIndex = 0
        '
        'Allg_OZP1
        '
        Allg_OZP1.BackColor = System.Drawing.Color.DarkGray
        Allg_OZP1.Controls.Add(Allg_UnitType1)
        Allg_OZP1.Controls.Add(xOZ1)
        Allg_OZP1.Controls.Add(Allg_OZ1)
    End Sub
End Class
