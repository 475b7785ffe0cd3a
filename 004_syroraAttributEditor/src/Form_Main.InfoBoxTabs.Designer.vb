Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents PanelRechtsSplit As System.Windows.Forms.Splitter
    Friend WithEvents PanelRechtsOben As System.Windows.Forms.Panel
    Friend WithEvents DatagridViewSUB As System.Windows.Forms.DataGridView
    Friend WithEvents PanelRechtsUntenHG As System.Windows.Forms.PictureBox
    Friend WithEvents HeaderRechtsHG As System.Windows.Forms.Panel
    Friend WithEvents SucheHG As System.Windows.Forms.Panel
    Friend WithEvents GesamtAnzHG As System.Windows.Forms.Panel
    Friend WithEvents HeaderHG As System.Windows.Forms.Panel
    Friend WithEvents GliederTree As System.Windows.Forms.TreeView
    Friend WithEvents GliederSelect As System.Windows.Forms.ComboBox
    Friend WithEvents GliederSelectHG As System.Windows.Forms.PictureBox
    Friend WithEvents But_AllplanReload As System.Windows.Forms.Button
    Friend WithEvents SpaltenAllH As System.Windows.Forms.Button
    Friend WithEvents But_Lic As System.Windows.Forms.Button
    Friend WithEvents SpaltenAll As System.Windows.Forms.TreeView
    Friend WithEvents xSuche As System.Windows.Forms.TextBox
    Friend WithEvents xSucheHG As System.Windows.Forms.Panel
    Friend WithEvents But_Help As System.Windows.Forms.Button
    Friend WithEvents SpaltenMatH As System.Windows.Forms.Button
    Friend WithEvents SpaltenMat As System.Windows.Forms.TreeView
    Friend WithEvents MatSelect As System.Windows.Forms.ComboBox
    Friend WithEvents MatSelectH As System.Windows.Forms.PictureBox
    Friend WithEvents Blender As System.Windows.Forms.PictureBox
    Friend WithEvents InfoBox As System.Windows.Forms.Panel
    Friend WithEvents Info As System.Windows.Forms.Label
    Friend WithEvents InfoProgressHG As System.Windows.Forms.Panel
    Friend WithEvents InfoProgress As System.Windows.Forms.PictureBox
    Friend WithEvents InfoTMP As System.Windows.Forms.Label
    Friend WithEvents But_Excel_imp As System.Windows.Forms.Button
    Friend WithEvents BrowseExcel As System.Windows.Forms.OpenFileDialog
    Friend WithEvents But_Excel_lg As System.Windows.Forms.Button
    Friend WithEvents BackgroundWorkerCancel As System.ComponentModel.BackgroundWorker
    Friend WithEvents InfoCancel As System.Windows.Forms.PictureBox
    Friend WithEvents But_AllplanSendenX As System.Windows.Forms.Button
    Friend WithEvents But_AllplanSendenT As System.Windows.Forms.PictureBox
    Friend WithEvents But_AllplanReloadT As System.Windows.Forms.PictureBox
    Friend WithEvents But_AllplanReloadX As System.Windows.Forms.Button
    Friend WithEvents BrowseObj As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Konfig As System.Windows.Forms.Label
    Friend WithEvents KonfigTree As System.Windows.Forms.TreeView
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    Friend WithEvents pan_Tab1 As System.Windows.Forms.Panel
    Friend WithEvents tab_TAB1 As System.Windows.Forms.Button
    Friend WithEvents tab_TAB2 As System.Windows.Forms.Button
    Friend WithEvents pan_Tab2 As System.Windows.Forms.Panel
    Friend WithEvents tab_TAB3 As System.Windows.Forms.Button
    Friend WithEvents pan_Tab3 As System.Windows.Forms.Panel
    Friend WithEvents pan_Modul As System.Windows.Forms.Panel
End Class
