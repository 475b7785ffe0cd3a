<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Filter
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
        Me.FilterHG = New System.Windows.Forms.PictureBox()
        Me.FilterLinie = New System.Windows.Forms.PictureBox()
        Me.FilterFiltern = New System.Windows.Forms.Button()
        Me.FilterCancel = New System.Windows.Forms.Button()
        Me.FilterTree = New System.Windows.Forms.TreeView()
        Me.FilterRename = New System.Windows.Forms.Button()
        Me.FilterDelete = New System.Windows.Forms.Button()
        Me.FilterSave = New System.Windows.Forms.Button()
        Me.Suche = New System.Windows.Forms.TextBox()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.SucheHG = New System.Windows.Forms.Panel()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FilterHG
        '
        Me.FilterHG.BackColor = System.Drawing.Color.White
        Me.FilterHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterHG.Location = New System.Drawing.Point(0, 161)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(204, 21)
        Me.FilterHG.TabIndex = 2
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 151)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(204, 10)
        Me.FilterLinie.TabIndex = 24
        Me.FilterLinie.TabStop = False
        '
        'FilterFiltern
        '
        Me.FilterFiltern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterFiltern.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FilterFiltern.BackgroundImage = My.Resources.Res_Images.FilterSelPas
        Me.FilterFiltern.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FilterFiltern.Enabled = False
        Me.FilterFiltern.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.FilterFiltern.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilterFiltern.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterFiltern.Location = New System.Drawing.Point(126, 140)
        Me.FilterFiltern.Name = "FilterFiltern"
        Me.FilterFiltern.Size = New System.Drawing.Size(36, 25)
        Me.FilterFiltern.TabIndex = 25
        Me.FilterFiltern.TabStop = False
        Me.FilterFiltern.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterFiltern, "Markierte Knoten filtern")
        Me.FilterFiltern.UseVisualStyleBackColor = True
        Me.FilterFiltern.Visible = False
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
        Me.FilterCancel.Location = New System.Drawing.Point(168, 140)
        Me.FilterCancel.Name = "FilterCancel"
        Me.FilterCancel.Size = New System.Drawing.Size(36, 25)
        Me.FilterCancel.TabIndex = 26
        Me.FilterCancel.TabStop = False
        Me.FilterCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterCancel, "Dialog schließen")
        Me.FilterCancel.UseVisualStyleBackColor = True
        '
        'FilterTree
        '
        Me.FilterTree.BackColor = System.Drawing.Color.White
        Me.FilterTree.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FilterTree.CheckBoxes = True
        Me.FilterTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FilterTree.ForeColor = System.Drawing.Color.Black
        Me.FilterTree.FullRowSelect = True
        Me.FilterTree.Location = New System.Drawing.Point(0, 0)
        Me.FilterTree.Name = "FilterTree"
        Me.FilterTree.ShowNodeToolTips = True
        Me.FilterTree.ShowRootLines = False
        Me.FilterTree.Size = New System.Drawing.Size(204, 151)
        Me.FilterTree.TabIndex = 27
        Me.FilterTree.TabStop = False
        '
        'FilterRename
        '
        Me.FilterRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FilterRename.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FilterRename.BackgroundImage = My.Resources.Res_Images.RenamePAS
        Me.FilterRename.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FilterRename.Enabled = False
        Me.FilterRename.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.FilterRename.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilterRename.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterRename.Location = New System.Drawing.Point(1, 140)
        Me.FilterRename.Name = "FilterRename"
        Me.FilterRename.Size = New System.Drawing.Size(36, 25)
        Me.FilterRename.TabIndex = 28
        Me.FilterRename.TabStop = False
        Me.FilterRename.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterRename, "Knoten umbenennen")
        Me.FilterRename.UseVisualStyleBackColor = True
        Me.FilterRename.Visible = False
        '
        'FilterDelete
        '
        Me.FilterDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FilterDelete.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FilterDelete.BackgroundImage = My.Resources.Res_Images.DeletePas
        Me.FilterDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FilterDelete.Enabled = False
        Me.FilterDelete.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.FilterDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilterDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterDelete.Location = New System.Drawing.Point(41, 140)
        Me.FilterDelete.Name = "FilterDelete"
        Me.FilterDelete.Size = New System.Drawing.Size(36, 25)
        Me.FilterDelete.TabIndex = 29
        Me.FilterDelete.TabStop = False
        Me.FilterDelete.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterDelete, "Knoten löschen")
        Me.FilterDelete.UseVisualStyleBackColor = True
        Me.FilterDelete.Visible = False
        '
        'FilterSave
        '
        Me.FilterSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FilterSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FilterSave.BackgroundImage = My.Resources.Res_Images.savePAS
        Me.FilterSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FilterSave.Enabled = False
        Me.FilterSave.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.FilterSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilterSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterSave.Location = New System.Drawing.Point(81, 140)
        Me.FilterSave.Name = "FilterSave"
        Me.FilterSave.Size = New System.Drawing.Size(36, 25)
        Me.FilterSave.TabIndex = 30
        Me.FilterSave.TabStop = False
        Me.FilterSave.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterSave, "Speichern ...")
        Me.FilterSave.UseVisualStyleBackColor = True
        Me.FilterSave.Visible = False
        '
        'Suche
        '
        Me.Suche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Suche.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Suche.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Suche.Location = New System.Drawing.Point(52, 85)
        Me.Suche.Name = "Suche"
        Me.Suche.Size = New System.Drawing.Size(76, 13)
        Me.Suche.TabIndex = 31
        Me.ToolTipInfo.SetToolTip(Me.Suche, "Suchen ...")
        '
        'SucheHG
        '
        Me.SucheHG.BackColor = System.Drawing.Color.Silver
        Me.SucheHG.Location = New System.Drawing.Point(24, 56)
        Me.SucheHG.Name = "SucheHG"
        Me.SucheHG.Size = New System.Drawing.Size(93, 23)
        Me.SucheHG.TabIndex = 32
        '
        'Form_Filter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(204, 182)
        Me.ControlBox = False
        Me.Controls.Add(Me.Suche)
        Me.Controls.Add(Me.SucheHG)
        Me.Controls.Add(Me.FilterSave)
        Me.Controls.Add(Me.FilterDelete)
        Me.Controls.Add(Me.FilterRename)
        Me.Controls.Add(Me.FilterCancel)
        Me.Controls.Add(Me.FilterFiltern)
        Me.Controls.Add(Me.FilterTree)
        Me.Controls.Add(Me.FilterLinie)
        Me.Controls.Add(Me.FilterHG)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Filter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents FilterFiltern As System.Windows.Forms.Button
    Friend WithEvents FilterCancel As System.Windows.Forms.Button
    Friend WithEvents FilterTree As System.Windows.Forms.TreeView
    Friend WithEvents FilterRename As System.Windows.Forms.Button
    Friend WithEvents FilterDelete As System.Windows.Forms.Button
    Friend WithEvents FilterSave As System.Windows.Forms.Button
    Friend WithEvents Suche As System.Windows.Forms.TextBox
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents SucheHG As System.Windows.Forms.Panel
End Class
