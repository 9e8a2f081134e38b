' Compares two ListViewItems by the text of the column given in Column, using the mode that
' ColumnModes holds for that column: plain string, leading number, date, file size in bytes, or
' picture area. Compare turns both texts into that mode's key and compares the keys. Order then
' flips the result or cancels it. GetColumnText picks the text, and the three shared helpers do
' the parsing for the date, size and area modes.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' ListView の列見出しクリックで行を並べ替える比較子。列ごとに比べ方（ColumnModes）を決める。
    ''' 使う側は ListViewItemSorter に入れて一度並べ替え、すぐ Nothing に戻す。
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer

        '列の比べ方
        Public Enum ComparerMode
            [String]    '文字列
            Val         '数値（Val で読む）
            DateTime    '日付
            FileSize    '"123KB"・"1.5MB" などのファイルサイズ
            PicSize     '"640×480" などの画像サイズ（幅×高さの面積）
        End Enum

        Private _column As Integer
        Private _order As SortOrder = SortOrder.Ascending
        Private _columnModes() As ComparerMode

        Public Sub New()
        End Sub

        '並べ替える列
        Public Property Column() As Integer
            Get
                Return _column
            End Get
            Set(ByVal Value As Integer)
                _column = Value
            End Set
        End Property

        '昇順・降順（None は並べ替えない）
        Public Property Order() As SortOrder
            Get
                Return _order
            End Get
            Set(ByVal Value As SortOrder)
                _order = Value
            End Set
        End Property

        '列ごとの比べ方。ない列は文字列で比べる
        Public Property ColumnModes() As ComparerMode()
            Get
                Return _columnModes
            End Get
            Set(ByVal Value As ComparerMode())
                _columnModes = Value
            End Set
        End Property

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' With None, every pair compares equal, so a sort run with it gives no defined order.
            If _order = SortOrder.None Then Return 0

            Dim itemx As ListViewItem = CType(x, ListViewItem)
            Dim itemy As ListViewItem = CType(y, ListViewItem)
            Dim strx As String = GetColumnText(itemx)
            Dim stry As String = GetColumnText(itemy)

            Dim mode As ComparerMode = ComparerMode.String
            If _columnModes IsNot Nothing AndAlso _column >= 0 AndAlso _column < _columnModes.Length Then
                mode = _columnModes(_column)
            End If

            Dim result As Integer
            Select Case mode
                Case ComparerMode.Val
                    ' Val reads only the leading number and gives 0 for text with none, so "12abc"
                    ' sorts as 12 and a blank cell sorts as 0.
                    result = Val(strx).CompareTo(Val(stry))
                Case ComparerMode.DateTime
                    result = CompareDate(strx, stry)
                Case ComparerMode.FileSize
                    result = GetFileSizeValue(strx).CompareTo(GetFileSizeValue(stry))
                Case ComparerMode.PicSize
                    result = GetPicSizeValue(strx).CompareTo(GetPicSizeValue(stry))
                Case Else
                    ' The two-argument String.Compare is culture-aware and case-sensitive.
                    result = String.Compare(strx, stry)
            End Select

            If _order = SortOrder.Descending Then result = -result
            Return result
        End Function

        Private Function GetColumnText(ByVal item As ListViewItem) As String
            ' Column 0 is the item's own Text. A column past the item's subitems reads as an empty
            ' string, so short rows sort as blanks.
            If _column = 0 Then Return item.Text
            If _column < item.SubItems.Count Then Return item.SubItems(_column).Text
            Return String.Empty
        End Function

        '日付として読めない文字列は読める日付より前に並べる
        Private Shared Function CompareDate(ByVal strx As String, ByVal stry As String) As Integer
            Dim dx As Date, dy As Date
            Dim okx As Boolean = Date.TryParse(strx, dx)
            Dim oky As Boolean = Date.TryParse(stry, dy)
            If okx AndAlso oky Then Return Date.Compare(dx, dy)
            If okx Then Return 1
            If oky Then Return -1
            Return String.Compare(strx, stry)
        End Function

        '"KB"・"MB"・"GB" の付いたサイズをバイト数にする
        Private Shared Function GetFileSizeValue(ByVal str As String) As Double
            ' The upper-case copy lets "kb", "Kb" and "KB" all match the unit tests below.
            Dim s As String = str.Trim.ToUpper
            Dim unit As Double = 1
            If s.EndsWith("GB") Then
                unit = 1024.0 * 1024.0 * 1024.0
            ElseIf s.EndsWith("MB") Then
                unit = 1024.0 * 1024.0
            ElseIf s.EndsWith("KB") Then
                unit = 1024.0
            End If
            ' Commas are removed first and Val stops at the unit letters. "1,536KB" gives 1536 ×
            ' 1024 = 1572864, and "1.5MB" gives 1.5 × 1048576 = 1572864, so the two sort as equal.
            ' A text with no unit is taken as bytes.
            Return Val(s.Replace(",", String.Empty)) * unit
        End Function

        '"幅×高さ" を面積にする
        Private Shared Function GetPicSizeValue(ByVal str As String) As Double
            Dim parts() As String = str.Split(New Char() {"×"c, "x"c, "X"c, "*"c})
            ' A text with no separator falls back to Val of the whole string, so "640" gives 640.
            If parts.Length < 2 Then Return Val(str)
            ' "640×480" gives 640 × 480 = 307200. Any parts after the second are ignored.
            Return Val(parts(0)) * Val(parts(1))
        End Function
    End Class
End Namespace
