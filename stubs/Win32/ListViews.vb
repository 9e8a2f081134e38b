' Stands in for the list view messages (LVM_) that the program sends through SendMessage: item and
' sub-item text (LVITEM with its text in memory that PointerOfByte names), item state (selected,
' focused) and sorting with the program's compare procedure; on a Windows Forms ListView. Also the
' tree view's TVM_GETNEXTITEM, with item handles of the GDI stand-in table for its TreeNodes.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Text

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class ListViews

        Private Const LVM_FIRST As Integer = &H1000

        Private Sub New()
        End Sub

        Private Class NodeRef
            Inherits GdiObject
            Public Node As TreeNode
        End Class

        Private Shared ReadOnly nodeHandles As New Runtime.CompilerServices.ConditionalWeakTable(Of TreeNode, NodeRef)

        ''' <summary>The item handle (HTREEITEM) standing for a tree node; 0 for none.</summary>
        Public Shared Function NodeHandle(ByVal n As TreeNode) As Integer
            If n Is Nothing Then Return 0
            Dim r As NodeRef = nodeHandles.GetValue(n, Function(k)
                                                           Dim nr As New NodeRef With {.Node = k}
                                                           GdiHandles.Add(nr)
                                                           Return nr
                                                       End Function)
            Return r.Handle
        End Function

        Public Shared Function NodeOf(ByVal h As Integer) As TreeNode
            Dim r As NodeRef = TryCast(GdiHandles.Get(h), NodeRef)
            Return If(r Is Nothing, Nothing, r.Node)
        End Function

        ''' <summary>TVM_GETNEXTITEM (&amp;H110A): root 0, next 1, previous 2, parent 3, child 4, first visible 5, next / previous visible 6 / 7, drop target 8, caret (selected) 9.</summary>
        Private Shared Function TreeMessage(ByVal tv As TreeView, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            If msg <> &H110A Then Return 0
            Dim n As TreeNode = NodeOf(lParam)
            Select Case wParam
                Case 0 : Return NodeHandle(If(tv.Nodes.Count > 0, tv.Nodes(0), Nothing))
                Case 1 : Return If(n Is Nothing, 0, NodeHandle(n.NextNode))
                Case 2 : Return If(n Is Nothing, 0, NodeHandle(n.PrevNode))
                Case 3 : Return If(n Is Nothing, 0, NodeHandle(n.Parent))
                Case 4
                    If n Is Nothing Then Return NodeHandle(If(tv.Nodes.Count > 0, tv.Nodes(0), Nothing))
                    Return NodeHandle(n.FirstNode)
                Case 5 : Return NodeHandle(tv.TopNode)
                Case 6 : Return If(n Is Nothing, 0, NodeHandle(n.NextVisibleNode))
                Case 7 : Return If(n Is Nothing, 0, NodeHandle(n.PrevVisibleNode))
                Case 9 : Return NodeHandle(tv.SelectedNode)
            End Select
            ' Tree messages other than TVM_GETNEXTITEM give 0 here. So do the drop-target code
            ' (8), the last-visible code (&HA) and any other code. Windows returns the
            ' drop-highlighted item or the last visible item for those two codes.
            Return 0
        End Function

        ''' <summary>The list view and tree view messages with a plain lParam.</summary>
        Friend Shared Function Message(ByVal c As Control, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            If TypeOf c Is TreeView Then Return TreeMessage(CType(c, TreeView), msg, wParam, lParam)
            Dim lv As ListView = TryCast(c, ListView)
            If lv Is Nothing Then Return 0
            Select Case msg
                Case LVM_FIRST + 4 ' LVM_GETITEMCOUNT
                    Return lv.Items.Count
                Case LVM_FIRST + 12 ' LVM_GETNEXTITEM: next selected (LVNI_SELECTED 2) or focused (1) after wParam
                    For i As Integer = wParam + 1 To lv.Items.Count - 1
                        If ((lParam And 2) <> 0 AndAlso lv.Items(i).Selected) OrElse ((lParam And 1) <> 0 AndAlso lv.Items(i).Focused) OrElse lParam = 0 Then Return i
                    Next
                    Return -1
                Case LVM_FIRST + 19 ' LVM_ENSUREVISIBLE
                    If wParam >= 0 AndAlso wParam < lv.Items.Count Then lv.EnsureVisible(wParam)
                    Return 1
                Case LVM_FIRST + 30 ' LVM_SETCOLUMNWIDTH
                    ' Any negative width becomes -2, which sizes the column to its header. So
                    ' LVSCW_AUTOSIZE (-1) also sizes to the header here, whereas Windows sizes it
                    ' to the column's content.
                    If wParam >= 0 AndAlso wParam < lv.Columns.Count Then lv.Columns(wParam).Width = If(lParam < 0, -2, lParam And &HFFFF)
                    Return 1
                Case LVM_FIRST + 44 ' LVM_GETITEMSTATE
                    If wParam < 0 OrElse wParam >= lv.Items.Count Then Return 0
                    Dim st As Integer = 0
                    If lv.Items(wParam).Focused Then st = st Or 1
                    If lv.Items(wParam).Selected Then st = st Or 2
                    ' This stub reports only the focused and selected bits. Windows can also
                    ' report the cut and drop-highlight bits and the overlay and state image
                    ' indexes.
                    Return st And lParam
            End Select
            Return 0
        End Function

        ''' <summary>
        ''' The messages that take an LVITEM (fields mask, iItem, iSubItem, state, stateMask,
        ''' pszText, cchTextMax, iImage, lParam): LVM_SETITEM, LVM_GETITEM, LVM_SETITEMTEXT,
        ''' LVM_GETITEMTEXT (its text goes to the memory pszText names, ANSI), LVM_SETITEMSTATE.
        ''' </summary>
        Public Shared Function ItemMessage(ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByRef item As Object) As Integer
            Dim lv As ListView = TryCast(User32.ControlOf(hwnd), ListView)
            If lv Is Nothing OrElse item Is Nothing Then Return 0
            Dim enc As Encoding = TiffStructure.AnsiEncoding
            Dim index As Integer = If(msg = LVM_FIRST + 43 OrElse msg = LVM_FIRST + 45 OrElse msg = LVM_FIRST + 46, wParam, CInt(item.iItem))
            Dim subItem As Integer = CInt(item.iSubItem)
            Select Case msg
                Case LVM_FIRST + 43 ' LVM_SETITEMSTATE (index -1: all)
                    ' Only the selected and focused bits of stateMask take effect here. Windows
                    ' also sets the cut and drop-highlight bits and the overlay and state image
                    ' indexes.
                    Dim mask As Integer = CInt(item.stateMask), state As Integer = CInt(item.state)
                    For i As Integer = 0 To lv.Items.Count - 1
                        If index <> -1 AndAlso i <> index Then Continue For
                        If (mask And 2) <> 0 Then lv.Items(i).Selected = (state And 2) <> 0
                        If (mask And 1) <> 0 Then lv.Items(i).Focused = (state And 1) <> 0
                    Next
                    Return 1
                Case LVM_FIRST + 6, LVM_FIRST + 46 ' LVM_SETITEM, LVM_SETITEMTEXT
                    If index < 0 OrElse index >= lv.Items.Count Then Return 0
                    Dim it As ListViewItem = lv.Items(index)
                    If msg = LVM_FIRST + 46 OrElse (CInt(item.mask) And 1) <> 0 Then
                        Dim text As String = ReadText(CInt(item.pszText), enc)
                        While it.SubItems.Count <= subItem
                            it.SubItems.Add("")
                        End While
                        If subItem = 0 Then
                            it.Text = text
                        Else
                            it.SubItems(subItem).Text = text
                        End If
                    End If
                    ' Only the LVIF_TEXT and LVIF_IMAGE bits of the mask are used. Windows also
                    ' applies LVIF_STATE and LVIF_PARAM, which are ignored here, so this message
                    ' never sets the item's Tag.
                    If msg = LVM_FIRST + 6 AndAlso (CInt(item.mask) And 2) <> 0 AndAlso subItem = 0 Then it.ImageIndex = CInt(item.iImage)
                    Return 1
                Case LVM_FIRST + 5, LVM_FIRST + 45 ' LVM_GETITEM, LVM_GETITEMTEXT
                    If index < 0 OrElse index >= lv.Items.Count Then Return 0
                    Dim it As ListViewItem = lv.Items(index)
                    Dim text As String = If(subItem < it.SubItems.Count, If(subItem = 0, it.Text, it.SubItems(subItem).Text), "")
                    Dim bytes() As Byte = enc.GetBytes(text)
                    Dim max As Integer = CInt(item.cchTextMax)
                    Dim n As Integer = Math.Max(0, Math.Min(bytes.Length, max - 1))
                    Dim mem As GdiMemory = TryCast(GdiHandles.Get(CInt(item.pszText)), GdiMemory)
                    If mem IsNot Nothing AndAlso max > 0 Then
                        Dim buf(n) As Byte
                        Array.Copy(bytes, buf, n)
                        mem.Write(0, buf, 0, n + 1)
                    End If
                    ' LVM_GETITEM fills iImage and state whatever the mask asks for, and it never
                    ' fills lParam. Windows fills only the fields in the mask, limits state to
                    ' stateMask and returns the item's lParam under LVIF_PARAM.
                    If msg = LVM_FIRST + 5 Then
                        SetField(item, "iImage", it.ImageIndex)
                        Dim st As Integer = 0
                        If it.Focused Then st = st Or 1
                        If it.Selected Then st = st Or 2
                        SetField(item, "state", st)
                        Return 1
                    End If
                    Return n
            End Select
            Return 0
        End Function

        ''' <summary>LVM_SORTITEMS: sorts the items with the program's compare procedure (lParam1, lParam2, lParamSort), items' Tag as their lParam.</summary>
        Public Shared Function SortItems(ByVal hwnd As Integer, ByVal lParamSort As Integer, ByVal compare As [Delegate]) As Integer
            Dim lv As ListView = TryCast(User32.ControlOf(hwnd), ListView)
            If lv Is Nothing OrElse compare Is Nothing Then Return 0
            lv.ListViewItemSorter = New ItemComparer(compare, lParamSort)
            lv.Sort()
            Return 1
        End Function

        Private Class ItemComparer
            Implements IComparer
            Private ReadOnly fn As [Delegate]
            Private ReadOnly sortParam As Integer
            Public Sub New(ByVal f As [Delegate], ByVal p As Integer)
                fn = f
                sortParam = p
            End Sub
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                Dim a As Object = CType(x, ListViewItem).Tag, b As Object = CType(y, ListViewItem).Tag
                Return CInt(fn.DynamicInvoke(TagValue(a), TagValue(b), sortParam))
            End Function
            Private Shared Function TagValue(ByVal t As Object) As Integer
                If t Is Nothing Then Return 0
                If TypeOf t Is IntPtr Then Return GdiHandles.LowBits(CType(t, IntPtr))
                Try
                    Return CInt(t)
                Catch
                    Return 0
                End Try
            End Function
        End Class

        ''' <summary>ANSI text (zero-ended) that a memory handle names.</summary>
        Public Shared Function ReadText(ByVal h As Integer, ByVal enc As Encoding) As String
            Dim mem As GdiMemory = TryCast(GdiHandles.Get(h), GdiMemory)
            If mem Is Nothing Then Return ""
            Dim bytes As New List(Of Byte)
            Dim off As Integer = 0
            Do
                Dim chunk() As Byte = mem.Read(off, 64)
                Dim stopAt As Integer = Array.IndexOf(chunk, CByte(0))
                If stopAt >= 0 Then
                    bytes.AddRange(chunk.Take(stopAt))
                    Exit Do
                End If
                bytes.AddRange(chunk)
                off += 64
                If mem.Data IsNot Nothing AndAlso off >= mem.Data.Length Then Exit Do
                If off > 65536 Then Exit Do
            Loop
            Return enc.GetString(bytes.ToArray())
        End Function

        ''' <summary>
        ''' Sets a field of a boxed structure. (Typed ValueType so that Visual Basic hands over the
        ''' box itself: an Object argument would be a copy of the structure.)
        ''' </summary>
        Public Shared Sub SetField(ByVal boxed As ValueType, ByVal name As String, ByVal value As Object)
            If boxed Is Nothing Then Return
            Dim f As FieldInfo = boxed.GetType().GetField(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If f Is Nothing Then Return
            f.SetValue(boxed, Convert.ChangeType(value, f.FieldType))
        End Sub

    End Class

End Namespace
