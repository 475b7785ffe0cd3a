Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents A_Pan As System.Windows.Forms.Panel
    Friend WithEvents A_TAB1 As System.Windows.Forms.Button
    Friend WithEvents A_TAB2 As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents G_Top As System.Windows.Forms.Panel
    Friend WithEvents G_Split As System.Windows.Forms.Splitter
    Friend WithEvents G_Bottom As System.Windows.Forms.Panel
    Friend WithEvents G_Panel As System.Windows.Forms.Panel
    Friend WithEvents G_Header As System.Windows.Forms.PictureBox

    Private WithEvents fGrid As EvteRio.Windows.iGridLib.iGrid

    Friend WithEvents IGrid1DefaultCellStyle As EvteRio.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid1DefaultColHdrStyle As EvteRio.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents AVAImage As System.Windows.Forms.ImageList
    Private WithEvents AVAgrid As EvteRio.Windows.iGridLib.iGrid
    Friend WithEvents But_Help1 As System.Windows.Forms.Button
    Friend WithEvents But_Lic1 As System.Windows.Forms.Button
    Friend WithEvents But_Trenner11 As System.Windows.Forms.PictureBox
    Friend WithEvents G08 As System.Windows.Forms.Button
    Friend WithEvents G06a As System.Windows.Forms.Button
    Friend WithEvents G05a As System.Windows.Forms.Button
    Friend WithEvents G04a As System.Windows.Forms.Button
    Friend WithEvents G03a As System.Windows.Forms.Button
    Friend WithEvents G01 As System.Windows.Forms.Button
    Friend WithEvents G09 As System.Windows.Forms.Button
    Friend WithEvents G06b As System.Windows.Forms.Button
    Friend WithEvents G05b As System.Windows.Forms.Button
    Friend WithEvents G04b As System.Windows.Forms.Button
    Friend WithEvents G03b As System.Windows.Forms.Button
    Friend WithEvents G02 As System.Windows.Forms.Button
    Friend WithEvents G19 As System.Windows.Forms.Button
    Friend WithEvents G18 As System.Windows.Forms.Button
    Friend WithEvents G17 As System.Windows.Forms.Button
    Friend WithEvents G16 As System.Windows.Forms.Button
    Friend WithEvents G15 As System.Windows.Forms.Button
    Friend WithEvents G14 As System.Windows.Forms.Button
    Friend WithEvents G13 As System.Windows.Forms.Button
    Friend WithEvents G12 As System.Windows.Forms.Button
    Friend WithEvents G11 As System.Windows.Forms.Button
    Friend WithEvents G10 As System.Windows.Forms.Button
    Friend WithEvents Fokus As System.Windows.Forms.TextBox
    Friend WithEvents G21 As Panel
    Friend WithEvents G21text As TextBox
    Friend WithEvents G21Lupe As Panel
    Friend WithEvents SucheLupe As Panel
    Friend WithEvents A_TAB11 As Button
    Friend WithEvents A_TAB12 As Button
    Friend WithEvents MengeAVA As DataGridView
    Friend WithEvents AVALangtext As WebBrowser
    Friend WithEvents G_PanelHG As PictureBox
End Class
