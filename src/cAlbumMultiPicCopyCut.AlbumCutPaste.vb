' Pastes one buffered entry, slot k of the Multi holding arrays, into page picture PicNum. First
' it restores the picture-level data: the thumbnail handle, size rate, alignment and picture info.
' Then it moves each annotation kind into the page collections m_col…(0). Every kind follows the
' same pattern: it stores a count per picture, adds each non-Nothing object under a numeric key
' and clears the source slot. Clip pictures alone may also be renamed and have their files copied
' between temp folders. At the end the slot's arrays are released and the album is marked dirty.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut

    ''' <summary>
    ''' tmpAlbumTempDataFolderPath is the temp folder the buffered entry came from, PicNum is the
    ''' target picture on the page and k selects the buffer slot.
    ''' </summary>
    Private Sub SubAlbumCutPasteObjectToAlbum(ByVal tmpAlbumTempDataFolderPath As String, ByVal PicNum As Integer, ByVal k As Integer)

        ' Because of Resume Next, a failing statement is skipped and the move carries on. For
        ' example, Collection.Add with a key that already exists raises an error, so that object
        ' is silently not added.
        On Error Resume Next

        Dim tmpAlbumPicFileName As String 'Bitmapファイル名
        Dim tmpClipPicNum As Integer, i As Integer
        Dim tmpOwner1 As Object
        Dim tmpUbound As Integer
        Dim tmpModuleName As String

        Dim j As Integer
        ' j holds the same value as k, so MultitmCutPicInfo(j) and the Multi…(k) arrays describe
        ' the same buffered entry.
        j = k

        ' The buffered thumbnail handle replaces the page's handle only when the source folder is
        ' the current album folder and the edit mode is MM_Move; in every other case the page
        ' thumbnail is left as it is.
        If tmpAlbumTempDataFolderPath = cPublicVar.m_AlbumTempDataFolderPath And
                                                            emPicEdit = cAlbumPageEdit.EnumPageEdit.MM_Move Then
            m_AlbumThumbBitmap(PicNum).hBitmap = MultitmCutPicInfo(j).CutAlbumThumbBitmap
        End If
        ' The buffered handle is zeroed in every case, so the slot no longer refers to the bitmap
        ' after the paste.
        MultitmCutPicInfo(j).CutAlbumThumbBitmap = 0

        ' Size rate and both alignments are restored in every mode, whatever the source folder is.
        m_PicSizeRates(PicNum) = MultitmCutPicInfo(j).PicSizeRate
        m_PicAlignH(PicNum) = MultitmCutPicInfo(j).PicAlignH
        m_PicAlignV(PicNum) = MultitmCutPicInfo(j).PicAlignV

        m_AlbumPicInfo(PicNum) = MultitmCutPicInfo(j).tmpAlbumPicInfo

        ' The recorded count is the upper bound plus one, so it includes entries that are Nothing.
        ' An array with upper bound 2 records 3 even if only one of its objects is added.
        tmpUbound = GetUbound(MultiAlbumYokoTextBoxObject(k), 0)
        YokoTextBoxArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumYokoTextBoxObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                ' Keys give each picture a block of 1000. For PicNum 3 and i 0 the key is "2001",
                ' and indices 0 through 999 run from 2001 to 3000 without reaching picture 4's
                ' first key, 3001.
                m_colYokoTextBox(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                ' The slot is cleared right after the Add, so the object is no longer reachable
                ' from the buffer once it is in the page collection.
                MultiAlbumYokoTextBoxObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        ' Line balloons, and each kind below, repeat the count, key and clearing steps used for
        ' the first kind.
        tmpUbound = GetUbound(MultiAlbumLineBalloonObject(k), 0)
        LineBalloonArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumLineBalloonObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colLineBalloon(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumLineBalloonObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumTateTextBoxObject(k), 0)
        TateTextBoxArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumTateTextBoxObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colTateTextBox(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumTateTextBoxObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumArrowObject(k), 0)
        ArrowArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumArrowObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colArrow(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumArrowObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumEllipseObject(k), 0)
        EllipseArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumEllipseObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colEllipse(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumEllipseObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumRectObject(k), 0)
        RectArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumRectObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colRect(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumRectObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumLineObject(k), 0)
        LineArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumLineObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colLine(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumLineObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumBracketsObject(k), 0)
        BracketsArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumBracketsObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colBrackets(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumBracketsObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumCurlyBraceObject(k), 0)
        CurlyBraceArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumCurlyBraceObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colCurlyBrace(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumCurlyBraceObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumLeftBracketObject(k), 0)
        LeftBracketArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumLeftBracketObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colLeftBracket(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumLeftBracketObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumClipPicObject(k), 0)
        ClipPicArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumClipPicObject(k)(i)
            If Not tmpOwner1 Is Nothing Then

                ' A clip picture needs a new file when it comes from another temp folder or when
                ' the mode is MM_Cut. Otherwise the object keeps its file name and only moves into
                ' the collection.
                If tmpAlbumTempDataFolderPath <> cPublicVar.m_AlbumTempDataFolderPath Or emPicEdit = cAlbumPageEdit.EnumPageEdit.MM_Cut Then 'Cut
                    ' The old file name is kept before the object is renamed, because the copy
                    ' below needs it as the source name.
                    tmpModuleName = tmpOwner1.FileName

                    ' When GetClipPicEntryNum returns 0, the number is taken from GetMaxClipPicNum
                    ' instead.
                    tmpClipPicNum = GetClipPicEntryNum()
                    If tmpClipPicNum = 0 Then
                        tmpClipPicNum = GetMaxClipPicNum()
                    End If
                    If tmpOwner1.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                        ' A bitmap gets a .jpg name and any other PicType gets .emf, with the
                        ' number padded to five digits. Number 42 gives "c00042.jpg" or
                        ' "c00042.emf".
                        tmpAlbumPicFileName = "c" & (tmpClipPicNum).ToString("00000") & ".jpg"
                    Else
                        tmpAlbumPicFileName = "c" & (tmpClipPicNum).ToString("00000") & ".emf"
                    End If

                    'Copy from
                    tmpOwner1.FileName = tmpAlbumPicFileName
                    ' The file is copied from the source folder under its old name into the
                    ' current album folder under the new name. The object's FileName was already
                    ' changed on the line above.
                    Call cAlbumPicCopyCut.CopyClipPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPath, cPublicVar.m_AlbumTempDataFolderPath,
                                                                                                          tmpModuleName, tmpAlbumPicFileName, cAlbumPageEdit.EnumCopyOrCut.MM_Cut)
                End If

                ' The object is added whether or not it was renamed, using the same key scheme as
                ' the other kinds.
                m_colClipPic(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)

                MultiAlbumClipPicObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        ' Polygons, poles, groups, measures, leads and added lines that follow get no special file
        ' handling; only the count and key steps apply.
        tmpUbound = GetUbound(MultiAlbumPolygonObject(k), 0)
        PolygonArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumPolygonObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colPolygon(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumPolygonObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumPoleObject(k), 0)
        PoleArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumPoleObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colPole(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumPoleObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumGroupObject(k), 0)
        GroupArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumGroupObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colGroup(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumGroupObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumMeasureObject(k), 0)
        MeasureArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumMeasureObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colMeasure(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumMeasureObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        tmpUbound = GetUbound(MultiAlbumLeadObject(k), 0)
        LeadArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumLeadObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colLead(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumLeadObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        ' Added lines are the last kind moved before the slot is released.
        tmpUbound = GetUbound(MultiAlbumAddLineObject(k), 0)
        AddLineArray(0, PicNum) = tmpUbound + 1
        For i = 0 To tmpUbound
            tmpOwner1 = MultiAlbumAddLineObject(k)(i)
            If Not tmpOwner1 Is Nothing Then
                m_colAddLine(0).Add(CStr((PicNum - 1) * 1000 + i + 1), tmpOwner1)
                MultiAlbumAddLineObject(k)(i) = Nothing
                tmpOwner1 = Nothing
            End If
        Next i

        ' Once every element has been cleared, the slot's arrays themselves are set to Nothing. A
        ' later GetUbound on this slot therefore sees a released array, not stale objects.
        MultiAlbumYokoTextBoxObject(k) = Nothing
        MultiAlbumTateTextBoxObject(k) = Nothing
        MultiAlbumArrowObject(k) = Nothing
        MultiAlbumEllipseObject(k) = Nothing
        MultiAlbumRectObject(k) = Nothing
        MultiAlbumLineObject(k) = Nothing
        MultiAlbumBracketsObject(k) = Nothing
        MultiAlbumCurlyBraceObject(k) = Nothing
        MultiAlbumLeftBracketObject(k) = Nothing
        MultiAlbumLineBalloonObject(k) = Nothing
        MultiAlbumPolygonObject(k) = Nothing
        MultiAlbumPoleObject(k) = Nothing
        MultiAlbumGroupObject(k) = Nothing
        MultiAlbumClipPicObject(k) = Nothing
        MultiAlbumMeasureObject(k) = Nothing
        MultiAlbumLeadObject(k) = Nothing
        MultiAlbumAddLineObject(k) = Nothing

        ' The album is marked dirty after every transfer, even if some steps were skipped by
        ' Resume Next.
        SetAlbumDirty()

    End Sub

End Module
End Namespace
