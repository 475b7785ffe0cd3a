Partial Class Form_Licence
    Inherits System.Windows.Forms.Form

    Friend WithEvents at_WP1 As Label
    Friend WithEvents at_DBM As Label
    Friend WithEvents at_Date2 As Label
    Friend WithEvents at_Kname2 As Label
    Friend WithEvents at_Knr2 As Label
    Friend WithEvents cLB10 As Label
    Friend WithEvents at_SN1 As Label
    Friend WithEvents cLB4a As Label
    Friend WithEvents at_CAL As Label
    Friend WithEvents at_CalcL As Label
    Friend WithEvents at_Date2L As Label
    Friend WithEvents at_DBML As Label
    Friend WithEvents at_Kname2L As Label
    Friend WithEvents at_Knr2L As Label
    Friend WithEvents LicClip As Button
    Friend WithEvents SERV_GAEB As Label
    Friend WithEvents AP_GAEB As Label
    Friend WithEvents LicAP_AE As Button
    Friend WithEvents LicAP_GAEB As Button
    Friend WithEvents LicSERV_GAEB As Button
    Friend WithEvents LicSERV_AE As Button
    Friend WithEvents SERV_Path As Button
    Friend WithEvents SN_Serv As Button
    Friend WithEvents SN_Loc As Button
    Friend WithEvents SN_ServTMP As Button
End Class
