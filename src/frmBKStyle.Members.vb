' Positions the eight style samples, tells whether a blackboard object exists either by
' GetBKBoardClipPicNum's count or in either of the two clip-picture tables, and loads the default
' styles through mBKBoard.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKStyle

    ''' <summary>
    ''' 8 つの見本の枠を 2 列 4 段に並べる。偶数番は左列（x = BKSheetLeft）、奇数番は右列
    ''' （x = BKSheetLeft + BKSheetWidth + 30）で、各段の下にスタイル名の行（BKSheetBT）を空ける。
    ''' </summary>
    Private Sub SetBKSheetRectF()
        For intDim As Integer = 0 To 7
            Dim col As Integer = intDim Mod 2
            Dim row As Integer = intDim \ 2
            ' Example: intDim 5 gives col 1 and row 2, so the frame sits at x = BKSheetLeft +
            ' BKSheetWidth + 30 and y = BKSheetTop + 2 * (BKSheetHeight + BKSheetBT).
            BKSheetRectF(intDim) = New RectangleF(BKSheetLeft + col * (BKSheetWidth + 30), _
                                                  BKSheetTop + row * (BKSheetHeight + BKSheetBT), _
                                                  BKSheetWidth, BKSheetHeight)
        Next
    End Sub

    ''' <summary>
    ''' 現在のアルバム（写真と豆図）か、開いている写真の編集画面に電子黒板が一つでもあれば True。
    ''' </summary>
    Private Function BKBoardExists() As Boolean
        Dim slot As Integer
        ' A positive count ends the search before the clip-picture tables are scanned.
        If mBKBoard.GetBKBoardClipPicNum(slot) > 0 Then Return True
        For Index As Integer = 0 To 1
            Dim col As Hashtable = cAlbumObjectDraw.m_colClipPic(Index)
            ' An index whose table is Nothing is skipped rather than read.
            If col Is Nothing Then Continue For
            For Each v As Object In col.Values
                Dim m As cClipPic = TryCast(v, cClipPic)
                ' TryCast yields Nothing for values that are not cClipPic, so those are passed
                ' over instead of throwing.
                If m IsNot Nothing AndAlso m.m_cBKBoard IsNot Nothing Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' 既定の 8 スタイル、選択スタイル 0、既定の項目名一覧を作業用の配列に入れる。
    ''' </summary>
    Private Sub ReadDefaultBKBoardStyleInfo(ByRef tmpStyleInfo() As BKBoardStyleInfo, ByRef tmpStyleIndex As Integer, ByRef tmpRowItemList() As String)
        mBKBoard.SetRegularBKBoardStyleInfo(tmpStyleInfo, tmpStyleIndex, tmpRowItemList)
    End Sub

End Class
End Namespace
