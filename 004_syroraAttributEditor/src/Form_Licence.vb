' Defines a licence dialog form with its constructor, a disposal routine that releases designer
' components, private state fields and a Win32 declaration for resolving network drive paths.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form_Licence
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if releasing the components
        ' throws.
        Try
            ' Components are released only on explicit disposal, when disposing is True, not when
            ' called from a finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private nStartPos As Point
    Private nDragPos As Point
    Private Rahmen As Integer = 10
    Private xSort As String
    Private xFilter As String
    Private FilterListAKT As Integer = -1
    Private LicDate As String = ""
    Private einlesen As Boolean = False
    Dim LicEdit As Boolean = False 'für einen Schreibschutz

    Private EingabeLizenz As Integer = 0

    Private vPRG As String = ""
    Private vData As String = ""

    ''' <summary>
    ''' WNetGetConnection, the ANSI variant from mpr.dll, takes a local device name such as "Z:",
    ''' writes the remote network name into lpszRemoteName, uses cbRemoteName as the buffer size,
    ''' and returns 0 on success.
    ''' </summary>
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer
End Class
