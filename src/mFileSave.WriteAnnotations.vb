' Saves annotation objects as plain text for a file save, one value per line in a fixed order,
' with no names written, so the line position alone tells which field a value is. Each writer
' takes an open StreamWriter and appends to it without closing it.
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Module mFileSave

#Region "Save Annotation data"


    ''' <summary>
    ''' Lead coordinates go out as PX1, PX2, PY1, PY2, which is a different order from the line
    ''' writer below.
    ''' </summary>
    Private Sub WritecLeadObjectData(ByVal sw As StreamWriter, ByVal cObject As cLead)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PX2))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.PY2))
            sw.WriteLine(CStr(.Angle))
            sw.WriteLine(CStr(.W1))
            sw.WriteLine(CStr(.W2))
            sw.WriteLine(CStr(.T))
            sw.WriteLine(CStr(.BackColorIndex))
            sw.WriteLine(CheckstrText(.strText))
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.RectFontName))
            sw.WriteLine(CStr(.RectFontBold))
            sw.WriteLine(CStr(.RectFontSize))
            sw.WriteLine(CStr(.RectFontColorIndex))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            ' Enum values are written as integers, so the file stores numbers, not names.
            sw.WriteLine(CStr(CInt(.BeginArrowHeadStyle)))
            sw.WriteLine(CStr(CInt(.BeginArrowHeadSize)))
            sw.WriteLine(CStr(.FlagGrouped))
            ' The count comes before the list. For example, MaxIndex 2 writes three group numbers
            ' (0 to 2), and -1 writes none.
            sw.WriteLine(CStr(.MaxIndex))
            For i = 0 To .MaxIndex
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            sw.WriteLine(CStr(.FlagLineShow))
            sw.WriteLine(CStr(.Zorder))
            sw.WriteLine(CStr(.FlagBKBoard))
            sw.WriteLine(CStr(CInt(.PenStyle)))

        End With
    End Sub

#Region "Memo : Save Object"
    ''' <summary>
    ''' This order is point by point: PX1, PY1, then PX2, PY2.
    ''' </summary>
    Private Sub WritecAddLineObjectData(ByVal sw As StreamWriter, ByVal cObject As cLine)
        With cObject
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.PX2))
            sw.WriteLine(CStr(.PY2))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(CInt(.PenStyle)))
        End With
    End Sub
#End Region

#End Region

End Module
End Namespace
