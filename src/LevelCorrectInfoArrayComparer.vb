' Orders mAutoLevel.LevelCorrectInfo entries for Array.Sort by one field. Column indexes
' ColumnModes to choose that field, and Order sets the direction. Compare reads all three settings
' on every call, so they must be set before the sort starts. An entry of any other type makes the
' CType cast fail.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 自動レベル補正の一覧（mAutoLevel.LevelCorrectInfo の配列）を、列見出しで選んだ列の値で
    ''' 並べ替える比較子（Array.Sort に渡す）。列ごとの比べ方は ColumnModes で決める。
    ''' </summary>
    Public Class LevelCorrectInfoArrayComparer
        Implements IComparer

        '列の中身
        Public Enum ComparerMode
            FileName    'ファイル名
            GroupName   'グループ名（アルバムのとき）
            CorrectKind '補正の種類（黒潰れ・白とび・両方）
            WhitePoint  'ホワイトポイント WP
            ShadowPoint 'シャドウポイント SP
            GammaPoint  'ガンマ（変曲点 rh）
        End Enum

        Private _column As Integer
        Private _order As SortOrder = SortOrder.Ascending
        Private _columnModes() As ComparerMode

        Public Property Column() As Integer
            Get
                Return _column
            End Get
            Set(ByVal Value As Integer)
                _column = Value
            End Set
        End Property

        Public Property Order() As SortOrder
            Get
                Return _order
            End Get
            Set(ByVal Value As SortOrder)
                _order = Value
            End Set
        End Property

        Public Property ColumnModes() As ComparerMode()
            Get
                Return _columnModes
            End Get
            Set(ByVal Value As ComparerMode())
                _columnModes = Value
            End Set
        End Property

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' With None, every pair compares equal, so Array.Sort, which is not stable, leaves the
            ' entries in no defined order.
            If _order = SortOrder.None Then Return 0
            Dim a As mAutoLevel.LevelCorrectInfo = CType(x, mAutoLevel.LevelCorrectInfo)
            Dim b As mAutoLevel.LevelCorrectInfo = CType(y, mAutoLevel.LevelCorrectInfo)

            Dim mode As ComparerMode = ComparerMode.FileName
            ' Without a usable mode the sort falls back to file name: a Nothing ColumnModes, a
            ' negative Column, or Column 3 with only three modes (indexes 0 to 2).
            If _columnModes IsNot Nothing AndAlso _column >= 0 AndAlso _column < _columnModes.Length Then
                mode = _columnModes(_column)
            End If

            Dim result As Integer
            Select Case mode
                Case ComparerMode.GroupName
                    result = String.Compare(a.GroupName, b.GroupName, StringComparison.CurrentCulture)
                Case ComparerMode.CorrectKind
                    ' The kind is compared by its underlying number, so the order follows the enum
                    ' values rather than their names.
                    result = CInt(a.LevelCorrectKind).CompareTo(CInt(b.LevelCorrectKind))
                Case ComparerMode.WhitePoint
                    result = a.WP.CompareTo(b.WP)
                Case ComparerMode.ShadowPoint
                    result = a.SP.CompareTo(b.SP)
                Case ComparerMode.GammaPoint
                    result = a.rh.CompareTo(b.rh)
                Case Else
                    result = String.Compare(a.strFileName, b.strFileName, StringComparison.CurrentCulture)
            End Select

            ' Descending flips every result, the file-name fallback included.
            If _order = SortOrder.Descending Then result = -result
            Return result
        End Function
    End Class
End Namespace
