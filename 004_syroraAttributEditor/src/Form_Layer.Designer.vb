<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Layer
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
        Dim IGridVScrollBarCustomButton1 As EvteRio.Windows.iGridLib.iGScrollBarCustomButton = New EvteRio.Windows.iGridLib.iGScrollBarCustomButton()
        Dim IGridVScrollBarCustomButton2 As EvteRio.Windows.iGridLib.iGScrollBarCustomButton = New EvteRio.Windows.iGridLib.iGScrollBarCustomButton()
        Me.FilterHG = New System.Windows.Forms.PictureBox()
        Me.FilterLinie = New System.Windows.Forms.PictureBox()
        Me.FilterCancel = New System.Windows.Forms.Button()
        Me.Suche = New System.Windows.Forms.TextBox()
        Me.ToolTipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.Header = New System.Windows.Forms.PictureBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.SucheHG = New System.Windows.Forms.Panel()
        Me.SuchList = New System.Windows.Forms.ListBox()
        Me.Layer = New EvteRio.Windows.iGridLib.iGrid()
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Layer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FilterHG
        '
        Me.FilterHG.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FilterHG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterHG.Location = New System.Drawing.Point(0, 289)
        Me.FilterHG.Name = "FilterHG"
        Me.FilterHG.Size = New System.Drawing.Size(364, 21)
        Me.FilterHG.TabIndex = 2
        Me.FilterHG.TabStop = False
        '
        'FilterLinie
        '
        Me.FilterLinie.BackColor = System.Drawing.Color.Silver
        Me.FilterLinie.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FilterLinie.Location = New System.Drawing.Point(0, 279)
        Me.FilterLinie.Name = "FilterLinie"
        Me.FilterLinie.Size = New System.Drawing.Size(364, 10)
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
        Me.FilterCancel.Location = New System.Drawing.Point(332, 289)
        Me.FilterCancel.Name = "FilterCancel"
        Me.FilterCancel.Size = New System.Drawing.Size(36, 25)
        Me.FilterCancel.TabIndex = 26
        Me.FilterCancel.TabStop = False
        Me.FilterCancel.Text = " "
        Me.ToolTipInfo.SetToolTip(Me.FilterCancel, "Dialog schließen")
        Me.FilterCancel.UseVisualStyleBackColor = True
        '
        'Suche
        '
        Me.Suche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Suche.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Suche.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Suche.Location = New System.Drawing.Point(54, 193)
        Me.Suche.Name = "Suche"
        Me.Suche.Size = New System.Drawing.Size(288, 13)
        Me.Suche.TabIndex = 28
        Me.ToolTipInfo.SetToolTip(Me.Suche, "Suchen ...")
        '
        'Header
        '
        Me.Header.BackColor = System.Drawing.Color.Silver
        Me.Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header.Location = New System.Drawing.Point(0, 0)
        Me.Header.Name = "Header"
        Me.Header.Size = New System.Drawing.Size(364, 21)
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
        Me.HeaderLabel.Size = New System.Drawing.Size(341, 13)
        Me.HeaderLabel.TabIndex = 32
        Me.HeaderLabel.Text = "Layer"
        Me.HeaderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SucheHG
        '
        Me.SucheHG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SucheHG.BackColor = System.Drawing.Color.Silver
        Me.SucheHG.Location = New System.Drawing.Point(54, 233)
        Me.SucheHG.Name = "SucheHG"
        Me.SucheHG.Size = New System.Drawing.Size(305, 23)
        Me.SucheHG.TabIndex = 33
        '
        'SuchList
        '
        Me.SuchList.FormattingEnabled = True
        Me.SuchList.Location = New System.Drawing.Point(41, 80)
        Me.SuchList.Name = "SuchList"
        Me.SuchList.Size = New System.Drawing.Size(117, 30)
        Me.SuchList.TabIndex = 29
        Me.SuchList.TabStop = False
        Me.SuchList.Visible = False
        '
        'Layer
        '
        Me.Layer.Appearance = CType(1, EvteRio.Windows.iGridLib.iGControlPaintAppearance)
        Me.Layer.BackColor = System.Drawing.Color.White
        Me.Layer.BorderColor = System.Drawing.Color.Silver
        Me.Layer.BorderStyle = CType(3, EvteRio.Windows.iGridLib.iGBorderStyle)
        Me.Layer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Layer.GridLines.Mode = CType(0, EvteRio.Windows.iGridLib.iGGridLinesMode)
        Me.Layer.Location = New System.Drawing.Point(0, 21)
        Me.Layer.Name = "Layer"
        Me.Layer.RowMode = True
        Me.Layer.SelCellsBackColorNoFocus = System.Drawing.SystemColors.Highlight
        Me.Layer.SelCellsForeColorNoFocus = System.Drawing.SystemColors.HighlightText
        Me.Layer.Size = New System.Drawing.Size(364, 258)
        Me.Layer.TabIndex = 147
        Me.Layer.TreeLines.Color = System.Drawing.Color.Transparent
        IGridVScrollBarCustomButton1.Action = CType(16, EvteRio.Windows.iGridLib.iGActions)
        IGridVScrollBarCustomButton1.Tag = Nothing
        IGridVScrollBarCustomButton1.ToolTipText = "Alle Knoten aufklappen"
        IGridVScrollBarCustomButton2.Action = CType(17, EvteRio.Windows.iGridLib.iGActions)
        IGridVScrollBarCustomButton2.Tag = Nothing
        IGridVScrollBarCustomButton2.ToolTipText = "Alle Knoten zuklappen"
        Me.Layer.VScrollBar.CustomButtons.AddRange(New EvteRio.Windows.iGridLib.iGScrollBarCustomButton() {IGridVScrollBarCustomButton1, IGridVScrollBarCustomButton2})
        Me.Layer.VScrollBar.Visibility = CType(1, EvteRio.Windows.iGridLib.iGScrollBarVisibility)
        '
        'Form_Layer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(364, 310)
        Me.ControlBox = False
        Me.Controls.Add(Me.SuchList)
        Me.Controls.Add(Me.Suche)
        Me.Controls.Add(Me.SucheHG)
        Me.Controls.Add(Me.Layer)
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
        Me.Name = "Form_Layer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.FilterHG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterLinie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Header, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Layer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents FilterLinie As System.Windows.Forms.PictureBox
    Friend WithEvents FilterCancel As System.Windows.Forms.Button
    Friend WithEvents Suche As System.Windows.Forms.TextBox
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents Header As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents SucheHG As System.Windows.Forms.Panel
    Friend WithEvents SuchList As System.Windows.Forms.ListBox
    Private WithEvents Layer As EvteRio.Windows.iGridLib.iGrid
End Class
