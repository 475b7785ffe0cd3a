<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_AVAprj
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
        Me.x_PrjR = New System.Windows.Forms.Button()
        Me.x_PrjD = New System.Windows.Forms.Button()
        Me.x_LvR = New System.Windows.Forms.Button()
        Me.x_LvD = New System.Windows.Forms.Button()
        Me.ButOk = New System.Windows.Forms.Button()
        Me.FilterHG = New System.Windows.Forms.PictureBox()
        Me.FilterLinie = New System.Windows.Forms.PictureBox()
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.x_AllplanP = New System.Windows.Forms.Panel()
        Me.x_Allplan = New System.Windows.Forms.ComboBox()
        Me.x_AllplanL = New System.Windows.Forms.Label()
        Me.x_PrjL = New System.Windows.Forms.Label()
        Me.x_PrjP = New System.Windows.Forms.Panel()
        Me.x_Prj = New System.Windows.Forms.ComboBox()
        Me.x_LvP = New System.Windows.Forms.Panel()
        Me.x_Lv = New System.Windows.Forms.ComboBox()
        Me.x_LvL = New System.Windows.Forms.Label()
        Me.ButPfad = New System.Windows.Forms.Label()
        Me.x_CommentL = New System.Windows.Forms.Label()
        Me.x_CommentP = New System.Windows.Forms.Panel()
        Me.x_Comment = New System.Windows.Forms.ComboBox()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.x_AllplanP.SuspendLayout()
        Me.x_PrjP.SuspendLayout()
        Me.x_LvP.SuspendLayout()
        Me.x_CommentP.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButCancel
        '
        Me.ButCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButCancel.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.Close
        Me.ButCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButCancel.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ButCancel.Location = New System.Drawing.Point(353, 224)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(36, 25)
        Me.ButCancel.TabIndex = 27
        Me.ButCancel.TabStop = False
        Me.ButCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.ButCancel, "Dialog schließen")
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'x_PrjR
        '
        Me.x_PrjR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.x_PrjR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.x_PrjR.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.RenameACT
        Me.x_PrjR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.x_PrjR.Enabled = False
        Me.x_PrjR.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.x_PrjR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_PrjR.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.x_PrjR.Location = New System.Drawing.Point(319, 51)
        Me.x_PrjR.Name = "x_PrjR"
        Me.x_PrjR.Size = New System.Drawing.Size(36, 25)
        Me.x_PrjR.TabIndex = 65
        Me.x_PrjR.TabStop = False
        Me.x_PrjR.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.x_PrjR, "XXXX Projekt umbenennen")
        Me.x_PrjR.UseVisualStyleBackColor = True
        '
        'x_PrjD
        '
        Me.x_PrjD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.x_PrjD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.x_PrjD.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.DeleteAct
        Me.x_PrjD.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.x_PrjD.Enabled = False
        Me.x_PrjD.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.x_PrjD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_PrjD.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.x_PrjD.Location = New System.Drawing.Point(361, 51)
        Me.x_PrjD.Name = "x_PrjD"
        Me.x_PrjD.Size = New System.Drawing.Size(36, 25)
        Me.x_PrjD.TabIndex = 64
        Me.x_PrjD.TabStop = False
        Me.x_PrjD.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.x_PrjD, "XXXX Projekt löschen")
        Me.x_PrjD.UseVisualStyleBackColor = True
        '
        'x_LvR
        '
        Me.x_LvR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.x_LvR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.x_LvR.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.RenameACT
        Me.x_LvR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.x_LvR.Enabled = False
        Me.x_LvR.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.x_LvR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_LvR.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.x_LvR.Location = New System.Drawing.Point(319, 111)
        Me.x_LvR.Name = "x_LvR"
        Me.x_LvR.Size = New System.Drawing.Size(36, 25)
        Me.x_LvR.TabIndex = 67
        Me.x_LvR.TabStop = False
        Me.x_LvR.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.x_LvR, "XXXX LV umbenennen")
        Me.x_LvR.UseVisualStyleBackColor = True
        '
        'x_LvD
        '
        Me.x_LvD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.x_LvD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.x_LvD.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.DeleteAct
        Me.x_LvD.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.x_LvD.Enabled = False
        Me.x_LvD.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.x_LvD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_LvD.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.x_LvD.Location = New System.Drawing.Point(361, 111)
        Me.x_LvD.Name = "x_LvD"
        Me.x_LvD.Size = New System.Drawing.Size(36, 25)
        Me.x_LvD.TabIndex = 66
        Me.x_LvD.TabStop = False
        Me.x_LvD.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.x_LvD, "XXXX LV löschen")
        Me.x_LvD.UseVisualStyleBackColor = True
        '
        'ButOk
        '
        Me.ButOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButOk.BackgroundImage = Global.syrora.AttributEditor.My.Resources.Res_Images.saveACT
        Me.ButOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButOk.Enabled = False
        Me.ButOk.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.ButOk.Location = New System.Drawing.Point(311, 224)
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
        Me.FilterHG.Location = New System.Drawing.Point(0, 281)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(401, 21)
        Me.FilterHG.TabIndex = 3
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 271)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(401, 10)
        Me.FilterLinie.TabIndex = 25
        Me.FilterLinie.TabStop = False
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(401, 21)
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
        Me.HeaderLabel.Size = New System.Drawing.Size(271, 13)
        Me.HeaderLabel.TabIndex = 51
        Me.HeaderLabel.Text = "XXXX - Projektauswahl"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'x_AllplanP
        '
        Me.x_AllplanP.BackColor = System.Drawing.Color.Silver
        Me.x_AllplanP.Controls.Add(Me.x_Allplan)
        Me.x_AllplanP.Location = New System.Drawing.Point(15, 50)
        Me.x_AllplanP.Name = "x_AllplanP"
        Me.x_AllplanP.Size = New System.Drawing.Size(298, 25)
        Me.x_AllplanP.TabIndex = 57
        '
        'x_Allplan
        '
        Me.x_Allplan.BackColor = System.Drawing.Color.White
        Me.x_Allplan.Enabled = False
        Me.x_Allplan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_Allplan.ForeColor = System.Drawing.Color.Black
        Me.x_Allplan.FormattingEnabled = True
        Me.x_Allplan.Location = New System.Drawing.Point(1, 1)
        Me.x_Allplan.Name = "x_Allplan"
        Me.x_Allplan.Size = New System.Drawing.Size(150, 21)
        Me.x_Allplan.Sorted = True
        Me.x_Allplan.TabIndex = 62
        Me.x_Allplan.TabStop = False
        '
        'x_AllplanL
        '
        Me.x_AllplanL.AutoSize = True
        Me.x_AllplanL.Location = New System.Drawing.Point(12, 34)
        Me.x_AllplanL.Name = "x_AllplanL"
        Me.x_AllplanL.Size = New System.Drawing.Size(77, 13)
        Me.x_AllplanL.TabIndex = 56
        Me.x_AllplanL.Text = "Allplan Projekt:"
        '
        'x_PrjL
        '
        Me.x_PrjL.AutoSize = True
        Me.x_PrjL.Location = New System.Drawing.Point(13, 90)
        Me.x_PrjL.Name = "x_PrjL"
        Me.x_PrjL.Size = New System.Drawing.Size(74, 13)
        Me.x_PrjL.TabIndex = 59
        Me.x_PrjL.Text = "XXXX Projekt:"
        '
        'x_PrjP
        '
        Me.x_PrjP.BackColor = System.Drawing.Color.Silver
        Me.x_PrjP.Controls.Add(Me.x_Prj)
        Me.x_PrjP.Location = New System.Drawing.Point(12, 106)
        Me.x_PrjP.Name = "x_PrjP"
        Me.x_PrjP.Size = New System.Drawing.Size(241, 25)
        Me.x_PrjP.TabIndex = 61
        '
        'x_Prj
        '
        Me.x_Prj.BackColor = System.Drawing.Color.White
        Me.x_Prj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_Prj.ForeColor = System.Drawing.Color.Black
        Me.x_Prj.FormattingEnabled = True
        Me.x_Prj.Location = New System.Drawing.Point(1, 1)
        Me.x_Prj.Name = "x_Prj"
        Me.x_Prj.Size = New System.Drawing.Size(150, 21)
        Me.x_Prj.Sorted = True
        Me.x_Prj.TabIndex = 61
        Me.x_Prj.TabStop = False
        '
        'x_LvP
        '
        Me.x_LvP.BackColor = System.Drawing.Color.Silver
        Me.x_LvP.Controls.Add(Me.x_Lv)
        Me.x_LvP.Location = New System.Drawing.Point(16, 156)
        Me.x_LvP.Name = "x_LvP"
        Me.x_LvP.Size = New System.Drawing.Size(116, 25)
        Me.x_LvP.TabIndex = 63
        '
        'x_Lv
        '
        Me.x_Lv.BackColor = System.Drawing.Color.White
        Me.x_Lv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_Lv.ForeColor = System.Drawing.Color.Black
        Me.x_Lv.FormattingEnabled = True
        Me.x_Lv.Location = New System.Drawing.Point(1, 1)
        Me.x_Lv.Name = "x_Lv"
        Me.x_Lv.Size = New System.Drawing.Size(69, 21)
        Me.x_Lv.Sorted = True
        Me.x_Lv.TabIndex = 61
        Me.x_Lv.TabStop = False
        '
        'x_LvL
        '
        Me.x_LvL.AutoSize = True
        Me.x_LvL.Location = New System.Drawing.Point(13, 140)
        Me.x_LvL.Name = "x_LvL"
        Me.x_LvL.Size = New System.Drawing.Size(139, 13)
        Me.x_LvL.TabIndex = 62
        Me.x_LvL.Text = "XXXX Leistungsverzeichnis:"
        '
        'ButPfad
        '
        Me.ButPfad.AutoSize = True
        Me.ButPfad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ButPfad.Location = New System.Drawing.Point(14, 245)
        Me.ButPfad.Name = "ButPfad"
        Me.ButPfad.Size = New System.Drawing.Size(63, 13)
        Me.ButPfad.TabIndex = 68
        Me.ButPfad.Text = "XXXX-Pfad:"
        Me.ButPfad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'x_CommentL
        '
        Me.x_CommentL.AutoSize = True
        Me.x_CommentL.Location = New System.Drawing.Point(12, 184)
        Me.x_CommentL.Name = "x_CommentL"
        Me.x_CommentL.Size = New System.Drawing.Size(139, 13)
        Me.x_CommentL.TabIndex = 69
        Me.x_CommentL.Text = "XXXX Leistungsverzeichnis:"
        '
        'x_CommentP
        '
        Me.x_CommentP.BackColor = System.Drawing.Color.Silver
        Me.x_CommentP.Controls.Add(Me.x_Comment)
        Me.x_CommentP.Location = New System.Drawing.Point(16, 196)
        Me.x_CommentP.Name = "x_CommentP"
        Me.x_CommentP.Size = New System.Drawing.Size(116, 37)
        Me.x_CommentP.TabIndex = 71
        '
        'x_Comment
        '
        Me.x_Comment.BackColor = System.Drawing.Color.White
        Me.x_Comment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.x_Comment.ForeColor = System.Drawing.Color.Black
        Me.x_Comment.FormattingEnabled = True
        Me.x_Comment.Location = New System.Drawing.Point(1, 1)
        Me.x_Comment.Name = "x_Comment"
        Me.x_Comment.Size = New System.Drawing.Size(69, 21)
        Me.x_Comment.Sorted = True
        Me.x_Comment.TabIndex = 62
        Me.x_Comment.TabStop = False
        '
        'Form_AVAprj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(401, 302)
        Me.ControlBox = False
        Me.Controls.Add(Me.x_CommentP)
        Me.Controls.Add(Me.x_CommentL)
        Me.Controls.Add(Me.ButPfad)
        Me.Controls.Add(Me.x_LvR)
        Me.Controls.Add(Me.x_LvD)
        Me.Controls.Add(Me.x_PrjR)
        Me.Controls.Add(Me.x_PrjD)
        Me.Controls.Add(Me.x_LvP)
        Me.Controls.Add(Me.x_LvL)
        Me.Controls.Add(Me.x_PrjP)
        Me.Controls.Add(Me.x_PrjL)
        Me.Controls.Add(Me.x_AllplanP)
        Me.Controls.Add(Me.x_AllplanL)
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
        Me.Name = "Form_AVAprj"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        Me.x_AllplanP.ResumeLayout(False)
        Me.x_PrjP.ResumeLayout(False)
        Me.x_LvP.ResumeLayout(False)
        Me.x_CommentP.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOk As System.Windows.Forms.Button
    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents x_AllplanP As System.Windows.Forms.Panel
    Friend WithEvents x_AllplanL As System.Windows.Forms.Label
    Friend WithEvents x_PrjL As System.Windows.Forms.Label
    Friend WithEvents x_PrjP As System.Windows.Forms.Panel
    Friend WithEvents x_Prj As System.Windows.Forms.ComboBox
    Friend WithEvents x_Allplan As System.Windows.Forms.ComboBox
    Friend WithEvents x_LvP As System.Windows.Forms.Panel
    Friend WithEvents x_Lv As System.Windows.Forms.ComboBox
    Friend WithEvents x_LvL As System.Windows.Forms.Label
    Friend WithEvents x_PrjR As System.Windows.Forms.Button
    Friend WithEvents x_PrjD As System.Windows.Forms.Button
    Friend WithEvents x_LvR As System.Windows.Forms.Button
    Friend WithEvents x_LvD As System.Windows.Forms.Button
    Friend WithEvents ButPfad As System.Windows.Forms.Label
    Friend WithEvents x_CommentL As System.Windows.Forms.Label
    Friend WithEvents x_CommentP As System.Windows.Forms.Panel
    Friend WithEvents x_Comment As System.Windows.Forms.ComboBox
End Class
