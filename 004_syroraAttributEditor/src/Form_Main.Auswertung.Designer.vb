Partial Class Form_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents DatagridViewAuswertung As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewFuss As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewFilter As System.Windows.Forms.DataGridView
    Friend WithEvents HeaderRechts As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridViewFussHG As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents GesamtAnz As System.Windows.Forms.Label
    Friend WithEvents Planungsphasen As System.Windows.Forms.ComboBox
    Friend WithEvents OBJselector As System.Windows.Forms.TreeView
    Friend WithEvents Suche As System.Windows.Forms.TextBox
    Friend WithEvents HeaderCol As System.Windows.Forms.PictureBox
    Friend WithEvents SpaltenAktH As System.Windows.Forms.Button
    Friend WithEvents SpaltenAktP As System.Windows.Forms.Panel
    Friend WithEvents GliederungenH As System.Windows.Forms.Button
    Friend WithEvents FilterSym As System.Windows.Forms.Button
    Friend WithEvents FilterGlob As System.Windows.Forms.Button
    Friend WithEvents FussSym As System.Windows.Forms.Button
    Friend WithEvents Gliederungen As System.Windows.Forms.TreeView
    Friend WithEvents Sorter1 As System.Windows.Forms.ListBox
    Friend WithEvents SpaltenPasH As System.Windows.Forms.Button
    Friend WithEvents SpaltenPasP As System.Windows.Forms.Panel
    Friend WithEvents Sorter2 As System.Windows.Forms.ListBox
    Friend WithEvents SpaltenImage As System.Windows.Forms.ImageList
    Friend WithEvents TreeH As System.Windows.Forms.Button
    Friend WithEvents But_PanelOnOff As System.Windows.Forms.Button
    Friend WithEvents But_Excel_exp As System.Windows.Forms.Button
    Friend WithEvents But_AllplanSenden As System.Windows.Forms.Button
    Friend WithEvents sorter As System.Windows.Forms.ListBox
    Friend WithEvents But_AllplanReset As System.Windows.Forms.Button
    Friend WithEvents But_Trenner1 As System.Windows.Forms.PictureBox
    Friend WithEvents But_Trenner2 As System.Windows.Forms.PictureBox
    Friend WithEvents But_AllplanFill As System.Windows.Forms.Button
    Friend WithEvents DataGridViewFilterHG As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLinks As System.Windows.Forms.Panel
    Friend WithEvents PanelSplit As System.Windows.Forms.Splitter
    Friend WithEvents PanelRechts As System.Windows.Forms.Panel
    Friend WithEvents HeaderLinks As System.Windows.Forms.PictureBox
    Friend WithEvents PanelLinksSplit As System.Windows.Forms.Splitter
    Friend WithEvents PanelLinksUnten As System.Windows.Forms.Panel
    Friend WithEvents PanelLinksOben As System.Windows.Forms.Panel
    Friend WithEvents PanelRechtsUnten As System.Windows.Forms.Panel
End Class
