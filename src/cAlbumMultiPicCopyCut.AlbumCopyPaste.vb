' Restores buffered slot k of a multi-picture copy or cut into album picture PicNum. It first
' writes back the slot's size rate, alignment and picture info, then rebuilds each kind of
' annotation by cloning every buffered object into a new instance and adding it to that kind's
' collection. Clip pictures are also renamed and their image files copied into the current album's
' temp folder. The MultitmCutPicInfo and MultiAlbum*Object(k) buffers must already hold slot k,
' and the album is marked dirty only after every collection is rebuilt.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cAlbumObjectDraw
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cPublicFunction
Imports FreePhotomasterPro.NET.cAlbumObjectArray

Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut

    'テキストボックス（横書き)


    'テキストボックス（縦書き)


    'ARROW


    'ELLIPSE


    'RECT


    'LINE


    'BRACKETS


    'CURLYBRACE


    '左カッコ


    'ClipPic


    'LineBalloon


    'Polygon


    'Pole


    'Group


    'Measure


    '引き出し線


    '追加の指示線

    Private Sub SubAlbumCopyPasteObjectToAlbum(ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer, ByVal k As Integer)

        ' Both are typed Object, so the copy calls and member accesses such as FileName and
        ' m_cBKBoard are late bound, which needs Option Strict Off.
        Dim tmpObj As Object
        Dim tmpObject1 As Object
        Dim tmpText As String
        Dim No As Integer
        Dim j As Integer
        Dim tmpNo As Integer
        Dim i As Integer
        Dim tmpFileName As String

        ' i and k name the same buffer slot: MultitmCutPicInfo is read through i, and the per-kind
        ' object buffers through k.
        i = k

        ' Clears the buffered entry's thumbnail bitmap reference before its other fields are
        ' written back.
        MultitmCutPicInfo(i).CutAlbumThumbBitmap = Nothing

        ' Size rate and both alignments go into index PicNum of the cPicSizeRate arrays, so the
        ' target picture takes the buffered layout.
        cPicSizeRate.m_PicSizeRates(PicNum) = MultitmCutPicInfo(i).PicSizeRate
        cPicSizeRate.m_PicAlignH(PicNum) = MultitmCutPicInfo(i).PicAlignH
        cPicSizeRate.m_PicAlignV(PicNum) = MultitmCutPicInfo(i).PicAlignV

        m_AlbumPicInfo(PicNum) = MultitmCutPicInfo(i).tmpAlbumPicInfo

        ' テキストボックス（横書き)

        With m_colYokoTextBox(0)
            ' tmpNo is the buffer's upper bound and the stored count is tmpNo + 1; for entries at
            ' indices 0 to 2 the bound is 2 and the count is 3. Empty slots are counted too.
            tmpNo = cDrawPicture.GetUbound(MultiAlbumYokoTextBoxObject(k), 0)
            YokoTextBoxArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumYokoTextBoxObject(k)(j)
                ' A Nothing entry is skipped without adding anything, but the count set above
                ' still includes it and the key index j leaves a gap.
                If tmpObject1 Is Nothing Then GoTo NextYokoTextBoxNO
                ' The buffered object is copied field by field into a new instance, rather than
                ' being added to the collection itself.
                tmpObj = New cTextBox
                Call cAlbumObjectArray.cTextBoxCopy(tmpObject1, tmpObj)

                ' The key is (PicNum - 1) * 1000 + j + 1; for PicNum 3 and j 4 that gives "2005",
                ' and PicNum 1 starts at "1". Keys for one picture stay below the next picture's
                ' range only while j is at most 999.
                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                ' Both references are cleared before the next index, so a skipped entry never sees
                ' a leftover object.
                tmpObject1 = Nothing
                tmpObj = Nothing
' Every skip for an empty entry jumps here, straight to the next index.
NextYokoTextBoxNO:
            Next j
        End With

        ' LineBalloon

        With m_colLineBalloon(0)
            ' Line balloons follow the same count, clone and key pattern as horizontal text boxes.
            tmpNo = cDrawPicture.GetUbound(MultiAlbumLineBalloonObject(k), 0)
            LineBalloonArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumLineBalloonObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextLineBalloonNO
                tmpObj = New cLineBalloon
                Call cAlbumObjectArray.cLineBalloonCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextLineBalloonNO:
            Next j
        End With


        ' Vertical text boxes also use cTextBox and cTextBoxCopy, but they are kept in their own
        ' collection with their own count array.
        With m_colTateTextBox(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumTateTextBoxObject(k), 0)
            TateTextBoxArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumTateTextBoxObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextTateTextBoxNO
                tmpObj = New cTextBox
                Call cAlbumObjectArray.cTextBoxCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextTateTextBoxNO:
            Next j
        End With

        ' Arrows are held as cLine and cloned with cLineCopy, as are plain lines and added lines
        ' further down.
        With m_colArrow(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumArrowObject(k), 0)
            ArrowArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumArrowObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextArrowNO
                tmpObj = New cLine
                Call cAlbumObjectArray.cLineCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextArrowNO:
            Next j
        End With

        ' Ellipses are cloned into new cEllipse instances and keyed the same way.
        With m_colEllipse(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumEllipseObject(k), 0)
            EllipseArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumEllipseObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextEllipseNO
                tmpObj = New cEllipse
                Call cAlbumObjectArray.cEllipseCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextEllipseNO:
            Next j
        End With

        ' Rectangles are cloned with cRectCopy.
        With m_colRect(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumRectObject(k), 0)
            RectArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumRectObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextRectNO
                tmpObj = New cRect
                Call cAlbumObjectArray.cRectCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextRectNO:
            Next j
        End With

        ' Plain lines use the same cLine clone as arrows but go into m_colLine and LineArray.
        With m_colLine(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumLineObject(k), 0)
            LineArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumLineObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextLineNO
                tmpObj = New cLine
                Call cAlbumObjectArray.cLineCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextLineNO:
            Next j
        End With

        ' Brackets, curly braces and left brackets are all cloned as cRect through cRectCopy, each
        ' kind into its own collection.
        With m_colBrackets(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumBracketsObject(k), 0)
            BracketsArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumBracketsObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextBracketsNO
                tmpObj = New cRect
                Call cAlbumObjectArray.cRectCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextBracketsNO:
            Next j
        End With

        With m_colCurlyBrace(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumCurlyBraceObject(k), 0)
            CurlyBraceArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumCurlyBraceObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextCurlyBraceNO
                tmpObj = New cRect
                Call cAlbumObjectArray.cRectCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextCurlyBraceNO:
            Next j
        End With

        With m_colLeftBracket(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumLeftBracketObject(k), 0)
            LeftBracketArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumLeftBracketObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextLeftBracketNO
                tmpObj = New cRect
                Call cAlbumObjectArray.cRectCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextLeftBracketNO:
            Next j
        End With

        ' Clip pictures need more than a clone, because each one refers to an image file in a temp
        ' folder.
        With m_colClipPic(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumClipPicObject(k), 0)
            ClipPicArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumClipPicObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextClipPicNO
                tmpObj = New cClipPic

                ' A new cBKBoard is created on the copy only when the source has one, before
                ' cClipPicCopy runs.
                If tmpObject1.m_cBKBoard IsNot Nothing Then tmpObj.m_cBKboard = New cBKBoard '158.11.18追加
                Call cAlbumObjectArray.cClipPicCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                ' The source file name is saved before the copy is renamed, because the file in
                ' the source temp folder still has the old name.
                tmpFileName = tmpObject1.FileName

                ' The number comes from GetClipPicEntryNum, falling back to GetMaxClipPicNum when
                ' that returns 0. With No = 12, a bitmap becomes "c00012.jpg" and any other type
                ' becomes "c00012.emf"; the format pads to five digits.
                No = cAlbumObjectArray.GetClipPicEntryNum()
                If No = 0 Then No = cAlbumObjectArray.GetMaxClipPicNum()
                If tmpObject1.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                    tmpText = "c" & No.ToString("00000") & ".jpg"
                Else
                    tmpText = "c" & No.ToString("00000") & ".emf"

                End If
                ' The new name is set after the Add, on the same tmpObj reference that was passed
                ' to the collection.
                tmpObj.FileName = tmpText

                ' Copies the image from the source temp folder (the parameter) under its old name
                ' into m_AlbumTempDataFolderPath under the new name, passing the copy mode of
                ' EnumCopyOrCut.
                Call cAlbumPicCopyCut.CopyClipPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPath, m_AlbumTempDataFolderPath, tmpFileName, tmpText, _
                                        (cAlbumPageEdit.EnumCopyOrCut.MM_Copy))
                'タイル状背景アルバムの場合もある。

                tmpObject1 = Nothing
                tmpObj = Nothing
NextClipPicNO:
            Next j
        End With

        ' Polygons are cloned into cPolygon with cPolygonCopy.
        With m_colPolygon(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumPolygonObject(k), 0)
            PolygonArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumPolygonObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextPolygonNO
                tmpObj = New cPolygon
                Call cAlbumObjectArray.cPolygonCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextPolygonNO:
            Next j
        End With

        ' Poles are cloned into cPole with cPoleCopy.
        With m_colPole(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumPoleObject(k), 0)
            PoleArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumPoleObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextPoleNO
                tmpObj = New cPole
                Call cAlbumObjectArray.cPoleCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextPoleNO:
            Next j
        End With

        ' Groups are cloned as a whole through cGroupCopy into one new cGroup per entry.
        With m_colGroup(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumGroupObject(k), 0)
            GroupArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumGroupObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextGroupNO
                tmpObj = New cGroup
                Call cAlbumObjectArray.cGroupCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextGroupNO:
            Next j
        End With

        ' Measures are cloned into cMeasure with cMeasureCopy.
        With m_colMeasure(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumMeasureObject(k), 0)
            MeasureArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumMeasureObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextMeasureNO
                tmpObj = New cMeasure
                Call cAlbumObjectArray.cMeasureCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextMeasureNO:
            Next j
        End With

        ' Lead lines are cloned into cLead with cLeadCopy.
        With m_colLead(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumLeadObject(k), 0)
            LeadArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumLeadObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextLeadNO
                tmpObj = New cLead
                Call cAlbumObjectArray.cLeadCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextLeadNO:
            Next j
        End With

        ' Added lines reuse the cLine clone but have their own collection and count array.
        With m_colAddLine(0)
            tmpNo = cDrawPicture.GetUbound(MultiAlbumAddLineObject(k), 0)
            AddLineArray(0, PicNum) = tmpNo + 1

            For j = 0 To tmpNo
                tmpObject1 = MultiAlbumAddLineObject(k)(j)
                If tmpObject1 Is Nothing Then GoTo NextAddLineNO
                tmpObj = New cLine
                Call cAlbumObjectArray.cLineCopy(tmpObject1, tmpObj)

                Call .Add(CStr((PicNum - 1) * 1000 + j + 1), tmpObj)

                tmpObject1 = Nothing
                tmpObj = Nothing
NextAddLineNO:
            Next j
        End With

        ' Runs once, after every collection and count array for PicNum has been rebuilt.
        Call cAlbum1.SetAlbumDirty()

    End Sub

End Module
End Namespace
