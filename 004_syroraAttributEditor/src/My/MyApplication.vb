' The application settings of the Windows Forms application model (what Visual Studio keeps in
' Application.myapp): Form_Main, through its default instance My.Forms.Form_Main, is the startup
' form, and the program ends when it closes.
'
' Allplan starts the editor with the export file of its report as first argument, the Allplan
' version as an optional second one, and its folders in the environment or csp.ini; see
' StartEinstellungen (Modul_Allgemein.Start.vb). The tests reach the start's globals.
<Assembly: Global.System.Runtime.CompilerServices.InternalsVisibleTo("syrora.Tests")>

Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThrough()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        ''' <summary>
        ''' Keeps the command line for the start of the main window.
        ''' </summary>
        Protected Overrides Function OnStartup(eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            Global.syrora.AttributEditor.Modul_Allgemein.StartArgumente = eventArgs.CommandLine.ToArray
            Return MyBase.OnStartup(eventArgs)
        End Function

        <Global.System.Diagnostics.DebuggerStepThrough()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.syrora.AttributEditor.My.Forms.Form_Main
        End Sub

    End Class

End Namespace
