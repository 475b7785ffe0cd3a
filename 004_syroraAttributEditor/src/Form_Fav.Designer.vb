<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Fav
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.FilterHG = New System.Windows.Forms.PictureBox
        Me.FilterLinie = New System.Windows.Forms.PictureBox
        Me.FilterCancel = New System.Windows.Forms.Button
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.Header = New System.Windows.Forms.PictureBox
        Me.HeaderLabel = New System.Windows.Forms.Label
        Me.Fav = New EvteRio.Windows.iGridLib.iGrid
        Me.Info = New System.Windows.Forms.Label
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FilterHG
        '
        Me.FilterHG.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FilterHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterHG.Location = New System.Drawing.Point(0, 273)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(348, 21)
        Me.FilterHG.TabIndex = 2
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 263)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(348, 10)
        Me.FilterLinie.TabIndex = 24
        Me.FilterLinie.TabStop = False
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
        Me.FilterCancel.Location = New System.Drawing.Point(316, 277)
        Me.FilterCancel.Name = "FilterCancel"
        Me.FilterCancel.Size = New System.Drawing.Size(36, 25)
        Me.FilterCancel.TabIndex = 26
        Me.FilterCancel.TabStop = False
        Me.FilterCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterCancel, "Dialog schließen")
        Me.FilterCancel.UseVisualStyleBackColor = True
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(348, 21)
        Me.Header.TabIndex = 30
        Me.Header.TabStop = False
        '
        'HeaderLabel
        '
        Me.HeaderLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderLabel.BackColor = System.Drawing.Color.Silver
        Me.HeaderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.Location = New System.Drawing.Point(38, 5)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.HeaderLabel.Size = New System.Drawing.Size(150, 13)
        Me.HeaderLabel.TabIndex = 32
        Me.HeaderLabel.Text = "Allplan Favoriten-Datei"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Fav
        '
        Me.Fav.Appearance = EvteRio.Windows.iGridLib.iGControlPaintAppearance.Office2007
        Me.Fav.BackColor = System.Drawing.Color.White
        Me.Fav.BorderColor = System.Drawing.Color.Silver
        Me.Fav.BorderStyle = EvteRio.Windows.iGridLib.iGBorderStyle.Flat
        Me.Fav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fav.GridLines.Mode = EvteRio.Windows.iGridLib.iGGridLinesMode.FlatGroups
        Me.Fav.Location = New System.Drawing.Point(0, 21)
        Me.Fav.Name = "Fav"
        Me.Fav.RowMode = True
        Me.Fav.SelCellsBackColorNoFocus = System.Drawing.SystemColors.Highlight
        Me.Fav.SelCellsForeColorNoFocus = System.Drawing.SystemColors.HighlightText
        Me.Fav.Size = New System.Drawing.Size(348, 242)
        Me.Fav.TabIndex = 147
        Me.Fav.TreeLines.Color = System.Drawing.Color.DarkGray
        Me.Fav.TreeLines.Visible = True
        Me.Fav.VScrollBar.CustomButtons.AddRange(New EvteRio.Windows.iGridLib.iGScrollBarCustomButton() {New EvteRio.Windows.iGridLib.iGScrollBarCustomButton(EvteRio.Windows.iGridLib.iGScrollBarCustomButtonAlign.TopLeft, EvteRio.Windows.iGridLib.iGActions.TreeExpandAll, -1, "Alle Knoten aufklappen", True, Nothing), New EvteRio.Windows.iGridLib.iGScrollBarCustomButton(EvteRio.Windows.iGridLib.iGScrollBarCustomButtonAlign.TopLeft, EvteRio.Windows.iGridLib.iGActions.TreeCollapseAll, -1, "Alle Knoten zuklappen", True, Nothing)})
        Me.Fav.VScrollBar.Visibility = EvteRio.Windows.iGridLib.iGScrollBarVisibility.Always
        '
        'Info
        '
        Me.Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Info.BackColor = System.Drawing.Color.Transparent
        Me.Info.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Info.Location = New System.Drawing.Point(6, 143)
        Me.Info.Name = "Info"
        Me.Info.Size = New System.Drawing.Size(150, 13)
        Me.Info.TabIndex = 148
        Me.Info.Text = "0 unterschiedliche Attribute ausgewählt"
        Me.Info.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form_Fav
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(348, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.Info)
        Me.Controls.Add(Me.Fav)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.FilterCancel)
        Me.Controls.Add(Me.Header)
        Me.Controls.Add(Me.FilterLinie)
        Me.Controls.Add(Me.FilterHG)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Fav"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents FilterCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Private WithEvents Fav As EvteRio.Windows.iGridLib.iGrid
    Friend WithEvents Info As System.Windows.Forms.Label
End Class
