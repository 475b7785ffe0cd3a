<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_MultiUse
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.FilterCancel = New System.Windows.Forms.Button()
        Me.FilterOk = New System.Windows.Forms.Button()
        Me.FilterHG = New System.Windows.Forms.PictureBox()
        Me.FilterLinie = New System.Windows.Forms.PictureBox()
        Me.Attribute_Label = New System.Windows.Forms.Label()
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.Attribute = New System.Windows.Forms.DataGridView()
        Me.Attribute_HG = New System.Windows.Forms.Panel()
        Me.Allg_FormelP = New System.Windows.Forms.Panel()
        Me.Allg_Formel = New System.Windows.Forms.TextBox()
        Me.Allg_FormelLabel = New System.Windows.Forms.Label()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Attribute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Attribute_HG.SuspendLayout()
        Me.Allg_FormelP.SuspendLayout()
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
        Me.FilterCancel.Location = New System.Drawing.Point(529, 253)
        Me.FilterCancel.Name = "FilterCancel"
        Me.FilterCancel.Size = New System.Drawing.Size(36, 25)
        Me.FilterCancel.TabIndex = 27
        Me.FilterCancel.TabStop = False
        Me.FilterCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterCancel, "Dialog schließen")
        Me.FilterCancel.UseVisualStyleBackColor = True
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
        Me.FilterOk.Location = New System.Drawing.Point(487, 253)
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
        Me.FilterHG.Location = New System.Drawing.Point(0, 274)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(560, 21)
        Me.FilterHG.TabIndex = 3
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 264)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(560, 10)
        Me.FilterLinie.TabIndex = 25
        Me.FilterLinie.TabStop = False
        '
        'Attribute_Label
        '
        Me.Attribute_Label.AutoSize = True
        Me.Attribute_Label.Location = New System.Drawing.Point(53, 145)
        Me.Attribute_Label.Name = "Attribute_Label"
        Me.Attribute_Label.Size = New System.Drawing.Size(46, 13)
        Me.Attribute_Label.TabIndex = 28
        Me.Attribute_Label.Text = "Attribute"
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(560, 21)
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
        Me.HeaderLabel.Text = "Filter übernehmen"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Attribute
        '
        Me.Attribute.AllowUserToAddRows = False
        Me.Attribute.AllowUserToDeleteRows = False
        Me.Attribute.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.Attribute.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.Attribute.BackgroundColor = System.Drawing.Color.White
        Me.Attribute.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Attribute.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.Attribute.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Attribute.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.Attribute.ColumnHeadersHeight = 20
        Me.Attribute.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Attribute.DefaultCellStyle = DataGridViewCellStyle8
        Me.Attribute.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.Attribute.GridColor = System.Drawing.Color.Silver
        Me.Attribute.Location = New System.Drawing.Point(9, 13)
        Me.Attribute.Margin = New System.Windows.Forms.Padding(0)
        Me.Attribute.MultiSelect = False
        Me.Attribute.Name = "Attribute"
        Me.Attribute.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Attribute.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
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
        Me.Attribute_HG.Location = New System.Drawing.Point(32, 178)
        Me.Attribute_HG.Name = "Attribute_HG"
        Me.Attribute_HG.Size = New System.Drawing.Size(184, 71)
        Me.Attribute_HG.TabIndex = 55
        '
        'Allg_FormelP
        '
        Me.Allg_FormelP.BackColor = System.Drawing.Color.Silver
        Me.Allg_FormelP.Controls.Add(Me.Allg_Formel)
        Me.Allg_FormelP.Location = New System.Drawing.Point(15, 51)
        Me.Allg_FormelP.Name = "Allg_FormelP"
        Me.Allg_FormelP.Size = New System.Drawing.Size(298, 49)
        Me.Allg_FormelP.TabIndex = 57
        '
        'Allg_Formel
        '
        Me.Allg_Formel.BackColor = System.Drawing.Color.White
        Me.Allg_Formel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Allg_Formel.ForeColor = System.Drawing.Color.Black
        Me.Allg_Formel.Location = New System.Drawing.Point(1, 1)
        Me.Allg_Formel.Name = "Allg_Formel"
        Me.Allg_Formel.ReadOnly = True
        Me.Allg_Formel.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Allg_Formel.Size = New System.Drawing.Size(195, 13)
        Me.Allg_Formel.TabIndex = 34
        '
        'Allg_FormelLabel
        '
        Me.Allg_FormelLabel.AutoSize = True
        Me.Allg_FormelLabel.Location = New System.Drawing.Point(12, 35)
        Me.Allg_FormelLabel.Name = "Allg_FormelLabel"
        Me.Allg_FormelLabel.Size = New System.Drawing.Size(38, 13)
        Me.Allg_FormelLabel.TabIndex = 56
        Me.Allg_FormelLabel.Text = "Formel"
        '
        'Form_MultiUse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(560, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.Allg_FormelP)
        Me.Controls.Add(Me.Allg_FormelLabel)
        Me.Controls.Add(Me.Attribute_HG)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.FilterOk)
        Me.Controls.Add(Me.Attribute_Label)
        Me.Controls.Add(Me.FilterCancel)
        Me.Controls.Add(Me.FilterLinie)
        Me.Controls.Add(Me.FilterHG)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_MultiUse"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Attribute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Attribute_HG.ResumeLayout(False)
        Me.Allg_FormelP.ResumeLayout(False)
        Me.Allg_FormelP.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents FilterCancel As System.Windows.Forms.Button
    Friend WithEvents Attribute_Label As System.Windows.Forms.Label
    Friend WithEvents FilterOk As System.Windows.Forms.Button
    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents Attribute As System.Windows.Forms.DataGridView
    Friend WithEvents Attribute_HG As System.Windows.Forms.Panel
    Friend WithEvents Allg_FormelP As System.Windows.Forms.Panel
    Friend WithEvents Allg_Formel As System.Windows.Forms.TextBox
    Friend WithEvents Allg_FormelLabel As System.Windows.Forms.Label
End Class
