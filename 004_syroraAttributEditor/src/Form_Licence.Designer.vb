Partial Class Form_Licence
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Licence))
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.But_Close = New System.Windows.Forms.Button()
        Me.But_Save = New System.Windows.Forms.Button()
        Me.But_PfadPRG = New System.Windows.Forms.Button()
        Me.But_PfadDATA = New System.Windows.Forms.Button()
        Me.But_Clip = New System.Windows.Forms.Button()
        Me.But_AttribDef = New System.Windows.Forms.Button()
        Me.LicClip = New System.Windows.Forms.Button()
        Me.SN_Serv = New System.Windows.Forms.Button()
        Me.SN_Loc = New System.Windows.Forms.Button()
        Me.SN_ServTMP = New System.Windows.Forms.Button()
        Me.LizenzHG = New System.Windows.Forms.PictureBox()
        Me.LizenzLinie = New System.Windows.Forms.PictureBox()
        Me.aLB1 = New System.Windows.Forms.Label()
        Me.aLB3 = New System.Windows.Forms.Label()
        Me.aLB4 = New System.Windows.Forms.Label()
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.aLB2 = New System.Windows.Forms.Label()
        Me.syrora = New System.Windows.Forms.Panel()
        Me.SERV_Path = New System.Windows.Forms.Button()
        Me.LicSERV_GAEB = New System.Windows.Forms.Button()
        Me.LicSERV_AE = New System.Windows.Forms.Button()
        Me.LicAP_GAEB = New System.Windows.Forms.Button()
        Me.LicAP_AE = New System.Windows.Forms.Button()
        Me.SERV_GAEB = New System.Windows.Forms.Label()
        Me.AP_GAEB = New System.Windows.Forms.Label()
        Me.bLX3 = New System.Windows.Forms.Label()
        Me.aLX3 = New System.Windows.Forms.Label()
        Me.aLB_SERV = New System.Windows.Forms.Label()
        Me.GAEBap_L = New System.Windows.Forms.Label()
        Me.GAEBserv_L = New System.Windows.Forms.Label()
        Me.all_HTML = New System.Windows.Forms.Label()
        Me.all_Email = New System.Windows.Forms.Label()
        Me.all_Anschrift = New System.Windows.Forms.Label()
        Me.all_Support = New System.Windows.Forms.Label()
        Me.aLB5 = New System.Windows.Forms.Label()
        Me.SERV_AE = New System.Windows.Forms.Label()
        Me.AP_AE = New System.Windows.Forms.Label()
        Me.bLB3 = New System.Windows.Forms.Label()
        Me.bLB1 = New System.Windows.Forms.Label()
        Me.aLB_AP = New System.Windows.Forms.Label()
        Me.AllplanAT = New System.Windows.Forms.Panel()
        Me.at_CalcL = New System.Windows.Forms.Label()
        Me.at_Date2L = New System.Windows.Forms.Label()
        Me.at_DBML = New System.Windows.Forms.Label()
        Me.at_Kname2L = New System.Windows.Forms.Label()
        Me.at_Knr2L = New System.Windows.Forms.Label()
        Me.at_CAL = New System.Windows.Forms.Label()
        Me.at_SN1 = New System.Windows.Forms.Label()
        Me.cLB4a = New System.Windows.Forms.Label()
        Me.cLB10 = New System.Windows.Forms.Label()
        Me.at_DBM = New System.Windows.Forms.Label()
        Me.at_Date2 = New System.Windows.Forms.Label()
        Me.at_Kname2 = New System.Windows.Forms.Label()
        Me.at_Knr2 = New System.Windows.Forms.Label()
        Me.at_WP1 = New System.Windows.Forms.Label()
        Me.AT_HTML = New System.Windows.Forms.Label()
        Me.AT_Email = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AT_Anschift = New System.Windows.Forms.Label()
        Me.cLB11 = New System.Windows.Forms.Label()
        Me.cLB5 = New System.Windows.Forms.Label()
        Me.at_Date1 = New System.Windows.Forms.Label()
        Me.cLB1 = New System.Windows.Forms.Label()
        Me.at_Kname1 = New System.Windows.Forms.Label()
        Me.cLB4 = New System.Windows.Forms.Label()
        Me.cLB3 = New System.Windows.Forms.Label()
        Me.at_Knr1 = New System.Windows.Forms.Label()
        Me.cLB2 = New System.Windows.Forms.Label()
        Me.cLB0 = New System.Windows.Forms.Label()
        Me.d5_hg = New System.Windows.Forms.Panel()
        Me.FC = New System.Windows.Forms.TextBox()
        Me.Version = New System.Windows.Forms.Label()
        Me.AllplanDEU = New System.Windows.Forms.Panel()
        Me.DEU_Status = New System.Windows.Forms.Label()
        Me.eLB3 = New System.Windows.Forms.Label()
        Me.fLB2_hg = New System.Windows.Forms.Panel()
        Me.fLB2 = New System.Windows.Forms.TextBox()
        Me.DEU_HTML = New System.Windows.Forms.Label()
        Me.DEU_Email = New System.Windows.Forms.Label()
        Me.DEU_Anschift = New System.Windows.Forms.Label()
        Me.eLB4 = New System.Windows.Forms.Label()
        Me.fLB1 = New System.Windows.Forms.Label()
        Me.eLB0 = New System.Windows.Forms.Label()
        Me.eLB2 = New System.Windows.Forms.Label()
        Me.eLB1 = New System.Windows.Forms.Label()
        Me.BrowseLic = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.LizenzHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LizenzLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.syrora.SuspendLayout()
        Me.AllplanAT.SuspendLayout()
        Me.d5_hg.SuspendLayout()
        Me.AllplanDEU.SuspendLayout()
        Me.fLB2_hg.SuspendLayout()
        Me.SuspendLayout()
        '
        'But_Close
        '
        Me.But_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.But_Close.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_Close.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.Close
        Me.But_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_Close.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Close.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Close.Location = New System.Drawing.Point(1061, 402)
        Me.But_Close.Name = "But_Close"
        Me.But_Close.Size = New System.Drawing.Size(36, 25)
        Me.But_Close.TabIndex = 1
        Me.But_Close.TabStop = False
        Me.But_Close.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_Close, "Dialog schließen")
        Me.But_Close.UseVisualStyleBackColor = True
        '
        'But_Save
        '
        Me.But_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.But_Save.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_Save.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.savePAS
        Me.But_Save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_Save.Enabled = False
        Me.But_Save.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_Save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Save.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Save.Location = New System.Drawing.Point(1016, 402)
        Me.But_Save.Name = "But_Save"
        Me.But_Save.Size = New System.Drawing.Size(36, 25)
        Me.But_Save.TabIndex = 2
        Me.But_Save.TabStop = False
        Me.But_Save.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_Save, "Lizenz speichern")
        Me.But_Save.UseVisualStyleBackColor = True
        '
        'But_PfadPRG
        '
        Me.But_PfadPRG.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.But_PfadPRG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_PfadPRG.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.ExplorerPRG
        Me.But_PfadPRG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_PfadPRG.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_PfadPRG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_PfadPRG.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_PfadPRG.Location = New System.Drawing.Point(17, 402)
        Me.But_PfadPRG.Name = "But_PfadPRG"
        Me.But_PfadPRG.Size = New System.Drawing.Size(36, 25)
        Me.But_PfadPRG.TabIndex = 3
        Me.But_PfadPRG.TabStop = False
        Me.But_PfadPRG.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_PfadPRG, "Windows-Explorer: Programm Pfad")
        Me.But_PfadPRG.UseVisualStyleBackColor = True
        '
        'But_PfadDATA
        '
        Me.But_PfadDATA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.But_PfadDATA.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_PfadDATA.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.ExplorerDATA
        Me.But_PfadDATA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_PfadDATA.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_PfadDATA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_PfadDATA.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_PfadDATA.Location = New System.Drawing.Point(59, 402)
        Me.But_PfadDATA.Name = "But_PfadDATA"
        Me.But_PfadDATA.Size = New System.Drawing.Size(36, 25)
        Me.But_PfadDATA.TabIndex = 4
        Me.But_PfadDATA.TabStop = False
        Me.But_PfadDATA.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_PfadDATA, "Windows-Explorer: Daten Pfad")
        Me.But_PfadDATA.UseVisualStyleBackColor = True
        '
        'But_Clip
        '
        Me.But_Clip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.But_Clip.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_Clip.BackgroundImage = CType(resources.GetObject("But_Clip.BackgroundImage"), System.Drawing.Image)
        Me.But_Clip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_Clip.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_Clip.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_Clip.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Clip.Location = New System.Drawing.Point(98, 402)
        Me.But_Clip.Name = "But_Clip"
        Me.But_Clip.Size = New System.Drawing.Size(36, 25)
        Me.But_Clip.TabIndex = 40
        Me.But_Clip.TabStop = False
        Me.But_Clip.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_Clip, "Informationen in Zwischenablage kopieren")
        Me.But_Clip.UseVisualStyleBackColor = True
        '
        'But_AttribDef
        '
        Me.But_AttribDef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.But_AttribDef.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.But_AttribDef.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.HeadColDEF
        Me.But_AttribDef.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.But_AttribDef.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.But_AttribDef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.But_AttribDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_AttribDef.Location = New System.Drawing.Point(140, 402)
        Me.But_AttribDef.Name = "But_AttribDef"
        Me.But_AttribDef.Size = New System.Drawing.Size(36, 25)
        Me.But_AttribDef.TabIndex = 41
        Me.But_AttribDef.TabStop = False
        Me.But_AttribDef.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.But_AttribDef, "Informationen in Zwischenablage kopieren")
        Me.But_AttribDef.UseVisualStyleBackColor = True
        '
        'LicClip
        '
        Me.LicClip.AutoSize = True
        Me.LicClip.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LicClip.BackgroundImage = CType(resources.GetObject("LicClip.BackgroundImage"), System.Drawing.Image)
        Me.LicClip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.LicClip.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.LicClip.FlatAppearance.BorderSize = 0
        Me.LicClip.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LicClip.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicClip.Location = New System.Drawing.Point(37, 183)
        Me.LicClip.Name = "LicClip"
        Me.LicClip.Size = New System.Drawing.Size(21, 23)
        Me.LicClip.TabIndex = 54
        Me.LicClip.TabStop = False
        Me.LicClip.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.LicClip, "Informationen in Zwischenablage kopieren")
        Me.LicClip.UseVisualStyleBackColor = True
        '
        'SN_Serv
        '
        Me.SN_Serv.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SN_Serv.BackgroundImage = CType(resources.GetObject("SN_Serv.BackgroundImage"), System.Drawing.Image)
        Me.SN_Serv.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SN_Serv.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.SN_Serv.FlatAppearance.BorderSize = 0
        Me.SN_Serv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SN_Serv.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SN_Serv.Location = New System.Drawing.Point(5, 122)
        Me.SN_Serv.Name = "SN_Serv"
        Me.SN_Serv.Size = New System.Drawing.Size(21, 23)
        Me.SN_Serv.TabIndex = 60
        Me.SN_Serv.TabStop = False
        Me.SN_Serv.Tag = "true"
        Me.SN_Serv.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.SN_Serv, "Informationen in Zwischenablage kopieren")
        Me.SN_Serv.UseVisualStyleBackColor = True
        '
        'SN_Loc
        '
        Me.SN_Loc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SN_Loc.BackgroundImage = CType(resources.GetObject("SN_Loc.BackgroundImage"), System.Drawing.Image)
        Me.SN_Loc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SN_Loc.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.SN_Loc.FlatAppearance.BorderSize = 0
        Me.SN_Loc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SN_Loc.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SN_Loc.Location = New System.Drawing.Point(13, 14)
        Me.SN_Loc.Name = "SN_Loc"
        Me.SN_Loc.Size = New System.Drawing.Size(21, 23)
        Me.SN_Loc.TabIndex = 59
        Me.SN_Loc.TabStop = False
        Me.SN_Loc.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.SN_Loc, "Informationen in Zwischenablage kopieren")
        Me.SN_Loc.UseVisualStyleBackColor = True
        '
        'SN_ServTMP
        '
        Me.SN_ServTMP.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SN_ServTMP.BackgroundImage = CType(resources.GetObject("SN_ServTMP.BackgroundImage"), System.Drawing.Image)
        Me.SN_ServTMP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SN_ServTMP.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.SN_ServTMP.FlatAppearance.BorderSize = 0
        Me.SN_ServTMP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SN_ServTMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SN_ServTMP.Location = New System.Drawing.Point(31, 122)
        Me.SN_ServTMP.Name = "SN_ServTMP"
        Me.SN_ServTMP.Size = New System.Drawing.Size(21, 23)
        Me.SN_ServTMP.TabIndex = 61
        Me.SN_ServTMP.TabStop = False
        Me.SN_ServTMP.Tag = "false"
        Me.SN_ServTMP.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.SN_ServTMP, "Informationen in Zwischenablage kopieren")
        Me.SN_ServTMP.UseVisualStyleBackColor = True
        Me.SN_ServTMP.Visible = False
        '
        'LizenzHG
        '
        Me.LizenzHG.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LizenzHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LizenzHG.Location = New System.Drawing.Point(0, 362)
        Me.LizenzHG.Name = "LizenzHG"
        Me.LizenzHG.Size = New System.Drawing.Size(1069, 21)
        Me.LizenzHG.TabIndex = 6
        Me.LizenzHG.TabStop = False
        '
        'LizenzLinie
        '
        Me.LizenzLinie.BackColor = System.Drawing.Color.Silver
        Me.LizenzLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LizenzLinie.Location = New System.Drawing.Point(0, 352)
        Me.LizenzLinie.Name = "LizenzLinie"
        Me.LizenzLinie.Size = New System.Drawing.Size(1069, 10)
        Me.LizenzLinie.TabIndex = 7
        Me.LizenzLinie.TabStop = False
        '
        'aLB1
        '
        Me.aLB1.AutoSize = True
        Me.aLB1.Location = New System.Drawing.Point(39, 26)
        Me.aLB1.Name = "aLB1"
        Me.aLB1.Size = New System.Drawing.Size(77, 13)
        Me.aLB1.TabIndex = 8
        Me.aLB1.Text = "Seriennummer:"
        '
        'aLB3
        '
        Me.aLB3.AutoSize = True
        Me.aLB3.Location = New System.Drawing.Point(31, 126)
        Me.aLB3.Name = "aLB3"
        Me.aLB3.Size = New System.Drawing.Size(77, 13)
        Me.aLB3.TabIndex = 9
        Me.aLB3.Text = "Seriennummer:"
        Me.aLB3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'aLB4
        '
        Me.aLB4.AutoSize = True
        Me.aLB4.Location = New System.Drawing.Point(31, 146)
        Me.aLB4.Name = "aLB4"
        Me.aLB4.Size = New System.Drawing.Size(142, 13)
        Me.aLB4.TabIndex = 10
        Me.aLB4.Text = "Freischaltcode AttributEditor:"
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(1069, 21)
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
        Me.HeaderLabel.Size = New System.Drawing.Size(850, 13)
        Me.HeaderLabel.TabIndex = 12
        Me.HeaderLabel.Text = "Lizenzdialog"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'aLB2
        '
        Me.aLB2.AutoSize = True
        Me.aLB2.Location = New System.Drawing.Point(39, 39)
        Me.aLB2.Name = "aLB2"
        Me.aLB2.Size = New System.Drawing.Size(142, 13)
        Me.aLB2.TabIndex = 13
        Me.aLB2.Text = "Freischaltcode AttributEditor:"
        '
        'syrora
        '
        Me.syrora.BackColor = System.Drawing.Color.White
        Me.syrora.Controls.Add(Me.SN_ServTMP)
        Me.syrora.Controls.Add(Me.SN_Serv)
        Me.syrora.Controls.Add(Me.SN_Loc)
        Me.syrora.Controls.Add(Me.SERV_Path)
        Me.syrora.Controls.Add(Me.LicSERV_GAEB)
        Me.syrora.Controls.Add(Me.LicSERV_AE)
        Me.syrora.Controls.Add(Me.LicAP_GAEB)
        Me.syrora.Controls.Add(Me.LicAP_AE)
        Me.syrora.Controls.Add(Me.SERV_GAEB)
        Me.syrora.Controls.Add(Me.AP_GAEB)
        Me.syrora.Controls.Add(Me.bLX3)
        Me.syrora.Controls.Add(Me.aLX3)
        Me.syrora.Controls.Add(Me.aLB_SERV)
        Me.syrora.Controls.Add(Me.GAEBap_L)
        Me.syrora.Controls.Add(Me.GAEBserv_L)
        Me.syrora.Controls.Add(Me.all_HTML)
        Me.syrora.Controls.Add(Me.all_Email)
        Me.syrora.Controls.Add(Me.all_Anschrift)
        Me.syrora.Controls.Add(Me.all_Support)
        Me.syrora.Controls.Add(Me.aLB5)
        Me.syrora.Controls.Add(Me.SERV_AE)
        Me.syrora.Controls.Add(Me.AP_AE)
        Me.syrora.Controls.Add(Me.bLB3)
        Me.syrora.Controls.Add(Me.bLB1)
        Me.syrora.Controls.Add(Me.aLB_AP)
        Me.syrora.Controls.Add(Me.aLB2)
        Me.syrora.Controls.Add(Me.aLB1)
        Me.syrora.Controls.Add(Me.aLB4)
        Me.syrora.Controls.Add(Me.aLB3)
        Me.syrora.Location = New System.Drawing.Point(12, 43)
        Me.syrora.Name = "syrora"
        Me.syrora.Size = New System.Drawing.Size(310, 348)
        Me.syrora.TabIndex = 14
        '
        'SERV_Path
        '
        Me.SERV_Path.BackColor = System.Drawing.Color.White
        Me.SERV_Path.Location = New System.Drawing.Point(5, 103)
        Me.SERV_Path.Name = "SERV_Path"
        Me.SERV_Path.Size = New System.Drawing.Size(20, 14)
        Me.SERV_Path.TabIndex = 58
        Me.SERV_Path.TabStop = False
        Me.SERV_Path.UseVisualStyleBackColor = False
        '
        'LicSERV_GAEB
        '
        Me.LicSERV_GAEB.Location = New System.Drawing.Point(5, 170)
        Me.LicSERV_GAEB.Name = "LicSERV_GAEB"
        Me.LicSERV_GAEB.Size = New System.Drawing.Size(20, 14)
        Me.LicSERV_GAEB.TabIndex = 57
        Me.LicSERV_GAEB.TabStop = False
        Me.LicSERV_GAEB.UseVisualStyleBackColor = True
        '
        'LicSERV_AE
        '
        Me.LicSERV_AE.Location = New System.Drawing.Point(5, 150)
        Me.LicSERV_AE.Name = "LicSERV_AE"
        Me.LicSERV_AE.Size = New System.Drawing.Size(20, 14)
        Me.LicSERV_AE.TabIndex = 56
        Me.LicSERV_AE.TabStop = False
        Me.LicSERV_AE.UseVisualStyleBackColor = True
        '
        'LicAP_GAEB
        '
        Me.LicAP_GAEB.Location = New System.Drawing.Point(5, 59)
        Me.LicAP_GAEB.Name = "LicAP_GAEB"
        Me.LicAP_GAEB.Size = New System.Drawing.Size(20, 14)
        Me.LicAP_GAEB.TabIndex = 55
        Me.LicAP_GAEB.TabStop = False
        Me.LicAP_GAEB.UseVisualStyleBackColor = True
        '
        'LicAP_AE
        '
        Me.LicAP_AE.Location = New System.Drawing.Point(13, 38)
        Me.LicAP_AE.Name = "LicAP_AE"
        Me.LicAP_AE.Size = New System.Drawing.Size(20, 14)
        Me.LicAP_AE.TabIndex = 54
        Me.LicAP_AE.TabStop = False
        Me.LicAP_AE.UseVisualStyleBackColor = True
        '
        'SERV_GAEB
        '
        Me.SERV_GAEB.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.SERV_GAEB.Location = New System.Drawing.Point(207, 170)
        Me.SERV_GAEB.Name = "SERV_GAEB"
        Me.SERV_GAEB.Size = New System.Drawing.Size(16, 15)
        Me.SERV_GAEB.TabIndex = 53
        Me.SERV_GAEB.Tag = "FALSE"
        Me.SERV_GAEB.Text = "---"
        '
        'AP_GAEB
        '
        Me.AP_GAEB.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.AP_GAEB.Location = New System.Drawing.Point(207, 54)
        Me.AP_GAEB.Name = "AP_GAEB"
        Me.AP_GAEB.Size = New System.Drawing.Size(16, 15)
        Me.AP_GAEB.TabIndex = 52
        Me.AP_GAEB.Tag = "FALSE"
        Me.AP_GAEB.Text = "---"
        '
        'bLX3
        '
        Me.bLX3.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.bLX3.Location = New System.Drawing.Point(207, 101)
        Me.bLX3.Name = "bLX3"
        Me.bLX3.Size = New System.Drawing.Size(16, 15)
        Me.bLX3.TabIndex = 51
        Me.bLX3.Text = "---"
        '
        'aLX3
        '
        Me.aLX3.AutoSize = True
        Me.aLX3.Location = New System.Drawing.Point(37, 102)
        Me.aLX3.Name = "aLX3"
        Me.aLX3.Size = New System.Drawing.Size(137, 13)
        Me.aLX3.TabIndex = 50
        Me.aLX3.Text = "Pfad Vorlagen-/Serverpfad:"
        Me.aLX3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'aLB_SERV
        '
        Me.aLB_SERV.AutoSize = True
        Me.aLB_SERV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aLB_SERV.Location = New System.Drawing.Point(20, 89)
        Me.aLB_SERV.Name = "aLB_SERV"
        Me.aLB_SERV.Size = New System.Drawing.Size(84, 13)
        Me.aLB_SERV.TabIndex = 49
        Me.aLB_SERV.Text = "Lizenz Server"
        '
        'GAEBap_L
        '
        Me.GAEBap_L.AutoSize = True
        Me.GAEBap_L.Location = New System.Drawing.Point(31, 59)
        Me.GAEBap_L.Name = "GAEBap_L"
        Me.GAEBap_L.Size = New System.Drawing.Size(143, 13)
        Me.GAEBap_L.TabIndex = 47
        Me.GAEBap_L.Text = "Freischaltcode Modul GAEB:"
        '
        'GAEBserv_L
        '
        Me.GAEBserv_L.AutoSize = True
        Me.GAEBserv_L.Location = New System.Drawing.Point(28, 170)
        Me.GAEBserv_L.Name = "GAEBserv_L"
        Me.GAEBserv_L.Size = New System.Drawing.Size(143, 13)
        Me.GAEBserv_L.TabIndex = 45
        Me.GAEBserv_L.Text = "Freischaltcode Modul GAEB:"
        '
        'all_HTML
        '
        Me.all_HTML.AutoSize = True
        Me.all_HTML.Cursor = System.Windows.Forms.Cursors.Hand
        Me.all_HTML.ForeColor = System.Drawing.Color.Black
        Me.all_HTML.Location = New System.Drawing.Point(29, 299)
        Me.all_HTML.Name = "all_HTML"
        Me.all_HTML.Size = New System.Drawing.Size(93, 13)
        Me.all_HTML.TabIndex = 43
        Me.all_HTML.Tag = "http://www.softwarehaus.example"
        Me.all_HTML.Text = "W: www.softwarehaus.example"
        '
        'all_Email
        '
        Me.all_Email.AutoSize = True
        Me.all_Email.Cursor = System.Windows.Forms.Cursors.Hand
        Me.all_Email.ForeColor = System.Drawing.Color.Black
        Me.all_Email.Location = New System.Drawing.Point(28, 279)
        Me.all_Email.Name = "all_Email"
        Me.all_Email.Size = New System.Drawing.Size(93, 13)
        Me.all_Email.TabIndex = 42
        Me.all_Email.Tag = "mailto:info@softwarehaus.example"
        Me.all_Email.Text = "E:  info@softwarehaus.example"
        '
        'all_Anschrift
        '
        Me.all_Anschrift.AutoSize = True
        Me.all_Anschrift.ForeColor = System.Drawing.Color.Black
        Me.all_Anschrift.Location = New System.Drawing.Point(28, 215)
        Me.all_Anschrift.Name = "all_Anschrift"
        Me.all_Anschrift.Size = New System.Drawing.Size(128, 65)
        Me.all_Anschrift.TabIndex = 41
        Me.all_Anschrift.Text = "Softwarehaus GmbH" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Musterstrasse 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "D-12345 Musterstadt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "T:  +49 (0)000-000000.1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "F:  +49 (0)00" & _
                         "0-000000.2"
        '
        'all_Support
        '
        Me.all_Support.AutoSize = True
        Me.all_Support.ForeColor = System.Drawing.Color.Black
        Me.all_Support.Location = New System.Drawing.Point(29, 183)
        Me.all_Support.Name = "all_Support"
        Me.all_Support.Size = New System.Drawing.Size(67, 26)
        Me.all_Support.TabIndex = 40
        Me.all_Support.Text = "Support &&" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Lizenzgeber:"
        '
        'aLB5
        '
        Me.aLB5.AutoSize = True
        Me.aLB5.ForeColor = System.Drawing.Color.Gray
        Me.aLB5.Location = New System.Drawing.Point(29, 314)
        Me.aLB5.Name = "aLB5"
        Me.aLB5.Size = New System.Drawing.Size(18, 26)
        Me.aLB5.TabIndex = 23
        Me.aLB5.Text = "z1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "z2"
        '
        'SERV_AE
        '
        Me.SERV_AE.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.SERV_AE.Location = New System.Drawing.Point(207, 146)
        Me.SERV_AE.Name = "SERV_AE"
        Me.SERV_AE.Size = New System.Drawing.Size(16, 15)
        Me.SERV_AE.TabIndex = 22
        Me.SERV_AE.Tag = "FALSE"
        Me.SERV_AE.Text = "---"
        '
        'AP_AE
        '
        Me.AP_AE.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.AP_AE.Location = New System.Drawing.Point(207, 39)
        Me.AP_AE.Name = "AP_AE"
        Me.AP_AE.Size = New System.Drawing.Size(16, 15)
        Me.AP_AE.TabIndex = 21
        Me.AP_AE.Tag = "FALSE"
        Me.AP_AE.Text = "---"
        '
        'bLB3
        '
        Me.bLB3.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.bLB3.Location = New System.Drawing.Point(207, 126)
        Me.bLB3.Name = "bLB3"
        Me.bLB3.Size = New System.Drawing.Size(16, 15)
        Me.bLB3.TabIndex = 20
        Me.bLB3.Text = "---"
        '
        'bLB1
        '
        Me.bLB1.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.bLB1.Location = New System.Drawing.Point(207, 26)
        Me.bLB1.Name = "bLB1"
        Me.bLB1.Size = New System.Drawing.Size(16, 15)
        Me.bLB1.TabIndex = 19
        Me.bLB1.Text = "---"
        '
        'aLB_AP
        '
        Me.aLB_AP.AutoSize = True
        Me.aLB_AP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aLB_AP.Location = New System.Drawing.Point(37, 9)
        Me.aLB_AP.Name = "aLB_AP"
        Me.aLB_AP.Size = New System.Drawing.Size(113, 13)
        Me.aLB_AP.TabIndex = 18
        Me.aLB_AP.Text = "Lizenz Arbeitsplatz"
        '
        'AllplanAT
        '
        Me.AllplanAT.BackColor = System.Drawing.Color.White
        Me.AllplanAT.Controls.Add(Me.LicClip)
        Me.AllplanAT.Controls.Add(Me.at_CalcL)
        Me.AllplanAT.Controls.Add(Me.at_Date2L)
        Me.AllplanAT.Controls.Add(Me.at_DBML)
        Me.AllplanAT.Controls.Add(Me.at_Kname2L)
        Me.AllplanAT.Controls.Add(Me.at_Knr2L)
        Me.AllplanAT.Controls.Add(Me.at_CAL)
        Me.AllplanAT.Controls.Add(Me.at_SN1)
        Me.AllplanAT.Controls.Add(Me.cLB4a)
        Me.AllplanAT.Controls.Add(Me.cLB10)
        Me.AllplanAT.Controls.Add(Me.at_DBM)
        Me.AllplanAT.Controls.Add(Me.at_Date2)
        Me.AllplanAT.Controls.Add(Me.at_Kname2)
        Me.AllplanAT.Controls.Add(Me.at_Knr2)
        Me.AllplanAT.Controls.Add(Me.at_WP1)
        Me.AllplanAT.Controls.Add(Me.AT_HTML)
        Me.AllplanAT.Controls.Add(Me.AT_Email)
        Me.AllplanAT.Controls.Add(Me.Label1)
        Me.AllplanAT.Controls.Add(Me.AT_Anschift)
        Me.AllplanAT.Controls.Add(Me.cLB11)
        Me.AllplanAT.Controls.Add(Me.cLB5)
        Me.AllplanAT.Controls.Add(Me.at_Date1)
        Me.AllplanAT.Controls.Add(Me.cLB1)
        Me.AllplanAT.Controls.Add(Me.at_Kname1)
        Me.AllplanAT.Controls.Add(Me.cLB4)
        Me.AllplanAT.Controls.Add(Me.cLB3)
        Me.AllplanAT.Controls.Add(Me.at_Knr1)
        Me.AllplanAT.Controls.Add(Me.cLB2)
        Me.AllplanAT.Controls.Add(Me.cLB0)
        Me.AllplanAT.Controls.Add(Me.d5_hg)
        Me.AllplanAT.Location = New System.Drawing.Point(344, 43)
        Me.AllplanAT.Name = "AllplanAT"
        Me.AllplanAT.Size = New System.Drawing.Size(515, 348)
        Me.AllplanAT.TabIndex = 15
        '
        'at_CalcL
        '
        Me.at_CalcL.AutoSize = True
        Me.at_CalcL.ForeColor = System.Drawing.Color.Blue
        Me.at_CalcL.Location = New System.Drawing.Point(325, 119)
        Me.at_CalcL.Name = "at_CalcL"
        Me.at_CalcL.Size = New System.Drawing.Size(62, 13)
        Me.at_CalcL.TabIndex = 53
        Me.at_CalcL.Text = "Calculation:"
        '
        'at_Date2L
        '
        Me.at_Date2L.AutoSize = True
        Me.at_Date2L.ForeColor = System.Drawing.Color.Blue
        Me.at_Date2L.Location = New System.Drawing.Point(325, 45)
        Me.at_Date2L.Name = "at_Date2L"
        Me.at_Date2L.Size = New System.Drawing.Size(41, 13)
        Me.at_Date2L.TabIndex = 52
        Me.at_Date2L.Text = "Datum:"
        '
        'at_DBML
        '
        Me.at_DBML.AutoSize = True
        Me.at_DBML.ForeColor = System.Drawing.Color.Blue
        Me.at_DBML.Location = New System.Drawing.Point(325, 99)
        Me.at_DBML.Name = "at_DBML"
        Me.at_DBML.Size = New System.Drawing.Size(34, 13)
        Me.at_DBML.TabIndex = 51
        Me.at_DBML.Text = "DBM:"
        '
        'at_Kname2L
        '
        Me.at_Kname2L.AutoSize = True
        Me.at_Kname2L.ForeColor = System.Drawing.Color.Blue
        Me.at_Kname2L.Location = New System.Drawing.Point(325, 82)
        Me.at_Kname2L.Name = "at_Kname2L"
        Me.at_Kname2L.Size = New System.Drawing.Size(73, 13)
        Me.at_Kname2L.TabIndex = 50
        Me.at_Kname2L.Text = "Kundenname:"
        '
        'at_Knr2L
        '
        Me.at_Knr2L.AutoSize = True
        Me.at_Knr2L.ForeColor = System.Drawing.Color.Blue
        Me.at_Knr2L.Location = New System.Drawing.Point(325, 62)
        Me.at_Knr2L.Name = "at_Knr2L"
        Me.at_Knr2L.Size = New System.Drawing.Size(84, 13)
        Me.at_Knr2L.TabIndex = 49
        Me.at_Knr2L.Text = "Kundennummer:"
        '
        'at_CAL
        '
        Me.at_CAL.AutoSize = True
        Me.at_CAL.BackColor = System.Drawing.Color.White
        Me.at_CAL.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_CAL.ForeColor = System.Drawing.Color.Blue
        Me.at_CAL.Location = New System.Drawing.Point(426, 117)
        Me.at_CAL.Name = "at_CAL"
        Me.at_CAL.Size = New System.Drawing.Size(28, 15)
        Me.at_CAL.TabIndex = 48
        Me.at_CAL.Tag = "FALSE"
        Me.at_CAL.Text = "---"
        '
        'at_SN1
        '
        Me.at_SN1.AutoSize = True
        Me.at_SN1.BackColor = System.Drawing.Color.White
        Me.at_SN1.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_SN1.Location = New System.Drawing.Point(165, 126)
        Me.at_SN1.Name = "at_SN1"
        Me.at_SN1.Size = New System.Drawing.Size(70, 15)
        Me.at_SN1.TabIndex = 47
        Me.at_SN1.Text = "XXXX-XXXX"
        '
        'cLB4a
        '
        Me.cLB4a.AutoSize = True
        Me.cLB4a.Location = New System.Drawing.Point(32, 126)
        Me.cLB4a.Name = "cLB4a"
        Me.cLB4a.Size = New System.Drawing.Size(77, 13)
        Me.cLB4a.TabIndex = 46
        Me.cLB4a.Text = "Seriennummer:"
        '
        'cLB10
        '
        Me.cLB10.AutoSize = True
        Me.cLB10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cLB10.ForeColor = System.Drawing.Color.Blue
        Me.cLB10.Location = New System.Drawing.Point(426, 18)
        Me.cLB10.Name = "cLB10"
        Me.cLB10.Size = New System.Drawing.Size(43, 13)
        Me.cLB10.TabIndex = 45
        Me.cLB10.Text = "Lizenz"
        '
        'at_DBM
        '
        Me.at_DBM.AutoSize = True
        Me.at_DBM.BackColor = System.Drawing.Color.White
        Me.at_DBM.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_DBM.ForeColor = System.Drawing.Color.Blue
        Me.at_DBM.Location = New System.Drawing.Point(426, 102)
        Me.at_DBM.Name = "at_DBM"
        Me.at_DBM.Size = New System.Drawing.Size(28, 15)
        Me.at_DBM.TabIndex = 44
        Me.at_DBM.Tag = "FALSE"
        Me.at_DBM.Text = "---"
        '
        'at_Date2
        '
        Me.at_Date2.AutoSize = True
        Me.at_Date2.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_Date2.ForeColor = System.Drawing.Color.Blue
        Me.at_Date2.Location = New System.Drawing.Point(426, 45)
        Me.at_Date2.Name = "at_Date2"
        Me.at_Date2.Size = New System.Drawing.Size(28, 15)
        Me.at_Date2.TabIndex = 43
        Me.at_Date2.Text = "---"
        '
        'at_Kname2
        '
        Me.at_Kname2.AutoSize = True
        Me.at_Kname2.BackColor = System.Drawing.Color.White
        Me.at_Kname2.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_Kname2.ForeColor = System.Drawing.Color.Blue
        Me.at_Kname2.Location = New System.Drawing.Point(426, 82)
        Me.at_Kname2.Name = "at_Kname2"
        Me.at_Kname2.Size = New System.Drawing.Size(28, 15)
        Me.at_Kname2.TabIndex = 42
        Me.at_Kname2.Text = "---"
        '
        'at_Knr2
        '
        Me.at_Knr2.AutoSize = True
        Me.at_Knr2.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_Knr2.ForeColor = System.Drawing.Color.Blue
        Me.at_Knr2.Location = New System.Drawing.Point(426, 62)
        Me.at_Knr2.Name = "at_Knr2"
        Me.at_Knr2.Size = New System.Drawing.Size(28, 15)
        Me.at_Knr2.TabIndex = 41
        Me.at_Knr2.Text = "---"
        '
        'at_WP1
        '
        Me.at_WP1.AutoSize = True
        Me.at_WP1.BackColor = System.Drawing.Color.White
        Me.at_WP1.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_WP1.Location = New System.Drawing.Point(161, 101)
        Me.at_WP1.Name = "at_WP1"
        Me.at_WP1.Size = New System.Drawing.Size(28, 15)
        Me.at_WP1.TabIndex = 40
        Me.at_WP1.Text = "---"
        '
        'AT_HTML
        '
        Me.AT_HTML.AutoSize = True
        Me.AT_HTML.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AT_HTML.ForeColor = System.Drawing.Color.Black
        Me.AT_HTML.Location = New System.Drawing.Point(144, 325)
        Me.AT_HTML.Name = "AT_HTML"
        Me.AT_HTML.Size = New System.Drawing.Size(125, 13)
        Me.AT_HTML.TabIndex = 39
        Me.AT_HTML.Tag = "http://www.vertrieb.example/at.html"
        Me.AT_HTML.Text = "Web:    www.vertrieb.example"
        '
        'AT_Email
        '
        Me.AT_Email.AutoSize = True
        Me.AT_Email.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AT_Email.ForeColor = System.Drawing.Color.Black
        Me.AT_Email.Location = New System.Drawing.Point(143, 312)
        Me.AT_Email.Name = "AT_Email"
        Me.AT_Email.Size = New System.Drawing.Size(140, 13)
        Me.AT_Email.TabIndex = 38
        Me.AT_Email.Tag = "mailto:info.at@vertrieb.example"
        Me.AT_Email.Text = "Email:    info.at@vertrieb.example"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(145, 299)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 37
        '
        'AT_Anschift
        '
        Me.AT_Anschift.AutoSize = True
        Me.AT_Anschift.ForeColor = System.Drawing.Color.Black
        Me.AT_Anschift.Location = New System.Drawing.Point(143, 247)
        Me.AT_Anschift.Name = "AT_Anschift"
        Me.AT_Anschift.Size = New System.Drawing.Size(168, 65)
        Me.AT_Anschift.TabIndex = 36
        Me.AT_Anschift.Text = "Vertrieb Österreich GmbH" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Musterweg 1, Stiege 1, Top 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Austria 1234 Musterort" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tel:  " & _
                         "    +43 000 0000000" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fax:     +43 000 0000-0"
        '
        'cLB11
        '
        Me.cLB11.AutoSize = True
        Me.cLB11.ForeColor = System.Drawing.Color.Black
        Me.cLB11.Location = New System.Drawing.Point(29, 247)
        Me.cLB11.Name = "cLB11"
        Me.cLB11.Size = New System.Drawing.Size(67, 13)
        Me.cLB11.TabIndex = 35
        Me.cLB11.Text = "Lizenzgeber:"
        '
        'cLB5
        '
        Me.cLB5.AutoSize = True
        Me.cLB5.Location = New System.Drawing.Point(29, 148)
        Me.cLB5.Name = "cLB5"
        Me.cLB5.Size = New System.Drawing.Size(68, 13)
        Me.cLB5.TabIndex = 32
        Me.cLB5.Text = "Lizenz Code:"
        '
        'at_Date1
        '
        Me.at_Date1.AutoSize = True
        Me.at_Date1.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_Date1.Location = New System.Drawing.Point(161, 47)
        Me.at_Date1.Name = "at_Date1"
        Me.at_Date1.Size = New System.Drawing.Size(28, 15)
        Me.at_Date1.TabIndex = 30
        Me.at_Date1.Text = "---"
        '
        'cLB1
        '
        Me.cLB1.AutoSize = True
        Me.cLB1.Location = New System.Drawing.Point(28, 47)
        Me.cLB1.Name = "cLB1"
        Me.cLB1.Size = New System.Drawing.Size(41, 13)
        Me.cLB1.TabIndex = 31
        Me.cLB1.Text = "Datum:"
        '
        'at_Kname1
        '
        Me.at_Kname1.AutoSize = True
        Me.at_Kname1.BackColor = System.Drawing.Color.White
        Me.at_Kname1.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_Kname1.Location = New System.Drawing.Point(161, 86)
        Me.at_Kname1.Name = "at_Kname1"
        Me.at_Kname1.Size = New System.Drawing.Size(28, 15)
        Me.at_Kname1.TabIndex = 28
        Me.at_Kname1.Text = "---"
        '
        'cLB4
        '
        Me.cLB4.AutoSize = True
        Me.cLB4.Location = New System.Drawing.Point(28, 101)
        Me.cLB4.Name = "cLB4"
        Me.cLB4.Size = New System.Drawing.Size(64, 13)
        Me.cLB4.TabIndex = 29
        Me.cLB4.Text = "Arbeitsplatz:"
        '
        'cLB3
        '
        Me.cLB3.AutoSize = True
        Me.cLB3.ForeColor = System.Drawing.Color.Black
        Me.cLB3.Location = New System.Drawing.Point(28, 84)
        Me.cLB3.Name = "cLB3"
        Me.cLB3.Size = New System.Drawing.Size(73, 13)
        Me.cLB3.TabIndex = 27
        Me.cLB3.Text = "Kundenname:"
        '
        'at_Knr1
        '
        Me.at_Knr1.AutoSize = True
        Me.at_Knr1.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.at_Knr1.Location = New System.Drawing.Point(161, 64)
        Me.at_Knr1.Name = "at_Knr1"
        Me.at_Knr1.Size = New System.Drawing.Size(28, 15)
        Me.at_Knr1.TabIndex = 25
        Me.at_Knr1.Text = "---"
        '
        'cLB2
        '
        Me.cLB2.AutoSize = True
        Me.cLB2.Location = New System.Drawing.Point(28, 64)
        Me.cLB2.Name = "cLB2"
        Me.cLB2.Size = New System.Drawing.Size(84, 13)
        Me.cLB2.TabIndex = 26
        Me.cLB2.Text = "Kundennummer:"
        '
        'cLB0
        '
        Me.cLB0.AutoSize = True
        Me.cLB0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cLB0.Location = New System.Drawing.Point(28, 18)
        Me.cLB0.Name = "cLB0"
        Me.cLB0.Size = New System.Drawing.Size(45, 13)
        Me.cLB0.TabIndex = 24
        Me.cLB0.Text = "Allplan"
        '
        'd5_hg
        '
        Me.d5_hg.BackColor = System.Drawing.Color.Silver
        Me.d5_hg.Controls.Add(Me.FC)
        Me.d5_hg.Location = New System.Drawing.Point(146, 148)
        Me.d5_hg.Name = "d5_hg"
        Me.d5_hg.Size = New System.Drawing.Size(346, 120)
        Me.d5_hg.TabIndex = 16
        '
        'FC
        '
        Me.FC.BackColor = System.Drawing.Color.White
        Me.FC.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FC.Font = New System.Drawing.Font("Consolas", 9.75!)
        Me.FC.ForeColor = System.Drawing.Color.Blue
        Me.FC.Location = New System.Drawing.Point(1, 1)
        Me.FC.Multiline = True
        Me.FC.Name = "FC"
        Me.FC.Size = New System.Drawing.Size(280, 105)
        Me.FC.TabIndex = 17
        '
        'Version
        '
        Me.Version.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Version.AutoSize = True
        Me.Version.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Version.ForeColor = System.Drawing.Color.Gray
        Me.Version.Location = New System.Drawing.Point(208, 481)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(45, 13)
        Me.Version.TabIndex = 16
        Me.Version.Text = "Version:"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AllplanDEU
        '
        Me.AllplanDEU.BackColor = System.Drawing.Color.White
        Me.AllplanDEU.Controls.Add(Me.DEU_Status)
        Me.AllplanDEU.Controls.Add(Me.eLB3)
        Me.AllplanDEU.Controls.Add(Me.fLB2_hg)
        Me.AllplanDEU.Controls.Add(Me.DEU_HTML)
        Me.AllplanDEU.Controls.Add(Me.DEU_Email)
        Me.AllplanDEU.Controls.Add(Me.DEU_Anschift)
        Me.AllplanDEU.Controls.Add(Me.eLB4)
        Me.AllplanDEU.Controls.Add(Me.fLB1)
        Me.AllplanDEU.Controls.Add(Me.eLB0)
        Me.AllplanDEU.Controls.Add(Me.eLB2)
        Me.AllplanDEU.Controls.Add(Me.eLB1)
        Me.AllplanDEU.Location = New System.Drawing.Point(865, 43)
        Me.AllplanDEU.Name = "AllplanDEU"
        Me.AllplanDEU.Size = New System.Drawing.Size(344, 348)
        Me.AllplanDEU.TabIndex = 17
        '
        'DEU_Status
        '
        Me.DEU_Status.AutoSize = True
        Me.DEU_Status.ForeColor = System.Drawing.Color.Red
        Me.DEU_Status.Location = New System.Drawing.Point(158, 85)
        Me.DEU_Status.Name = "DEU_Status"
        Me.DEU_Status.Size = New System.Drawing.Size(125, 13)
        Me.DEU_Status.TabIndex = 46
        Me.DEU_Status.Text = "ungültiger Freischaltcode"
        '
        'eLB3
        '
        Me.eLB3.AutoSize = True
        Me.eLB3.Location = New System.Drawing.Point(42, 85)
        Me.eLB3.Name = "eLB3"
        Me.eLB3.Size = New System.Drawing.Size(73, 13)
        Me.eLB3.TabIndex = 45
        Me.eLB3.Text = "Lizenz Status:"
        '
        'fLB2_hg
        '
        Me.fLB2_hg.BackColor = System.Drawing.Color.Silver
        Me.fLB2_hg.Controls.Add(Me.fLB2)
        Me.fLB2_hg.Location = New System.Drawing.Point(150, 47)
        Me.fLB2_hg.Name = "fLB2_hg"
        Me.fLB2_hg.Size = New System.Drawing.Size(130, 24)
        Me.fLB2_hg.TabIndex = 44
        '
        'fLB2
        '
        Me.fLB2.BackColor = System.Drawing.Color.White
        Me.fLB2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.fLB2.ForeColor = System.Drawing.Color.Black
        Me.fLB2.Location = New System.Drawing.Point(1, 1)
        Me.fLB2.Name = "fLB2"
        Me.fLB2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fLB2.Size = New System.Drawing.Size(100, 13)
        Me.fLB2.TabIndex = 0
        Me.fLB2.Tag = "FALSE"
        '
        'DEU_HTML
        '
        Me.DEU_HTML.AutoSize = True
        Me.DEU_HTML.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DEU_HTML.ForeColor = System.Drawing.Color.Black
        Me.DEU_HTML.Location = New System.Drawing.Point(152, 242)
        Me.DEU_HTML.Name = "DEU_HTML"
        Me.DEU_HTML.Size = New System.Drawing.Size(130, 13)
        Me.DEU_HTML.TabIndex = 43
        Me.DEU_HTML.Tag = "http://www.Unternehmen.de"
        Me.DEU_HTML.Text = "W: www.Unternehmen.de"
        '
        'DEU_Email
        '
        Me.DEU_Email.AutoSize = True
        Me.DEU_Email.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DEU_Email.ForeColor = System.Drawing.Color.Black
        Me.DEU_Email.Location = New System.Drawing.Point(152, 222)
        Me.DEU_Email.Name = "DEU_Email"
        Me.DEU_Email.Size = New System.Drawing.Size(130, 13)
        Me.DEU_Email.TabIndex = 42
        Me.DEU_Email.Tag = "mailto:info@Unternehmen.de"
        Me.DEU_Email.Text = "E:  info@Unternehmen.de"
        '
        'DEU_Anschift
        '
        Me.DEU_Anschift.AutoSize = True
        Me.DEU_Anschift.ForeColor = System.Drawing.Color.Black
        Me.DEU_Anschift.Location = New System.Drawing.Point(152, 144)
        Me.DEU_Anschift.Name = "DEU_Anschift"
        Me.DEU_Anschift.Size = New System.Drawing.Size(71, 65)
        Me.DEU_Anschift.TabIndex = 41
        Me.DEU_Anschift.Text = "Unternehmen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Strasse" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "L-PLZ Ort" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "T:  Telefon" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "F:  Telefa" & _
                         "x"
        '
        'eLB4
        '
        Me.eLB4.AutoSize = True
        Me.eLB4.ForeColor = System.Drawing.Color.Black
        Me.eLB4.Location = New System.Drawing.Point(38, 126)
        Me.eLB4.Name = "eLB4"
        Me.eLB4.Size = New System.Drawing.Size(67, 26)
        Me.eLB4.TabIndex = 40
        Me.eLB4.Text = "Support &&" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Lizenzgeber:"
        '
        'fLB1
        '
        Me.fLB1.AutoSize = True
        Me.fLB1.Location = New System.Drawing.Point(170, 35)
        Me.fLB1.Name = "fLB1"
        Me.fLB1.Size = New System.Drawing.Size(16, 13)
        Me.fLB1.TabIndex = 19
        Me.fLB1.Text = "---"
        '
        'eLB0
        '
        Me.eLB0.AutoSize = True
        Me.eLB0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eLB0.Location = New System.Drawing.Point(42, 18)
        Me.eLB0.Name = "eLB0"
        Me.eLB0.Size = New System.Drawing.Size(43, 13)
        Me.eLB0.TabIndex = 18
        Me.eLB0.Text = "Lizenz"
        '
        'eLB2
        '
        Me.eLB2.AutoSize = True
        Me.eLB2.Location = New System.Drawing.Point(37, 48)
        Me.eLB2.Name = "eLB2"
        Me.eLB2.Size = New System.Drawing.Size(79, 13)
        Me.eLB2.TabIndex = 13
        Me.eLB2.Text = "Freischaltcode:"
        '
        'eLB1
        '
        Me.eLB1.AutoSize = True
        Me.eLB1.Location = New System.Drawing.Point(37, 35)
        Me.eLB1.Name = "eLB1"
        Me.eLB1.Size = New System.Drawing.Size(77, 13)
        Me.eLB1.TabIndex = 8
        Me.eLB1.Text = "Seriennummer:"
        '
        'Form_Licence
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1069, 383)
        Me.ControlBox = False
        Me.Controls.Add(Me.But_AttribDef)
        Me.Controls.Add(Me.But_Clip)
        Me.Controls.Add(Me.AllplanDEU)
        Me.Controls.Add(Me.But_PfadDATA)
        Me.Controls.Add(Me.But_PfadPRG)
        Me.Controls.Add(Me.But_Close)
        Me.Controls.Add(Me.But_Save)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.AllplanAT)
        Me.Controls.Add(Me.syrora)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.LizenzLinie)
        Me.Controls.Add(Me.LizenzHG)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Licence"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.LizenzHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LizenzLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.syrora.ResumeLayout(False)
        Me.syrora.PerformLayout()
        Me.AllplanAT.ResumeLayout(False)
        Me.AllplanAT.PerformLayout()
        Me.d5_hg.ResumeLayout(False)
        Me.d5_hg.PerformLayout()
        Me.AllplanDEU.ResumeLayout(False)
        Me.AllplanDEU.PerformLayout()
        Me.fLB2_hg.ResumeLayout(False)
        Me.fLB2_hg.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
