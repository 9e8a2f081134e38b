' Checks a name against sets of forbidden characters, returning False and the first offending
' character through the ByRef argument; on True that argument is left untouched.
Namespace FreePhotomasterPro.NET
Friend Module mUtility
    Public Function IsGroupNameValid(ByVal strFileName As String, ByRef inValidString As String) As Boolean
        ' Both ASCII and full-width forms are listed, so either spelling is rejected.
        Dim InvalidChars() As Char = New Char() {":"c, "\"c, "?"c, "["c, "]"c, "/"c, "*"c, "："c, "￥"c, "？"c, "［"c, "］"c, "／"c, "＊"c, "<"c, ">"c, "|"c, "'"c}

        For Each InvalidChar As Char In InvalidChars
            If strFileName.IndexOf(InvalidChar) > -1 Then
                inValidString = InvalidChar.ToString
                Return False
            End If
        Next
        Return True
    End Function

    Public Function IsFileNameValid(ByVal strFileName As String, ByRef inValidString As String) As Boolean
        ' Uses the platform's invalid file-name set; its order decides which character is
        ' reported.
        Dim InvalidChars() As Char = IO.Path.GetInvalidFileNameChars
        For Each InvalidChar As Char In InvalidChars
            If strFileName.IndexOf(InvalidChar) > -1 Then
                inValidString = InvalidChar.ToString
                Return False
            End If
        Next
        Return True
    End Function

End Module
End Namespace
