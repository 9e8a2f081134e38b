Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 文字列（文章・ファイルのパス）が Shift-JIS で書けるかどうかを調べる。
    ''' 書けない文字を含むパスは別名に写してから画像ライブラリに渡し、
    ''' 書けない文字を含む文章は RTF で保存する。
    ''' </summary>
    Public Module cCheckShiftJIF

        ''' <summary>
        ''' すべての文字が Shift-JIS（コードページ 932）に変換して元に戻せれば True。
        ''' 空の文字列も True。
        ''' </summary>
        Public Function CheckShiftJIS(ByVal strText As String) As Boolean
            If String.IsNullOrEmpty(strText) Then Return True

            ' Shift-JIS にはサロゲートペアの文字（絵文字など）はない
            For Each c As Char In strText
                If Char.IsSurrogate(c) Then Return False
            Next

            Try
                Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
                Dim bytes() As Byte = enc.GetBytes(strText)
                ' 変換できない文字は "?" などに置き換わるので、戻した文字列が一致しない
                Return enc.GetString(bytes) = strText
            Catch
                Return False
            End Try
        End Function

    End Module
End Namespace
