<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_MultiEdit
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
        Me.FilterCancel = New System.Windows.Forms.Button()
        Me.B_Clear = New System.Windows.Forms.Button()
        Me.B_Check = New System.Windows.Forms.Button()
        Me.B_Save = New System.Windows.Forms.Button()
        Me.B_Del = New System.Windows.Forms.Button()
        Me.B_Ren = New System.Windows.Forms.Button()
        Me.B_AllplanParent = New System.Windows.Forms.CheckBox()
        Me.B_AllplanRoom = New System.Windows.Forms.CheckBox()
        Me.B_AllplanBauteilID = New System.Windows.Forms.CheckBox()
        Me.B_AllplanChild = New System.Windows.Forms.CheckBox()
        Me.B_AllplanWall = New System.Windows.Forms.CheckBox()
        Me.FilterOk = New System.Windows.Forms.Button()
        Me.FilterHG = New System.Windows.Forms.PictureBox()
        Me.FilterLinie = New System.Windows.Forms.PictureBox()
        Me.Allg_SpaltenLabel = New System.Windows.Forms.Label()
        Me.Allg_Spalten = New System.Windows.Forms.ComboBox()
        Me.Allg_Funktion = New System.Windows.Forms.ComboBox()
        Me.Allg_FunktionLabel = New System.Windows.Forms.Label()
        Me.Allg_TrennerLabel = New System.Windows.Forms.Label()
        Me.Allg_FormelLabel = New System.Windows.Forms.Label()
        Me.Allg_Formel = New System.Windows.Forms.TextBox()
        Me.Info = New System.Windows.Forms.Label()
        Me.S1 = New System.Windows.Forms.ListBox()
        Me.S2 = New System.Windows.Forms.ListBox()
        Me.S3 = New System.Windows.Forms.ListBox()
        Me.FilterList = New System.Windows.Forms.TreeView()
        Me.Allg_ListeLabel = New System.Windows.Forms.Label()
        Me.Allg_FormelP = New System.Windows.Forms.Panel()
        Me.InfoP = New System.Windows.Forms.Panel()
        Me.FilterListP = New System.Windows.Forms.Panel()
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.Allg_Vorschlag = New System.Windows.Forms.ComboBox()
        Me.Allg_VorschlagLabel = New System.Windows.Forms.Label()
        Me.Allg_VorschlagLayer = New System.Windows.Forms.Button()
        Me.S4 = New System.Windows.Forms.ListBox()
        Me.S5 = New System.Windows.Forms.ListBox()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Allg_FormelP.SuspendLayout()
        Me.InfoP.SuspendLayout()
        Me.FilterListP.SuspendLayout()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FilterCancel
        '
        Me.FilterCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FilterCancel.BackgroundImage = My.Resources.Res_Images.Close
        Me.FilterCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FilterCancel.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.FilterCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilterCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterCancel.Location = New System.Drawing.Point(685, 334)
        Me.FilterCancel.Name = "FilterCancel"
        Me.FilterCancel.Size = New System.Drawing.Size(36, 25)
        Me.FilterCancel.TabIndex = 109
        Me.FilterCancel.TabStop = False
        Me.FilterCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterCancel, "Dialog schließen")
        Me.FilterCancel.UseVisualStyleBackColor = True
        '
        'B_Clear
        '
        Me.B_Clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Clear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.B_Clear.BackgroundImage = My.Resources.Res_Images.TableClear
        Me.B_Clear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.B_Clear.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.B_Clear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Clear.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Clear.Location = New System.Drawing.Point(27, 150)
        Me.B_Clear.Name = "B_Clear"
        Me.B_Clear.Size = New System.Drawing.Size(36, 25)
        Me.B_Clear.TabIndex = 42
        Me.B_Clear.TabStop = False
        Me.B_Clear.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.B_Clear, "Formelzeile leeren")
        Me.B_Clear.UseVisualStyleBackColor = True
        '
        'B_Check
        '
        Me.B_Check.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Check.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.B_Check.BackgroundImage = My.Resources.Res_Images.TableCheck
        Me.B_Check.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.B_Check.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.B_Check.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Check.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Check.Location = New System.Drawing.Point(27, 181)
        Me.B_Check.Name = "B_Check"
        Me.B_Check.Size = New System.Drawing.Size(36, 25)
        Me.B_Check.TabIndex = 43
        Me.B_Check.TabStop = False
        Me.B_Check.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.B_Check, "Formelstring prüfen")
        Me.B_Check.UseVisualStyleBackColor = True
        '
        'B_Save
        '
        Me.B_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_Save.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.B_Save.BackgroundImage = My.Resources.Res_Images.TableAddPas
        Me.B_Save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.B_Save.Enabled = False
        Me.B_Save.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.B_Save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Save.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Save.Location = New System.Drawing.Point(6, 337)
        Me.B_Save.Name = "B_Save"
        Me.B_Save.Size = New System.Drawing.Size(36, 25)
        Me.B_Save.TabIndex = 101
        Me.B_Save.TabStop = False
        Me.B_Save.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.B_Save, "Knoten speichern")
        Me.B_Save.UseVisualStyleBackColor = True
        '
        'B_Del
        '
        Me.B_Del.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_Del.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.B_Del.BackgroundImage = My.Resources.Res_Images.TableDelPas
        Me.B_Del.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.B_Del.Enabled = False
        Me.B_Del.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.B_Del.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Del.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Del.Location = New System.Drawing.Point(48, 337)
        Me.B_Del.Name = "B_Del"
        Me.B_Del.Size = New System.Drawing.Size(36, 25)
        Me.B_Del.TabIndex = 102
        Me.B_Del.TabStop = False
        Me.B_Del.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.B_Del, "Ausgewählten Knoten löschen")
        Me.B_Del.UseVisualStyleBackColor = True
        '
        'B_Ren
        '
        Me.B_Ren.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas
        Me.B_Ren.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.B_Ren.Enabled = False
        Me.B_Ren.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.B_Ren.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Ren.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Ren.Location = New System.Drawing.Point(90, 287)
        Me.B_Ren.Name = "B_Ren"
        Me.B_Ren.Size = New System.Drawing.Size(36, 25)
        Me.B_Ren.TabIndex = 48
        Me.B_Ren.TabStop = False
        Me.B_Ren.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.B_Ren, "Ausgewählten Knoten umbenennen")
        Me.B_Ren.UseVisualStyleBackColor = True
        '
        'B_AllplanParent
        '
        Me.B_AllplanParent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_AllplanParent.AutoSize = True
        Me.B_AllplanParent.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_AllplanParent.Location = New System.Drawing.Point(211, 342)
        Me.B_AllplanParent.Name = "B_AllplanParent"
        Me.B_AllplanParent.Size = New System.Drawing.Size(94, 17)
        Me.B_AllplanParent.TabIndex = 104
        Me.B_AllplanParent.Text = "Allplan_Parent"
        Me.ToolTipInfo.SetToolTip(Me.B_AllplanParent, "Ergebnisse an Allplan_Parent Objekte übertragen")
        Me.B_AllplanParent.UseVisualStyleBackColor = False
        '
        'B_AllplanRoom
        '
        Me.B_AllplanRoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_AllplanRoom.AutoSize = True
        Me.B_AllplanRoom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_AllplanRoom.Location = New System.Drawing.Point(313, 342)
        Me.B_AllplanRoom.Name = "B_AllplanRoom"
        Me.B_AllplanRoom.Size = New System.Drawing.Size(91, 17)
        Me.B_AllplanRoom.TabIndex = 105
        Me.B_AllplanRoom.Text = "Allplan_Raum"
        Me.ToolTipInfo.SetToolTip(Me.B_AllplanRoom, "Ergebnisse an Allplan_Raum Objekte übertragen")
        Me.B_AllplanRoom.UseVisualStyleBackColor = False
        '
        'B_AllplanBauteilID
        '
        Me.B_AllplanBauteilID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_AllplanBauteilID.AutoSize = True
        Me.B_AllplanBauteilID.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_AllplanBauteilID.Checked = True
        Me.B_AllplanBauteilID.CheckState = System.Windows.Forms.CheckState.Checked
        Me.B_AllplanBauteilID.Location = New System.Drawing.Point(99, 342)
        Me.B_AllplanBauteilID.Name = "B_AllplanBauteilID"
        Me.B_AllplanBauteilID.Size = New System.Drawing.Size(106, 17)
        Me.B_AllplanBauteilID.TabIndex = 103
        Me.B_AllplanBauteilID.Text = "Allplan_BauteilID"
        Me.ToolTipInfo.SetToolTip(Me.B_AllplanBauteilID, "Ergebnisse an Allplan_BauteilID Objekte übertragen")
        Me.B_AllplanBauteilID.UseVisualStyleBackColor = False
        '
        'B_AllplanChild
        '
        Me.B_AllplanChild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_AllplanChild.AutoSize = True
        Me.B_AllplanChild.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_AllplanChild.Location = New System.Drawing.Point(533, 342)
        Me.B_AllplanChild.Name = "B_AllplanChild"
        Me.B_AllplanChild.Size = New System.Drawing.Size(86, 17)
        Me.B_AllplanChild.TabIndex = 107
        Me.B_AllplanChild.Text = "Allplan_Child"
        Me.ToolTipInfo.SetToolTip(Me.B_AllplanChild, "Ergebnisse an Allplan_Child Objekte übertragen")
        Me.B_AllplanChild.UseVisualStyleBackColor = False
        '
        'B_AllplanWall
        '
        Me.B_AllplanWall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_AllplanWall.AutoSize = True
        Me.B_AllplanWall.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_AllplanWall.Location = New System.Drawing.Point(412, 341)
        Me.B_AllplanWall.Name = "B_AllplanWall"
        Me.B_AllplanWall.Size = New System.Drawing.Size(92, 17)
        Me.B_AllplanWall.TabIndex = 106
        Me.B_AllplanWall.Text = "Allplan_Wand"
        Me.ToolTipInfo.SetToolTip(Me.B_AllplanWall, "Ergebnisse an Allplan_Wand Objekte übertragen")
        Me.B_AllplanWall.UseVisualStyleBackColor = False
        '
        'FilterOk
        '
        Me.FilterOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FilterOk.BackgroundImage = My.Resources.Res_Images.saveACT
        Me.FilterOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FilterOk.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.FilterOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilterOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterOk.Location = New System.Drawing.Point(643, 337)
        Me.FilterOk.Name = "FilterOk"
        Me.FilterOk.Size = New System.Drawing.Size(36, 25)
        Me.FilterOk.TabIndex = 108
        Me.FilterOk.TabStop = False
        Me.FilterOk.Text = " "
        Me.FilterOk.UseVisualStyleBackColor = True
        '
        'FilterHG
        '
        Me.FilterHG.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FilterHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterHG.Location = New System.Drawing.Point(0, 323)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(713, 40)
        Me.FilterHG.TabIndex = 3
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 313)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(713, 10)
        Me.FilterLinie.TabIndex = 25
        Me.FilterLinie.TabStop = False
        '
        'Allg_SpaltenLabel
        '
        Me.Allg_SpaltenLabel.AutoSize = True
        Me.Allg_SpaltenLabel.Location = New System.Drawing.Point(25, 22)
        Me.Allg_SpaltenLabel.Name = "Allg_SpaltenLabel"
        Me.Allg_SpaltenLabel.Size = New System.Drawing.Size(43, 13)
        Me.Allg_SpaltenLabel.TabIndex = 28
        Me.Allg_SpaltenLabel.Text = "Spalten"
        '
        'Allg_Spalten
        '
        Me.Allg_Spalten.BackColor = System.Drawing.Color.White
        Me.Allg_Spalten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Allg_Spalten.ForeColor = System.Drawing.Color.Black
        Me.Allg_Spalten.FormattingEnabled = True
        Me.Allg_Spalten.Location = New System.Drawing.Point(28, 48)
        Me.Allg_Spalten.Name = "Allg_Spalten"
        Me.Allg_Spalten.Size = New System.Drawing.Size(150, 21)
        Me.Allg_Spalten.Sorted = True
        Me.Allg_Spalten.TabIndex = 1
        Me.Allg_Spalten.TabStop = False
        '
        'Allg_Funktion
        '
        Me.Allg_Funktion.BackColor = System.Drawing.Color.White
        Me.Allg_Funktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Allg_Funktion.ForeColor = System.Drawing.Color.Black
        Me.Allg_Funktion.FormattingEnabled = True
        Me.Allg_Funktion.Location = New System.Drawing.Point(439, 48)
        Me.Allg_Funktion.Name = "Allg_Funktion"
        Me.Allg_Funktion.Size = New System.Drawing.Size(150, 21)
        Me.Allg_Funktion.TabIndex = 3
        Me.Allg_Funktion.TabStop = False
        '
        'Allg_FunktionLabel
        '
        Me.Allg_FunktionLabel.AutoSize = True
        Me.Allg_FunktionLabel.Location = New System.Drawing.Point(436, 24)
        Me.Allg_FunktionLabel.Name = "Allg_FunktionLabel"
        Me.Allg_FunktionLabel.Size = New System.Drawing.Size(60, 13)
        Me.Allg_FunktionLabel.TabIndex = 30
        Me.Allg_FunktionLabel.Text = "Funktionen"
        '
        'Allg_TrennerLabel
        '
        Me.Allg_TrennerLabel.AutoSize = True
        Me.Allg_TrennerLabel.Location = New System.Drawing.Point(304, 72)
        Me.Allg_TrennerLabel.Name = "Allg_TrennerLabel"
        Me.Allg_TrennerLabel.Size = New System.Drawing.Size(96, 13)
        Me.Allg_TrennerLabel.TabIndex = 33
        Me.Allg_TrennerLabel.Text = "Listentrennzeichen"
        Me.Allg_TrennerLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Allg_FormelLabel
        '
        Me.Allg_FormelLabel.AutoSize = True
        Me.Allg_FormelLabel.Location = New System.Drawing.Point(25, 72)
        Me.Allg_FormelLabel.Name = "Allg_FormelLabel"
        Me.Allg_FormelLabel.Size = New System.Drawing.Size(38, 13)
        Me.Allg_FormelLabel.TabIndex = 32
        Me.Allg_FormelLabel.Text = "Formel"
        '
        'Allg_Formel
        '
        Me.Allg_Formel.BackColor = System.Drawing.Color.White
        Me.Allg_Formel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_Formel.ForeColor = System.Drawing.Color.Black
        Me.Allg_Formel.Location = New System.Drawing.Point(1, 1)
        Me.Allg_Formel.Name = "Allg_Formel"
        Me.Allg_Formel.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Allg_Formel.Size = New System.Drawing.Size(195, 13)
        Me.Allg_Formel.TabIndex = 34
        '
        'Info
        '
        Me.Info.BackColor = System.Drawing.Color.White
        Me.Info.ForeColor = System.Drawing.Color.Black
        Me.Info.Location = New System.Drawing.Point(34, 10)
        Me.Info.Name = "Info"
        Me.Info.Size = New System.Drawing.Size(101, 20)
        Me.Info.TabIndex = 35
        '
        'S1
        '
        Me.S1.FormattingEnabled = True
        Me.S1.Location = New System.Drawing.Point(393, 161)
        Me.S1.Name = "S1"
        Me.S1.Size = New System.Drawing.Size(31, 95)
        Me.S1.TabIndex = 36
        Me.S1.Visible = False
        '
        'S2
        '
        Me.S2.BackColor = System.Drawing.Color.Honeydew
        Me.S2.FormattingEnabled = True
        Me.S2.Location = New System.Drawing.Point(435, 150)
        Me.S2.Name = "S2"
        Me.S2.Size = New System.Drawing.Size(31, 95)
        Me.S2.TabIndex = 37
        Me.S2.Visible = False
        '
        'S3
        '
        Me.S3.FormattingEnabled = True
        Me.S3.Location = New System.Drawing.Point(472, 161)
        Me.S3.Name = "S3"
        Me.S3.Size = New System.Drawing.Size(31, 95)
        Me.S3.TabIndex = 38
        Me.S3.Visible = False
        '
        'FilterList
        '
        Me.FilterList.AllowDrop = True
        Me.FilterList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FilterList.Location = New System.Drawing.Point(3, 13)
        Me.FilterList.Name = "FilterList"
        Me.FilterList.ShowNodeToolTips = True
        Me.FilterList.ShowRootLines = False
        Me.FilterList.Size = New System.Drawing.Size(148, 37)
        Me.FilterList.TabIndex = 39
        Me.FilterList.TabStop = False
        '
        'Allg_ListeLabel
        '
        Me.Allg_ListeLabel.AutoSize = True
        Me.Allg_ListeLabel.Location = New System.Drawing.Point(25, 216)
        Me.Allg_ListeLabel.Name = "Allg_ListeLabel"
        Me.Allg_ListeLabel.Size = New System.Drawing.Size(76, 13)
        Me.Allg_ListeLabel.TabIndex = 40
        Me.Allg_ListeLabel.Text = "Formeleinträge"
        '
        'Allg_FormelP
        '
        Me.Allg_FormelP.BackColor = System.Drawing.Color.Silver
        Me.Allg_FormelP.Controls.Add(Me.Allg_Formel)
        Me.Allg_FormelP.Location = New System.Drawing.Point(28, 88)
        Me.Allg_FormelP.Name = "Allg_FormelP"
        Me.Allg_FormelP.Size = New System.Drawing.Size(298, 49)
        Me.Allg_FormelP.TabIndex = 41
        '
        'InfoP
        '
        Me.InfoP.BackColor = System.Drawing.Color.Silver
        Me.InfoP.Controls.Add(Me.Info)
        Me.InfoP.Location = New System.Drawing.Point(70, 150)
        Me.InfoP.Name = "InfoP"
        Me.InfoP.Size = New System.Drawing.Size(298, 49)
        Me.InfoP.TabIndex = 44
        '
        'FilterListP
        '
        Me.FilterListP.BackColor = System.Drawing.Color.Silver
        Me.FilterListP.Controls.Add(Me.FilterList)
        Me.FilterListP.Location = New System.Drawing.Point(29, 232)
        Me.FilterListP.Name = "FilterListP"
        Me.FilterListP.Size = New System.Drawing.Size(162, 71)
        Me.FilterListP.TabIndex = 45
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(713, 21)
        Me.Header.TabIndex = 50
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
        Me.HeaderLabel.Size = New System.Drawing.Size(290, 13)
        Me.HeaderLabel.TabIndex = 51
        Me.HeaderLabel.Text = "MultiEdit"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Allg_Vorschlag
        '
        Me.Allg_Vorschlag.BackColor = System.Drawing.Color.White
        Me.Allg_Vorschlag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Allg_Vorschlag.ForeColor = System.Drawing.Color.Black
        Me.Allg_Vorschlag.FormattingEnabled = True
        Me.Allg_Vorschlag.Location = New System.Drawing.Point(238, 48)
        Me.Allg_Vorschlag.Name = "Allg_Vorschlag"
        Me.Allg_Vorschlag.Size = New System.Drawing.Size(150, 21)
        Me.Allg_Vorschlag.TabIndex = 2
        Me.Allg_Vorschlag.TabStop = False
        '
        'Allg_VorschlagLabel
        '
        Me.Allg_VorschlagLabel.AutoSize = True
        Me.Allg_VorschlagLabel.Location = New System.Drawing.Point(235, 24)
        Me.Allg_VorschlagLabel.Name = "Allg_VorschlagLabel"
        Me.Allg_VorschlagLabel.Size = New System.Drawing.Size(85, 13)
        Me.Allg_VorschlagLabel.TabIndex = 52
        Me.Allg_VorschlagLabel.Text = "Vorschlagswerte"
        '
        'Allg_VorschlagLayer
        '
        Me.Allg_VorschlagLayer.Location = New System.Drawing.Point(435, 80)
        Me.Allg_VorschlagLayer.Name = "Allg_VorschlagLayer"
        Me.Allg_VorschlagLayer.Size = New System.Drawing.Size(154, 22)
        Me.Allg_VorschlagLayer.TabIndex = 4
        Me.Allg_VorschlagLayer.TabStop = False
        Me.Allg_VorschlagLayer.UseVisualStyleBackColor = True
        '
        'S4
        '
        Me.S4.BackColor = System.Drawing.Color.Honeydew
        Me.S4.FormattingEnabled = True
        Me.S4.Location = New System.Drawing.Point(509, 150)
        Me.S4.Name = "S4"
        Me.S4.Size = New System.Drawing.Size(31, 95)
        Me.S4.TabIndex = 57
        Me.S4.Visible = False
        '
        'S5
        '
        Me.S5.FormattingEnabled = True
        Me.S5.Location = New System.Drawing.Point(546, 161)
        Me.S5.Name = "S5"
        Me.S5.Size = New System.Drawing.Size(31, 95)
        Me.S5.TabIndex = 110
        Me.S5.Visible = False
        '
        'Form_MultiEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(713, 363)
        Me.ControlBox = False
        Me.Controls.Add(Me.S5)
        Me.Controls.Add(Me.B_AllplanWall)
        Me.Controls.Add(Me.S4)
        Me.Controls.Add(Me.FilterOk)
        Me.Controls.Add(Me.FilterCancel)
        Me.Controls.Add(Me.B_AllplanChild)
        Me.Controls.Add(Me.B_AllplanRoom)
        Me.Controls.Add(Me.B_AllplanParent)
        Me.Controls.Add(Me.B_AllplanBauteilID)
        Me.Controls.Add(Me.Allg_VorschlagLayer)
        Me.Controls.Add(Me.Allg_Vorschlag)
        Me.Controls.Add(Me.Allg_VorschlagLabel)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.B_Ren)
        Me.Controls.Add(Me.B_Del)
        Me.Controls.Add(Me.B_Save)
        Me.Controls.Add(Me.FilterListP)
        Me.Controls.Add(Me.InfoP)
        Me.Controls.Add(Me.B_Check)
        Me.Controls.Add(Me.B_Clear)
        Me.Controls.Add(Me.Allg_FormelP)
        Me.Controls.Add(Me.Allg_ListeLabel)
        Me.Controls.Add(Me.S3)
        Me.Controls.Add(Me.S2)
        Me.Controls.Add(Me.S1)
        Me.Controls.Add(Me.Allg_TrennerLabel)
        Me.Controls.Add(Me.Allg_FormelLabel)
        Me.Controls.Add(Me.Allg_Funktion)
        Me.Controls.Add(Me.Allg_FunktionLabel)
        Me.Controls.Add(Me.Allg_Spalten)
        Me.Controls.Add(Me.Allg_SpaltenLabel)
        Me.Controls.Add(Me.FilterLinie)
        Me.Controls.Add(Me.FilterHG)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_MultiEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Allg_FormelP.ResumeLayout(False)
        Me.Allg_FormelP.PerformLayout()
        Me.InfoP.ResumeLayout(False)
        Me.FilterListP.ResumeLayout(False)
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents FilterCancel As System.Windows.Forms.Button
    Friend WithEvents Allg_SpaltenLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_Spalten As System.Windows.Forms.ComboBox
    Friend WithEvents Allg_Funktion As System.Windows.Forms.ComboBox
    Friend WithEvents Allg_FunktionLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_TrennerLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_FormelLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_Formel As System.Windows.Forms.TextBox
    Friend WithEvents Info As System.Windows.Forms.Label
    Friend WithEvents S1 As System.Windows.Forms.ListBox
    Friend WithEvents S2 As System.Windows.Forms.ListBox
    Friend WithEvents S3 As System.Windows.Forms.ListBox
    Friend WithEvents FilterList As System.Windows.Forms.TreeView
    Friend WithEvents Allg_ListeLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_FormelP As System.Windows.Forms.Panel
    Friend WithEvents B_Clear As System.Windows.Forms.Button
    Friend WithEvents B_Check As System.Windows.Forms.Button
    Friend WithEvents InfoP As System.Windows.Forms.Panel
    Friend WithEvents FilterListP As System.Windows.Forms.Panel
    Friend WithEvents B_Save As System.Windows.Forms.Button
    Friend WithEvents B_Del As System.Windows.Forms.Button
    Friend WithEvents B_Ren As System.Windows.Forms.Button
    Friend WithEvents FilterOk As System.Windows.Forms.Button
    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_Vorschlag As System.Windows.Forms.ComboBox
    Friend WithEvents Allg_VorschlagLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_VorschlagLayer As System.Windows.Forms.Button
    Friend WithEvents B_AllplanParent As System.Windows.Forms.CheckBox
    Friend WithEvents B_AllplanRoom As System.Windows.Forms.CheckBox
    Friend WithEvents B_AllplanBauteilID As System.Windows.Forms.CheckBox
    Friend WithEvents B_AllplanChild As System.Windows.Forms.CheckBox
    Friend WithEvents S4 As System.Windows.Forms.ListBox
    Friend WithEvents B_AllplanWall As System.Windows.Forms.CheckBox
    Friend WithEvents S5 As System.Windows.Forms.ListBox
End Class
