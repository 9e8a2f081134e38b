' Reads album data held in memory as a list of lines, with a line index k that callers pass ByRef
' and chain from one value to the next in file order. The value readers join lines up to the
' strSeparatorNew line and move k past it. GetstrTextFromTwoWay reads instead from
' mFileOpenNew.strXData when asked, and there it also stops at strSeparator. FindBlock and
' IsBlockHead locate or test a "65535" line followed by a heading, and both yield the index of the
' block's first value line.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' 最新の形式（「65535」と見出しの行で区切ったブロックからなる）のアルバムデータを、
    ''' 行の一覧 m_strXDataArrayList に読み込んで読む。
    ''' 文字列の値は複数行になりうるため、各値のあとに strSeparatorNew の行が書かれている。
    ''' </summary>
    Module mFileOpenNewestByBlock

        ''' <summary>アルバムデータの全行（0 から）</summary>
        Public m_strXDataArrayList As ArrayList

        ''' <summary>
        ''' After this, the list must be loaded again before GetstrTextNewFromArrayList is called,
        ''' because that call reads lines.Count.
        ''' </summary>
        Public Sub ClearArrayList()
            If m_strXDataArrayList IsNot Nothing Then
                m_strXDataArrayList.Clear()
            End If
            m_strXDataArrayList = Nothing
        End Sub

        ''' <summary>
        ''' 行 k から strSeparatorNew の行の前までを CRLF でつないで返し、k を区切りの次の行にする。
        ''' 行 k は区切りと同じでも文字列として扱う（空の値は空行と区切りの2行で書かれる）。
        ''' </summary>
        Public Function GetstrTextNewFromArrayList(ByRef k As Integer) As String
            Return GetstrTextNewFromList(m_strXDataArrayList, k)
        End Function

        ''' <summary>
        ''' Trace with "a", "b" and a separator starting at k: it returns "a" &amp; CRLF &amp; "b"
        ''' and sets k to k + 3. If k is already at or past the end, it returns "" and k still moves
        ''' up by 2.
        ''' </summary>
        Public Function GetstrTextNewFromList(ByVal lines As IList, ByRef k As Integer) As String
            Dim sb As New System.Text.StringBuilder
            Dim j As Integer = 0
            Do
                If j >= 1 Then sb.Append(vbCrLf)
                If k + j < lines.Count Then sb.Append(CStr(lines(k + j)))
                j = j + 1
            Loop While k + j < lines.Count AndAlso CStr(lines(k + j)) <> mFileSave.strSeparatorNew
            k = k + j + 1
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' 読み込み元（FlagArrayList が True なら m_strXDataArrayList、False なら strXData）から
        ''' 行 k の文字列の値を読み、k を値の次の行にする。strXData の値は新旧どちらの区切りでも終わる。
        ''' </summary>
        Public Function GetstrTextFromTwoWay(ByRef k As Integer, ByVal FlagArrayList As Boolean) As String
            If FlagArrayList Then
                Return GetstrTextNewFromArrayList(k)
            End If
            Dim sb As New System.Text.StringBuilder
            Dim j As Integer = 0
            Dim data() As String = mFileOpenNew.strXData
            ' The first line is read without a range test, so k must be a valid index of strXData.
            ' The value then ends at the array's end, at a Nothing entry, or at either separator.
            Do
                If j >= 1 Then sb.Append(vbCrLf)
                sb.Append(data(k + j))
                j = j + 1
            Loop While k + j <= UBound(data) AndAlso data(k + j) IsNot Nothing AndAlso _
                       data(k + j) <> mFileSave.strSeparatorNew AndAlso data(k + j) <> mFileSave.strSeparator
            k = k + j + 1
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' 行 k から見出し strBlockName のブロック（「65535」の行と見出しの行）を探し、
        ''' 見つかればブロックの最初の値の行を返す。なければ -1。
        ''' </summary>
        Public Function FindBlock(ByVal lines As IList, ByVal k As Integer, ByVal strBlockName As String) As Integer
            For i As Integer = Math.Max(0, k) To lines.Count - 2
                If CStr(lines(i)) = "65535" AndAlso CStr(lines(i + 1)) = strBlockName Then
                    Return i + 2
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' 行 k がブロックの始まり（「65535」と見出し strBlockName）なら、k をブロックの値の行に進めて True。
        ''' </summary>
        Public Function IsBlockHead(ByVal lines As IList, ByRef k As Integer, ByVal strBlockName As String) As Boolean
            ' k changes only when the block starts exactly at k. On False it is left as passed.
            If k + 1 < lines.Count AndAlso CStr(lines(k)) = "65535" AndAlso CStr(lines(k + 1)) = strBlockName Then
                k = k + 2
                Return True
            End If
            Return False
        End Function

    End Module
End Namespace
