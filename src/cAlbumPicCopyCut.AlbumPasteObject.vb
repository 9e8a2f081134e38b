' Restores one cut or copied picture, with all of its drawing objects, into slot PicNum of the
' current album. It first copies the saved Cut* values into the picture's slot arrays. It then
' runs the same steps for each of seventeen object kinds. Each filled entry of a shared staging
' array (AlbumXxxObject) moves into that kind's m_colXxx(0) collection under a key derived from
' PicNum, and the kind's XxxArray(0, PicNum) records how many entries were examined. Clip pictures
' also get a new file name, and their files are moved between temp folders. The caller must fill
' the staging arrays and Cut* values beforehand, because this routine releases the arrays and
' marks the album dirty.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut

	'----------------------------------------------------------------
	'アルバムのオブジェクトを指定ブックにコピー
	'   引数：tmpAlbumTempDataFolderPath -> コピー元ブックでのTempフォルダパス
	'----------------------------------------------------------------
	Public Sub SubAlbumPasteObjectToAlbum(ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer)

        ' Any run-time error is skipped and the next statement runs. If a collection Add fails,
        ' for example on a key that already exists, the entry is still cleared from its staging
        ' array, so that object is not kept.
        On Error Resume Next

        Dim NewFileName As String
        Dim OldFileName As String
        Dim sw02 As Integer
        ' One Object variable is reused for every kind. With Option Strict Off, members such as
        ' FileName and PicType are resolved at run time.
        Dim TextBoxObject As Object
        Dim UB As Integer

        ' The saved thumbnail handle goes into the slot only when the picture moves within its own
        ' group. Otherwise the slot's existing hBitmap is left unchanged.
        If emFlagPicMoveToOwnGroup = True Then
            m_AlbumThumbBitmap(PicNum).hBitmap = CutAlbumThumbBitmap
        End If
        ' The saved handle is cleared in both cases, so a later paste cannot reuse it.
        CutAlbumThumbBitmap = 0

        ' The size rate and both alignments are restored from the values saved at cut time.
        m_PicSizeRates(PicNum) = CutPicSizeRate
        m_PicAlignH(PicNum) = CutPicAlignH
        m_PicAlignV(PicNum) = CutPicAlignV

        ' The picture's info record is copied as a whole from the saved cut state.
        m_AlbumPicInfo(PicNum) = CutAlbumPicInfo

        '=========================================================================
        'テキストボックスオブジェクトの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumYokoTextBoxObject, 0)
        ' The stored count is UB + 1 and includes Nothing slots. For example, UB = 2 gives 3, even
        ' if only one of the three entries is filled.
        YokoTextBoxArray(0, PicNum) = UB + 1
        For sw02 = 0 To UB
            TextBoxObject = AlbumYokoTextBoxObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                ' The key places each object in a block of 1000 per picture. For PicNum = 3 and
                ' sw02 = 4, the key is 2 * 1000 + 4 + 1 = "2005". Picture n uses keys (n-1)*1000+1
                ' up to n*1000 while its index stays below 1000.
                m_colYokoTextBox(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                ' The staging entry is cleared so that the object is referenced only from the
                ' album collection.
                AlbumYokoTextBoxObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumLineBalloonObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumLineBalloonObject, 0)
        ' Line balloons follow the same pattern: record the count, then move each filled entry
        ' under the same key formula.
        LineBalloonArray(0, PicNum) = UB + 1
        For sw02 = 0 To UB
            TextBoxObject = AlbumLineBalloonObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colLineBalloon(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumLineBalloonObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'テキストボックスオブジェクトの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumTateTextBoxObject, 0)
        ' Vertical text boxes use their own collection, so their keys cannot clash with the
        ' horizontal ones.
        TateTextBoxArray(0, PicNum) = UB + 1
        For sw02 = 0 To UB
            TextBoxObject = AlbumTateTextBoxObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colTateTextBox(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumTateTextBoxObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumArrowObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumArrowObject, 0)
        ' Arrows, ellipses, rectangles, lines, brackets, curly braces and left brackets repeat the
        ' same count-and-move steps, each with its own collection.
        ArrowArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumArrowObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colArrow(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumArrowObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumEllipseObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumEllipseObject, 0)
        EllipseArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumEllipseObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colEllipse(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumEllipseObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumRectObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumRectObject, 0)
        RectArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumRectObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colRect(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumRectObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumLineObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumLineObject, 0)
        LineArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumLineObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colLine(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumLineObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumBracketsObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumBracketsObject, 0)
        BracketsArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumBracketsObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colBrackets(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumBracketsObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumCurlyBraceObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumCurlyBraceObject, 0)
        CurlyBraceArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumCurlyBraceObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colCurlyBrace(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumCurlyBraceObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumLeftBracketObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumLeftBracketObject, 0)
        LeftBracketArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumLeftBracketObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colLeftBracket(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumLeftBracketObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        '=========================================================================
        'AlbumClipPicObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumClipPicObject, 0)
        ' Clip pictures need extra work because each one refers to an image file in a temp folder.
        ClipPicArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumClipPicObject(sw02)
            If (TextBoxObject Is Nothing) = False Then

                ' When the picture moves within its own group, the file name and file stay as they
                ' are. Otherwise the file gets a new name and is moved into this album's temp
                ' folder.
                If emFlagPicMoveToOwnGroup = False Then

                    ' The old name is captured before FileName is overwritten, because the file
                    ' copy needs it to find the source.
                    OldFileName = TextBoxObject.FileName
                    ' The number comes from GetClipPicEntryNum. When that returns 0, it falls back
                    ' to cAlbumObjectArray.GetMaxClipPicNum.
                    Dim maxClipPicNum As Integer = GetClipPicEntryNum()
                    If maxClipPicNum = 0 Then
                        maxClipPicNum = cAlbumObjectArray.GetMaxClipPicNum()
                    End If
                    ' Bitmaps get a .jpg name and all other picture types get .emf. With the
                    ' number 42, a bitmap becomes "c00042.jpg".
                    If TextBoxObject.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                        NewFileName = "c" & maxClipPicNum.ToString("00000") & ".jpg"
                    Else
                        NewFileName = "c" & maxClipPicNum.ToString("00000") & ".emf"
                    End If
                    TextBoxObject.FileName = NewFileName

                    ' The file is moved in cut mode from the source temp folder into
                    ' m_AlbumTempDataFolderPath under the new name.
                    CopyClipPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPath, m_AlbumTempDataFolderPath, OldFileName, NewFileName, EnumCopyOrCut.MM_Cut)

                End If

                ' The object is added in both cases, carrying either its new or its unchanged
                ' FileName.
                m_colClipPic(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumClipPicObject(sw02) = Nothing
                TextBoxObject = Nothing

            End If
        Next sw02

        '=========================================================================
        'AlbumPolygonObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumPolygonObject, 0)
        ' Polygons return to the plain pattern with no file handling.
        PolygonArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumPolygonObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colPolygon(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumPolygonObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02
        '=========================================================================


        'AlbumPoleObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumPoleObject, 0)
        ' Poles are counted and moved the same way.
        PoleArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumPoleObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colPole(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumPoleObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02
        '=========================================================================


        'AlbumGroupObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumGroupObject, 0)
        ' Group objects are moved as single entries under one key each, like every other kind.
        GroupArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumGroupObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colGroup(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumGroupObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02
        '=========================================================================


        'AlbumMeasureObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumMeasureObject, 0)
        ' Measure objects use the same key block, (PicNum-1)*1000 + index + 1.
        MeasureArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumMeasureObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colMeasure(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumMeasureObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02
        '=========================================================================


        'AlbumLeadObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumLeadObject, 0)
        ' Lead objects are counted and moved the same way.
        LeadArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumLeadObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colLead(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)
                AlbumLeadObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02
        '=========================================================================


        'AlbumAddLineObjectの枚数×１０００だけUBありエリアを追加
        UB = cDrawPicture.GetUbound(AlbumAddLineObject, 0)
        ' AddLine is the last kind processed before the staging arrays are released.
        AddLineArray(0, PicNum) = UB + 1

        For sw02 = 0 To UB
            TextBoxObject = AlbumAddLineObject(sw02)
            If (TextBoxObject Is Nothing) = False Then
                m_colAddLine(0).Add(((PicNum - 1) * 1000 + sw02 + 1).ToString, TextBoxObject)

                ' As in every loop, the staging slot is cleared only after the Add has been
                ' attempted.
                AlbumAddLineObject(sw02) = Nothing
                TextBoxObject = Nothing
            End If
        Next sw02

        ' All seventeen staging arrays are dropped only after every loop has run. A later paste
        ' needs them filled again.
        AlbumYokoTextBoxObject = Nothing
        AlbumTateTextBoxObject = Nothing
        AlbumArrowObject = Nothing
        AlbumEllipseObject = Nothing
        AlbumRectObject = Nothing
        AlbumLineObject = Nothing
        AlbumBracketsObject = Nothing
        AlbumCurlyBraceObject = Nothing
        AlbumLeftBracketObject = Nothing
        AlbumLineBalloonObject = Nothing
        AlbumPolygonObject = Nothing
        AlbumPoleObject = Nothing
        AlbumGroupObject = Nothing
        AlbumClipPicObject = Nothing
        AlbumMeasureObject = Nothing
        AlbumLeadObject = Nothing
        AlbumAddLineObject = Nothing

        ' The album is flagged as changed so that the pasted picture and its objects count as
        ' unsaved edits.
        cAlbum1.SetAlbumDirty()

    End Sub
End Module
End Namespace
