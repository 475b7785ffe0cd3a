Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents MengeRevit As System.Windows.Forms.DataGridView
    Friend WithEvents AVAname As System.Windows.Forms.Label
    Friend WithEvents FilterListP As System.Windows.Forms.Panel
    Friend WithEvents FilterList As System.Windows.Forms.TreeView
    Friend WithEvents G_AllplanReset As System.Windows.Forms.Button
    Friend WithEvents G_AllplanFill As System.Windows.Forms.Button
    Friend WithEvents G_GAEB As System.Windows.Forms.Button
    Friend WithEvents G_Trenner2 As System.Windows.Forms.PictureBox
    Friend WithEvents G_Trenner1 As System.Windows.Forms.PictureBox
    Friend WithEvents G32 As System.Windows.Forms.Button
    Friend WithEvents G31 As System.Windows.Forms.Button
    Friend WithEvents But_Trenner12 As System.Windows.Forms.PictureBox
    Friend WithEvents Allg_OZLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_FormelLabel As System.Windows.Forms.Label
    Friend WithEvents Allg_FormelP5 As System.Windows.Forms.Panel
    Friend WithEvents xFunction5 As System.Windows.Forms.Button
    Friend WithEvents xSpalten5 As System.Windows.Forms.Button
    Friend WithEvents Allg_Formel5 As System.Windows.Forms.TextBox
    Friend WithEvents Allg_FormelP4 As System.Windows.Forms.Panel
    Friend WithEvents xFunction4 As System.Windows.Forms.Button
    Friend WithEvents xSpalten4 As System.Windows.Forms.Button
    Friend WithEvents Allg_Formel4 As System.Windows.Forms.TextBox
    Friend WithEvents Allg_FormelP3 As System.Windows.Forms.Panel
    Friend WithEvents xFunction3 As System.Windows.Forms.Button
    Friend WithEvents xSpalten3 As System.Windows.Forms.Button
    Friend WithEvents Allg_Formel3 As System.Windows.Forms.TextBox
    Friend WithEvents Allg_FormelP2 As System.Windows.Forms.Panel
    Friend WithEvents xFunction2 As System.Windows.Forms.Button
    Friend WithEvents xSpalten2 As System.Windows.Forms.Button
    Friend WithEvents Allg_Formel2 As System.Windows.Forms.TextBox
    Friend WithEvents Allg_OZP5 As System.Windows.Forms.Panel
    Friend WithEvents Allg_UnitType5 As System.Windows.Forms.TextBox
    Friend WithEvents xOZ5 As System.Windows.Forms.Button
    Friend WithEvents Allg_OZ5 As System.Windows.Forms.TextBox
    Friend WithEvents Allg_OZP4 As System.Windows.Forms.Panel
    Friend WithEvents Allg_UnitType4 As System.Windows.Forms.TextBox
    Friend WithEvents xOZ4 As System.Windows.Forms.Button
    Friend WithEvents Allg_OZ4 As System.Windows.Forms.TextBox
    Friend WithEvents Allg_OZP3 As System.Windows.Forms.Panel
    Friend WithEvents Allg_UnitType3 As System.Windows.Forms.TextBox
    Friend WithEvents xOZ3 As System.Windows.Forms.Button
    Friend WithEvents Allg_OZ3 As System.Windows.Forms.TextBox
End Class
