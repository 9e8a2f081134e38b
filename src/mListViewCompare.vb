' Wraps Win32 list-view messages for a control whose items carry shell item ID lists in their
' lParam. It provides the message constants and the LVITEM layout, helpers to read sub-item text,
' set or query selection and focus state, and a sort path. In that path, ListView_SortItems sends
' LVM_SORTITEMS and the control calls back ListViewCompareProc, which orders items through
' m_isfParentFolder.CompareIDs. That folder must therefore be set before sorting. A separate
' comparer class orders file names by logical numeric string comparison.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ListView
Imports System.IO
Imports System.Drawing
Imports System.Collections
Namespace FreePhotomasterPro.NET
Module mListViewCompare
	
	''' <summary>
	''' The high bit of lParamSort marks descending order, and the low 31 bits carry the column
	''' handed to CompareIDs. Example: column 2 descending is &amp;H80000002.
	''' </summary>
	Public Const SORT_DESCENDING As Integer = &H80000000
    Public m_isfParentFolder As ShellDll.IShellFolder
	
    ' For commctrl.h
    Public Const LVM_FIRST As Integer = &H1000

    ''' <summary>
    ''' Message numbers are offsets from LVM_FIRST (&amp;H1000), so LVM_SETITEM is &amp;H1006 and
    ''' LVM_SORTITEMS is &amp;H1030.
    ''' </summary>
    Public Const LVM_SETITEM As Integer = (LVM_FIRST + 6)
    Public Const LVM_SORTITEMS As Integer = (LVM_FIRST + 48)
    Public Const LVM_GETITEMTEXT As Integer = (LVM_FIRST + 45)
    Public Const LVM_SETITEMTEXT As Integer = (LVM_FIRST + 46)

    Public Const LVIF_PARAM As Integer = &H4
    Public Const LVIF_TEXT As Integer = &H1
    Public Const LVM_FINDITEM As Integer = (LVM_FIRST + 13)

    ''' <summary>
    ''' These masks are declared Short but widen to Integer when stored in LVITEM fields.
    ''' </summary>
    Public Const LVIF_IMAGE As Short = &H2
    Public Const LVIF_STATE As Short = &H8

    Public Const LVIS_FOCUSED As Short = &H1
    Public Const LVIS_SELECTED As Short = &H2
    Public Const LVIS_OVERLAYMASK As Short = &HF00

    Public Const LVM_SETIMAGELIST As Integer = (LVM_FIRST + 3)
    Public Const LVM_GETITEM As Integer = (LVM_FIRST + 5)
    Public Const LVM_GETNEXTITEM As Integer = (LVM_FIRST + 12)
    Public Const LVM_GETITEMRECT As Integer = (LVM_FIRST + 14)
    Public Const LVM_HITTEST As Integer = (LVM_FIRST + 18)
    Public Const LVM_ENSUREVISIBLE As Integer = (LVM_FIRST + 19)
    Public Const LVM_SETCOLUMNWIDTH As Integer = (LVM_FIRST + 30)
    Public Const LVM_SETITEMSTATE As Integer = (LVM_FIRST + 43)
    Public Const LVM_GETITEMSTATE As Integer = (LVM_FIRST + 44)

    Public Function SendMessageLVITEM(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As LVITEM) As Integer
        Return ListViews.ItemMessage(hwnd, wMsg, wParam, lParam)
    End Function
    Public Sub MoveMemoryStr(ByRef pDest As String, ByRef pSource As Byte, ByVal dwLength As Integer)
        Kernel32.MoveMemoryStr(pDest, pSource, dwLength)
    End Sub

    ''' <summary>
    ''' Field order follows the native LVITEM structure; pszText carries a buffer address held in a
    ''' 32-bit Integer.
    ''' </summary>
    Public Structure LVITEM
		Dim mask As Integer
		Dim iItem As Integer
		Dim iSubItem As Integer
		Dim state As Integer
		Dim stateMask As Integer
		Dim pszText As Integer
		Dim cchTextMax As Integer
		Dim iImage As Integer
		Dim lParam As Integer
		Dim iIndent As Integer
	End Structure
	
	Private Function SendMessageInteger(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
	    Return User32.SendMessageA(hwnd, wMsg, wParam, lParam)
	End Function
    Private Function SendMessageDelegate(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As ListViewCompareProcDelegate) As Integer
        Return ListViews.SortItems(hwnd, wParam, lParam)
    End Function
	
	' Old School api calls
	Private Function lstrlenA(ByRef lpString As Byte) As Integer
	    Return Kernel32.lstrlenA(lpString)
	End Function
	Private Function GetFocus() As Integer
	    Return User32.GetFocus()
	End Function

    Public newProcAddrListView As ListViewCompareProcDelegate

    ''' <summary>
    ''' Holds relative ID list pointers so that ClearListView can free them together.
    ''' </summary>
    Public m_colPidlRels As New ArrayList
	
    Delegate Function ListViewCompareProcDelegate( _
        ByVal lParam1 As Integer, ByVal lParam2 As Integer, ByVal lParamSort As Integer) As Integer

    Public Sub ClearListView(ByVal objLV As ListView)
        ' コントロールが持っている配列レコードに確保されているカラムコードの
        ' 解放処理を行う
        Dim pidlRel As IntPtr
        ' Each stored pointer is freed before the list is dropped. Afterwards m_colPidlRels is
        ' Nothing, so a new ArrayList must be assigned before anything is added again.
        For Each pidlRel In m_colPidlRels
            cDrawPicture.FreePIDL(pidlRel)
        Next
        m_colPidlRels = Nothing
        objLV.Columns.Clear()
        objLV.Items.Clear()
    End Sub

    ' Item comparason proc. values of "lParamSort" can be any value of the same
    ' size and type as the lParam values stored in the items.
    ' このプロシージャがTrueでもFalseでも交換ソートの性格から二重に
    ' ソートされるので注意
    ' 戻り値がマイナス値なら呼び出し元のアイテムがプロシージャパラメータ
    ' の示すアイテムより大きい場合ならアイテムの数値が上がる、マイナス値
    ' ならアイテムの数値が下がる。
    ' これはListViewのソート方法が先頭のアイテムから順次比較が進行し、
    ' 値の大小比較を行う交換ソートとなっている為のもので、交換ソート
    ' の中を調べないとマイナス値の意味が正確に分からないので注意。

    Public Function ListViewCompareProc( _
        ByVal lParam1 As Integer, ByVal lParam2 As Integer, ByVal lParamSort As Integer) As Integer
        Dim hr As Integer
        Dim nRet As Integer
        Try
            ' Sort the folding first, and then sort by the item text.
            hr = m_isfParentFolder.CompareIDs(CType(lParamSort And &H7FFFFFFF, IntPtr),
                CType(lParam1, IntPtr),
                CType(lParam2, IntPtr))
            ' A failing (negative) HRESULT leaves nRet at 0, so that pair is treated as equal.
            If hr >= 0 Then
                If (lParamSort And SORT_DESCENDING) = 0 Then
                    ' Ascending.
                    nRet = LOWORD(hr)
                Else
                    ' Descending.
                    nRet = LOWORD(hr) * -1
                End If
            End If
        Catch
            ' If CompareIDs itself throws, hr is still 0 from its declaration, so the pair
            ' compares equal.
            nRet = LOWORD(hr)
        End Try
        Return nRet
    End Function

    Public Function ListView_GetListItem(ByVal lngIndex As Integer, ByVal hwnd As Integer) As String
		' The buffer has 33 bytes and cchTextMax is taken from its upper bound plus one. The
		' control copies at most 32 characters plus the terminator.
		Dim arrBuffer(32) As Byte
		Dim strBuffer As String
		Dim lngResult As Integer
		Dim LV As LVITEM
		
		LV.mask = LVIF_TEXT
		' Reads sub-item 1, the second column, not the item label.
		LV.iSubItem = 1
		LV.pszText = cDrawPicture.PointerOfByte(arrBuffer(0))
		LV.cchTextMax = cDrawPicture.GetUbound(arrBuffer, 0) + 1
		
		' LVM_GETITEMTEXT returns the number of characters copied, and only that many bytes are
		' moved into the string. A return of 0 gives an empty result.
		lngResult = SendMessageLVITEM(hwnd, LVM_GETITEMTEXT, lngIndex, LV)
		If lngResult > 0 Then
			strBuffer = New String(ChrW(0), lngResult)
			Call MoveMemoryStr(strBuffer, arrBuffer(0), lngResult)
			ListView_GetListItem = cDrawPicture.GetStrFromBufferA(strBuffer)
		Else
			ListView_GetListItem = String.Empty
		End If
	End Function
	
	''' <summary>
	''' Takes the low 16 bits of the value as a signed Short, so &amp;H0001FFFF gives -1 and
	''' &amp;H00000001 gives 1.
	''' </summary>
	Private Function LOWORD(ByRef dwValue As Integer) As Short
		
        cAPIFunctions.MoveMemoryShort(LOWORD, dwValue, 2)
		
	End Function
	
    Public Function ListView_SetItem(ByVal hWnd As Integer, ByRef pItem As LVITEM) As Boolean
		' Any nonzero reply from the control converts to True.
		ListView_SetItem = SendMessageLVITEM(hWnd, LVM_SETITEM, 0, pItem)
	End Function
	
	
    Public Function ListView_SortItems(ByVal hwndLV As Integer, ByRef pfnCompare As ListViewCompareProcDelegate, ByRef lParamSort As Integer) As Integer

        ' lParamSort travels as the wParam of LVM_SORTITEMS and returns to the compare delegate as
        ' its third argument. This is how the column and the SORT_DESCENDING bit reach
        ' ListViewCompareProc.
        ListView_SortItems = SendMessageDelegate(hwndLV, LVM_SORTITEMS, lParamSort, pfnCompare)
		
	End Function
	
	Public Sub LVEnableSelecting(ByVal hwnd As IntPtr, ByVal Row As Integer, ByVal bHighlight As Boolean)
		
		Dim udtLV As LVITEM
		
		udtLV.mask = LVIF_STATE
		' CInt(True) is -1, so every bit is set and the stateMask keeps only LVIS_SELECTED; False
		' gives 0 and clears it.
		udtLV.state = CInt(bHighlight)
		udtLV.stateMask = LVIS_SELECTED
		Call SendMessageLVITEM(hwnd.ToInt32, LVM_SETITEMSTATE, Row, udtLV)
		
	End Sub
	
	Public Sub LVEnableHighlighting(ByVal hwnd As IntPtr, ByVal Row As Integer, ByVal bHighlight As Boolean)
		
		Dim udtLV As LVITEM
		
		udtLV.mask = LVIF_STATE
		udtLV.state = CInt(bHighlight)
		' Same as LVEnableSelecting, but the focus bit is set or cleared together with selection.
		' A Row of -1 applies the state to every item.
		udtLV.stateMask = LVIS_SELECTED Or LVIS_FOCUSED
		Call SendMessageLVITEM(hwnd.ToInt32, LVM_SETITEMSTATE, Row, udtLV)
		
	End Sub
	
	Public Function IsLVRowSelected(ByVal hwnd As IntPtr, ByVal Row As Integer) As Boolean
		
		' LVM_GETITEMSTATE returns only the bits in the given mask, so any nonzero reply means
		' selected.
		IsLVRowSelected = (cAlbum1.SendMessage(hwnd.ToInt32, LVM_GETITEMSTATE, Row, LVIS_SELECTED) <> 0)
		
    End Function

    Public Function IsLVRowHighlighted(ByVal hwnd As IntPtr, ByVal Row As Integer) As Boolean

        ' Highlighted means selected while the list view holds keyboard focus. And on Booleans
        ' does not short-circuit, so GetFocus is called even for an unselected row.
        IsLVRowHighlighted = IsLVRowSelected(hwnd, Row) And (New IntPtr(GetFocus()) = hwnd)

    End Function

    Function SUCCEEDED(ByVal hr As Integer) As Boolean

        ' Follows the HRESULT rule: zero and positive codes such as S_FALSE count as success.
        If hr >= 0 Then
            SUCCEEDED = True
        Else
            SUCCEEDED = False
        End If

    End Function

End Module

    ' ***********************************************************
    ' Subclass to implement logical comparer
    ' For strings such as "File 1" and "File 20" and "File 100"
    ' Sorting proper order instead of "1" < "10" < "100" < "20"
    ' ***********************************************************
    Public Class mLogicalStringComparer
        Implements IComparer, Collections.Generic.IComparer(Of String)

        ''' <summary>
        ''' Read only by the Object overload of Compare; the String overload ignores it.
        ''' </summary>
        Private _order As SortOrder

        ' Function Declarations for shlwapi.h
        Private Shared Function StrCmpLogicalW(ByVal x As String, _
                                               ByVal y As String) As Integer
            Return Shell32Api.StrCmpLogicalW(x, y)
        End Function

        Public Property Order() As SortOrder
            Get
                Return (_order)
            End Get
            Set(ByVal Value As SortOrder)
                _order = Value
            End Set
        End Property

        Public Overloads Function comPare(ByVal x As String, ByVal y As String) As Integer Implements System.Collections.Generic.IComparer(Of String).Compare
            ' An empty name on either side makes the pair equal, e.g. ("", "a") returns 0, so
            ' empty names gather at neither end.
            If x = String.Empty Or y = String.Empty Then Return 0

            ' Digit runs compare as numbers, so "File 20" sorts before "File 100".
            Return StrCmpLogicalW(x, y)
        End Function

        Public Overloads Function Compare(ByVal x As Object, ByVal y As Object) _
            As Integer Implements System.Collections.IComparer.Compare
            ' Both arguments must be LogicalStringSortInfo, or CType throws InvalidCastException.
            Dim sx As cPublicVar.LogicalStringSortInfo = CType(x, cPublicVar.LogicalStringSortInfo)
            Dim sy As cPublicVar.LogicalStringSortInfo = CType(y, cPublicVar.LogicalStringSortInfo)

            Dim sort As Integer = 1
            If _order = SortOrder.Descending Then sort = -1

            ' With two String arguments, this call resolves to the String overload, so sorting is
            ' by strFileName. Example: "a2" against "a10" is negative ascending and positive after
            ' multiplying by -1 for Descending.
            Compare = Me.Compare(sx.strFileName, sy.strFileName) * sort

        End Function

    End Class

End Namespace
