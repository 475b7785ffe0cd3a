Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.G18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G18.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G18.Location = New System.Drawing.Point(351, 27)
        Me.G18.Name = "G18"
        Me.G18.Size = New System.Drawing.Size(25, 25)
        Me.G18.TabIndex = 56
        Me.G18.TabStop = False
        Me.G18.Text = " "
        Me.G18.UseVisualStyleBackColor = True
        '
        'G17
        '
        Me.G17.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G17.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev7
        Me.G17.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G17.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G17.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G17.Location = New System.Drawing.Point(321, 27)
        Me.G17.Name = "G17"
        Me.G17.Size = New System.Drawing.Size(25, 25)
        Me.G17.TabIndex = 55
        Me.G17.TabStop = False
        Me.G17.Text = " "
        Me.G17.UseVisualStyleBackColor = True
        '
        'G16
        '
        Me.G16.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G16.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev6
        Me.G16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G16.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G16.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G16.Location = New System.Drawing.Point(291, 27)
        Me.G16.Name = "G16"
        Me.G16.Size = New System.Drawing.Size(25, 25)
        Me.G16.TabIndex = 54
        Me.G16.TabStop = False
        Me.G16.Text = " "
        Me.G16.UseVisualStyleBackColor = True
        '
        'G15
        '
        Me.G15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G15.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev5
        Me.G15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G15.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G15.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G15.Location = New System.Drawing.Point(261, 27)
        Me.G15.Name = "G15"
        Me.G15.Size = New System.Drawing.Size(25, 25)
        Me.G15.TabIndex = 53
        Me.G15.TabStop = False
        Me.G15.Text = " "
        Me.G15.UseVisualStyleBackColor = True
        '
        'G14
        '
        Me.G14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G14.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev4
        Me.G14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G14.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G14.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G14.Location = New System.Drawing.Point(381, 0)
        Me.G14.Name = "G14"
        Me.G14.Size = New System.Drawing.Size(25, 25)
        Me.G14.TabIndex = 52
        Me.G14.TabStop = False
        Me.G14.Text = " "
        Me.G14.UseVisualStyleBackColor = True
        '
        'G13
        '
        Me.G13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G13.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev3
        Me.G13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G13.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G13.Location = New System.Drawing.Point(351, 0)
        Me.G13.Name = "G13"
        Me.G13.Size = New System.Drawing.Size(25, 25)
        Me.G13.TabIndex = 51
        Me.G13.TabStop = False
        Me.G13.Text = " "
        Me.G13.UseVisualStyleBackColor = True
        '
        'G12
        '
        Me.G12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G12.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev2
        Me.G12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G12.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G12.Location = New System.Drawing.Point(321, 0)
        Me.G12.Name = "G12"
        Me.G12.Size = New System.Drawing.Size(25, 25)
        Me.G12.TabIndex = 50
        Me.G12.TabStop = False
        Me.G12.Text = " "
        Me.G12.UseVisualStyleBackColor = True
        '
        'G11
        '
        Me.G11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G11.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev1
        Me.G11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G11.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G11.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G11.Location = New System.Drawing.Point(291, 0)
        Me.G11.Name = "G11"
        Me.G11.Size = New System.Drawing.Size(25, 25)
        Me.G11.TabIndex = 49
        Me.G11.TabStop = False
        Me.G11.Text = " "
        Me.G11.UseVisualStyleBackColor = True
        '
        'G10
        '
        Me.G10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G10.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_TreeLev0
        Me.G10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G10.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G10.Location = New System.Drawing.Point(261, 0)
        Me.G10.Name = "G10"
        Me.G10.Size = New System.Drawing.Size(25, 25)
        Me.G10.TabIndex = 48
        Me.G10.TabStop = False
        Me.G10.Text = " "
        Me.G10.UseVisualStyleBackColor = True
        '
        'G09
        '
        Me.G09.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G09.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Tree2
        Me.G09.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G09.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G09.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G09.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G09.Location = New System.Drawing.Point(230, 27)
        Me.G09.Name = "G09"
        Me.G09.Size = New System.Drawing.Size(25, 25)
        Me.G09.TabIndex = 47
        Me.G09.TabStop = False
        Me.G09.Text = " "
        Me.G09.UseVisualStyleBackColor = True
        '
        'G06b
        '
        Me.G06b.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G06b.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Indi2
        Me.G06b.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G06b.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G06b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G06b.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G06b.Location = New System.Drawing.Point(200, 27)
        Me.G06b.Name = "G06b"
        Me.G06b.Size = New System.Drawing.Size(36, 25)
        Me.G06b.TabIndex = 46
        Me.G06b.TabStop = False
        Me.G06b.Text = " "
        Me.G06b.UseVisualStyleBackColor = True
        '
        'G05b
        '
        Me.G05b.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G05b.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Qty2
        Me.G05b.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G05b.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G05b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G05b.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G05b.Location = New System.Drawing.Point(170, 27)
        Me.G05b.Name = "G05b"
        Me.G05b.Size = New System.Drawing.Size(36, 25)
        Me.G05b.TabIndex = 45
        Me.G05b.TabStop = False
        Me.G05b.Text = " "
        Me.G05b.UseVisualStyleBackColor = True
        '
        'G04b
        '
        Me.G04b.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G04b.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Text2
        Me.G04b.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G04b.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G04b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G04b.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G04b.Location = New System.Drawing.Point(140, 27)
        Me.G04b.Name = "G04b"
        Me.G04b.Size = New System.Drawing.Size(36, 25)
        Me.G04b.TabIndex = 44
        Me.G04b.TabStop = False
        Me.G04b.Text = " "
        Me.G04b.UseVisualStyleBackColor = True
        '
        'G03b
        '
        Me.G03b.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G03b.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Null2
        Me.G03b.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G03b.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G03b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G03b.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G03b.Location = New System.Drawing.Point(110, 27)
        Me.G03b.Name = "G03b"
        Me.G03b.Size = New System.Drawing.Size(36, 25)
        Me.G03b.TabIndex = 43
        Me.G03b.TabStop = False
        Me.G03b.Text = " "
        Me.G03b.UseVisualStyleBackColor = True
        '
        'G02
        '
        Me.G02.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G02.BackgroundImage = My.Resources.Res_Images.S1821_Gaeb_Open2
        Me.G02.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G02.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G02.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G02.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G02.Location = New System.Drawing.Point(80, 27)
        Me.G02.Name = "G02"
        Me.G02.Size = New System.Drawing.Size(36, 25)
        Me.G02.TabIndex = 42
        Me.G02.TabStop = False
        Me.G02.Text = " "
        Me.G02.UseVisualStyleBackColor = True
        '
        'G08
        '
        Me.G08.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G08.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Tree1
        Me.G08.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G08.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G08.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G08.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G08.Location = New System.Drawing.Point(230, 0)
        Me.G08.Name = "G08"
        Me.G08.Size = New System.Drawing.Size(25, 25)
        Me.G08.TabIndex = 41
        Me.G08.TabStop = False
        Me.G08.Text = " "
        Me.G08.UseVisualStyleBackColor = True
        '
        'But_Help1
        '
        Me.But_Help1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_Help1.BackgroundImage = My.Resources.Res_Images.Help
        Me.But_Help1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_Help1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_Help1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Help1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Help1.Location = New System.Drawing.Point(0, 0)
        Me.But_Help1.Name = "But_Help1"
        Me.But_Help1.Size = New System.Drawing.Size(36, 25)
        Me.But_Help1.TabIndex = 35
        Me.But_Help1.TabStop = False
        Me.But_Help1.Text = " "
        Me.But_Help1.UseVisualStyleBackColor = True
        '
        'G06a
        '
        Me.G06a.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G06a.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Indi1
        Me.G06a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G06a.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G06a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G06a.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G06a.Location = New System.Drawing.Point(200, 0)
        Me.G06a.Name = "G06a"
        Me.G06a.Size = New System.Drawing.Size(36, 25)
        Me.G06a.TabIndex = 40
        Me.G06a.TabStop = False
        Me.G06a.Text = " "
        Me.G06a.UseVisualStyleBackColor = True
        '
        'But_Lic1
        '
        Me.But_Lic1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_Lic1.BackgroundImage = My.Resources.Res_Images.license
        Me.But_Lic1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_Lic1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_Lic1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Lic1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Lic1.Location = New System.Drawing.Point(30, 0)
        Me.But_Lic1.Name = "But_Lic1"
        Me.But_Lic1.Size = New System.Drawing.Size(36, 25)
        Me.But_Lic1.TabIndex = 34
        Me.But_Lic1.TabStop = False
        Me.But_Lic1.Text = " "
        Me.But_Lic1.UseVisualStyleBackColor = True
        '
        'G05a
        '
        Me.G05a.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G05a.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Qty1
        Me.G05a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G05a.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G05a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G05a.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G05a.Location = New System.Drawing.Point(170, 0)
        Me.G05a.Name = "G05a"
        Me.G05a.Size = New System.Drawing.Size(36, 25)
        Me.G05a.TabIndex = 39
        Me.G05a.TabStop = False
        Me.G05a.Text = " "
        Me.G05a.UseVisualStyleBackColor = True
        '
        'But_Trenner11
        '
        Me.But_Trenner11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.But_Trenner11.Location = New System.Drawing.Point(70, 0)
        Me.But_Trenner11.Name = "But_Trenner11"
        Me.But_Trenner11.Size = New System.Drawing.Size(4, 25)
        Me.But_Trenner11.TabIndex = 33
        Me.But_Trenner11.TabStop = False
        '
        'G04a
        '
        Me.G04a.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G04a.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Text1
        Me.G04a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G04a.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G04a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G04a.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G04a.Location = New System.Drawing.Point(140, 0)
        Me.G04a.Name = "G04a"
        Me.G04a.Size = New System.Drawing.Size(36, 25)
        Me.G04a.TabIndex = 38
        Me.G04a.TabStop = False
        Me.G04a.Text = " "
        Me.G04a.UseVisualStyleBackColor = True
        '
        'G_Top
        '
        Me.G_Top.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G_Top.BackColor = System.Drawing.Color.White
        Me.G_Top.Controls.Add(Me.AVAexport)
        Me.G_Top.Controls.Add(Me.AVAgrid)
        Me.G_Top.Dock = System.Windows.Forms.DockStyle.Fill
        Me.G_Top.Location = New System.Drawing.Point(0, 55)
        Me.G_Top.Name = "G_Top"
        Me.G_Top.Size = New System.Drawing.Size(665, 178)
        Me.G_Top.TabIndex = 30
        '
        'AVAexport
        '
        Me.AVAexport.Appearance = EvteRio.Windows.iGridLib.iGControlPaintAppearance.StyleFlat
        Me.AVAexport.BackColor = System.Drawing.Color.White
        Me.AVAexport.BorderColor = System.Drawing.Color.Silver
        Me.AVAexport.BorderStyle = EvteRio.Windows.iGridLib.iGBorderStyle.Flat
        Me.AVAexport.DefaultCol.CellStyle = Me.IGrid1DefaultCellStyle
        Me.AVAexport.DefaultCol.ColHdrStyle = Me.IGrid1DefaultColHdrStyle
        Me.AVAexport.ImageList = Me.AVAImage
        Me.AVAexport.Location = New System.Drawing.Point(264, 55)
        Me.AVAexport.Name = "AVAexport"
        Me.AVAexport.Size = New System.Drawing.Size(184, 91)
        Me.AVAexport.TabIndex = 146
        Me.AVAexport.Visible = False
        '
        'AVAImage
        '
        Me.AVAImage.ImageStream = CType(resources.GetObject("AVAImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.AVAImage.TransparentColor = System.Drawing.Color.Transparent
        Me.AVAImage.Images.SetKeyName(0, "g00.png")
        Me.AVAImage.Images.SetKeyName(1, "g01.png")
        Me.AVAImage.Images.SetKeyName(2, "g02.png")
        Me.AVAImage.Images.SetKeyName(3, "g03.png")
        Me.AVAImage.Images.SetKeyName(4, "g04.png")
        Me.AVAImage.Images.SetKeyName(5, "g05.png")
        Me.AVAImage.Images.SetKeyName(6, "g06.png")
        Me.AVAImage.Images.SetKeyName(7, "g07.png")
        Me.AVAImage.Images.SetKeyName(8, "g08.png")
        Me.AVAImage.Images.SetKeyName(9, "g09.png")
        Me.AVAImage.Images.SetKeyName(10, "g10.png")
        Me.AVAImage.Images.SetKeyName(11, "g11.png")
        Me.AVAImage.Images.SetKeyName(12, "g12.png")
        Me.AVAImage.Images.SetKeyName(13, "g13.png")
        Me.AVAImage.Images.SetKeyName(14, "gempty.png")
        Me.AVAImage.Images.SetKeyName(15, "gempty.png")
        Me.AVAImage.Images.SetKeyName(16, "gempty.png")
        Me.AVAImage.Images.SetKeyName(17, "gempty.png")
        Me.AVAImage.Images.SetKeyName(18, "gempty.png")
        Me.AVAImage.Images.SetKeyName(19, "gempty.png")
        Me.AVAImage.Images.SetKeyName(20, "gempty.png")
        Me.AVAImage.Images.SetKeyName(21, "g21.png")
        Me.AVAImage.Images.SetKeyName(22, "g22.png")
        Me.AVAImage.Images.SetKeyName(23, "g23.png")
        Me.AVAImage.Images.SetKeyName(24, "g24.png")
        Me.AVAImage.Images.SetKeyName(25, "g25.png")
        Me.AVAImage.Images.SetKeyName(26, "gempty.png")
        Me.AVAImage.Images.SetKeyName(27, "gempty.png")
        Me.AVAImage.Images.SetKeyName(28, "gempty.png")
        Me.AVAImage.Images.SetKeyName(29, "gempty.png")
        Me.AVAImage.Images.SetKeyName(30, "gempty.png")
        Me.AVAImage.Images.SetKeyName(31, "gempty.png")
        Me.AVAImage.Images.SetKeyName(32, "gempty.png")
        Me.AVAImage.Images.SetKeyName(33, "gempty.png")
        Me.AVAImage.Images.SetKeyName(34, "gempty.png")
        Me.AVAImage.Images.SetKeyName(35, "gempty.png")
        Me.AVAImage.Images.SetKeyName(36, "gempty.png")
        Me.AVAImage.Images.SetKeyName(37, "gempty.png")
        Me.AVAImage.Images.SetKeyName(38, "gempty.png")
        Me.AVAImage.Images.SetKeyName(39, "gempty.png")
        Me.AVAImage.Images.SetKeyName(40, "gempty.png")
        Me.AVAImage.Images.SetKeyName(41, "gempty.png")
        Me.AVAImage.Images.SetKeyName(42, "gempty.png")
        Me.AVAImage.Images.SetKeyName(43, "gempty.png")
        Me.AVAImage.Images.SetKeyName(44, "gempty.png")
        Me.AVAImage.Images.SetKeyName(45, "gempty.png")
        Me.AVAImage.Images.SetKeyName(46, "gempty.png")
        Me.AVAImage.Images.SetKeyName(47, "gempty.png")
        Me.AVAImage.Images.SetKeyName(48, "gempty.png")
        Me.AVAImage.Images.SetKeyName(49, "gempty.png")
        Me.AVAImage.Images.SetKeyName(50, "gempty.png")
        Me.AVAImage.Images.SetKeyName(51, "Iy100.png")
        Me.AVAImage.Images.SetKeyName(52, "Ir25.png")
        Me.AVAImage.Images.SetKeyName(53, "Ir50.png")
        Me.AVAImage.Images.SetKeyName(54, "Ir75.png")
        Me.AVAImage.Images.SetKeyName(55, "Ir100.png")
        Me.AVAImage.Images.SetKeyName(56, "gempty.png")
        Me.AVAImage.Images.SetKeyName(57, "gempty.png")
        Me.AVAImage.Images.SetKeyName(58, "gempty.png")
        Me.AVAImage.Images.SetKeyName(59, "gempty.png")
        Me.AVAImage.Images.SetKeyName(60, "gempty.png")
        Me.AVAImage.Images.SetKeyName(61, "Ig25.png")
        Me.AVAImage.Images.SetKeyName(62, "Ig50.png")
        Me.AVAImage.Images.SetKeyName(63, "Ig75.png")
        Me.AVAImage.Images.SetKeyName(64, "Ig100.png")
        Me.AVAImage.Images.SetKeyName(65, "gempty.png")
        Me.AVAImage.Images.SetKeyName(66, "gempty.png")
        Me.AVAImage.Images.SetKeyName(67, "gempty.png")
        Me.AVAImage.Images.SetKeyName(68, "gempty.png")
        Me.AVAImage.Images.SetKeyName(69, "gempty.png")
        Me.AVAImage.Images.SetKeyName(70, "gempty.png")
        '
        'AVAgrid
        '
        Me.AVAgrid.Appearance = EvteRio.Windows.iGridLib.iGControlPaintAppearance.StyleFlat
        Me.AVAgrid.BackColor = System.Drawing.Color.White
        Me.AVAgrid.BorderColor = System.Drawing.Color.Silver
        Me.AVAgrid.BorderStyle = EvteRio.Windows.iGridLib.iGBorderStyle.Flat
        Me.AVAgrid.DefaultCol.CellStyle = Me.IGrid1DefaultCellStyle
        Me.AVAgrid.DefaultCol.ColHdrStyle = Me.IGrid1DefaultColHdrStyle
        Me.AVAgrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AVAgrid.ImageList = Me.AVAImage
        Me.AVAgrid.Location = New System.Drawing.Point(0, 0)
        Me.AVAgrid.Name = "AVAgrid"
        Me.AVAgrid.Size = New System.Drawing.Size(665, 178)
        Me.AVAgrid.TabIndex = 0
        '
        'G03a
        '
        Me.G03a.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G03a.BackgroundImage = My.Resources.Res_Images.S1616_Gaeb_Null1
        Me.G03a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G03a.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G03a.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G03a.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G03a.Location = New System.Drawing.Point(110, 0)
        Me.G03a.Name = "G03a"
        Me.G03a.Size = New System.Drawing.Size(36, 25)
        Me.G03a.TabIndex = 37
        Me.G03a.TabStop = False
        Me.G03a.Text = " "
        Me.G03a.UseVisualStyleBackColor = True
        '
        'G_Split
        '
        Me.G_Split.BackColor = System.Drawing.Color.Silver
        Me.G_Split.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.G_Split.Location = New System.Drawing.Point(0, 233)
        Me.G_Split.MinExtra = 200
        Me.G_Split.MinSize = 100
        Me.G_Split.Name = "G_Split"
        Me.G_Split.Size = New System.Drawing.Size(665, 3)
        Me.G_Split.TabIndex = 29
        Me.G_Split.TabStop = False
        '
        'G01
        '
        Me.G01.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G01.BackgroundImage = My.Resources.Res_Images.S1821_Gaeb_Open1
        Me.G01.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G01.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G01.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G01.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G01.Location = New System.Drawing.Point(80, 0)
        Me.G01.Name = "G01"
        Me.G01.Size = New System.Drawing.Size(36, 25)
        Me.G01.TabIndex = 36
        Me.G01.TabStop = False
        Me.G01.Text = " "
        Me.G01.UseVisualStyleBackColor = True
        '
        'G_Bottom
        '
        Me.G_Bottom.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G_Bottom.BackColor = System.Drawing.Color.White
        Me.G_Bottom.Controls.Add(Me.AVALangtext)
        Me.G_Bottom.Controls.Add(Me.MengeAVA)
        Me.G_Bottom.Controls.Add(Me.G_PanelHG)
        Me.G_Bottom.Controls.Add(Me.G_Panel)
        Me.G_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.G_Bottom.Location = New System.Drawing.Point(0, 236)
        Me.G_Bottom.Name = "G_Bottom"
        Me.G_Bottom.Size = New System.Drawing.Size(665, 142)
        Me.G_Bottom.TabIndex = 28
        '
        'AVALangtext
        '
        Me.AVALangtext.Location = New System.Drawing.Point(273, 56)
        Me.AVALangtext.MinimumSize = New System.Drawing.Size(20, 20)
        Me.AVALangtext.Name = "AVALangtext"
        Me.AVALangtext.Size = New System.Drawing.Size(158, 58)
        Me.AVALangtext.TabIndex = 22
        Me.AVALangtext.Visible = False
        '
        'MengeAVA
        '
        Me.MengeAVA.AllowUserToAddRows = False
        Me.MengeAVA.AllowUserToDeleteRows = False
        Me.MengeAVA.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.MengeAVA.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.MengeAVA.BackgroundColor = System.Drawing.Color.White
        Me.MengeAVA.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MengeAVA.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.MengeAVA.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MengeAVA.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.MengeAVA.ColumnHeadersHeight = 20
        Me.MengeAVA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MengeAVA.DefaultCellStyle = DataGridViewCellStyle3
        Me.MengeAVA.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.MengeAVA.GridColor = System.Drawing.Color.Silver
        Me.MengeAVA.Location = New System.Drawing.Point(80, 51)
        Me.MengeAVA.Margin = New System.Windows.Forms.Padding(0)
        Me.MengeAVA.Name = "MengeAVA"
        Me.MengeAVA.ReadOnly = True
        Me.MengeAVA.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MengeAVA.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.MengeAVA.RowHeadersWidth = 36
        Me.MengeAVA.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.MengeAVA.RowTemplate.Height = 18
        Me.MengeAVA.ShowCellErrors = False
        Me.MengeAVA.ShowRowErrors = False
        Me.MengeAVA.Size = New System.Drawing.Size(100, 63)
        Me.MengeAVA.TabIndex = 23
        '
        'G_PanelHG
        '
        Me.G_PanelHG.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.G_PanelHG.BackColor = System.Drawing.Color.Silver
        Me.G_PanelHG.Location = New System.Drawing.Point(57, 36)
        Me.G_PanelHG.Name = "G_PanelHG"
        Me.G_PanelHG.Size = New System.Drawing.Size(407, 87)
        Me.G_PanelHG.TabIndex = 21
        Me.G_PanelHG.TabStop = False
        '
        'G_Panel
        '
        Me.G_Panel.BackColor = System.Drawing.Color.White
        Me.G_Panel.Controls.Add(Me.G_EXCEL)
        Me.G_Panel.Controls.Add(Me.G_ONORM)
        Me.G_Panel.Controls.Add(Me.G_GAEB)
        Me.G_Panel.Controls.Add(Me.G_AllplanReset)
        Me.G_Panel.Controls.Add(Me.G_AllplanFill)
        Me.G_Panel.Controls.Add(Me.A_TAB11)
        Me.G_Panel.Controls.Add(Me.A_TAB12)
        Me.G_Panel.Controls.Add(Me.G_Trenner1)
        Me.G_Panel.Controls.Add(Me.G_Trenner2)
        Me.G_Panel.Dock = System.Windows.Forms.DockStyle.Top
        Me.G_Panel.Location = New System.Drawing.Point(0, 0)
        Me.G_Panel.Name = "G_Panel"
        Me.G_Panel.Size = New System.Drawing.Size(665, 30)
        Me.G_Panel.TabIndex = 20
        '
        'G_EXCEL
        '
        Me.G_EXCEL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G_EXCEL.BackgroundImage = My.Resources.Res_Images.X1616_EXCEL
        Me.G_EXCEL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G_EXCEL.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G_EXCEL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G_EXCEL.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G_EXCEL.Location = New System.Drawing.Point(356, 3)
        Me.G_EXCEL.Name = "G_EXCEL"
        Me.G_EXCEL.Size = New System.Drawing.Size(36, 25)
        Me.G_EXCEL.TabIndex = 36
        Me.G_EXCEL.TabStop = False
        Me.G_EXCEL.Text = " "
        Me.G_EXCEL.UseVisualStyleBackColor = True
        '
        'G_ONORM
        '
        Me.G_ONORM.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G_ONORM.BackgroundImage = My.Resources.Res_Images.X1616_ONORM
        Me.G_ONORM.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G_ONORM.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G_ONORM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G_ONORM.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G_ONORM.Location = New System.Drawing.Point(314, 3)
        Me.G_ONORM.Name = "G_ONORM"
        Me.G_ONORM.Size = New System.Drawing.Size(36, 25)
        Me.G_ONORM.TabIndex = 35
        Me.G_ONORM.TabStop = False
        Me.G_ONORM.Text = " "
        Me.G_ONORM.UseVisualStyleBackColor = True
        '
        'G_GAEB
        '
        Me.G_GAEB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G_GAEB.BackgroundImage = My.Resources.Res_Images.X1616_Gaeb
        Me.G_GAEB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G_GAEB.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G_GAEB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G_GAEB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G_GAEB.Location = New System.Drawing.Point(273, 3)
        Me.G_GAEB.Name = "G_GAEB"
        Me.G_GAEB.Size = New System.Drawing.Size(36, 25)
        Me.G_GAEB.TabIndex = 29
        Me.G_GAEB.TabStop = False
        Me.G_GAEB.Text = " "
        Me.G_GAEB.UseVisualStyleBackColor = True
        '
        'G_AllplanReset
        '
        Me.G_AllplanReset.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G_AllplanReset.BackgroundImage = My.Resources.Res_Images.AllplanClear
        Me.G_AllplanReset.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G_AllplanReset.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G_AllplanReset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G_AllplanReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G_AllplanReset.Location = New System.Drawing.Point(484, 3)
        Me.G_AllplanReset.Name = "G_AllplanReset"
        Me.G_AllplanReset.Size = New System.Drawing.Size(36, 25)
        Me.G_AllplanReset.TabIndex = 26
        Me.G_AllplanReset.TabStop = False
        Me.G_AllplanReset.Text = " "
        Me.G_AllplanReset.UseVisualStyleBackColor = True
        '
        'G_AllplanFill
        '
        Me.G_AllplanFill.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.G_AllplanFill.BackgroundImage = My.Resources.Res_Images.AllplanFill
        Me.G_AllplanFill.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.G_AllplanFill.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.G_AllplanFill.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.G_AllplanFill.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G_AllplanFill.Location = New System.Drawing.Point(442, 3)
        Me.G_AllplanFill.Name = "G_AllplanFill"
        Me.G_AllplanFill.Size = New System.Drawing.Size(36, 25)
        Me.G_AllplanFill.TabIndex = 27
        Me.G_AllplanFill.TabStop = False
        Me.G_AllplanFill.Text = " "
        Me.G_AllplanFill.UseVisualStyleBackColor = True
        '
        'A_TAB11
        '
        Me.A_TAB11.AutoSize = True
        Me.A_TAB11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.A_TAB11.BackColor = System.Drawing.SystemColors.Highlight
        Me.A_TAB11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.A_TAB11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.A_TAB11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.A_TAB11.Location = New System.Drawing.Point(48, 5)
        Me.A_TAB11.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.A_TAB11.Name = "A_TAB11"
        Me.A_TAB11.Size = New System.Drawing.Size(58, 25)
        Me.A_TAB11.TabIndex = 15
        Me.A_TAB11.TabStop = False
        Me.A_TAB11.Text = "Mengen"
        Me.A_TAB11.UseVisualStyleBackColor = False
        '
        'A_TAB12
        '
        Me.A_TAB12.AutoSize = True
        Me.A_TAB12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.A_TAB12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.A_TAB12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.A_TAB12.Location = New System.Drawing.Point(163, 5)
        Me.A_TAB12.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.A_TAB12.Name = "A_TAB12"
        Me.A_TAB12.Size = New System.Drawing.Size(60, 25)
        Me.A_TAB12.TabIndex = 16
        Me.A_TAB12.TabStop = False
        Me.A_TAB12.Text = "Langtext"
        Me.A_TAB12.UseVisualStyleBackColor = True
        '
        'G_Trenner1
        '
        Me.G_Trenner1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.G_Trenner1.Location = New System.Drawing.Point(242, 3)
        Me.G_Trenner1.Name = "G_Trenner1"
        Me.G_Trenner1.Size = New System.Drawing.Size(4, 25)
        Me.G_Trenner1.TabIndex = 34
        Me.G_Trenner1.TabStop = False
        '
        'G_Trenner2
        '
        Me.G_Trenner2.BackColor = System.Drawing.Color.RoyalBlue
        Me.G_Trenner2.Location = New System.Drawing.Point(430, 3)
        Me.G_Trenner2.Name = "G_Trenner2"
        Me.G_Trenner2.Size = New System.Drawing.Size(4, 25)
        Me.G_Trenner2.TabIndex = 28
        Me.G_Trenner2.TabStop = False
        '
        'AVAname
        '
        Me.AVAname.BackColor = System.Drawing.Color.White
        Me.AVAname.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AVAname.ForeColor = System.Drawing.Color.Silver
        Me.AVAname.Location = New System.Drawing.Point(581, 33)
        Me.AVAname.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.AVAname.Name = "AVAname"
        Me.AVAname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AVAname.Size = New System.Drawing.Size(75, 17)
        Me.AVAname.TabIndex = 142
        Me.AVAname.Text = "xxxx"
        Me.AVAname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'G_Header
        '
        Me.G_Header.BackColor = System.Drawing.Color.White
        Me.G_Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.G_Header.Location = New System.Drawing.Point(0, 0)
        Me.G_Header.Name = "G_Header"
        Me.G_Header.Size = New System.Drawing.Size(665, 55)
        Me.G_Header.TabIndex = 27
        Me.G_Header.TabStop = False
        '
        'tab_TAB3
        '
        Me.tab_TAB3.AutoSize = True
        Me.tab_TAB3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tab_TAB3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tab_TAB3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_TAB3.Location = New System.Drawing.Point(0, 263)
        Me.tab_TAB3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.tab_TAB3.Name = "tab_TAB3"
        Me.tab_TAB3.Size = New System.Drawing.Size(65, 25)
        Me.tab_TAB3.TabIndex = 17
        Me.tab_TAB3.TabStop = False
        Me.tab_TAB3.Text = "Zuordung"
        Me.tab_TAB3.UseVisualStyleBackColor = True
        '
        'pan_Tab3
        '
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP9)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP9)
        Me.pan_Tab3.Controls.Add(Me.xClear0)
        Me.pan_Tab3.Controls.Add(Me.Glob_FilterLabel)
        Me.pan_Tab3.Controls.Add(Me.Glob_FilterP)
        Me.pan_Tab3.Controls.Add(Me.xCalc)
        Me.pan_Tab3.Controls.Add(Me.xClear2)
        Me.pan_Tab3.Controls.Add(Me.xClear1)
        Me.pan_Tab3.Controls.Add(Me.Undo9)
        Me.pan_Tab3.Controls.Add(Me.Undo8)
        Me.pan_Tab3.Controls.Add(Me.Undo7)
        Me.pan_Tab3.Controls.Add(Me.Undo6)
        Me.pan_Tab3.Controls.Add(Me.X_AddT)
        Me.pan_Tab3.Controls.Add(Me.X_AddX)
        Me.pan_Tab3.Controls.Add(Me.Undo5)
        Me.pan_Tab3.Controls.Add(Me.Undo4)
        Me.pan_Tab3.Controls.Add(Me.Undo3)
        Me.pan_Tab3.Controls.Add(Me.Undo2)
        Me.pan_Tab3.Controls.Add(Me.Undo1)
        Me.pan_Tab3.Controls.Add(Me.X_Redo)
        Me.pan_Tab3.Controls.Add(Me.X_Undo)
        Me.pan_Tab3.Controls.Add(Me.SaveFilterL)
        Me.pan_Tab3.Controls.Add(Me.X_SucheP)
        Me.pan_Tab3.Controls.Add(Me.X_DBReplace)
        Me.pan_Tab3.Controls.Add(Me.X_DBAdd)
        Me.pan_Tab3.Controls.Add(Me.X_Del)
        Me.pan_Tab3.Controls.Add(Me.X_Ren)
        Me.pan_Tab3.Controls.Add(Me.SaveFilter)
        Me.pan_Tab3.Controls.Add(Me.X_Add)
        Me.pan_Tab3.Controls.Add(Me.X_Trenner1)
        Me.pan_Tab3.Controls.Add(Me.Allg_ListeLabel)
        Me.pan_Tab3.Controls.Add(Me.OZfunctionsP)
        Me.pan_Tab3.Controls.Add(Me.OZspaltenP)
        Me.pan_Tab3.Controls.Add(Me.OZgridP)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP8)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP7)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP6)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP8)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP7)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP6)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZLabel)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelLabel)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP5)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP4)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP3)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP2)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP5)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP4)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP3)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP2)
        Me.pan_Tab3.Controls.Add(Me.Allg_OZP1)
        Me.pan_Tab3.Controls.Add(Me.Allg_FormelP1)
        Me.pan_Tab3.Controls.Add(Me.Allg_FilterP)
        Me.pan_Tab3.Controls.Add(Me.Allg_FilterLabel)
        Me.pan_Tab3.Controls.Add(Me.FilterListP)
        Me.pan_Tab3.Location = New System.Drawing.Point(1147, 403)
        Me.pan_Tab3.Name = "pan_Tab3"
        Me.pan_Tab3.Size = New System.Drawing.Size(672, 311)
        Me.pan_Tab3.TabIndex = 18
        Me.pan_Tab3.Tag = ""
        Me.pan_Tab3.Visible = False
        '
        'Allg_FormelP9
        '
        Me.Allg_FormelP9.BackColor = System.Drawing.Color.DarkGray
        Me.Allg_FormelP9.Controls.Add(Me.xFunction9)
        Me.Allg_FormelP9.Controls.Add(Me.xSpalten9)
        Me.Allg_FormelP9.Controls.Add(Me.Allg_Formel9)
        Me.Allg_FormelP9.Location = New System.Drawing.Point(509, 235)
        Me.Allg_FormelP9.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_FormelP9.Name = "Allg_FormelP9"
        Me.Allg_FormelP9.Size = New System.Drawing.Size(150, 15)
        Me.Allg_FormelP9.TabIndex = 175
        '
        'xFunction9
        '
        Me.xFunction9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xFunction9.BackColor = System.Drawing.Color.Gainsboro
        Me.xFunction9.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xFunction9.FlatAppearance.BorderSize = 0
        Me.xFunction9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xFunction9.Location = New System.Drawing.Point(15, 1)
        Me.xFunction9.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xFunction9.Name = "xFunction9"
        Me.xFunction9.Size = New System.Drawing.Size(13, 13)
        Me.xFunction9.TabIndex = 175
        Me.xFunction9.TabStop = False
        Me.xFunction9.Tag = ""
        Me.xFunction9.UseVisualStyleBackColor = False
        '
        'xSpalten9
        '
        Me.xSpalten9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xSpalten9.BackColor = System.Drawing.Color.Gainsboro
        Me.xSpalten9.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xSpalten9.FlatAppearance.BorderSize = 0
        Me.xSpalten9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xSpalten9.Location = New System.Drawing.Point(1, 1)
        Me.xSpalten9.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xSpalten9.Name = "xSpalten9"
        Me.xSpalten9.Size = New System.Drawing.Size(13, 13)
        Me.xSpalten9.TabIndex = 174
        Me.xSpalten9.TabStop = False
        Me.xSpalten9.Tag = ""
        Me.xSpalten9.UseVisualStyleBackColor = False
        '
        'Allg_Formel9
        '
        Me.Allg_Formel9.BackColor = System.Drawing.Color.White
        Me.Allg_Formel9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_Formel9.ForeColor = System.Drawing.Color.Black
        Me.Allg_Formel9.Location = New System.Drawing.Point(29, 1)
        Me.Allg_Formel9.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_Formel9.Name = "Allg_Formel9"
        Me.Allg_Formel9.Size = New System.Drawing.Size(100, 13)
        Me.Allg_Formel9.TabIndex = 0
        '
        'Allg_OZP9
        '
        Me.Allg_OZP9.BackColor = System.Drawing.Color.DarkGray
        Me.Allg_OZP9.Controls.Add(Me.Allg_UnitType9)
        Me.Allg_OZP9.Controls.Add(Me.xOZ9)
        Me.Allg_OZP9.Controls.Add(Me.Allg_OZ9)
        Me.Allg_OZP9.Location = New System.Drawing.Point(343, 235)
        Me.Allg_OZP9.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_OZP9.Name = "Allg_OZP9"
        Me.Allg_OZP9.Size = New System.Drawing.Size(150, 15)
        Me.Allg_OZP9.TabIndex = 174
        '
        'Allg_UnitType9
        '
        Me.Allg_UnitType9.BackColor = System.Drawing.Color.White
        Me.Allg_UnitType9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_UnitType9.ForeColor = System.Drawing.Color.Black
        Me.Allg_UnitType9.Location = New System.Drawing.Point(100, 1)
        Me.Allg_UnitType9.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_UnitType9.Name = "Allg_UnitType9"
        Me.Allg_UnitType9.ReadOnly = True
        Me.Allg_UnitType9.Size = New System.Drawing.Size(25, 13)
        Me.Allg_UnitType9.TabIndex = 177
        Me.Allg_UnitType9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'xOZ9
        '
        Me.xOZ9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xOZ9.BackColor = System.Drawing.Color.Gainsboro
        Me.xOZ9.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xOZ9.FlatAppearance.BorderSize = 0
        Me.xOZ9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xOZ9.Location = New System.Drawing.Point(1, 1)
        Me.xOZ9.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xOZ9.Name = "xOZ9"
        Me.xOZ9.Size = New System.Drawing.Size(13, 13)
        Me.xOZ9.TabIndex = 175
        Me.xOZ9.TabStop = False
        Me.xOZ9.Tag = ""
        Me.xOZ9.UseVisualStyleBackColor = False
        '
        'Allg_OZ9
        '
        Me.Allg_OZ9.BackColor = System.Drawing.Color.White
        Me.Allg_OZ9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_OZ9.ForeColor = System.Drawing.Color.Black
        Me.Allg_OZ9.Location = New System.Drawing.Point(15, 1)
        Me.Allg_OZ9.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Allg_OZ9.Name = "Allg_OZ9"
        Me.Allg_OZ9.Size = New System.Drawing.Size(75, 13)
        Me.Allg_OZ9.TabIndex = 0
        '
        'Glob_FilterLabel
        '
        Me.Glob_FilterLabel.AutoSize = True
        Me.Glob_FilterLabel.Location = New System.Drawing.Point(18, 40)
        Me.Glob_FilterLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Glob_FilterLabel.Name = "Glob_FilterLabel"
        Me.Glob_FilterLabel.Size = New System.Drawing.Size(74, 13)
        Me.Glob_FilterLabel.TabIndex = 172
        Me.Glob_FilterLabel.Text = "Globaler Filter:"
        '
        'Glob_FilterP
        '
        Me.Glob_FilterP.BackColor = System.Drawing.Color.DarkGray
        Me.Glob_FilterP.Controls.Add(Me.xGlob_Filter)
        Me.Glob_FilterP.Controls.Add(Me.Glob_Filter)
        Me.Glob_FilterP.Location = New System.Drawing.Point(90, 41)
        Me.Glob_FilterP.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Glob_FilterP.Name = "Glob_FilterP"
        Me.Glob_FilterP.Size = New System.Drawing.Size(150, 15)
        Me.Glob_FilterP.TabIndex = 171
        '
        'xGlob_Filter
        '
        Me.xGlob_Filter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.xGlob_Filter.BackColor = System.Drawing.Color.Gainsboro
        Me.xGlob_Filter.BackgroundImage = My.Resources.Res_Images.S1212_Pfeil1
        Me.xGlob_Filter.FlatAppearance.BorderSize = 0
        Me.xGlob_Filter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.xGlob_Filter.Location = New System.Drawing.Point(1, 1)
        Me.xGlob_Filter.Margin = New System.Windows.Forms.Padding(2, 1, 2, 1)
        Me.xGlob_Filter.Name = "xGlob_Filter"
        Me.xGlob_Filter.Size = New System.Drawing.Size(13, 13)
        Me.xGlob_Filter.TabIndex = 176
        Me.xGlob_Filter.TabStop = False
        Me.xGlob_Filter.Tag = ""
        Me.xGlob_Filter.UseVisualStyleBackColor = False
        '
        'Glob_Filter
        '
        Me.Glob_Filter.BackColor = System.Drawing.Color.Gainsboro
        Me.Glob_Filter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Glob_Filter.ForeColor = System.Drawing.Color.Black
        Me.Glob_Filter.Location = New System.Drawing.Point(15, 1)
        Me.Glob_Filter.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Glob_Filter.Name = "Glob_Filter"
        Me.Glob_Filter.ReadOnly = True
        Me.Glob_Filter.Size = New System.Drawing.Size(133, 13)
        Me.Glob_Filter.TabIndex = 0
        Me.Glob_Filter.TabStop = False
        '
        'Undo9
        '
        Me.Undo9.AllowDrop = True
        Me.Undo9.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Undo9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Undo9.FullRowSelect = True
        Me.Undo9.Location = New System.Drawing.Point(270, 5)
        Me.Undo9.Name = "Undo9"
        Me.Undo9.ShowLines = False
        Me.Undo9.ShowNodeToolTips = True
        Me.Undo9.ShowPlusMinus = False
        Me.Undo9.ShowRootLines = False
        Me.Undo9.Size = New System.Drawing.Size(50, 50)
        Me.Undo9.TabIndex = 167
        Me.Undo9.Tag = ""
        Me.Undo9.Visible = False
        '
        'Undo8
        '
        Me.Undo8.AllowDrop = True
        Me.Undo8.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Undo8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Undo8.FullRowSelect = True
        Me.Undo8.Location = New System.Drawing.Point(260, 5)
        Me.Undo8.Name = "Undo8"
        Me.Undo8.ShowLines = False
        Me.Undo8.ShowNodeToolTips = True
        Me.Undo8.ShowPlusMinus = False
        Me.Undo8.ShowRootLines = False
        Me.Undo8.Size = New System.Drawing.Size(50, 50)
        Me.Undo8.TabIndex = 166
        Me.Undo8.Tag = ""
        Me.Undo8.Visible = False
        '
        'Undo7
        '
        Me.Undo7.AllowDrop = True
        Me.Undo7.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Undo7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Undo7.FullRowSelect = True
        Me.Undo7.Location = New System.Drawing.Point(250, 5)
        Me.Undo7.Name = "Undo7"
        Me.Undo7.ShowLines = False
        Me.Undo7.ShowNodeToolTips = True
        Me.Undo7.ShowPlusMinus = False
        Me.Undo7.ShowRootLines = False
        Me.Undo7.Size = New System.Drawing.Size(50, 50)
        Me.Undo7.TabIndex = 165
        Me.Undo7.Tag = ""
        Me.Undo7.Visible = False
        '
        'Undo6
        '
        Me.Undo6.AllowDrop = True
        Me.Undo6.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Undo6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Undo6.FullRowSelect = True
        Me.Undo6.Location = New System.Drawing.Point(240, 5)
        Me.Undo6.Name = "Undo6"
        Me.Undo6.ShowLines = False
        Me.Undo6.ShowNodeToolTips = True
        Me.Undo6.ShowPlusMinus = False
        Me.Undo6.ShowRootLines = False
        Me.Undo6.Size = New System.Drawing.Size(50, 50)
        Me.Undo6.TabIndex = 164
        Me.Undo6.Tag = ""
        Me.Undo6.Visible = False
        '
        'X_AddT
        '
        Me.X_AddT.BackColor = System.Drawing.Color.White
        Me.X_AddT.Location = New System.Drawing.Point(155, 97)
        Me.X_AddT.Name = "X_AddT"
        Me.X_AddT.Size = New System.Drawing.Size(1, 23)
        Me.X_AddT.TabIndex = 163
        Me.X_AddT.TabStop = False
        '
        'X_AddX
        '
        Me.X_AddX.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.X_AddX.BackgroundImage = My.Resources.Res_Images.AllplanSendenX
        Me.X_AddX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.X_AddX.Enabled = False
        Me.X_AddX.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.X_AddX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.X_AddX.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.X_AddX.Location = New System.Drawing.Point(163, 95)
        Me.X_AddX.Name = "X_AddX"
        Me.X_AddX.Size = New System.Drawing.Size(15, 25)
        Me.X_AddX.TabIndex = 162
        Me.X_AddX.TabStop = False
        Me.X_AddX.Text = " "
        Me.X_AddX.UseVisualStyleBackColor = True
        '
        'Undo5
        '
        Me.Undo5.AllowDrop = True
        Me.Undo5.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Undo5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Undo5.FullRowSelect = True
        Me.Undo5.Location = New System.Drawing.Point(230, 5)
        Me.Undo5.Name = "Undo5"
        Me.Undo5.ShowLines = False
        Me.Undo5.ShowNodeToolTips = True
        Me.Undo5.ShowPlusMinus = False
        Me.Undo5.ShowRootLines = False
        Me.Undo5.Size = New System.Drawing.Size(50, 50)
        Me.Undo5.TabIndex = 161
        Me.Undo5.Tag = ""
        Me.Undo5.Visible = False
        '
        'Undo4
        '
        Me.Undo4.AllowDrop = True
        Me.Undo4.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Undo4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Undo4.FullRowSelect = True
        Me.Undo4.Location = New System.Drawing.Point(220, 5)
        Me.Undo4.Name = "Undo4"
        Me.Undo4.ShowLines = False
        Me.Undo4.ShowNodeToolTips = True
        Me.Undo4.ShowPlusMinus = False
        Me.Undo4.ShowRootLines = False
        Me.Undo4.Size = New System.Drawing.Size(50, 50)
        Me.Undo4.TabIndex = 160
        Me.Undo4.Tag = ""
        Me.Undo4.Visible = False
        '
        'Undo3
        '
        Me.Undo3.AllowDrop = True
        Me.Undo3.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Undo3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Undo3.FullRowSelect = True
        Me.Undo3.Location = New System.Drawing.Point(210, 5)
        Me.Undo3.Name = "Undo3"
        Me.Undo3.ShowLines = False
        Me.Undo3.ShowNodeToolTips = True
        Me.Undo3.ShowPlusMinus = False
    End Sub

End Class
