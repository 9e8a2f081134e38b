' Recomputes a text-bearing drawing object's geometry from the measured size of its text when
' auto-sizing is on. The routine branches on the object kind. Horizontal and vertical text boxes
' take the measured size as their width and height. A rectangle extends its second corner from its
' first. Ellipse, brackets, curly brace and left bracket shapes pass the size to a matching
' helper. Non-text-box shapes are resized only when their text box is shown.
Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray
    ''' <summary>
    ''' objClass is typed Object, so members such as RectFontSize and AutoSize are resolved late, at
    ''' run time; any kind not matched below leaves the object unchanged.
    ''' </summary>
    Private Sub AdjustTextBoxAutoSize(ByVal objClass As Object, ByVal Index As Integer, ByVal tmpSelectedObjectClass As EnumObjectSelect)
        Dim sf As Single
        Dim tmpSize As Size

        If tmpSelectedObjectClass = EnumObjectSelect.mm_YokoTextBox Then
            sf = objClass.RectFontSize
            If objClass.AutoSize Then
                ' Auto Ajust TextBox Rect Size
                GetTextBoxSize(objClass, sf, tmpSize, tmpSelectedObjectClass)
                With objClass
                    .pW = tmpSize.Width
                    .pH = tmpSize.Height
                End With
            End If
        ElseIf tmpSelectedObjectClass = EnumObjectSelect.mm_TateTextBox Then
            sf = objClass.RectFontSize
            If objClass.AutoSize Then
                ' Auto Ajust TextBox Rect Size
                Call GetTextBoxSize(objClass, sf, tmpSize, tmpSelectedObjectClass)
                With objClass
                    .pW = tmpSize.Width
                    .pH = tmpSize.Height
                End With
            End If
        ElseIf tmpSelectedObjectClass = EnumObjectSelect.mm_Rect Then
            ' Auto Ajust TextBox Rect Size
            If objClass.FlagTextBoxShow Then
                sf = objClass.RectFontSize
                If objClass.AutoSize Then
                    Call GetTextBoxSize(objClass, sf, tmpSize, tmpSelectedObjectClass)
                    With objClass
                        ' The top-left corner PX1, PY1 stays fixed and the opposite corner moves,
                        ' e.g. PX1 = 10 with a measured width of 80 gives pX2 = 90.
                        .pX2 = .PX1 + tmpSize.Width
                        .pY2 = .PY1 + tmpSize.Height
                    End With
                End If
            End If
        ElseIf tmpSelectedObjectClass = EnumObjectSelect.mm_Ellipse Then
            ' Auto Ajust TextBox Rect Size
            If objClass.FlagTextBoxShow Then
                sf = objClass.RectFontSize
                If objClass.AutoSize Then
                    Call GetTextBoxSize(objClass, sf, tmpSize, tmpSelectedObjectClass)
                    ' Unlike the rectangle, the new geometry is not set here; the helper receives
                    ' the measured width, height and the object itself.
                    Call GetEllipseFromTextBoxRect(tmpSize.Width, tmpSize.Height, objClass)
                End If
            End If
        ElseIf tmpSelectedObjectClass = EnumObjectSelect.mm_Brackets Then
            ' Auto Ajust TextBox Rect Size
            If objClass.FlagTextBoxShow Then
                sf = objClass.RectFontSize
                If objClass.AutoSize Then
                    Call GetTextBoxSize(objClass, sf, tmpSize, tmpSelectedObjectClass)
                    Call GetBracketsFromTextBoxRect(tmpSize.Width, tmpSize.Height, objClass)
                End If
            End If
        ElseIf tmpSelectedObjectClass = EnumObjectSelect.mm_CurlyBrace Then
            ' Auto Ajust TextBox Rect Size
            If objClass.FlagTextBoxShow Then
                sf = objClass.RectFontSize
                If objClass.AutoSize Then
                    Call GetTextBoxSize(objClass, sf, tmpSize, tmpSelectedObjectClass)
                    Call GetCurlyBraceFromTextBoxRect(tmpSize.Width, tmpSize.Height, objClass)
                End If
            End If
        ElseIf tmpSelectedObjectClass = EnumObjectSelect.mm_LeftBracket Then
            ' Auto Ajust TextBox Rect Size
            If objClass.FlagTextBoxShow Then
                sf = objClass.RectFontSize
                If objClass.AutoSize Then
                    Call GetTextBoxSize(objClass, sf, tmpSize, tmpSelectedObjectClass)
                    Call GetLeftBracketFromTextBoxRect(tmpSize.Width, tmpSize.Height, objClass)
                End If
            End If
        End If
    End Sub

End Module
End Namespace
