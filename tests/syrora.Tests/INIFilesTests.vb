Imports System.IO
Imports System.Text
Imports syrora.Setup
Imports Xunit

' The rules of the shared INI classes (Common/INIFiles.vb), those of Windows' profile-string files.
Public Class INIFilesTests
    Implements IDisposable

    ''' <summary>
    ''' A unique temp file for each test instance, deleted in Dispose.
    ''' </summary>
    Private ReadOnly Datei As String = Path.Combine(Path.GetTempPath(), "ini-" & Guid.NewGuid().ToString("N") & ".ini")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Datei)
    End Sub

    <Fact>
    Public Sub Read_MatchesAnyCase_GivesTheDefault_CutsAtSizeMinusOne()
        ' Section and key names are written in mixed case, with spaces around "=".
        File.WriteAllText(Datei, "[Liste]" & vbCrLf & "Name = Wert" & vbCrLf & "[Andere]" & vbCrLf & "Fehlt=x" & vbCrLf)
        Dim ini As New INIansi(Datei)
        ' Lookups ignore case and trim the spaces around the key and the value.
        Assert.Equal("Wert", ini.WertLesen("LISTE", "name", "", 1024))
        Assert.Equal("nix", ini.WertLesen("Liste", "Fehlt", "nix", 1024))
        ' The size counts the terminating null, as GetPrivateProfileString does, so size 3 returns
        ' at most 2 characters.
        Assert.Equal("We", ini.WertLesen("Liste", "Name", "", 3))
    End Sub

    <Fact>
    Public Sub Ansi_IsWindows1252_Unicode_IsUtf16WithBom()
        INIansiDirect.DirectWrite(Datei, "S", "K", "Maß")
        ' "s" matches the existing "S", so K2 lands in the same section, and the expected bytes
        ' hold one header only.
        INIansiDirect.DirectWrite(Datei, "s", "K2", "x")
        Assert.Equal(Encoding.GetEncoding(1252).GetBytes("[S]" & vbCrLf & "K=Maß" & vbCrLf & "K2=x" & vbCrLf), File.ReadAllBytes(Datei))
        File.Delete(Datei)
        INIunicodeDirect.DirectWrite(Datei, "S", "K", "Maß")
        ' FF FE is the UTF-16 little-endian byte order mark, followed by "[" as two bytes.
        Assert.Equal(New Byte() {&HFF, &HFE, AscW("["c), 0}, File.ReadAllBytes(Datei).Take(4))
        Assert.Equal("Maß", INIunicodeDirect.DirectRead(Datei, "s", "k"))
    End Sub

    <Fact>
    Public Sub Sections_AreRenamedAndDeleted_KeysDeleted()
        Dim ini As New INIunicode(Datei)
        ini.WertSchreiben("A", "1", "eins")
        ini.WertSchreiben("A", "2", "zwei")
        ini.WertSchreiben("B", "1", "b")
        ' Rename and delete find their sections and keys regardless of case; only C with 2=zwei
        ' remains.
        ini.SektionRename("a", "C")
        ini.SchlüsselLöschen("c", "1")
        ini.SektionLöschen("b")
        Assert.Equal({"C"}, ini.SektionenLesen(1024))
        Assert.Equal({"2=zwei"}, ini.SektionGetLines("C", 1024))
    End Sub
End Class
