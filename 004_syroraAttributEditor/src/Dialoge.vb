''' <summary>
''' The program's message box with up to three buttons of its own texts. Initialize lays it out;
''' after ShowDialog, Form_MsgBoxResult tells the button pressed as three digits with a 1 in its
''' place ("100" first, "010" second, "001" third); "000" when it was closed otherwise, or "001"
''' when nCloseIsLast is set (closing then counts as the last button).
''' </summary>
Public Class Form_MsgBox
    Inherits Form

    Public Form_MsgBoxResult As String = "000"
    Private SchliessenIstLetzter As Boolean
    Private ReadOnly Symbol As New PictureBox
    Private ReadOnly Meldung As New Label
    Private ReadOnly Hinweis As New Label
    Private ReadOnly Knoepfe As New List(Of Button)

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        Symbol.SetBounds(12, 12, 32, 32)
        Meldung.SetBounds(56, 12, 420, 10)
        Meldung.AutoSize = False
        Hinweis.AutoSize = False
        Controls.AddRange({Symbol, Meldung, Hinweis})
    End Sub

    ''' <summary>
    ''' nButton1 to nButton3 are the button texts, an empty text leaves its button out; nNote is
    ''' shown below the message. False when nothing could be laid out.
    ''' </summary>
    Public Function Initialize(nTitle As String, nIcon As MessageBoxIcon, nText As String, nButton1 As String, nButton2 As String, nButton3 As String, nNote As String, nCloseIsLast As Boolean) As Boolean
        Try
            Text = nTitle
            SchliessenIstLetzter = nCloseIsLast
            Form_MsgBoxResult = "000"
            Select Case nIcon
                Case MessageBoxIcon.Question : Symbol.Image = SystemIcons.Question.ToBitmap
                Case MessageBoxIcon.Error : Symbol.Image = SystemIcons.Error.ToBitmap
                Case MessageBoxIcon.Warning : Symbol.Image = SystemIcons.Warning.ToBitmap
                Case MessageBoxIcon.Information : Symbol.Image = SystemIcons.Information.ToBitmap
            End Select
            Meldung.Text = nText
            Meldung.Height = TextRenderer.MeasureText(nText, Meldung.Font, New Size(Meldung.Width, 0), TextFormatFlags.WordBreak).Height + 4
            Dim Unten As Integer = Math.Max(Symbol.Bottom, Meldung.Bottom) + 8
            If nNote <> "" Then
                Hinweis.Text = nNote
                Hinweis.SetBounds(56, Unten, 420, TextRenderer.MeasureText(nNote, Hinweis.Font, New Size(420, 0), TextFormatFlags.WordBreak).Height + 4)
                Unten = Hinweis.Bottom + 8
            End If
            Dim Texte() As String = {nButton1, nButton2, nButton3}
            Dim Links As Integer = 56
            For i As Integer = 0 To 2
                If Texte(i) Is Nothing OrElse Texte(i) = "" Then Continue For
                Dim Knopf As New Button With {.Text = Texte(i), .AutoSize = True, .Tag = i}
                Knopf.Location = New Point(Links, Unten)
                AddHandler Knopf.Click, AddressOf Knopf_Click
                Controls.Add(Knopf)
                Knoepfe.Add(Knopf)
                Links = Knopf.Right + 8
            Next
            ClientSize = New Size(Math.Max(490, Links + 12), Unten + 40)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Knopf_Click(sender As Object, e As EventArgs)
        Dim i As Integer = CInt(CType(sender, Button).Tag)
        Form_MsgBoxResult = New String("0"c, i) & "1" & New String("0"c, 2 - i)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If Form_MsgBoxResult = "000" AndAlso SchliessenIstLetzter Then Form_MsgBoxResult = "001"
        MyBase.OnFormClosing(e)
    End Sub

End Class

''' <summary>
''' The program's input box. It is shown as soon as it is created: prompt, title and the text to
''' start with; the characters listed in nForbidden (separated by commas) cannot be typed. After
''' it, DialogResult is OK or Cancel and result holds the text entered.
''' </summary>
Public Class _myInputbox
    Inherits Form

    Public result As String = ""
    Private ReadOnly Verboten As New List(Of Char)
    Private ReadOnly Eingabe As New TextBox

    Public Sub New(nPrompt As String, nTitle As String, nDefault As String, nForbidden As String)
        For Each Teil As String In Split(If(nForbidden, ""), ",")
            If Teil.Length = 1 Then Verboten.Add(Teil(0))
        Next
        If If(nForbidden, "").Contains(",,") Then Verboten.Add(","c)
        Text = nTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        Dim Frage As New Label With {.Text = nPrompt, .AutoSize = False}
        Frage.SetBounds(12, 12, 360, TextRenderer.MeasureText(nPrompt, Frage.Font, New Size(360, 0), TextFormatFlags.WordBreak).Height + 4)
        Eingabe.SetBounds(12, Frage.Bottom + 8, 360, 20)
        Eingabe.Text = nDefault
        AddHandler Eingabe.KeyPress, AddressOf Eingabe_KeyPress
        Dim Ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Ok.SetBounds(216, Eingabe.Bottom + 12, 75, 24)
        Dim Abbrechen As New Button With {.Text = SprachInfo(402), .DialogResult = DialogResult.Cancel}
        Abbrechen.SetBounds(297, Eingabe.Bottom + 12, 75, 24)
        Controls.AddRange({Frage, Eingabe, Ok, Abbrechen})
        AcceptButton = Ok
        CancelButton = Abbrechen
        ClientSize = New Size(384, Ok.Bottom + 12)
        ShowDialog()
    End Sub

    Private Sub Eingabe_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Verboten.Contains(e.KeyChar) Then e.Handled = True
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Dim Text As String = Eingabe.Text
        For Each c As Char In Verboten
            Text = Text.Replace(c, "")
        Next
        result = Text
        MyBase.OnFormClosing(e)
    End Sub

End Class

''' <summary>
''' The file dialog of the AVA import: an open-file dialog (MSDialog) whose filter and title
''' fit the area: GAEB XML files, ÖNORM files or Excel workbooks.
''' </summary>
Public Class MyOpenFileDialogControl
    Implements IDisposable

    Public ReadOnly MSDialog As New OpenFileDialog

    Public Sub New(nBereich As String)
        MSDialog.CheckFileExists = True
        MSDialog.Multiselect = False
        Select Case If(nBereich, "").ToUpper
            Case "GAEB" : MSDialog.Filter = "GAEB (*.x81;*.x82;*.x83;*.x84;*.x86;*.xml)|*.x81;*.x82;*.x83;*.x84;*.x86;*.xml"
            Case "ONORM" : MSDialog.Filter = "ÖNORM (*.onlv;*.xml)|*.onlv;*.xml"
            Case "EXCEL" : MSDialog.Filter = "Excel (*.xlsx;*.xlsm;*.xls)|*.xlsx;*.xlsm;*.xls"
            Case Else : MSDialog.Filter = "*.*|*.*"
        End Select
        MSDialog.Title = nBereich
        Dim Ordner As String = Ini_USER.WertLesen("Settings", "AVAImportPath_" & nBereich, "", 1024)
        If IO.Directory.Exists(Ordner) Then MSDialog.InitialDirectory = Ordner
    End Sub

    Public Function ShowDialog(nOwner As IWin32Window) As DialogResult
        Dim Ergebnis As DialogResult = MSDialog.ShowDialog(nOwner)
        If Ergebnis = DialogResult.OK Then Ini_USER.WertSchreiben("Settings", "AVAImportPath_" & MSDialog.Title, IO.Path.GetDirectoryName(MSDialog.FileName))
        Return Ergebnis
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        MSDialog.Dispose()
    End Sub

End Class

