' The INI, registry and text-file helpers that 002, 003 and 004 share (a linked Compile item in each).
' The INI classes behave as Windows' profile-string files do: section and key names match without
' regard to case, a missing key gives the default, a value is cut at size - 1 characters, and nothing
' throws when the file is missing or cannot be written. INIansi files are Windows-1252, INIunicode
' files UTF-16 with a BOM; a file with a BOM is read in its own encoding.
Imports System.IO
Imports System.Text
Imports Microsoft.Win32

Public MustInherit Class INIDatei
    Public Property Pfad As String
    Private ReadOnly Kodierung As Encoding

    Protected Sub New(nPfad As String, nKodierung As Encoding)
        Pfad = nPfad
        Kodierung = nKodierung
    End Sub

    Public Function WertLesen(Sektion As String, Schlüssel As String, Optional Standard As String = "", Optional Größe As Integer = 1024) As String
        Dim z = Zeilen(), i = SchlüsselZeile(z, Sektion, Schlüssel)
        Dim Wert As String = If(i < 0, If(Standard, ""), z(i).Substring(z(i).IndexOf("="c) + 1).Trim)
        ' As in Windows, a value enclosed in single or double quotes is read without them.
        If i >= 0 AndAlso Wert.Length >= 2 AndAlso (Wert(0) = """"c OrElse Wert(0) = "'"c) AndAlso Wert(Wert.Length - 1) = Wert(0) Then Wert = Wert.Substring(1, Wert.Length - 2)
        Return Kürzen(Wert, Größe)
    End Function

    Public Sub WertSchreiben(Sektion As String, Schlüssel As String, Wert As String)
        Dim z = Zeilen(), i = SchlüsselZeile(z, Sektion, Schlüssel)
        If i >= 0 Then
            z(i) = Schlüssel & "=" & Wert
        Else
            Dim s = SektionZeile(z, Sektion)
            If s < 0 Then
                z.Add("[" & Sektion & "]")
                z.Add(Schlüssel & "=" & Wert)
            Else
                ' A new key follows the last line of the section that is not blank.
                Dim e = SektionEnde(z, s)
                Do While e - 1 > s AndAlso z(e - 1).Trim = ""
                    e -= 1
                Loop
                z.Insert(e, Schlüssel & "=" & Wert)
            End If
        End If
        Speichern(z)
    End Sub

    Public Sub SchlüsselLöschen(Sektion As String, Schlüssel As String)
        Dim z = Zeilen(), i = SchlüsselZeile(z, Sektion, Schlüssel)
        If i < 0 Then Exit Sub
        z.RemoveAt(i)
        Speichern(z)
    End Sub

    Public Sub SektionLöschen(Sektion As String)
        Dim z = Zeilen(), s = SektionZeile(z, Sektion)
        If s < 0 Then Exit Sub
        z.RemoveRange(s, SektionEnde(z, s) - s)
        Speichern(z)
    End Sub

    Public Sub SektionRename(Alt As String, Neu As String)
        Dim z = Zeilen(), s = SektionZeile(z, Alt)
        If s < 0 Then Exit Sub
        z(s) = "[" & Neu & "]"
        Speichern(z)
    End Sub

    ' Adds a blank line at the end of the section; unless Immer is set, only when it has none yet.
    Public Sub AddEmptyRowAtEnd(Sektion As String, Immer As Boolean)
        Dim z = Zeilen(), s = SektionZeile(z, Sektion)
        If s < 0 Then Exit Sub
        Dim e = SektionEnde(z, s)
        If Not Immer AndAlso e - 1 > s AndAlso z(e - 1).Trim = "" Then Exit Sub
        z.Insert(e, "")
        Speichern(z)
    End Sub

    ' The section's names, as GetPrivateProfileSectionNames gives them in a buffer of Größe characters.
    Public Function SektionenLesen(Größe As Integer) As String()
        Dim Namen = Zeilen().Where(Function(l) IstSektion(l)).Select(Function(l) SektionName(l))
        Return Puffer(Namen, Größe)
    End Function

    ' The section's "key=value" lines, as GetPrivateProfileSection gives them in a buffer of Größe characters.
    Public Function SektionGetLines(Sektion As String, Größe As Integer) As String()
        Return Puffer(If(SektionArray(Sektion), New String() {}), Größe)
    End Function

    ' The section's "key=value" lines; Nothing when the section is not there.
    Public Function SektionArray(Sektion As String) As String()
        Dim z = Zeilen(), s = SektionZeile(z, Sektion)
        If s < 0 Then Return Nothing
        Return z.Skip(s + 1).Take(SektionEnde(z, s) - s - 1).Select(Function(l) l.Trim).Where(Function(l) l <> "").ToArray
    End Function

    ' Looks a key up in lines from SektionArray: first in the Bereich lines from Position on, then in
    ' all of them. Merken moves Position to the line found.
    Public Function WertArray(Liste As String(), Schlüssel As String, ByRef Position As Integer, Bereich As Integer, Merken As Boolean) As String
        If Liste Is Nothing Then Return ""
        Dim von = Math.Max(0, Math.Min(Position, Liste.Length))
        For Each i In Enumerable.Range(von, Math.Max(0, Math.Min(Bereich, Liste.Length - von))).Concat(Enumerable.Range(0, Liste.Length))
            If IstSchlüssel(Liste(i), Schlüssel) Then
                If Merken Then Position = i
                Return Liste(i).Substring(Liste(i).IndexOf("="c) + 1).Trim
            End If
        Next
        Return ""
    End Function

    Private Shared Function Kürzen(Wert As String, Größe As Integer) As String
        Return If(Wert.Length > Größe - 1, Wert.Substring(0, Math.Max(0, Größe - 1)), Wert)
    End Function

    ' Entries in a Windows profile buffer of Größe characters: each ends with a null, the list with a second one.
    Private Shared Function Puffer(Einträge As IEnumerable(Of String), Größe As Integer) As String()
        Dim Text = String.Concat(Einträge.Select(Function(e) e & vbNullChar))
        If Text.Length > Größe - 2 Then Text = Text.Substring(0, Math.Max(0, Größe - 2))
        Return Text.TrimEnd(ChrW(0)).Split(ChrW(0)).Where(Function(e) e <> "").ToArray
    End Function

    Private Shared Function IstSektion(Zeile As String) As Boolean
        Dim t = Zeile.Trim
        Return t.StartsWith("[") AndAlso t.Contains("]")
    End Function

    Private Shared Function SektionName(Zeile As String) As String
        Dim t = Zeile.Trim
        Return t.Substring(1, t.IndexOf("]"c) - 1).Trim
    End Function

    Private Shared Function SektionZeile(z As List(Of String), Sektion As String) As Integer
        Return z.FindIndex(Function(l) IstSektion(l) AndAlso String.Equals(SektionName(l), Sektion.Trim, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function SektionEnde(z As List(Of String), s As Integer) As Integer
        Dim e = z.FindIndex(s + 1, Function(l) IstSektion(l))
        Return If(e < 0, z.Count, e)
    End Function

    Private Shared Function SchlüsselZeile(z As List(Of String), Sektion As String, Schlüssel As String) As Integer
        Dim s = SektionZeile(z, Sektion)
        If s < 0 Then Return -1
        Return z.FindIndex(s + 1, SektionEnde(z, s) - s - 1, Function(l) IstSchlüssel(l, Schlüssel))
    End Function

    Private Shared Function IstSchlüssel(Zeile As String, Schlüssel As String) As Boolean
        Return Zeile.Contains("=") AndAlso String.Equals(Zeile.Split("="c)(0).Trim, Schlüssel.Trim, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function Zeilen() As List(Of String)
        Try
            If Not File.Exists(Pfad) Then Return New List(Of String)
            Dim Text = File.ReadAllText(Pfad, Kodierung).Replace(vbCrLf, vbLf)
            If Text.EndsWith(vbLf) Then Text = Text.Substring(0, Text.Length - 1)
            If Text = "" Then Return New List(Of String)
            Return Text.Split(ChrW(10)).ToList
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
            Return New List(Of String)
        End Try
    End Function

    Private Sub Speichern(z As List(Of String))
        Try
            File.WriteAllText(Pfad, String.Join(vbCrLf, z) & vbCrLf, Kodierung)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
        End Try
    End Sub
End Class

Public Class INIansi
    Inherits INIDatei
    Public Sub New(nPfad As String)
        MyBase.New(nPfad, Encoding.GetEncoding(1252))
    End Sub
End Class

Public Class INIunicode
    Inherits INIDatei
    Public Sub New(nPfad As String)
        MyBase.New(nPfad, Encoding.Unicode)
    End Sub
End Class

Public Class INIansiDirect
    Public Shared Function DirectRead(Pfad As String, Sektion As String, Schlüssel As String, Optional Standard As String = "", Optional Größe As Integer = 1024) As String
        Return New INIansi(Pfad).WertLesen(Sektion, Schlüssel, Standard, Größe)
    End Function

    Public Shared Sub DirectWrite(Pfad As String, Sektion As String, Schlüssel As String, Wert As String)
        Call New INIansi(Pfad).WertSchreiben(Sektion, Schlüssel, Wert)
    End Sub
End Class

Public Class INIunicodeDirect
    Public Shared Function DirectRead(Pfad As String, Sektion As String, Schlüssel As String, Optional Standard As String = "", Optional Größe As Integer = 1024) As String
        Return New INIunicode(Pfad).WertLesen(Sektion, Schlüssel, Standard, Größe)
    End Function

    Public Shared Sub DirectWrite(Pfad As String, Sektion As String, Schlüssel As String, Wert As String)
        Call New INIunicode(Pfad).WertSchreiben(Sektion, Schlüssel, Wert)
    End Sub
End Class

Public Class INIRegistry
    ' XorX_LOCAL_MACHINE is HKEY_LOCAL_MACHINE in its 64-bit view, past the redirection of a 32-bit process.
    Public Enum ERegistryPossibleRoots
        HKEY_CURRENT_USER
        HKEY_LOCAL_MACHINE
        XorX_LOCAL_MACHINE
    End Enum

    Public Function QueryValue(Wurzel As ERegistryPossibleRoots, Schlüssel As String, Name As String, Standard As String) As String
        Dim Basis As RegistryKey
        Select Case Wurzel
            Case ERegistryPossibleRoots.HKEY_CURRENT_USER : Basis = Registry.CurrentUser
            Case ERegistryPossibleRoots.HKEY_LOCAL_MACHINE : Basis = Registry.LocalMachine
            Case Else : Basis = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
        End Select
        Using k = Basis.OpenSubKey(Schlüssel)
            If k Is Nothing Then Return Standard
            Return CStr(k.GetValue(Name, Standard))
        End Using
    End Function
End Class

' Whole text files: UTF-16 with a BOM when Unicode is set (txt_WriteAll's default), else the system's
' code page (Encoding.Default), with which the programs read their other files.
Public Module _WriteRead
    Public Function txt_ReadAll(Pfad As String, Unicode As Boolean) As String
        Return File.ReadAllText(Pfad, If(Unicode, Encoding.Unicode, Encoding.Default))
    End Function

    Public Sub txt_WriteAll(Pfad As String, Text As String, Anhängen As Boolean, Optional Unicode As Boolean = True)
        Dim Kodierung = If(Unicode, Encoding.Unicode, Encoding.Default)
        If Anhängen Then File.AppendAllText(Pfad, Text, Kodierung) Else File.WriteAllText(Pfad, Text, Kodierung)
    End Sub
End Module
