' Pastes a copied picture, along with the drawing objects recorded with it, into slot 1 of this
' form's object collections. The sources are tmMamezuCopyInfo and the Mamezu*Object arrays. The
' routine resets slot 1 and picks the bitmap or EMF handle by file type. It saves the copied
' picture and clones each non-Nothing array entry into the matching collection, then rebuilds the
' picture bitmap. Each count is set from the array's upper bound rather than from how many objects
' were added.
Imports FreePhotomasterPro.NET.cAlbumMamezuArray
Imports FreePhotomasterPro.NET.cAlbumMamezuDraw
Imports FreePhotomasterPro.NET.cAlbumObjectArray
Imports FreePhotomasterPro.NET.cDrawPicture

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form

    '写植モードデータ

    '---------------------------------------------------------------------------
    '　貼り付け -> 写植オブジェクト
    '---------------------------------------------------------------------------
    Private Sub CommentInfoAllMamezuObjectPaste()
        ' objTmp holds the source array element and objDummy the new clone; both are cleared after
        ' every add so no reference carries into the next pass.
        Dim objDummy As Object
        Dim objTmp As Object
        Dim i, ret As Integer
        Dim Afile As String
        Dim hMamezu As Integer

        ' The paste is abandoned only when both handles are zero, so one nonzero handle is enough
        ' to continue.
        If tmMamezuCopyInfo.hMamezuBitmap = 0 And tmMamezuCopyInfo.hMamezuEMF = 0 Then
            Exit Sub
        End If

        'オブジェクトリセット
        InitialObjectReset(1, True)

        ' The stored picture value travels with the chosen handle into SaveCopiedMamezu.
        Afile = tmMamezuCopyInfo.emMamezuPicArray

        ' Only the bitmap file type takes the bitmap handle; every other type takes the EMF
        ' handle.
        If tmMamezuCopyInfo.IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then
            hMamezu = tmMamezuCopyInfo.hMamezuBitmap
        Else
            hMamezu = tmMamezuCopyInfo.hMamezuEMF
        End If

        ' The pasted picture is marked visible, and the stored size value is converted to
        ' EnumMamezuSize.
        emMamezuShowArray = True
        emMamezuSizeArray = CType(tmMamezuCopyInfo.emMamezuSizeArray, EnumMamezuSize)

        'データプレース、表示、拡大率をクリップボードからコピー
        emMamezuPicArray = SaveCopiedMamezu(hMamezu, Afile, cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo)

        ' Slot 1 takes the highest z-order recorded at copy time, so it matches the pasted
        ' objects.
        MaxZorder(1) = tmMamezuCopyInfo.emMaxZorder

        '横書きテキストボックスオブジェクトのコピー
        ret = GetUbound(MamezuYokoTextBoxObject, 0)
        ' The count is upper bound + 1, which is the array length. For example, an upper bound of
        ' 4 gives 5 even if some entries are Nothing. If GetUbound returns -1 the count is 0 and
        ' the loop body never runs.
        YokoTextBoxNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuYokoTextBoxObject(i)
            If Not objTmp Is Nothing Then
                objDummy = New cTextBox
                ' The clone is a new cTextBox, so the collection does not hold the array element
                ' itself.
                cTextBoxCopy(objTmp, objDummy)
                ' The key is the 1-based array position, so a Nothing entry leaves a gap. With i =
                ' 2, the key is "3" whatever was skipped before.
                colYokoTextBox(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i
        '吹き出しオブジェクトのコピー
        ret = GetUbound(MamezuLineBalloonObject, 0)
        ' Balloons follow the same length-based count and 1-based keys as the text boxes above.
        LineBalloonNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuLineBalloonObject(i)
            If Not objTmp Is Nothing Then
                ' Balloons get their own class and copy routine.
                objDummy = New cLineBalloon
                cLineBalloonCopy(objTmp, objDummy)
                colLineBalloon(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        '縦書きテキストボックスオブジェクトのコピー
        ret = GetUbound(MamezuTateTextBoxObject, 0)
        TateTextBoxNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuTateTextBoxObject(i)
            If Not objTmp Is Nothing Then
                ' Vertical text boxes reuse cTextBox and cTextBoxCopy, the same pair as horizontal
                ' ones, but they go into a separate collection and count.
                objDummy = New cTextBox
                cTextBoxCopy(objTmp, objDummy)
                colTateTextBox(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        '矢印オブジェクトのコピー
        ret = GetUbound(MamezuArrowObject, 0)
        ArrowNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuArrowObject(i)
            If Not objTmp Is Nothing Then
                ' Arrows are cloned as cLine with cLineCopy, the same as straight lines further
                ' down, and are kept apart only by their collection.
                objDummy = New cLine
                cLineCopy(objTmp, objDummy)
                colArrow(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        '楕円オブジェクトのコピー
        ret = GetUbound(MamezuEllipseObject, 0)
        EllipseNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuEllipseObject(i)
            If Not objTmp Is Nothing Then
                ' Ellipses use their own class and copy routine.
                objDummy = New cEllipse
                cEllipseCopy(objTmp, objDummy)
                colEllipse(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i
        '角丸めオブジェクトのコピー
        ret = GetUbound(MamezuRectObject, 0)
        RectNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuRectObject(i)
            If Not objTmp Is Nothing Then
                ' Rounded rectangles use cRect; brackets, curly braces and left brackets below
                ' share the same class and cRectCopy.
                objDummy = New cRect
                cRectCopy(objTmp, objDummy)
                colRect(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i
        '直線オブジェクトのコピー
        ret = GetUbound(MamezuLineObject, 0)
        LineNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuLineObject(i)
            If Not objTmp Is Nothing Then
                objDummy = New cLine
                cLineCopy(objTmp, objDummy)
                colLine(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        'かっこオブジェクトのコピー
        ret = GetUbound(MamezuBracketsObject, 0)
        BracketsNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuBracketsObject(i)
            If Not objTmp Is Nothing Then
                ' Brackets are cloned as cRect into their own collection.
                objDummy = New cRect
                cRectCopy(objTmp, objDummy)
                colBrackets(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        '中かっこオブジェクトのコピー
        ret = GetUbound(MamezuCurlyBraceObject, 0)
        CurlyBraceNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuCurlyBraceObject(i)
            If Not objTmp Is Nothing Then
                ' Curly braces are cloned as cRect into their own collection.
                objDummy = New cRect
                cRectCopy(objTmp, objDummy)
                colCurlyBrace(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i
        '左括弧オブジェクトのコピー
        ret = GetUbound(MamezuLeftBracketObject, 0)
        LeftBracketNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuLeftBracketObject(i)
            If Not objTmp Is Nothing Then
                ' Left brackets are cloned as cRect into their own collection.
                objDummy = New cRect
                cRectCopy(objTmp, objDummy)
                colLeftBracket(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        '多角形オブジェクトのコピー
        ret = GetUbound(MamezuPolygonObject, 0)
        PolygonNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuPolygonObject(i)
            If Not objTmp Is Nothing Then
                ' Polygons use cPolygon and cPolygonCopy.
                objDummy = New cPolygon
                cPolygonCopy(objTmp, objDummy)
                colPolygon(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next

        '写真オブジェクトのコピー
        ret = GetUbound(MamezuPoleObject, 0)
        PoleNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuPoleObject(i)
            If Not objTmp Is Nothing Then
                ' The objects the comment above calls photo objects are cloned as cPole into
                ' colPole.
                objDummy = New cPole
                cPoleCopy(objTmp, objDummy)
                colPole(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next
        'グループオブジェクトのコピー
        ret = GetUbound(MamezuGroupObject, 0)
        GroupNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuGroupObject(i)
            If Not objTmp Is Nothing Then
                objDummy = New cGroup
                ' Groups are cloned with cGroupCopy into colGroup.
                cGroupCopy(objTmp, objDummy)
                colGroup(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        '寸法オブジェクトのコピー
        ret = GetUbound(MamezuMeasureObject, 0)
        MeasureNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuMeasureObject(i)
            If Not objTmp Is Nothing Then
                objDummy = New cMeasure
                ' Measure objects are cloned with cMeasureCopy into colMeasure.
                cMeasureCopy(objTmp, objDummy)
                colMeasure(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        '指示線オブジェクトのコピー
        ret = GetUbound(MamezuLeadObject, 0)
        LeadNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuLeadObject(i)
            If Not objTmp Is Nothing Then
                objDummy = New cLead
                ' Lead objects are cloned with cLeadCopy into colLead.
                cLeadCopy(objTmp, objDummy)
                colLead(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        'クリップピクチャオブジェクトのコピー
        ret = GetUbound(MamezuClipPicObject, 0)
        ClipPicNum(1) = ret + 1
        For i = 0 To ret
            objTmp = MamezuClipPicObject(i)
            If Not objTmp Is Nothing Then
                objDummy = New cClipPic
                ' Clip pictures are the one kind copied with cClipPicCopyWithHandle instead of a
                ' plain copy routine.
                cClipPicCopyWithHandle(objTmp, objDummy)
                colClipPic(1).Add(CStr(i + 1), objDummy)
                objTmp = Nothing
                objDummy = Nothing
            End If
        Next i

        ' This runs only after every collection in slot 1 has been filled. It is given the picture
        ' value returned by SaveCopiedMamezu, with the exchange kind.
        Call MakeMamezuPictureBitmap(emMamezuPicArray, True, EnumMamezuKind.MM_MamezuExchange)

    End Sub

End Class
End Namespace
