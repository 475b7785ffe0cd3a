<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_FillEdit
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
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.FilterCancel = New System.Windows.Forms.Button()
        Me.B_Save = New System.Windows.Forms.Button()
        Me.B_Del = New System.Windows.Forms.Button()
        Me.B_Ren = New System.Windows.Forms.Button()
        Me.Suche = New System.Windows.Forms.TextBox()
        Me.FilterOk = New System.Windows.Forms.Button()
        Me.FilterHG = New System.Windows.Forms.PictureBox()
        Me.FilterLinie = New System.Windows.Forms.PictureBox()
        Me.Attribute_Label = New System.Windows.Forms.Label()
        Me.Vorschlag_Liste = New System.Windows.Forms.TreeView()
        Me.Vorschlag_Label = New System.Windows.Forms.Label()
        Me.Vorschlag_HG = New System.Windows.Forms.Panel()
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.Attribute = New System.Windows.Forms.DataGridView()
        Me.Attribute_HG = New System.Windows.Forms.Panel()
        Me.SucheHG = New System.Windows.Forms.Panel()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Vorschlag_HG.SuspendLayout()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Attribute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Attribute_HG.SuspendLayout()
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
        Me.FilterCancel.Location = New System.Drawing.Point(548, 294)
        Me.FilterCancel.Name = "FilterCancel"
        Me.FilterCancel.Size = New System.Drawing.Size(36, 25)
        Me.FilterCancel.TabIndex = 27
        Me.FilterCancel.TabStop = False
        Me.FilterCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterCancel, "Dialog schließen")
        Me.FilterCancel.UseVisualStyleBackColor = True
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
        Me.B_Save.Location = New System.Drawing.Point(7, 294)
        Me.B_Save.Name = "B_Save"
        Me.B_Save.Size = New System.Drawing.Size(36, 25)
        Me.B_Save.TabIndex = 46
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
        Me.B_Del.Location = New System.Drawing.Point(49, 294)
        Me.B_Del.Name = "B_Del"
        Me.B_Del.Size = New System.Drawing.Size(36, 25)
        Me.B_Del.TabIndex = 47
        Me.B_Del.TabStop = False
        Me.B_Del.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.B_Del, "Ausgewählten Knoten löschen")
        Me.B_Del.UseVisualStyleBackColor = True
        '
        'B_Ren
        '
        Me.B_Ren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_Ren.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.B_Ren.BackgroundImage = My.Resources.Res_Images.TableRenPas
        Me.B_Ren.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.B_Ren.Enabled = False
        Me.B_Ren.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.B_Ren.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Ren.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Ren.Location = New System.Drawing.Point(91, 294)
        Me.B_Ren.Name = "B_Ren"
        Me.B_Ren.Size = New System.Drawing.Size(36, 25)
        Me.B_Ren.TabIndex = 48
        Me.B_Ren.TabStop = False
        Me.B_Ren.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.B_Ren, "Ausgewählten Knoten umbenennen")
        Me.B_Ren.UseVisualStyleBackColor = True
        '
        'Suche
        '
        Me.Suche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Suche.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Suche.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Suche.Location = New System.Drawing.Point(270, 246)
        Me.Suche.Name = "Suche"
        Me.Suche.Size = New System.Drawing.Size(200, 13)
        Me.Suche.TabIndex = 56
        Me.ToolTipInfo.SetToolTip(Me.Suche, "Suchen ...")
        '
        'FilterOk
        '
        Me.FilterOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FilterOk.BackgroundImage = My.Resources.Res_Images.savePAS
        Me.FilterOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.FilterOk.Enabled = False
        Me.FilterOk.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.FilterOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FilterOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.090909!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterOk.Location = New System.Drawing.Point(503, 294)
        Me.FilterOk.Name = "FilterOk"
        Me.FilterOk.Size = New System.Drawing.Size(36, 25)
        Me.FilterOk.TabIndex = 49
        Me.FilterOk.TabStop = False
        Me.FilterOk.Text = " "
        Me.FilterOk.UseVisualStyleBackColor = True
        '
        'FilterHG
        '
        Me.FilterHG.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FilterHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterHG.Location = New System.Drawing.Point(0, 298)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(584, 21)
        Me.FilterHG.TabIndex = 3
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 288)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(584, 10)
        Me.FilterLinie.TabIndex = 25
        Me.FilterLinie.TabStop = False
        '
        'Attribute_Label
        '
        Me.Attribute_Label.AutoSize = True
        Me.Attribute_Label.Location = New System.Drawing.Point(241, 52)
        Me.Attribute_Label.Name = "Attribute_Label"
        Me.Attribute_Label.Size = New System.Drawing.Size(46, 13)
        Me.Attribute_Label.TabIndex = 28
        Me.Attribute_Label.Text = "Attribute"
        '
        'Vorschlag_Liste
        '
        Me.Vorschlag_Liste.AllowDrop = True
        Me.Vorschlag_Liste.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Vorschlag_Liste.Location = New System.Drawing.Point(3, 13)
        Me.Vorschlag_Liste.Name = "Vorschlag_Liste"
        Me.Vorschlag_Liste.ShowNodeToolTips = True
        Me.Vorschlag_Liste.ShowRootLines = False
        Me.Vorschlag_Liste.Size = New System.Drawing.Size(148, 37)
        Me.Vorschlag_Liste.TabIndex = 39
        Me.Vorschlag_Liste.TabStop = False
        '
        'Vorschlag_Label
        '
        Me.Vorschlag_Label.AutoSize = True
        Me.Vorschlag_Label.Location = New System.Drawing.Point(12, 52)
        Me.Vorschlag_Label.Name = "Vorschlag_Label"
        Me.Vorschlag_Label.Size = New System.Drawing.Size(91, 13)
        Me.Vorschlag_Label.TabIndex = 40
        Me.Vorschlag_Label.Text = "Vorschlageswerte"
        '
        'Vorschlag_HG
        '
        Me.Vorschlag_HG.BackColor = System.Drawing.Color.Silver
        Me.Vorschlag_HG.Controls.Add(Me.Vorschlag_Liste)
        Me.Vorschlag_HG.Location = New System.Drawing.Point(12, 68)
        Me.Vorschlag_HG.Name = "Vorschlag_HG"
        Me.Vorschlag_HG.Size = New System.Drawing.Size(184, 71)
        Me.Vorschlag_HG.TabIndex = 45
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(584, 21)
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
        Me.HeaderLabel.Size = New System.Drawing.Size(129, 13)
        Me.HeaderLabel.TabIndex = 51
        Me.HeaderLabel.Text = "AutoFill"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Attribute
        '
        Me.Attribute.AllowUserToAddRows = False
        Me.Attribute.AllowUserToDeleteRows = False
        Me.Attribute.AllowUserToResizeRows = False
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.Black
        Me.Attribute.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle17
        Me.Attribute.BackgroundColor = System.Drawing.Color.White
        Me.Attribute.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Attribute.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.Attribute.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Attribute.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.Attribute.ColumnHeadersHeight = 20
        Me.Attribute.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Attribute.DefaultCellStyle = DataGridViewCellStyle19
        Me.Attribute.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Attribute.GridColor = System.Drawing.Color.Silver
        Me.Attribute.Location = New System.Drawing.Point(9, 13)
        Me.Attribute.Margin = New System.Windows.Forms.Padding(0)
        Me.Attribute.MultiSelect = False
        Me.Attribute.Name = "Attribute"
        Me.Attribute.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Attribute.RowHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.Attribute.RowHeadersWidth = 36
        Me.Attribute.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.Attribute.RowTemplate.Height = 18
        Me.Attribute.ShowCellErrors = False
        Me.Attribute.ShowRowErrors = False
        Me.Attribute.Size = New System.Drawing.Size(156, 51)
        Me.Attribute.TabIndex = 54
        '
        'Attribute_HG
        '
        Me.Attribute_HG.BackColor = System.Drawing.Color.Silver
        Me.Attribute_HG.Controls.Add(Me.Attribute)
        Me.Attribute_HG.Location = New System.Drawing.Point(244, 68)
        Me.Attribute_HG.Name = "Attribute_HG"
        Me.Attribute_HG.Size = New System.Drawing.Size(184, 71)
        Me.Attribute_HG.TabIndex = 55
        '
        'SucheHG
        '
        Me.SucheHG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SucheHG.BackColor = System.Drawing.Color.Silver
        Me.SucheHG.Location = New System.Drawing.Point(270, 217)
        Me.SucheHG.Name = "SucheHG"
        Me.SucheHG.Size = New System.Drawing.Size(200, 23)
        Me.SucheHG.TabIndex = 57
        '
        'Form_FillEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(584, 319)
        Me.ControlBox = False
        Me.Controls.Add(Me.Suche)
        Me.Controls.Add(Me.SucheHG)
        Me.Controls.Add(Me.Attribute_HG)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.FilterOk)
        Me.Controls.Add(Me.B_Ren)
        Me.Controls.Add(Me.B_Del)
        Me.Controls.Add(Me.B_Save)
        Me.Controls.Add(Me.Vorschlag_HG)
        Me.Controls.Add(Me.Vorschlag_Label)
        Me.Controls.Add(Me.Attribute_Label)
        Me.Controls.Add(Me.FilterCancel)
        Me.Controls.Add(Me.FilterLinie)
        Me.Controls.Add(Me.FilterHG)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_FillEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Vorschlag_HG.ResumeLayout(False)
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Attribute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Attribute_HG.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents FilterCancel As System.Windows.Forms.Button
    Friend WithEvents Attribute_Label As System.Windows.Forms.Label
    Friend WithEvents Vorschlag_Liste As System.Windows.Forms.TreeView
    Friend WithEvents Vorschlag_Label As System.Windows.Forms.Label
    Friend WithEvents Vorschlag_HG As System.Windows.Forms.Panel
    Friend WithEvents B_Save As System.Windows.Forms.Button
    Friend WithEvents B_Del As System.Windows.Forms.Button
    Friend WithEvents B_Ren As System.Windows.Forms.Button
    Friend WithEvents FilterOk As System.Windows.Forms.Button
    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents Attribute As System.Windows.Forms.DataGridView
    Friend WithEvents Attribute_HG As System.Windows.Forms.Panel
    Friend WithEvents Suche As System.Windows.Forms.TextBox
    Friend WithEvents SucheHG As System.Windows.Forms.Panel
End Class
