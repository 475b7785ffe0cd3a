' Checks whether a template folder path is acceptable for a site licence, returning an empty
' string on success and a German error message otherwise. LicCheckNetPath tests length, existence
' and form, accepts UNC paths directly and passes drive-letter paths to GetShareName, which asks
' for the network connection behind that drive.
#Region "Imports"
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports Microsoft.Win32

#End Region ' Imports

Partial Public Class Form_Licence
    Inherits System.Windows.Forms.Form


#Region "License Check Path"

#Region "Functions LicCheckNetPath (nPath) As String"

    '*** Function LicCheckNetPath (nPath) As String ***********************
    Private Function LicCheckNetPath(ByVal nPath As String) As String
        '** ermöglicht die Prüfung auf ein akzeptable Vorlagenpfad

        LicCheckNetPath = "keine gültige Standortlizenz"

        On Error Resume Next

        Dim Drive As String

        If Len(nPath) < 8 Then

            LicCheckNetPath = "Vorlagenpfad < 8 Zeichen!"
            Exit Function

        End If

        If Not Directory.Exists(nPath) Then

            LicCheckNetPath = "Vorlagenpfad nicht erreichbar!"
            Exit Function

        End If

        ' Paths starting with two backslashes are UNC paths and pass without a drive check.
        If LCase(Strings.Left(nPath, 2)) = LCase("\\") Then

            LicCheckNetPath = ""
            Exit Function

        End If

        ' Otherwise the second character must be a colon; for "K:\Vorlagen" the drive is "K".
        If Mid(nPath, 2, 1) <> ":" Then

            LicCheckNetPath = "Vorlagenpfad enthält ungültige Zeichen!"
            Exit Function

        End If

        Drive = Strings.Left(nPath, 1)

        If GetShareName(Drive) Then

            LicCheckNetPath = ""

        Else

            LicCheckNetPath = "Standortlizenz nur bei Netzlaufwerken zulässig!"

        End If
        '******************************************************************************
    End Function

    '*** Function GetShareName(nDrive As String) As Boolean ***************
    Private Function GetShareName(ByVal nDrive As String) As Boolean
        '*** ermittelt den Freigabenamen für ein Netzlaufwerke - True bei oK

        GetShareName = False

        On Error Resume Next

        Dim nRslt As Long
        Dim nStr As String
        Dim nStrLen As Long

        nRslt = -1
        ' The 255-space buffer receives the connection name, and its length is passed as the
        ' buffer size.
        nStr = Space(255)
        nStrLen = Len(nStr)
        nRslt = WNetGetConnection(nDrive & ":", nStr, nStrLen)
        ' The call's result code is not read; an untouched buffer trims to empty and gives False,
        ' while any returned name, stripped of null padding, gives True.
        nStr = Trim(nStr).Replace(Chr(0), "")

        If nStr = "" Then

            Exit Function

        Else

            GetShareName = True

        End If
        '************************************************************************
    End Function
#End Region ' Functions LicCheckNetPath (nPath) As String

#End Region ' License Check Path

End Class
