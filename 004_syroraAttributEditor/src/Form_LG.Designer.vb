<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_LG
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.But_Close = New System.Windows.Forms.Button()
        Me.But_Attribute = New System.Windows.Forms.Button()
        Me.But_ExcelMerge = New System.Windows.Forms.Button()
        Me.But_ExcelGo = New System.Windows.Forms.Button()
        Me.lgHG = New System.Windows.Forms.PictureBox()
        Me.lgLinie = New System.Windows.Forms.PictureBox()
        Me.aLB1 = New System.Windows.Forms.Label()
        Me.aLB3 = New System.Windows.Forms.Label()
        Me.aLB4 = New System.Windows.Forms.Label()
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.aLB2 = New System.Windows.Forms.Label()
        Me.aLB0 = New System.Windows.Forms.Label()
        Me.aLB5 = New System.Windows.Forms.Label()
        Me.aLB6 = New System.Windows.Forms.Label()
        Me.aLB7 = New System.Windows.Forms.Label()
        Me.aLB8 = New System.Windows.Forms.Label()
        Me.aLB9 = New System.Windows.Forms.Label()
        Me.aPA1 = New System.Windows.Forms.Panel()
        Me.Address1 = New System.Windows.Forms.TextBox()
        Me.aPA2 = New System.Windows.Forms.Panel()
        Me.Address2 = New System.Windows.Forms.TextBox()
        Me.aPA3 = New System.Windows.Forms.Panel()
        Me.Street = New System.Windows.Forms.TextBox()
        Me.aPA4 = New System.Windows.Forms.Panel()
        Me.ZIP = New System.Windows.Forms.TextBox()
        Me.aPA5 = New System.Windows.Forms.Panel()
        Me.Phone = New System.Windows.Forms.TextBox()
        Me.aPA6 = New System.Windows.Forms.Panel()
        Me.Fax = New System.Windows.Forms.TextBox()
        Me.aPA7 = New System.Windows.Forms.Panel()
        Me.Internet = New System.Windows.Forms.TextBox()
        Me.aPA8 = New System.Windows.Forms.Panel()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.aPA9 = New System.Windows.Forms.Panel()
        Me.Logo = New System.Windows.Forms.TextBox()
        Me.aLB100 = New System.Windows.Forms.Label()
        Me.Vorlagen = New System.Windows.Forms.ListBox()
        Me.aPA101 = New System.Windows.Forms.Panel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SpaltenAkt = New System.Windows.Forms.TreeView()
        Me.SpaltenAkt_HG = New System.Windows.Forms.Panel()
        Me.Info = New System.Windows.Forms.TextBox()
        Me.VorlagenPfad = New System.Windows.Forms.ComboBox()
        CType(Me.lgHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lgLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.aPA1.SuspendLayout()
        Me.aPA2.SuspendLayout()
        Me.aPA3.SuspendLayout()
        Me.aPA4.SuspendLayout()
        Me.aPA5.SuspendLayout()
        Me.aPA6.SuspendLayout()
        Me.aPA7.SuspendLayout()
        Me.aPA8.SuspendLayout()
        Me.aPA9.SuspendLayout()
        Me.aPA101.SuspendLayout()
        Me.SpaltenAkt_HG.SuspendLayout()
        Me.SuspendLayout()
        '
        'But_Close
        '
        Me.But_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.But_Close.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_Close.BackgroundImage = My.Resources.Res_Images.Close
        Me.But_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_Close.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Close.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Close.Location = New System.Drawing.Point(431, 305)
        Me.But_Close.Name = "But_Close"
        Me.But_Close.Size = New System.Drawing.Size(36, 25)
        Me.But_Close.TabIndex = 0
        Me.But_Close.TabStop = False
        Me.But_Close.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_Close, "Dialog schließen")
        Me.But_Close.UseVisualStyleBackColor = True
        '
        'But_Attribute
        '
        Me.But_Attribute.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_Attribute.BackgroundImage = My.Resources.Res_Images.Attributliste
        Me.But_Attribute.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_Attribute.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_Attribute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Attribute.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Attribute.Location = New System.Drawing.Point(24, 305)
        Me.But_Attribute.Name = "But_Attribute"
        Me.But_Attribute.Size = New System.Drawing.Size(36, 25)
        Me.But_Attribute.TabIndex = 23
        Me.But_Attribute.TabStop = False
        Me.But_Attribute.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_Attribute, "Attributliste für Reports anzeigen")
        Me.But_Attribute.UseVisualStyleBackColor = True
        '
        'But_ExcelMerge
        '
        Me.But_ExcelMerge.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_ExcelMerge.BackgroundImage = My.Resources.Res_Images.ExcelMege
        Me.But_ExcelMerge.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_ExcelMerge.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_ExcelMerge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_ExcelMerge.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_ExcelMerge.Location = New System.Drawing.Point(66, 305)
        Me.But_ExcelMerge.Name = "But_ExcelMerge"
        Me.But_ExcelMerge.Size = New System.Drawing.Size(36, 25)
        Me.But_ExcelMerge.TabIndex = 24
        Me.But_ExcelMerge.TabStop = False
        Me.But_ExcelMerge.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_ExcelMerge, "Tabellenblätter aus mehreren Excel-Mappen migrieren")
        Me.But_ExcelMerge.UseVisualStyleBackColor = True
        '
        'But_ExcelGo
        '
        Me.But_ExcelGo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_ExcelGo.BackgroundImage = My.Resources.Res_Images.ExcelGo
        Me.But_ExcelGo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_ExcelGo.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_ExcelGo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_ExcelGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_ExcelGo.Location = New System.Drawing.Point(108, 305)
        Me.But_ExcelGo.Name = "But_ExcelGo"
        Me.But_ExcelGo.Size = New System.Drawing.Size(36, 25)
        Me.But_ExcelGo.TabIndex = 25
        Me.But_ExcelGo.TabStop = False
        Me.But_ExcelGo.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_ExcelGo, "Tabellenblätter migrieren")
        Me.But_ExcelGo.UseVisualStyleBackColor = True
        Me.But_ExcelGo.Visible = False
        '
        'lgHG
        '
        Me.lgHG.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lgHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lgHG.Location = New System.Drawing.Point(0, 351)
        Me.lgHG.Name = "lgHG"
        Me.lgHG.Size = New System.Drawing.Size(509, 21)
        Me.lgHG.TabIndex = 6
        Me.lgHG.TabStop = False
        '
        'lgLinie
        '
        Me.lgLinie.BackColor = System.Drawing.Color.Silver
        Me.lgLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lgLinie.Location = New System.Drawing.Point(0, 341)
        Me.lgLinie.Name = "lgLinie"
        Me.lgLinie.Size = New System.Drawing.Size(509, 10)
        Me.lgLinie.TabIndex = 7
        Me.lgLinie.TabStop = False
        '
        'aLB1
        '
        Me.aLB1.AutoSize = True
        Me.aLB1.Location = New System.Drawing.Point(37, 67)
        Me.aLB1.Name = "aLB1"
        Me.aLB1.Size = New System.Drawing.Size(57, 13)
        Me.aLB1.TabIndex = 1
        Me.aLB1.Text = "Anschrift1:"
        '
        'aLB3
        '
        Me.aLB3.AutoSize = True
        Me.aLB3.Location = New System.Drawing.Point(37, 108)
        Me.aLB3.Name = "aLB3"
        Me.aLB3.Size = New System.Drawing.Size(45, 13)
        Me.aLB3.TabIndex = 3
        Me.aLB3.Text = "Strasse:"
        Me.aLB3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'aLB4
        '
        Me.aLB4.AutoSize = True
        Me.aLB4.Location = New System.Drawing.Point(37, 128)
        Me.aLB4.Name = "aLB4"
        Me.aLB4.Size = New System.Drawing.Size(43, 13)
        Me.aLB4.TabIndex = 4
        Me.aLB4.Text = "Plz/Ort:"
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(509, 21)
        Me.Header.TabIndex = 11
        Me.Header.TabStop = False
        '
        'HeaderLabel
        '
        Me.HeaderLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderLabel.BackColor = System.Drawing.Color.Silver
        Me.HeaderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.Location = New System.Drawing.Point(219, 4)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.HeaderLabel.Size = New System.Drawing.Size(182, 13)
        Me.HeaderLabel.TabIndex = 11
        Me.HeaderLabel.Text = "Formatvorlagen"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'aLB2
        '
        Me.aLB2.AutoSize = True
        Me.aLB2.Location = New System.Drawing.Point(37, 88)
        Me.aLB2.Name = "aLB2"
        Me.aLB2.Size = New System.Drawing.Size(57, 13)
        Me.aLB2.TabIndex = 2
        Me.aLB2.Text = "Anschrift2:"
        '
        'aLB0
        '
        Me.aLB0.AutoSize = True
        Me.aLB0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aLB0.Location = New System.Drawing.Point(37, 51)
        Me.aLB0.Name = "aLB0"
        Me.aLB0.Size = New System.Drawing.Size(77, 13)
        Me.aLB0.TabIndex = 0
        Me.aLB0.Text = "Büroadresse"
        '
        'aLB5
        '
        Me.aLB5.AutoSize = True
        Me.aLB5.Location = New System.Drawing.Point(37, 148)
        Me.aLB5.Name = "aLB5"
        Me.aLB5.Size = New System.Drawing.Size(46, 13)
        Me.aLB5.TabIndex = 5
        Me.aLB5.Text = "Telefon:"
        '
        'aLB6
        '
        Me.aLB6.AutoSize = True
        Me.aLB6.Location = New System.Drawing.Point(37, 167)
        Me.aLB6.Name = "aLB6"
        Me.aLB6.Size = New System.Drawing.Size(45, 13)
        Me.aLB6.TabIndex = 6
        Me.aLB6.Text = "Telefax:"
        '
        'aLB7
        '
        Me.aLB7.AutoSize = True
        Me.aLB7.Location = New System.Drawing.Point(37, 187)
        Me.aLB7.Name = "aLB7"
        Me.aLB7.Size = New System.Drawing.Size(46, 13)
        Me.aLB7.TabIndex = 7
        Me.aLB7.Text = "Internet:"
        '
        'aLB8
        '
        Me.aLB8.AutoSize = True
        Me.aLB8.Location = New System.Drawing.Point(37, 211)
        Me.aLB8.Name = "aLB8"
        Me.aLB8.Size = New System.Drawing.Size(39, 13)
        Me.aLB8.TabIndex = 8
        Me.aLB8.Text = "E-Mail:"
        '
        'aLB9
        '
        Me.aLB9.AutoSize = True
        Me.aLB9.Location = New System.Drawing.Point(37, 235)
        Me.aLB9.Name = "aLB9"
        Me.aLB9.Size = New System.Drawing.Size(34, 13)
        Me.aLB9.TabIndex = 9
        Me.aLB9.Text = "Logo:"
        '
        'aPA1
        '
        Me.aPA1.BackColor = System.Drawing.Color.Silver
        Me.aPA1.Controls.Add(Me.Address1)
        Me.aPA1.Location = New System.Drawing.Point(123, 67)
        Me.aPA1.Name = "aPA1"
        Me.aPA1.Size = New System.Drawing.Size(160, 18)
        Me.aPA1.TabIndex = 11
        '
        'Address1
        '
        Me.Address1.BackColor = System.Drawing.Color.White
        Me.Address1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Address1.ForeColor = System.Drawing.Color.Black
        Me.Address1.Location = New System.Drawing.Point(1, 1)
        Me.Address1.Name = "Address1"
        Me.Address1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Address1.Size = New System.Drawing.Size(150, 13)
        Me.Address1.TabIndex = 0
        '
        'aPA2
        '
        Me.aPA2.BackColor = System.Drawing.Color.Silver
        Me.aPA2.Controls.Add(Me.Address2)
        Me.aPA2.Location = New System.Drawing.Point(123, 88)
        Me.aPA2.Name = "aPA2"
        Me.aPA2.Size = New System.Drawing.Size(160, 18)
        Me.aPA2.TabIndex = 12
        '
        'Address2
        '
        Me.Address2.BackColor = System.Drawing.Color.White
        Me.Address2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Address2.ForeColor = System.Drawing.Color.Black
        Me.Address2.Location = New System.Drawing.Point(1, 1)
        Me.Address2.Name = "Address2"
        Me.Address2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Address2.Size = New System.Drawing.Size(150, 13)
        Me.Address2.TabIndex = 0
        '
        'aPA3
        '
        Me.aPA3.BackColor = System.Drawing.Color.Silver
        Me.aPA3.Controls.Add(Me.Street)
        Me.aPA3.Location = New System.Drawing.Point(123, 108)
        Me.aPA3.Name = "aPA3"
        Me.aPA3.Size = New System.Drawing.Size(160, 18)
        Me.aPA3.TabIndex = 13
        '
        'Street
        '
        Me.Street.BackColor = System.Drawing.Color.White
        Me.Street.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Street.ForeColor = System.Drawing.Color.Black
        Me.Street.Location = New System.Drawing.Point(1, 1)
        Me.Street.Name = "Street"
        Me.Street.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Street.Size = New System.Drawing.Size(150, 13)
        Me.Street.TabIndex = 0
        '
        'aPA4
        '
        Me.aPA4.BackColor = System.Drawing.Color.Silver
        Me.aPA4.Controls.Add(Me.ZIP)
        Me.aPA4.Location = New System.Drawing.Point(123, 128)
        Me.aPA4.Name = "aPA4"
        Me.aPA4.Size = New System.Drawing.Size(160, 18)
        Me.aPA4.TabIndex = 14
        '
        'ZIP
        '
        Me.ZIP.BackColor = System.Drawing.Color.White
        Me.ZIP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ZIP.ForeColor = System.Drawing.Color.Black
        Me.ZIP.Location = New System.Drawing.Point(1, 1)
        Me.ZIP.Name = "ZIP"
        Me.ZIP.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ZIP.Size = New System.Drawing.Size(150, 13)
        Me.ZIP.TabIndex = 0
        '
        'aPA5
        '
        Me.aPA5.BackColor = System.Drawing.Color.Silver
        Me.aPA5.Controls.Add(Me.Phone)
        Me.aPA5.Location = New System.Drawing.Point(123, 148)
        Me.aPA5.Name = "aPA5"
        Me.aPA5.Size = New System.Drawing.Size(160, 18)
        Me.aPA5.TabIndex = 15
        '
        'Phone
        '
        Me.Phone.BackColor = System.Drawing.Color.White
        Me.Phone.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Phone.ForeColor = System.Drawing.Color.Black
        Me.Phone.Location = New System.Drawing.Point(1, 1)
        Me.Phone.Name = "Phone"
        Me.Phone.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Phone.Size = New System.Drawing.Size(150, 13)
        Me.Phone.TabIndex = 0
        '
        'aPA6
        '
        Me.aPA6.BackColor = System.Drawing.Color.Silver
        Me.aPA6.Controls.Add(Me.Fax)
        Me.aPA6.Location = New System.Drawing.Point(123, 167)
        Me.aPA6.Name = "aPA6"
        Me.aPA6.Size = New System.Drawing.Size(160, 18)
        Me.aPA6.TabIndex = 16
        '
        'Fax
        '
        Me.Fax.BackColor = System.Drawing.Color.White
        Me.Fax.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Fax.ForeColor = System.Drawing.Color.Black
        Me.Fax.Location = New System.Drawing.Point(1, 1)
        Me.Fax.Name = "Fax"
        Me.Fax.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Fax.Size = New System.Drawing.Size(150, 13)
        Me.Fax.TabIndex = 0
        '
        'aPA7
        '
        Me.aPA7.BackColor = System.Drawing.Color.Silver
        Me.aPA7.Controls.Add(Me.Internet)
        Me.aPA7.Location = New System.Drawing.Point(123, 187)
        Me.aPA7.Name = "aPA7"
        Me.aPA7.Size = New System.Drawing.Size(160, 18)
        Me.aPA7.TabIndex = 17
        '
        'Internet
        '
        Me.Internet.BackColor = System.Drawing.Color.White
        Me.Internet.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Internet.ForeColor = System.Drawing.Color.Black
        Me.Internet.Location = New System.Drawing.Point(1, 1)
        Me.Internet.Name = "Internet"
        Me.Internet.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Internet.Size = New System.Drawing.Size(150, 13)
        Me.Internet.TabIndex = 0
        '
        'aPA8
        '
        Me.aPA8.BackColor = System.Drawing.Color.Silver
        Me.aPA8.Controls.Add(Me.Email)
        Me.aPA8.Location = New System.Drawing.Point(123, 211)
        Me.aPA8.Name = "aPA8"
        Me.aPA8.Size = New System.Drawing.Size(160, 18)
        Me.aPA8.TabIndex = 18
        '
        'Email
        '
        Me.Email.BackColor = System.Drawing.Color.White
        Me.Email.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Email.ForeColor = System.Drawing.Color.Black
        Me.Email.Location = New System.Drawing.Point(1, 1)
        Me.Email.Name = "Email"
        Me.Email.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Email.Size = New System.Drawing.Size(150, 13)
        Me.Email.TabIndex = 0
        '
        'aPA9
        '
        Me.aPA9.BackColor = System.Drawing.Color.Silver
        Me.aPA9.Controls.Add(Me.Logo)
        Me.aPA9.Location = New System.Drawing.Point(123, 235)
        Me.aPA9.Name = "aPA9"
        Me.aPA9.Size = New System.Drawing.Size(160, 18)
        Me.aPA9.TabIndex = 19
        '
        'Logo
        '
        Me.Logo.BackColor = System.Drawing.Color.White
        Me.Logo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Logo.Cursor = System.Windows.Forms.Cursors.Default
        Me.Logo.ForeColor = System.Drawing.Color.Black
        Me.Logo.Location = New System.Drawing.Point(1, 1)
        Me.Logo.Name = "Logo"
        Me.Logo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Logo.Size = New System.Drawing.Size(150, 13)
        Me.Logo.TabIndex = 0
        Me.Logo.TabStop = False
        '
        'aLB100
        '
        Me.aLB100.AutoSize = True
        Me.aLB100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aLB100.Location = New System.Drawing.Point(251, 46)
        Me.aLB100.Name = "aLB100"
        Me.aLB100.Size = New System.Drawing.Size(94, 13)
        Me.aLB100.TabIndex = 20
        Me.aLB100.Text = "Formatvorlagen"
        '
        'Vorlagen
        '
        Me.Vorlagen.BackColor = System.Drawing.Color.White
        Me.Vorlagen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Vorlagen.FormattingEnabled = True
        Me.Vorlagen.IntegralHeight = False
        Me.Vorlagen.Location = New System.Drawing.Point(1, 1)
        Me.Vorlagen.Name = "Vorlagen"
        Me.Vorlagen.Size = New System.Drawing.Size(144, 95)
        Me.Vorlagen.Sorted = True
        Me.Vorlagen.TabIndex = 21
        '
        'aPA101
        '
        Me.aPA101.BackColor = System.Drawing.Color.Silver
        Me.aPA101.Controls.Add(Me.Vorlagen)
        Me.aPA101.Location = New System.Drawing.Point(289, 68)
        Me.aPA101.Name = "aPA101"
        Me.aPA101.Size = New System.Drawing.Size(178, 162)
        Me.aPA101.TabIndex = 22
        '
        'SpaltenAkt
        '
        Me.SpaltenAkt.AllowDrop = True
        Me.SpaltenAkt.BackColor = System.Drawing.Color.White
        Me.SpaltenAkt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.SpaltenAkt.ForeColor = System.Drawing.Color.Black
        Me.SpaltenAkt.HideSelection = False
        Me.SpaltenAkt.Indent = 16
        Me.SpaltenAkt.Location = New System.Drawing.Point(1, 1)
        Me.SpaltenAkt.Name = "SpaltenAkt"
        Me.SpaltenAkt.ShowLines = False
        Me.SpaltenAkt.ShowNodeToolTips = True
        Me.SpaltenAkt.ShowRootLines = False
        Me.SpaltenAkt.Size = New System.Drawing.Size(100, 37)
        Me.SpaltenAkt.TabIndex = 26
        Me.SpaltenAkt.TabStop = False
        Me.SpaltenAkt.Tag = ""
        '
        'SpaltenAkt_HG
        '
        Me.SpaltenAkt_HG.BackColor = System.Drawing.Color.Silver
        Me.SpaltenAkt_HG.Controls.Add(Me.SpaltenAkt)
        Me.SpaltenAkt_HG.Location = New System.Drawing.Point(23, 29)
        Me.SpaltenAkt_HG.Name = "SpaltenAkt_HG"
        Me.SpaltenAkt_HG.Size = New System.Drawing.Size(166, 53)
        Me.SpaltenAkt_HG.TabIndex = 27
        Me.SpaltenAkt_HG.Visible = False
        '
        'Info
        '
        Me.Info.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Info.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Info.ForeColor = System.Drawing.Color.Black
        Me.Info.Location = New System.Drawing.Point(195, 30)
        Me.Info.Name = "Info"
        Me.Info.ReadOnly = True
        Me.Info.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Info.Size = New System.Drawing.Size(150, 13)
        Me.Info.TabIndex = 28
        Me.Info.Text = "xxxx"
        '
        'VorlagenPfad
        '
        Me.VorlagenPfad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.VorlagenPfad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.VorlagenPfad.FormattingEnabled = True
        Me.VorlagenPfad.Location = New System.Drawing.Point(360, 42)
        Me.VorlagenPfad.Name = "VorlagenPfad"
        Me.VorlagenPfad.Size = New System.Drawing.Size(97, 21)
        Me.VorlagenPfad.TabIndex = 29
        '
        'Form_LG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(509, 372)
        Me.ControlBox = False
        Me.Controls.Add(Me.SpaltenAkt_HG)
        Me.Controls.Add(Me.VorlagenPfad)
        Me.Controls.Add(Me.Info)
        Me.Controls.Add(Me.But_ExcelGo)
        Me.Controls.Add(Me.But_ExcelMerge)
        Me.Controls.Add(Me.But_Attribute)
        Me.Controls.Add(Me.aPA101)
        Me.Controls.Add(Me.aLB100)
        Me.Controls.Add(Me.aPA9)
        Me.Controls.Add(Me.aPA8)
        Me.Controls.Add(Me.aPA7)
        Me.Controls.Add(Me.aPA6)
        Me.Controls.Add(Me.aPA5)
        Me.Controls.Add(Me.aPA4)
        Me.Controls.Add(Me.aPA3)
        Me.Controls.Add(Me.aPA2)
        Me.Controls.Add(Me.aPA1)
        Me.Controls.Add(Me.aLB9)
        Me.Controls.Add(Me.aLB8)
        Me.Controls.Add(Me.But_Close)
        Me.Controls.Add(Me.aLB7)
        Me.Controls.Add(Me.aLB6)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.aLB5)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.aLB0)
        Me.Controls.Add(Me.lgLinie)
        Me.Controls.Add(Me.aLB2)
        Me.Controls.Add(Me.lgHG)
        Me.Controls.Add(Me.aLB1)
        Me.Controls.Add(Me.aLB3)
        Me.Controls.Add(Me.aLB4)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_LG"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.lgHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lgLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.aPA1.ResumeLayout(False)
        Me.aPA1.PerformLayout()
        Me.aPA2.ResumeLayout(False)
        Me.aPA2.PerformLayout()
        Me.aPA3.ResumeLayout(False)
        Me.aPA3.PerformLayout()
        Me.aPA4.ResumeLayout(False)
        Me.aPA4.PerformLayout()
        Me.aPA5.ResumeLayout(False)
        Me.aPA5.PerformLayout()
        Me.aPA6.ResumeLayout(False)
        Me.aPA6.PerformLayout()
        Me.aPA7.ResumeLayout(False)
        Me.aPA7.PerformLayout()
        Me.aPA8.ResumeLayout(False)
        Me.aPA8.PerformLayout()
        Me.aPA9.ResumeLayout(False)
        Me.aPA9.PerformLayout()
        Me.aPA101.ResumeLayout(False)
        Me.SpaltenAkt_HG.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents lgHG As System.Windows.Forms.PictureBox
    Friend WithEvents lgLinie As System.Windows.Forms.PictureBox
    Friend WithEvents But_Close As System.Windows.Forms.Button
    Friend WithEvents aLB1 As System.Windows.Forms.Label
    Friend WithEvents aLB3 As System.Windows.Forms.Label
    Friend WithEvents aLB4 As System.Windows.Forms.Label
    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents aLB2 As System.Windows.Forms.Label
    Friend WithEvents aLB0 As System.Windows.Forms.Label
    Friend WithEvents aLB9 As System.Windows.Forms.Label
    Friend WithEvents aLB8 As System.Windows.Forms.Label
    Friend WithEvents aLB7 As System.Windows.Forms.Label
    Friend WithEvents aLB6 As System.Windows.Forms.Label
    Friend WithEvents aLB5 As System.Windows.Forms.Label
    Friend WithEvents aPA1 As System.Windows.Forms.Panel
    Friend WithEvents Address1 As System.Windows.Forms.TextBox
    Friend WithEvents aPA2 As System.Windows.Forms.Panel
    Friend WithEvents Address2 As System.Windows.Forms.TextBox
    Friend WithEvents aPA3 As System.Windows.Forms.Panel
    Friend WithEvents Street As System.Windows.Forms.TextBox
    Friend WithEvents aPA4 As System.Windows.Forms.Panel
    Friend WithEvents ZIP As System.Windows.Forms.TextBox
    Friend WithEvents aPA5 As System.Windows.Forms.Panel
    Friend WithEvents Phone As System.Windows.Forms.TextBox
    Friend WithEvents aPA6 As System.Windows.Forms.Panel
    Friend WithEvents Fax As System.Windows.Forms.TextBox
    Friend WithEvents aPA7 As System.Windows.Forms.Panel
    Friend WithEvents Internet As System.Windows.Forms.TextBox
    Friend WithEvents aPA8 As System.Windows.Forms.Panel
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents aPA9 As System.Windows.Forms.Panel
    Friend WithEvents Logo As System.Windows.Forms.TextBox
    Friend WithEvents aLB100 As System.Windows.Forms.Label
    Friend WithEvents Vorlagen As System.Windows.Forms.ListBox
    Friend WithEvents aPA101 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents But_Attribute As System.Windows.Forms.Button
    Friend WithEvents But_ExcelMerge As System.Windows.Forms.Button
    Friend WithEvents But_ExcelGo As System.Windows.Forms.Button
    Friend WithEvents SpaltenAkt As System.Windows.Forms.TreeView
    Friend WithEvents SpaltenAkt_HG As System.Windows.Forms.Panel
    Friend WithEvents Info As System.Windows.Forms.TextBox
    Friend WithEvents VorlagenPfad As System.Windows.Forms.ComboBox
End Class
