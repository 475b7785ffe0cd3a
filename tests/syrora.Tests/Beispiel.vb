Imports System.IO
Imports syrora.AttributEditor

' The sample Allplan folder (stubs/Allplan) copied to a fresh folder for a test, Allplan's folders
' pointed at it and its export file made the editor's start argument, as Allplan starts the editor.
Public Module Beispiel
    Public Sub AllplanKopieren(nRoot As String)
        Dim Quelle As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Allplan"))
        For Each Datei In Directory.GetFiles(Quelle, "*", SearchOption.AllDirectories)
            Dim Ziel = Path.Combine(nRoot, Datei.Substring(Quelle.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(Ziel))
            File.Copy(Datei, Ziel)
        Next
        Environment.SetEnvironmentVariable("Allplan_Path_Net", nRoot)
        Environment.SetEnvironmentVariable("Allplan_Path_ProgramData", nRoot)
        Modul_Allgemein.StartArgumente = {Path.Combine(nRoot, "Export", "Beispiel.obj")}
    End Sub

    ' Attributes of the user's own (std\XML) that the export file doesn't hold: the list of all
    ' attributes offers them.
    Public Sub Benutzerattribute(nFenster As Form_Main, ParamArray nNamen() As String)
        Dim Ordner = Path.Combine(Modul_Allgemein.Allpl_PathNet, "std", "XML")
        Directory.CreateDirectory(Ordner)
        File.WriteAllText(Path.Combine(Ordner, "AttributeDefinitionCollectionUser.xml"), "<AttributeDefinitionCollection>" & String.Concat(nNamen.Select(Function(n, i) "<AttributeDefinition><Ifnr>" & (1010 + i) & "</Ifnr><Text>" & n & "</Text><Type>C</Type></AttributeDefinition>")) & "</AttributeDefinitionCollection>")
        Modul_Allgemein.AllplanAttributeLaden()
        GetType(Form_Main).GetMethod("objAllpl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(nFenster, Nothing)
    End Sub
End Module
