<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Tabelle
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
        Me.TabellenGRID = New EvteRio.Windows.iGridLib.iGrid()
        Me.B_Excel = New System.Windows.Forms.Button()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabellenGRID, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ButCancel.Location = New System.Drawing.Point(283, 213)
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
        Me.ButOk.Location = New System.Drawing.Point(241, 213)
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
        Me.FilterHG.Location = New System.Drawing.Point(0, 188)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(318, 50)
        Me.FilterHG.TabIndex = 3
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 178)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(318, 10)
        Me.FilterLinie.TabIndex = 25
        Me.FilterLinie.TabStop = False
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(318, 21)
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
        Me.HeaderLabel.Size = New System.Drawing.Size(180, 13)
        Me.HeaderLabel.TabIndex = 51
        Me.HeaderLabel.Text = "GAEB - Update LV"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabellenGRID
        '
        Me.TabellenGRID.Appearance = EvteRio.Windows.iGridLib.iGControlPaintAppearance.Office2007
        Me.TabellenGRID.BackColor = System.Drawing.Color.White
        Me.TabellenGRID.BorderColor = System.Drawing.Color.Silver
        Me.TabellenGRID.BorderStyle = EvteRio.Windows.iGridLib.iGBorderStyle.Flat
        Me.TabellenGRID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabellenGRID.Location = New System.Drawing.Point(0, 21)
        Me.TabellenGRID.Name = "TabellenGRID"
        Me.TabellenGRID.Size = New System.Drawing.Size(318, 157)
        Me.TabellenGRID.TabIndex = 89
        '
        'B_Excel
        '
        Me.B_Excel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.B_Excel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.B_Excel.BackgroundImage = My.Resources.Res_Images.S1821_Excel
        Me.B_Excel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.B_Excel.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.B_Excel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Excel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold)
        Me.B_Excel.Location = New System.Drawing.Point(12, 213)
        Me.B_Excel.Name = "B_Excel"
        Me.B_Excel.Size = New System.Drawing.Size(36, 25)
        Me.B_Excel.TabIndex = 90
        Me.B_Excel.TabStop = False
        Me.B_Excel.Text = " "
        Me.B_Excel.UseVisualStyleBackColor = True
        '
        'Form_Tabelle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(318, 238)
        Me.ControlBox = False
        Me.Controls.Add(Me.B_Excel)
        Me.Controls.Add(Me.TabellenGRID)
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
        Me.Name = "Form_Tabelle"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabellenGRID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOk As System.Windows.Forms.Button

    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Private WithEvents TabellenGRID As EvteRio.Windows.iGridLib.iGrid
    Friend WithEvents B_Excel As System.Windows.Forms.Button
End Class
