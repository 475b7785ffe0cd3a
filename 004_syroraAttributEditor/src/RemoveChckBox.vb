''' <summary>
''' Hides one tree node's checkbox by clearing its state image through the native tree-view control.
''' The routine fills a TVITEM that marks only the state-image bits as changing, copies it into
''' unmanaged memory and sends TVM_SETITEM to the TreeView's window handle.
''' </summary>
Module RemoveChckBox

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SendMessageA", ExactSpelling:=True, SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
    Public Function SendMessage(ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As System.IntPtr, ByVal lParam As System.IntPtr) As System.IntPtr
    End Function

    Public Structure TVITEM
        Public mask As Integer
        Public hItem As IntPtr
        Public state As Integer
        Public stateMask As Integer
        Public lpszText As String
        Public cchTextMax As Integer
        Public iImage As Integer
        Public iSelectedImage As Integer
        Public cChildren As Integer
        Public lParam As IntPtr
    End Structure

    Public Const TV_FIRST As Integer = &H1100 ' &H1100
    Public Const TVM_SETITEM As Integer = (TV_FIRST + 63)

    Public Const TVIF_STATE As Integer = &H8
    ''' <summary>
    ''' The mask limits the change to the state-image bits, so state 0 sets image index 0, which
    ''' shows no checkbox.
    ''' </summary>
    Public Const TVIS_STATEIMAGEMASK As Integer = &HF000

    Public Sub RemoveCheckboxesOnRootNodes(ByVal nTreeView As TreeView, ByVal nNode As TreeNode)
        Dim item As TVITEM = Nothing
        item.hItem = nNode.Handle
        item.mask = TVIF_STATE
        item.stateMask = TVIS_STATEIMAGEMASK
        item.state = 0
        ' The buffer can be freed right after the call because SendMessage returns only once the
        ' control has processed the item.
        Dim lParam As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(item))
        System.Runtime.InteropServices.Marshal.StructureToPtr(item, lParam, False)
        SendMessage(nTreeView.Handle, TVM_SETITEM, System.IntPtr.Zero, lParam)
        System.Runtime.InteropServices.Marshal.FreeHGlobal(lParam)
    End Sub

End Module
