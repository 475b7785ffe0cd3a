<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_GAEBexport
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
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButOk = New System.Windows.Forms.Button()
        Me.FilterHG = New System.Windows.Forms.PictureBox()
        Me.FilterLinie = New System.Windows.Forms.PictureBox()
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.pan1 = New System.Windows.Forms.Panel()
        Me.L116 = New System.Windows.Forms.CheckBox()
        Me.L115 = New System.Windows.Forms.CheckBox()
        Me.L114 = New System.Windows.Forms.CheckBox()
        Me.L113 = New System.Windows.Forms.CheckBox()
        Me.P109 = New System.Windows.Forms.Panel()
        Me.T109 = New System.Windows.Forms.TextBox()
        Me.P108 = New System.Windows.Forms.Panel()
        Me.T108 = New System.Windows.Forms.TextBox()
        Me.P107 = New System.Windows.Forms.Panel()
        Me.T107 = New System.Windows.Forms.TextBox()
        Me.P106 = New System.Windows.Forms.Panel()
        Me.T106 = New System.Windows.Forms.TextBox()
        Me.P105 = New System.Windows.Forms.Panel()
        Me.T105 = New System.Windows.Forms.TextBox()
        Me.P104 = New System.Windows.Forms.Panel()
        Me.T104 = New System.Windows.Forms.TextBox()
        Me.P103 = New System.Windows.Forms.Panel()
        Me.T103 = New System.Windows.Forms.TextBox()
        Me.P102 = New System.Windows.Forms.Panel()
        Me.T102 = New System.Windows.Forms.TextBox()
        Me.P101 = New System.Windows.Forms.Panel()
        Me.T101 = New System.Windows.Forms.TextBox()
        Me.L112 = New System.Windows.Forms.CheckBox()
        Me.L111 = New System.Windows.Forms.CheckBox()
        Me.L110 = New System.Windows.Forms.CheckBox()
        Me.L109 = New System.Windows.Forms.CheckBox()
        Me.L108 = New System.Windows.Forms.CheckBox()
        Me.L107 = New System.Windows.Forms.CheckBox()
        Me.L106 = New System.Windows.Forms.CheckBox()
        Me.L105 = New System.Windows.Forms.CheckBox()
        Me.L104 = New System.Windows.Forms.CheckBox()
        Me.L103 = New System.Windows.Forms.CheckBox()
        Me.L102 = New System.Windows.Forms.CheckBox()
        Me.L101 = New System.Windows.Forms.Label()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan1.SuspendLayout()
        Me.P109.SuspendLayout()
        Me.P108.SuspendLayout()
        Me.P107.SuspendLayout()
        Me.P106.SuspendLayout()
        Me.P105.SuspendLayout()
        Me.P104.SuspendLayout()
        Me.P103.SuspendLayout()
        Me.P102.SuspendLayout()
        Me.P101.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButCancel
        '
        Me.ButCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButCancel.BackgroundImage = My.Resources.Res_Images.Close
        Me.ButCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButCancel.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ButCancel.Location = New System.Drawing.Point(471, 460)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(36, 25)
        Me.ButCancel.TabIndex = 27
        Me.ButCancel.TabStop = False
        Me.ButCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.ButCancel, "Dialog schließen")
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOk
        '
        Me.ButOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButOk.BackgroundImage = My.Resources.Res_Images.saveACT
        Me.ButOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButOk.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ButOk.Location = New System.Drawing.Point(429, 460)
        Me.ButOk.Name = "ButOk"
        Me.ButOk.Size = New System.Drawing.Size(36, 25)
        Me.ButOk.TabIndex = 49
        Me.ButOk.TabStop = False
        Me.ButOk.Text = " "
        Me.ButOk.UseVisualStyleBackColor = True
        '
        'FilterHG
        '
        Me.FilterHG.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FilterHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterHG.Location = New System.Drawing.Point(0, 460)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(525, 21)
        Me.FilterHG.TabIndex = 3
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 450)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(525, 10)
        Me.FilterLinie.TabIndex = 25
        Me.FilterLinie.TabStop = False
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(525, 21)
        Me.Header.TabIndex = 50
        Me.Header.TabStop = False
        '
        'HeaderLabel
        '
        Me.HeaderLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderLabel.BackColor = System.Drawing.Color.Silver
        Me.HeaderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.Location = New System.Drawing.Point(43, 4)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.HeaderLabel.Size = New System.Drawing.Size(387, 13)
        Me.HeaderLabel.TabIndex = 51
        Me.HeaderLabel.Text = "GAEB - Export"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pan1
        '
        Me.pan1.Controls.Add(Me.L116)
        Me.pan1.Controls.Add(Me.L115)
        Me.pan1.Controls.Add(Me.L114)
        Me.pan1.Controls.Add(Me.L113)
        Me.pan1.Controls.Add(Me.P109)
        Me.pan1.Controls.Add(Me.P108)
        Me.pan1.Controls.Add(Me.P107)
        Me.pan1.Controls.Add(Me.P106)
        Me.pan1.Controls.Add(Me.P105)
        Me.pan1.Controls.Add(Me.P104)
        Me.pan1.Controls.Add(Me.P103)
        Me.pan1.Controls.Add(Me.P102)
        Me.pan1.Controls.Add(Me.P101)
        Me.pan1.Controls.Add(Me.L112)
        Me.pan1.Controls.Add(Me.L111)
        Me.pan1.Controls.Add(Me.L110)
        Me.pan1.Controls.Add(Me.L109)
        Me.pan1.Controls.Add(Me.L108)
        Me.pan1.Controls.Add(Me.L107)
        Me.pan1.Controls.Add(Me.L106)
        Me.pan1.Controls.Add(Me.L105)
        Me.pan1.Controls.Add(Me.L104)
        Me.pan1.Controls.Add(Me.L103)
        Me.pan1.Controls.Add(Me.L102)
        Me.pan1.Controls.Add(Me.L101)
        Me.pan1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pan1.Location = New System.Drawing.Point(0, 21)
        Me.pan1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pan1.Name = "pan1"
        Me.pan1.Size = New System.Drawing.Size(525, 429)
        Me.pan1.TabIndex = 52
        '
        'L116
        '
        Me.L116.AutoSize = True
        Me.L116.Location = New System.Drawing.Point(24, 265)
        Me.L116.Name = "L116"
        Me.L116.Size = New System.Drawing.Size(82, 17)
        Me.L116.TabIndex = 69
        Me.L116.Text = "Nullmengen"
        Me.L116.UseVisualStyleBackColor = True
        '
        'L115
        '
        Me.L115.AutoSize = True
        Me.L115.Location = New System.Drawing.Point(189, 311)
        Me.L115.Name = "L115"
        Me.L115.Size = New System.Drawing.Size(143, 17)
        Me.L115.TabIndex = 68
        Me.L115.Text = "Trennzeichen Semikolon"
        Me.L115.UseVisualStyleBackColor = True
        '
        'L114
        '
        Me.L114.AutoSize = True
        Me.L114.Location = New System.Drawing.Point(189, 288)
        Me.L114.Name = "L114"
        Me.L114.Size = New System.Drawing.Size(139, 17)
        Me.L114.TabIndex = 67
        Me.L114.Text = "Trennzeichen Tabstopp"
        Me.L114.UseVisualStyleBackColor = True
        '
        'L113
        '
        Me.L113.AutoSize = True
        Me.L113.Location = New System.Drawing.Point(24, 331)
        Me.L113.Name = "L113"
        Me.L113.Size = New System.Drawing.Size(174, 17)
        Me.L113.TabIndex = 66
        Me.L113.Text = "Fehlende Titel mit 'xxx' auffüllen"
        Me.L113.UseVisualStyleBackColor = True
        '
        'P109
        '
        Me.P109.BackColor = System.Drawing.Color.DarkGray
        Me.P109.Controls.Add(Me.T109)
        Me.P109.Location = New System.Drawing.Point(223, 222)
        Me.P109.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P109.Name = "P109"
        Me.P109.Size = New System.Drawing.Size(100, 15)
        Me.P109.TabIndex = 17
        '
        'T109
        '
        Me.T109.BackColor = System.Drawing.Color.White
        Me.T109.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T109.ForeColor = System.Drawing.Color.Black
        Me.T109.Location = New System.Drawing.Point(1, 1)
        Me.T109.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T109.MaxLength = 9
        Me.T109.Name = "T109"
        Me.T109.Size = New System.Drawing.Size(28, 13)
        Me.T109.TabIndex = 0
        '
        'P108
        '
        Me.P108.BackColor = System.Drawing.Color.DarkGray
        Me.P108.Controls.Add(Me.T108)
        Me.P108.Location = New System.Drawing.Point(223, 199)
        Me.P108.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P108.Name = "P108"
        Me.P108.Size = New System.Drawing.Size(100, 15)
        Me.P108.TabIndex = 15
        '
        'T108
        '
        Me.T108.BackColor = System.Drawing.Color.White
        Me.T108.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T108.ForeColor = System.Drawing.Color.Black
        Me.T108.Location = New System.Drawing.Point(1, 1)
        Me.T108.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T108.MaxLength = 9
        Me.T108.Name = "T108"
        Me.T108.Size = New System.Drawing.Size(28, 13)
        Me.T108.TabIndex = 0
        '
        'P107
        '
        Me.P107.BackColor = System.Drawing.Color.DarkGray
        Me.P107.Controls.Add(Me.T107)
        Me.P107.Location = New System.Drawing.Point(223, 176)
        Me.P107.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P107.Name = "P107"
        Me.P107.Size = New System.Drawing.Size(100, 15)
        Me.P107.TabIndex = 13
        '
        'T107
        '
        Me.T107.BackColor = System.Drawing.Color.White
        Me.T107.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T107.ForeColor = System.Drawing.Color.Black
        Me.T107.Location = New System.Drawing.Point(1, 1)
        Me.T107.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T107.MaxLength = 9
        Me.T107.Name = "T107"
        Me.T107.Size = New System.Drawing.Size(28, 13)
        Me.T107.TabIndex = 0
        '
        'P106
        '
        Me.P106.BackColor = System.Drawing.Color.DarkGray
        Me.P106.Controls.Add(Me.T106)
        Me.P106.Location = New System.Drawing.Point(223, 153)
        Me.P106.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P106.Name = "P106"
        Me.P106.Size = New System.Drawing.Size(100, 15)
        Me.P106.TabIndex = 11
        '
        'T106
        '
        Me.T106.BackColor = System.Drawing.Color.White
        Me.T106.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T106.ForeColor = System.Drawing.Color.Black
        Me.T106.Location = New System.Drawing.Point(1, 1)
        Me.T106.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T106.MaxLength = 9
        Me.T106.Name = "T106"
        Me.T106.Size = New System.Drawing.Size(28, 13)
        Me.T106.TabIndex = 0
        '
        'P105
        '
        Me.P105.BackColor = System.Drawing.Color.DarkGray
        Me.P105.Controls.Add(Me.T105)
        Me.P105.Location = New System.Drawing.Point(223, 130)
        Me.P105.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P105.Name = "P105"
        Me.P105.Size = New System.Drawing.Size(100, 15)
        Me.P105.TabIndex = 9
        '
        'T105
        '
        Me.T105.BackColor = System.Drawing.Color.White
        Me.T105.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T105.ForeColor = System.Drawing.Color.Black
        Me.T105.Location = New System.Drawing.Point(1, 1)
        Me.T105.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T105.MaxLength = 9
        Me.T105.Name = "T105"
        Me.T105.Size = New System.Drawing.Size(28, 13)
        Me.T105.TabIndex = 0
        '
        'P104
        '
        Me.P104.BackColor = System.Drawing.Color.DarkGray
        Me.P104.Controls.Add(Me.T104)
        Me.P104.Location = New System.Drawing.Point(223, 107)
        Me.P104.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P104.Name = "P104"
        Me.P104.Size = New System.Drawing.Size(100, 15)
        Me.P104.TabIndex = 7
        '
        'T104
        '
        Me.T104.BackColor = System.Drawing.Color.White
        Me.T104.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T104.ForeColor = System.Drawing.Color.Black
        Me.T104.Location = New System.Drawing.Point(1, 1)
        Me.T104.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T104.MaxLength = 9
        Me.T104.Name = "T104"
        Me.T104.Size = New System.Drawing.Size(28, 13)
        Me.T104.TabIndex = 0
        '
        'P103
        '
        Me.P103.BackColor = System.Drawing.Color.DarkGray
        Me.P103.Controls.Add(Me.T103)
        Me.P103.Location = New System.Drawing.Point(223, 84)
        Me.P103.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P103.Name = "P103"
        Me.P103.Size = New System.Drawing.Size(100, 15)
        Me.P103.TabIndex = 5
        '
        'T103
        '
        Me.T103.BackColor = System.Drawing.Color.White
        Me.T103.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T103.ForeColor = System.Drawing.Color.Black
        Me.T103.Location = New System.Drawing.Point(1, 1)
        Me.T103.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T103.MaxLength = 9
        Me.T103.Name = "T103"
        Me.T103.Size = New System.Drawing.Size(28, 13)
        Me.T103.TabIndex = 0
        '
        'P102
        '
        Me.P102.BackColor = System.Drawing.Color.DarkGray
        Me.P102.Controls.Add(Me.T102)
        Me.P102.Location = New System.Drawing.Point(223, 61)
        Me.P102.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P102.Name = "P102"
        Me.P102.Size = New System.Drawing.Size(100, 15)
        Me.P102.TabIndex = 3
        '
        'T102
        '
        Me.T102.BackColor = System.Drawing.Color.White
        Me.T102.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T102.ForeColor = System.Drawing.Color.Black
        Me.T102.Location = New System.Drawing.Point(1, 1)
        Me.T102.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T102.MaxLength = 9
        Me.T102.Name = "T102"
        Me.T102.Size = New System.Drawing.Size(28, 13)
        Me.T102.TabIndex = 0
        '
        'P101
        '
        Me.P101.BackColor = System.Drawing.Color.DarkGray
        Me.P101.Controls.Add(Me.T101)
        Me.P101.Location = New System.Drawing.Point(223, 29)
        Me.P101.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.P101.Name = "P101"
        Me.P101.Size = New System.Drawing.Size(100, 15)
        Me.P101.TabIndex = 1
        '
        'T101
        '
        Me.T101.BackColor = System.Drawing.Color.White
        Me.T101.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T101.ForeColor = System.Drawing.Color.Black
        Me.T101.Location = New System.Drawing.Point(1, 1)
        Me.T101.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.T101.MaxLength = 9
        Me.T101.Name = "T101"
        Me.T101.Size = New System.Drawing.Size(28, 13)
        Me.T101.TabIndex = 0
        '
        'L112
        '
        Me.L112.AutoSize = True
        Me.L112.Location = New System.Drawing.Point(24, 311)
        Me.L112.Name = "L112"
        Me.L112.Size = New System.Drawing.Size(137, 17)
        Me.L112.TabIndex = 20
        Me.L112.Text = "Dezimaltrennzeichen '?'"
        Me.L112.UseVisualStyleBackColor = True
        '
        'L111
        '
        Me.L111.AutoSize = True
        Me.L111.Location = New System.Drawing.Point(24, 288)
        Me.L111.Name = "L111"
        Me.L111.Size = New System.Drawing.Size(134, 17)
        Me.L111.TabIndex = 19
        Me.L111.Text = "Dezimaltrennzeichen '.'"
        Me.L111.UseVisualStyleBackColor = True
        '
        'L110
        '
        Me.L110.AutoSize = True
        Me.L110.Location = New System.Drawing.Point(24, 245)
        Me.L110.Name = "L110"
        Me.L110.Size = New System.Drawing.Size(153, 17)
        Me.L110.TabIndex = 18
        Me.L110.Text = "Kommentar in Mengenzeile"
        Me.L110.UseVisualStyleBackColor = True
        '
        'L109
        '
        Me.L109.AutoSize = True
        Me.L109.Location = New System.Drawing.Point(24, 222)
        Me.L109.Name = "L109"
        Me.L109.Size = New System.Drawing.Size(79, 17)
        Me.L109.TabIndex = 16
        Me.L109.Text = "Kommentar"
        Me.L109.UseVisualStyleBackColor = True
        '
        'L108
        '
        Me.L108.AutoSize = True
        Me.L108.Location = New System.Drawing.Point(24, 199)
        Me.L108.Name = "L108"
        Me.L108.Size = New System.Drawing.Size(83, 17)
        Me.L108.TabIndex = 14
        Me.L108.Text = "Wert Formel"
        Me.L108.UseVisualStyleBackColor = True
        '
        'L107
        '
        Me.L107.AutoSize = True
        Me.L107.Location = New System.Drawing.Point(24, 176)
        Me.L107.Name = "L107"
        Me.L107.Size = New System.Drawing.Size(101, 17)
        Me.L107.TabIndex = 12
        Me.L107.Text = "Funktion Formel"
        Me.L107.UseVisualStyleBackColor = True
        '
        'L106
        '
        Me.L106.AutoSize = True
        Me.L106.Location = New System.Drawing.Point(24, 153)
        Me.L106.Name = "L106"
        Me.L106.Size = New System.Drawing.Size(92, 17)
        Me.L106.TabIndex = 10
        Me.L106.Text = "Funktion Filter"
        Me.L106.UseVisualStyleBackColor = True
        '
        'L105
        '
        Me.L105.AutoSize = True
        Me.L105.Location = New System.Drawing.Point(24, 130)
        Me.L105.Name = "L105"
        Me.L105.Size = New System.Drawing.Size(79, 17)
        Me.L105.TabIndex = 8
        Me.L105.Text = "Name Filter"
        Me.L105.UseVisualStyleBackColor = True
        '
        'L104
        '
        Me.L104.AutoSize = True
        Me.L104.Location = New System.Drawing.Point(24, 107)
        Me.L104.Name = "L104"
        Me.L104.Size = New System.Drawing.Size(70, 17)
        Me.L104.TabIndex = 6
        Me.L104.Text = "Name LV"
        Me.L104.UseVisualStyleBackColor = True
        '
        'L103
        '
        Me.L103.AutoSize = True
        Me.L103.Location = New System.Drawing.Point(24, 84)
        Me.L103.Name = "L103"
        Me.L103.Size = New System.Drawing.Size(90, 17)
        Me.L103.TabIndex = 4
        Me.L103.Text = "Name Projekt"
        Me.L103.UseVisualStyleBackColor = True
        '
        'L102
        '
        Me.L102.AutoSize = True
        Me.L102.Location = New System.Drawing.Point(24, 61)
        Me.L102.Name = "L102"
        Me.L102.Size = New System.Drawing.Size(121, 17)
        Me.L102.TabIndex = 2
        Me.L102.Text = "Nur Gesamtsummen"
        Me.L102.UseVisualStyleBackColor = True
        '
        'L101
        '
        Me.L101.AutoSize = True
        Me.L101.Location = New System.Drawing.Point(30, 31)
        Me.L101.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.L101.Name = "L101"
        Me.L101.Size = New System.Drawing.Size(37, 13)
        Me.L101.TabIndex = 65
        Me.L101.Text = "Blattnr"
        '
        'Form_GAEBexport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(525, 481)
        Me.ControlBox = False
        Me.Controls.Add(Me.pan1)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.ButOk)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.FilterLinie)
        Me.Controls.Add(Me.FilterHG)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_GAEBexport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan1.ResumeLayout(False)
        Me.pan1.PerformLayout()
        Me.P109.ResumeLayout(False)
        Me.P109.PerformLayout()
        Me.P108.ResumeLayout(False)
        Me.P108.PerformLayout()
        Me.P107.ResumeLayout(False)
        Me.P107.PerformLayout()
        Me.P106.ResumeLayout(False)
        Me.P106.PerformLayout()
        Me.P105.ResumeLayout(False)
        Me.P105.PerformLayout()
        Me.P104.ResumeLayout(False)
        Me.P104.PerformLayout()
        Me.P103.ResumeLayout(False)
        Me.P103.PerformLayout()
        Me.P102.ResumeLayout(False)
        Me.P102.PerformLayout()
        Me.P101.ResumeLayout(False)
        Me.P101.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTipInfo As ToolTip
    Friend WithEvents FilterHG As PictureBox
    Friend WithEvents FilterLinie As PictureBox
    Friend WithEvents ButCancel As Button
    Friend WithEvents ButOk As Button
    Friend WithEvents Header As PictureBox
    Friend WithEvents HeaderLabel As Label
    Friend WithEvents pan1 As Panel
    Friend WithEvents L116 As CheckBox
    Friend WithEvents L115 As CheckBox
    Friend WithEvents L114 As CheckBox
    Friend WithEvents L113 As CheckBox
    Friend WithEvents P109 As Panel
    Friend WithEvents T109 As TextBox
    Friend WithEvents P108 As Panel
    Friend WithEvents T108 As TextBox
    Friend WithEvents P107 As Panel
    Friend WithEvents T107 As TextBox
    Friend WithEvents P106 As Panel
    Friend WithEvents T106 As TextBox
    Friend WithEvents P105 As Panel
    Friend WithEvents T105 As TextBox
    Friend WithEvents P104 As Panel
    Friend WithEvents T104 As TextBox
    Friend WithEvents P103 As Panel
    Friend WithEvents T103 As TextBox
    Friend WithEvents P102 As Panel
    Friend WithEvents T102 As TextBox
    Friend WithEvents P101 As Panel
    Friend WithEvents T101 As TextBox
    Friend WithEvents L112 As CheckBox
    Friend WithEvents L111 As CheckBox
    Friend WithEvents L110 As CheckBox
    Friend WithEvents L109 As CheckBox
    Friend WithEvents L108 As CheckBox
    Friend WithEvents L107 As CheckBox
    Friend WithEvents L106 As CheckBox
    Friend WithEvents L105 As CheckBox
    Friend WithEvents L104 As CheckBox
    Friend WithEvents L103 As CheckBox
    Friend WithEvents L102 As CheckBox
    Friend WithEvents L101 As Label
End Class
