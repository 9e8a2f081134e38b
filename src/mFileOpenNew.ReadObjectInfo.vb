' Reads the per-picture drawing objects of an opened album from the split text items in strXData,
' and checks that the clip-picture and mamezu image files they refer to exist in the album's
' temporary data folder. ReadObjectInfo first reads one count per picture for each object type,
' then reads the object records in a fixed order. It stores each object in a module-level
' collection under the key (picture - 1) * 1000 + ordinal. The two check functions walk the counts
' and keys that ReadObjectInfo fills, drop entries whose files are missing, and show an error
' dialog unless m_Flag続行 is set. Both check functions share the m_ReadingResult counters and the
' module-level error fields.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew
    Public Function CheckClipPicForOpen(ByVal TotalKosu As Integer) As Boolean
        Dim k, i, j, kk As Integer
        Dim strFullPath As String
        Dim objClipPic As cClipPic
        ' The folder path is the temporary data path plus ClipFolder with its last character
        ' dropped; any separator still left at the end is stripped below, so exactly one separator
        ' is added before the file name.
        strFullPath = m_AlbumTempDataFolderPath & ClipFolder.Substring(0, ClipFolder.Length - 1)

        If strFullPath.Substring(strFullPath.Length - 1, 1) = m_strPathSeparatorChar Then
            strFullPath = strFullPath.Substring(0, strFullPath.Length - 1)
        End If
        For i = 1 To TotalKosu
            ' Row 0 of ClipPicArray holds the clip count for picture i. j is a working copy that
            ' is lowered when an entry is removed.
            j = ClipPicArray(0, i)
            For k = 1 To j
                ' Key example: picture 3, clip 2 gives (3 - 1) * 1000 + 2 = 2002. The For bound
                ' was fixed when the loop started, so after a removal the last ordinal finds no
                ' key, the Hashtable returns Nothing, and that ordinal is skipped.
                objClipPic = m_colClipPic(0)(CStr((i - 1) * 1000 + k))
                If objClipPic Is Nothing Then
                    Continue For
                End If
                If My.Computer.FileSystem.FileExists((strFullPath & m_strPathSeparatorChar & objClipPic.FileName)) = False Then
                    ' Every missing file is counted and flagged, whether or not the dialog is
                    ' shown.
                    m_ReadingResult.MissingClipPicNum = m_ReadingResult.MissingClipPicNum + 1
                    m_FlagPicMissing = True
                    intErrorNo = ErrorFaultNO.ClipPicMissing
                    ' While m_Flag続行 is False the dialog appears for each missing file. Its choice
                    ' is read back from cDrawPicture.m_ReturnDialog after the modal call returns.
                    If m_Flag続行 = False Then
                        cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                        strErrorData = objClipPic.FileName
                        MessageBeep(MB_ICONEXCLAMATION)
                        frmErrorDialog.ShowDialog()
                        System.Windows.Forms.Application.DoEvents()
                        ' Cancel discards all clip pictures: both Hashtables are emptied or
                        ' created, and ReDim resets every count to zero. The function still
                        ' returns True.
                        If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                            m_Flag続行 = False
                            For kk = 0 To 1
                                If Not m_colClipPic(kk) Is Nothing Then
                                    m_colClipPic(kk).Clear()
                                End If
                                If m_colClipPic(kk) Is Nothing Then
                                    m_colClipPic(kk) = New Hashtable
                                End If
                            Next
                            ReDim ClipPicArray(1, TotalKosu)
                            Return True
                        End If
                    End If
                    ' Removes the missing entry, then re-keys each later clip one ordinal lower,
                    ' so that for example 2003 becomes 2002 and the ordinals stay contiguous.
                    m_colClipPic(0).Remove(CStr((i - 1) * 1000 + k))

                    For kk = k + 1 To ClipPicArray(0, i)
                        objClipPic = m_colClipPic(0)(CStr((i - 1) * 1000 + kk))
                        If objClipPic Is Nothing Then
                            Continue For
                        End If
                        colClipPic(0).Remove(CStr((i - 1) * 1000 + kk))
                        colClipPic(0).Add(CStr((i - 1) * 1000 + kk - 1), objClipPic)
                        objClipPic = Nothing
                    Next
                    ' Stores the lowered count so that ClipPicArray matches the entries that
                    ' remain.
                    j = j - 1
                    ClipPicArray(0, i) = j
                End If
                objClipPic = Nothing
            Next
        Next
        ' True is returned on every path, so callers learn about missing files only through
        ' m_ReadingResult and m_FlagPicMissing.
        Return True
    End Function
    Public Function CheckMamezuPicForOpen(ByVal TotalKosu As Integer) As Boolean
        Dim k, i As Integer
        Dim strFullPath As String
        ' Builds the folder path the same way as for clip pictures, using MamezuFolder.
        strFullPath = m_AlbumTempDataFolderPath & MamezuFolder.Substring(0, MamezuFolder.Length - 1)

        If strFullPath.Substring(strFullPath.Length - 1, 1) = m_strPathSeparatorChar Then
            strFullPath = strFullPath.Substring(0, strFullPath.Length - 1)
        End If
        For i = 1 To TotalKosu
            ' Only entries marked as shown are checked. Hidden entries just have their name and
            ' size reset at the Else branch.
            If MamezuShowArray(i) = True Then
                If My.Computer.FileSystem.FileExists((strFullPath & m_strPathSeparatorChar & MamezuPicArray(i))) = False Then
                    m_ReadingResult.MissingMamezuNum = m_ReadingResult.MissingMamezuNum + 1
                    m_FlagPicMissing = True
                    intErrorNo = ErrorFaultNO.MamezuMissing
                    If m_Flag続行 = False Then
                        cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                        ' The dialog shows the stored name without its first six characters.
                        strErrorData = MamezuPicArray(i).Substring(6)
                        MessageBeep(MB_ICONEXCLAMATION)
                        frmErrorDialog.ShowDialog()
                        System.Windows.Forms.Application.DoEvents()
                        ' Cancel closes the search progress form if it is open, then clears this
                        ' entry and every later one. Entries before i keep their state.
                        If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                            Dim kk As Integer
                            If cAlbum1.IsFormShown("frmSearchProgressBar") = True Then
                                frmSearchProgressBar.Close()
                            End If
                            m_Flag続行 = False
                            For kk = i To TotalKosu
                                MamezuShowArray(kk) = False
                                MamezuPicArray(kk) = String.Empty
                                MamezuSizeArray(kk) = EnumMamezuSize.MM_Large
                            Next
                            Return True
                        End If
                    End If
                    ' When loading continues, the wait cursor is restored and only this missing
                    ' entry is cleared.
                    cAlbum1.m_AlbumForm.Cursor = Windows.Forms.Cursors.WaitCursor
                    MamezuShowArray(i) = False
                    MamezuPicArray(i) = String.Empty
                    MamezuSizeArray(i) = EnumMamezuSize.MM_Large
                End If
            Else
                MamezuPicArray(i) = String.Empty
                MamezuSizeArray(i) = EnumMamezuSize.MM_Large
            End If

        Next
        Return True
    End Function
    ''' <summary>
    ''' Consumes strXData starting at k. Because k is ByRef, the caller continues reading from where
    ''' the object records end. Index selects which set of arrays and collections (0 or 1) is
    ''' filled.
    ''' </summary>
    Public Sub ReadObjectInfo(ByVal Index As Integer, ByRef k As Integer, ByVal VerName As String, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean, ByVal FlagAlbumCheck As Boolean)
        Dim i, j, TetridaJikken As Integer
        Dim FlagArrow As Boolean = False
        Dim obj As Object
        Dim MeasureObject As cMeasure

        ' The first item is a count that is used only to reset the totals when Index is 0. After
        ' that, the loop bound comes from the size GetUbound reports for YokoTextBoxArray.
        TetridaJikken = CInt(Val(strXData(k)))


        If Index = 0 Then
            Call ResetAlbumTotalObject(TetridaJikken, FlagAlbumAdd, FlagAlbumPreview, FlagAlbumCheck, False)
        End If

        TetridaJikken = GetUbound(YokoTextBoxArray, 1)

        ' Steps past the count item. From here on, every read is followed by k = k + 1.
        k = k + 1
        ' The count section holds one block per object type, each with one value per picture, in
        ' this fixed order. For example, with 3 pictures the 11 unconditional blocks take 33
        ' items.
        For i = 1 To TetridaJikken
            YokoTextBoxArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            TateTextBoxArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            ArrowArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            EllipseArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            RectArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            LineArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            BracketsArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            CurlyBraceArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            LeftBracketArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            ClipPicArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        For i = 1 To TetridaJikken
            LineBalloonArray(Index, i) = CInt(Val(strXData(k)))
            k = k + 1
        Next
        ' Later blocks are read only when IsVersionNameOver accepts VerName against the given
        ' name. Skipping them for other data keeps k aligned with the items that were actually
        ' written.
        If IsVersionNameOver(VerName, "ProVer2.01.01", String.Empty) = True Then
            For i = 1 To TetridaJikken
                PolygonArray(Index, i) = CInt(Val(strXData(k)))
                k = k + 1
            Next
        End If


        If IsVersionNameOver(VerName, "ProVer2.05.23", String.Empty) = True Then
            For i = 1 To TetridaJikken
                GroupArray(Index, i) = CInt(Val(strXData(k)))
                k = k + 1
            Next
        End If
        If IsVersionNameOver(VerName, "ProVer2.05.25", String.Empty) = True Then
            For i = 1 To TetridaJikken
                MeasureArray(Index, i) = CInt(Val(strXData(k)))
                k = k + 1
            Next
        End If
        If IsVersionNameOver(VerName, "ProVer2.05.26", String.Empty) = True Then
            For i = 1 To TetridaJikken
                PoleArray(Index, i) = CInt(Val(strXData(k)))
                k = k + 1
            Next
        End If
        If IsVersionNameOver(VerName, "ProVer2.05.27", String.Empty) = True Then
            For i = 1 To TetridaJikken
                LeadArray(Index, i) = CInt(Val(strXData(k)))
                k = k + 1
            Next
        End If
        If IsVersionNameOver(VerName, "ProVer2.05.30", String.Empty) = True Then
            For i = 1 To TetridaJikken
                AddLineArray(Index, i) = CInt(Val(strXData(k)))
                k = k + 1
            Next
        End If
        ' The record section is read picture by picture, in a different type order than the
        ' counts: rectangles, brackets, curly braces, left brackets, lines, arrows, ellipses,
        ' vertical then horizontal text boxes, clips, balloons, and then the version-gated types.
        ' Each Read routine advances k through its own record, so this order must match the data
        ' layout exactly.
        For i = 1 To TetridaJikken
            j = RectArray(Index, i)
            ' The bound is taken from j before j is reused as the loop variable. A count of 0
            ' reads no record for that type.
            For j = 1 To j
                obj = New cRect
                Call ReadcRectObjectData(k, obj, VerName, False)
                m_colRect(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = BracketsArray(Index, i)
            For j = 1 To j
                obj = New cRect
                Call ReadcRectObjectData(k, obj, VerName, False)
                m_colBrackets(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = CurlyBraceArray(Index, i)
            For j = 1 To j
                obj = New cRect
                Call ReadcRectObjectData(k, obj, VerName, False)
                m_colCurlyBrace(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = LeftBracketArray(Index, i)
            For j = 1 To j
                obj = New cRect
                Call ReadcRectObjectData(k, obj, VerName, False)
                m_colLeftBracket(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = LineArray(Index, i)
            For j = 1 To j
                obj = New cLine
                Call ReadcLineObjectData(k, obj, VerName, False)
                ' Lines from data that fails the ProVer2.11.11 check get both arrowheads set to
                ' none, whatever ReadcLineObjectData left in them.
                If IsVersionNameOver(VerName, "ProVer2.11.11", String.Empty) = True Then
                Else
                    obj.BeginArrowHeadStyle = EnumArrowHeadStyle.mm_None
                    obj.EndArrowHeadStyle = EnumArrowHeadStyle.mm_None
                End If
                m_colLine(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = ArrowArray(Index, i)
            For j = 1 To j
                obj = New cLine
                Call ReadcLineObjectData(k, obj, VerName, False)
                m_colArrow(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = EllipseArray(Index, i)
            For j = 1 To j
                obj = New cEllipse
                Call ReadcEllipseObjectData(k, obj, VerName, False)
                m_colEllipse(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = TateTextBoxArray(Index, i)
            For j = 1 To j
                obj = New cTextBox
                Call ReadcTextBoxObjectData(k, obj, VerName, False)
                m_colTateTextBox(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = YokoTextBoxArray(Index, i)
            For j = 1 To j
                obj = New cTextBox
                Call ReadcTextBoxObjectData(k, obj, VerName, False)
                ' The first horizontal text box with PicInfo set supplies the SATUEIBI font, color
                ' and size settings. FlagArrow makes sure later ones do not overwrite them, and
                ' the font size is converted to a list index by retFontListIndex.
                If obj.PicInfo Then
                    If FlagArrow = False Then
                        With obj
                            m_SATUEIBIFontNameIndex = .RectFontName
                            m_SATUEIBIFlagFontBold = .RectFontBold
                            m_SATUEIBIFontSizeIndex = retFontListIndex(.RectFontSize)
                            m_SATUEIBIBackColorIndex = .BackColorIndex
                            m_SATUEIBIFontColorIndex = .RectFontColorIndex
                        End With
                        FlagArrow = True
                    End If
                End If
                m_colYokoTextBox(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = ClipPicArray(Index, i)
            For j = 1 To j
                obj = New cClipPic
                Call ReadcClipPicObjectData(k, obj, VerName, False)
                m_colClipPic(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            j = LineBalloonArray(Index, i)
            For j = 1 To j
                obj = New cLineBalloon
                Call ReadcLineBalloonObjectData(k, obj, VerName, False)
                m_colLineBalloon(Index).Add(CStr((i - 1) * 1000 + j), obj)
                obj = Nothing
            Next
            If IsVersionNameOver(VerName, "ProVer2.01.01", String.Empty) = True Then
                j = PolygonArray(Index, i)
                ' Polygon records have two layouts. Data that passes the ProVer2.03.10 check uses
                ' the extended reader, and older data uses the plain one.
                If IsVersionNameOver(VerName, "ProVer2.03.10", String.Empty) = True Then
                    For j = 1 To j
                        obj = New cPolygon
                        Call ReadPolygonObjectDataEx(k, obj, VerName, False)
                        m_colPolygon(Index).Add(CStr((i - 1) * 1000 + j), obj)
                        obj = Nothing
                    Next
                Else
                    For j = 1 To j
                        obj = New cPolygon
                        Call ReadPolygonObjectData(k, obj, VerName, False)
                        m_colPolygon(Index).Add(CStr((i - 1) * 1000 + j), obj)
                        obj = Nothing
                    Next
                End If
            End If
            If IsVersionNameOver(VerName, "ProVer2.05.23", String.Empty) = True Then
                j = GroupArray(Index, i)
                For j = 1 To j
                    obj = New cGroup
                    Call ReadcGroupObjectData(k, obj, VerName, False)
                    m_colGroup(Index).Add(CStr((i - 1) * 1000 + j), obj)
                    obj = Nothing
                Next
            End If
            If IsVersionNameOver(VerName, "ProVer2.05.25", String.Empty) = True Then
                j = MeasureArray(Index, i)
                For j = 1 To j
                    obj = New cMeasure
                    Call ReadcMeasureObjectData(k, obj, VerName, False)
                    m_colMeasure(Index).Add(CStr((i - 1) * 1000 + j), obj)
                    obj = Nothing
                Next
            End If
            If IsVersionNameOver(VerName, "ProVer2.05.26", String.Empty) = True Then
                j = PoleArray(Index, i)
                For j = 1 To j
                    obj = New cPole
                    Call ReadcPoleObjectData(k, obj, VerName, False)
                    m_colPole(Index).Add(CStr((i - 1) * 1000 + j), obj)
                    obj = Nothing
                Next
            End If
            If IsVersionNameOver(VerName, "ProVer2.05.27", String.Empty) = True Then
                j = LeadArray(Index, i)
                For j = 1 To j
                    obj = New cLead
                    Call ReadcLeadObjectData(k, obj, VerName, False)
                    m_colLead(Index).Add(CStr((i - 1) * 1000 + j), obj)
                    obj = Nothing
                Next
            End If
            If IsVersionNameOver(VerName, "ProVer2.05.30", String.Empty) = True Then
                j = AddLineArray(Index, i)
                For j = 1 To j
                    obj = New cLine
                    Call ReadcAddLineObjectData(k, obj, VerName, False)
                    m_colAddLine(Index).Add(CStr((i - 1) * 1000 + j), obj)
                    obj = Nothing
                Next
            End If
        Next
        ' Applies only to Index 0 and to versions accepted by IsVersionNameOver with both
        ' ProVer2.05.25 and ProVer2.06.16. Each measure object's font attributes are copied onto
        ' arrows of the same picture.
        If Index = 0 AndAlso IsVersionNameOver(VerName, "ProVer2.05.25", "ProVer2.06.16") = True Then
            Dim ArrowNum As Integer
            For i = 1 To TetridaJikken
                j = MeasureArray(Index, i)
                For j = 1 To j
                    ' Uses the same key scheme as the read loop. A missing key gives Nothing and
                    ' is skipped.
                    MeasureObject = CType(m_colMeasure(Index)(CStr((i - 1) * 1000 + j)), cMeasure)
                    If MeasureObject Is Nothing Then
                        Continue For
                    End If
                    ArrowNum = CInt(MeasureObject.ArrowNum)
                    Call CopyFontAttriFromMeasureObject(i, Index, ArrowNum, MeasureObject)
                    MeasureObject = Nothing
                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Copies the measure object's back color and font attributes onto arrow ordinals 1 to ArrowNum
    ''' of picture PicNum. For example, PicNum 2 with ArrowNum 3 updates the arrows with keys 1001,
    ''' 1002 and 1003; keys that are not present are skipped, and an ArrowNum of 0 changes nothing.
    ''' </summary>
    Public Sub CopyFontAttriFromMeasureObject(ByVal PicNum As Integer, ByVal Index As Integer, ByVal ArrowNum As Integer, ByVal MeasureObject As cMeasure)
        Dim j As Integer
        Dim LineObject As cLine

        For j = 1 To ArrowNum
            LineObject = CType(m_colArrow(Index)(CStr((PicNum - 1) * 1000 + j)), cLine)
            If LineObject Is Nothing Then
                Continue For
            Else
                With LineObject
                    .BackColorIndex = MeasureObject.BackColorIndex
                    .RectFontName = CInt(MeasureObject.RectFontName)
                    .RectFontBold = MeasureObject.RectFontBold
                    .RectFontSize = MeasureObject.RectFontSize
                    .RectFontColorIndex = MeasureObject.RectFontColorIndex
                End With
            End If
            LineObject = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Rescales a saved measurement by the ratio of the present DPI to the saved DPI. For example,
    ''' 10 saved at 96 and shown at 144 gives 10 * 144 / 96 = 15. A saved DPI of 0 returns the value
    ''' unchanged and avoids dividing by zero.
    ''' </summary>
    Private Function AdjustByDPI(ByVal val As Single) As Single
        If m_SavedDPI = 0 Then
            AdjustByDPI = val
        Else
            AdjustByDPI = val * m_PresentDPI / m_SavedDPI
        End If
    End Function
End Module
End Namespace
