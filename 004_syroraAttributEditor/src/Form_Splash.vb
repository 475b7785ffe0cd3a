''' <summary>
''' The start window: shown while the editor reads the export file and builds its table, hidden
''' once the main window is ready. It shows the program's title and version and what the start is
''' doing (Info).
''' </summary>
Public Class Form_Splash
    Inherits System.Windows.Forms.Form

    Friend WithEvents Titel As System.Windows.Forms.Label
    Friend WithEvents Info As System.Windows.Forms.Label

    Public Sub New()
        Titel = New System.Windows.Forms.Label
        Info = New System.Windows.Forms.Label
        SuspendLayout()
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ShowInTaskbar = False
        BackColor = Color.White
        Size = New Size(420, 120)
        Titel.Font = New Font(Font.Name, 14, FontStyle.Bold)
        Titel.SetBounds(16, 16, 388, 32)
        Info.SetBounds(16, 70, 388, 32)
        Controls.Add(Titel)
        Controls.Add(Info)
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shows the window with the title (App_Title and App_Version) and the first step's text.
    ''' </summary>
    Public Sub Zeigen(nInfo As String)
        Titel.Text = App_Title & " " & App_Version
        Info.Text = nInfo
        Show()
        Refresh()
    End Sub

End Class
