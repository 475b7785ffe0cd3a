' STAND-IN for NALLCOMSERVERLib, Allplan's COM server. This is NOT Allplan: Allplan (a CAD system) is a host
' that is not here, so this plain library holds the members its callers use and nothing more.
' It holds one open project read from a data file named by the environment variable ALLPLAN_STANDIN.
' Without that file New AllplApplication fails, as it does when Allplan is not running; a data file
' without <project> means no active project. Format (XML):
'   <allplan>
'     <project name="Haus" number="2024-01" path="/data/prj">
'       <attribute name="Bauherr" value="Meier"/>
'       <fileset number="3" active="true">  <file number="12" state="AllActiveForeground"/>  </fileset>
'       <element id="0012 - 16841" file="12" nr="16841" box="xmin ymin xmax ymax"/>     (a smart symbol)
'       <element id="0012 - 16842" file="12" nr="16842" floor="x,y x,y x,y"/>           (a room)
'       <element id="0012 - 16843" file="12" nr="16843"/>                               (another element)
'     </project>
'   </allplan>
' Only elements of files open in the document (active or background-active at the last ApplyProject)
' can be found. Each call that changes something is appended to <data file without extension>.journal;
' each file handed to AVAImport is kept beside it as <data file without extension>.import<n> (n = 1, 2 ...).
Imports System.Globalization
Imports System.IO

Public Enum AllSelectionState
    AllPassive = 0
    AllActiveForeground = 1
    AllBackgroundActive = 2
    AllTempActiveForeground = 3
    AllTempBackgroundActive = 4
End Enum

' The state of the one running "Allplan", shared by every object of a process.
Friend Module StandIn
    Friend DataFile As String, Prj As XElement, ActiveSet As Integer, PendingSet As Integer = -1
    Friend Sets As New Dictionary(Of Integer, AllplFileSet)
    Friend Open As New HashSet(Of Integer), Marked As New List(Of String), ImportCount As Integer

    Friend Sub Load()
        Dim f = Environment.GetEnvironmentVariable("ALLPLAN_STANDIN")
        If f = "" OrElse Not File.Exists(f) Then Throw New Runtime.InteropServices.COMException("Allplan is not running", &H800401E3)
        If f = DataFile Then Return
        Prj = XDocument.Load(f).Root.Element("project")
        DataFile = f : Sets.Clear() : Marked.Clear() : ActiveSet = 0 : PendingSet = -1 : ImportCount = 0
        If Prj Is Nothing Then Return
        For Each s In Prj.Elements("fileset")
            Dim fs As New AllplFileSet With {.Number = CInt(s.@number)}
            For Each x In s.Elements("file")
                fs.Files.Add(New AllplFile With {.Number = CInt(x.@number), .SelectedState = [Enum].Parse(GetType(AllSelectionState), If(x.@state, "AllPassive"))})
            Next
            Sets(fs.Number) = fs
            If s.@active = "true" Then ActiveSet = fs.Number
        Next
        If Not Sets.ContainsKey(ActiveSet) Then Sets(ActiveSet) = New AllplFileSet With {.Number = ActiveSet}
        Apply()
    End Sub

    Friend Function Project() As XElement
        If Prj Is Nothing Then Throw New Runtime.InteropServices.COMException("No active project", &H80004005)
        Return Prj
    End Function

    ' Opens in the document the files of the active file set that are active or background-active.
    Friend Sub Apply()
        If PendingSet >= 0 Then ActiveSet = PendingSet : PendingSet = -1
        Open.Clear()
        For Each f In Sets(ActiveSet).Files
            If f.SelectedState <> AllSelectionState.AllPassive Then Open.Add(f.Number)
        Next
    End Sub

    ' Elements of open files; id Nothing gives all of them.
    Friend Function Elements(id As String) As IEnumerable(Of XElement)
        Return Project().Elements("element").Where(Function(e) Open.Contains(CInt(e.@file)) AndAlso (id Is Nothing OrElse e.@id = id))
    End Function

    Friend Sub Journal(name As String, ParamArray args() As Object)
        Dim a = args.Select(Function(x) Convert.ToString(x, CultureInfo.InvariantCulture))
        File.AppendAllText(Path.ChangeExtension(DataFile, ".journal"), name & "(" & String.Join(", ", a) & ")" & vbLf)
    End Sub

    Friend Function Nums(s As String) As Double()
        Return s.Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) Double.Parse(x, CultureInfo.InvariantCulture)).ToArray()
    End Function
End Module

Public Class AllplApplication
    Public Sub New()
        Load()
    End Sub
    Public ReadOnly Property ActiveProject As AllplProject
        Get
            Project()
            Return New AllplProject
        End Get
    End Property
    Public ReadOnly Property ActiveDocument As AllplDocument
        Get
            Project()
            Return New AllplDocument
        End Get
    End Property
    Public Sub ApplyProject()
        Apply()
        Journal("ApplyProject")
    End Sub
    Public Sub RefreshViews()
    End Sub
End Class

Public Class AllplProject
    Public ReadOnly Property Name As String = Project().@name
    Public ReadOnly Property Number As String = Project().@number
    Public ReadOnly Property Path As String = Project().@path
    Public ReadOnly Property ActiveFileSet As AllplFileSet
        Get
            Return Sets(ActiveSet)
        End Get
    End Property
    Public Sub ChangeActiveFileSet(n As Integer)
        If Not Sets.ContainsKey(n) Then Sets(n) = New AllplFileSet With {.Number = n}
        PendingSet = n
        Journal("ChangeActiveFileSet", n)
    End Sub
    ' A 2-D array: (0, i) name, (1, i) value.
    Public ReadOnly Property Attributes As Object
        Get
            Dim a = Project().Elements("attribute").ToList()
            Dim r(1, a.Count - 1) As Object
            For i = 0 To a.Count - 1
                r(0, i) = a(i).@name : r(1, i) = a(i).@value
            Next
            Return r
        End Get
    End Property
End Class

Public Class AllplFileSet
    Implements IEnumerable
    Friend Files As New List(Of AllplFile)
    Public Property Number As Integer
    Public Sub Attach(n As Integer)
        If n < 1 OrElse n > 9999 Then Throw New ArgumentException("No drawing file " & n)
        If Not Files.Any(Function(f) f.Number = n) Then Files.Add(New AllplFile With {.Number = n})
        Journal("Attach", n)
    End Sub
    Public Sub SetBackgroundActive(n As Integer)
        Dim f = Files.FirstOrDefault(Function(x) x.Number = n)
        If f Is Nothing Then Throw New ArgumentException("Drawing file " & n & " is not in the file set")
        f.SelectedState = AllSelectionState.AllBackgroundActive
        Journal("SetBackgroundActive", n)
    End Sub
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Files.ToList().GetEnumerator()
    End Function
End Class

Public Class AllplFile
    Public Property Number As Integer
    Public Property SelectedState As AllSelectionState
End Class

Public Class AllplDocument
    Public ReadOnly Property CadUtility As New CadUtility
    Public Function [Select](filter As CadElementFilter) As CadElements
        Dim r As New CadElements
        For Each e In Elements(Nothing)
            For i = 0 To UBound(filter.IDs, 2)
                If filter.IDs(0, i) = CInt(e.@nr) AndAlso filter.IDs(1, i) = CInt(e.@file) Then r.Items.Add(CadElement.Make(e)) : Exit For
            Next
        Next
        Return r
    End Function
End Class

Public Class CadUtility
    Public Sub ResetMark()
        Marked.Clear()
        Journal("ResetMark")
    End Sub
    Public Sub FindAndMarkElementsByComponentID(id As String, Optional flag As Boolean = False)
        If Not Elements(id).Any() Then Throw New ArgumentException("Unknown component ID " & id)
        Marked.Add(id)
        Journal("FindAndMarkElementsByComponentID", id, flag)
    End Sub
    Public Sub AVAImport(file As String, Optional mode As Integer = 0)
        If Not IO.File.Exists(file) Then Throw New FileNotFoundException(file)
        Journal("AVAImport", file, mode)
        ImportCount += 1
        IO.File.Copy(file, Path.ChangeExtension(DataFile, ".import" & ImportCount), True)
    End Sub
    Public Sub ChangeActiveViewClipping(xmin As Double, ymin As Double, zmin As Double, xmax As Double, ymax As Double, zmax As Double)
        Journal("ChangeActiveViewClipping", xmin, ymin, zmin, xmax, ymax, zmax)
    End Sub
End Class

Public Class CadElementFilter
    Friend IDs(,) As Integer = New Integer(1, -1) {}
    ' Row 0 the element number, row 1 the file number, one column per element.
    Public Sub SetFilterComponentIDs(ids(,) As Integer)
        Me.IDs = ids
    End Sub
End Class

Public Class CadElements
    Implements IEnumerable
    Friend Items As New List(Of CadElement)
    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class

Public Class CadElement
    Friend Data As XElement
    Friend Shared Function Make(e As XElement) As CadElement
        Dim r As CadElement = If(e.@box IsNot Nothing, New SmartSymbolObject, If(e.@floor IsNot Nothing, New Room, New CadElement))
        r.Data = e
        Return r
    End Function
End Class

Public Class SmartSymbolObject
    Inherits CadElement
    Public ReadOnly Property SmartSymbolInstance As SmartSymbolInstance
        Get
            Return New SmartSymbolInstance With {.Box = Nums(Data.@box)}
        End Get
    End Property
End Class

Public Class SmartSymbolInstance
    Friend Box As Double()
    ' xmin, ymin, xmax, ymax
    Public ReadOnly Property BoundingBox As Double()
        Get
            Return Box.ToArray()
        End Get
    End Property
End Class

Public Class Room
    Inherits CadElement
    ' geo(0, i) x, geo(1, i) y of the floor polygon, closed: its first point comes again at the end.
    Public Sub GetFloorGeometry(ByRef geo As Object)
        Dim p = Nums(Data.@floor), n = p.Length \ 2
        Dim g(1, n) As Double
        For i = 0 To n
            g(0, i) = p(2 * (i Mod n)) : g(1, i) = p(2 * (i Mod n) + 1)
        Next
        geo = g
    End Sub
End Class

Public Class AllplService
    Public Property Name As String
    Public Sub Execute()
        Load()
        Journal("Service", Name)
    End Sub
End Class
