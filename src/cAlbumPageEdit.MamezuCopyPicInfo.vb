' Snapshots the drawn annotation objects of pictures into per-slot arrays, and stages a page range
' for a cut together with its headers, footers and page settings. SubMamezuCopyPicInfo handles one
' picture: for each object kind it reads a count from a two-dimensional count array, fetches each
' object from a string-keyed collection and stores a fresh copy under slot k. CutPageInfo copies
' page-level data for the range and works out how many pictures the range holds and where they
' start in the album-wide numbering. It then hands every picture to the album and annotation cut
' routines while a progress form is shown. Both routines mark the album dirty when they finish.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit
    ''' <summary>
    ''' Slot k is the picture's position within the batch, and im_PicNo is its album-wide number.
    ''' Every object kind below follows the same pattern of count array, keyed collection, SubPic
    ''' array and copy helper, so a new kind has to be wired in the same way.
    ''' </summary>
    Private Sub SubMamezuCopyPicInfo(ByVal PicStartNum As Integer, ByVal k As Integer)
        ' With Option Strict Off and Object variables, member access such as obj1.m_cBKBoard is
        ' late-bound and resolved at run time.
        Dim obj1 As Object, i As Integer, obj As Object
        Dim im_PicNo As Integer
        Dim lIndex As Integer
        ' Example: PicStartNum 5 and k 2 give picture 7, whose objects are keyed "6001", "6002"
        ' and so on, since each picture owns a block of 1000 keys.
        im_PicNo = PicStartNum + k


        '横書きテキストボックスオブジェクト配列にコピー
        lIndex = YokoTextBoxArray(1, im_PicNo)
        ' With a count of zero the ReDim is skipped and the slot's array keeps whatever it held
        ' before; the For loop then runs no passes because its upper bound is -1.
        If lIndex > 0 Then
            ReDim SubPicYokoTextBoxObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            ' Keys are 1-based within the picture's block, so index i maps to key
            ' (im_PicNo-1)*1000+i+1; an index of 1000 or more would reach into the next picture's
            ' keys.
            obj1 = cAlbumObjectDraw.m_colYokoTextBox(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cTextBox
            cTextBoxCopy(obj1, obj)
            ' The slot holds the newly created object, not the collection's own instance.
            SubPicYokoTextBoxObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '吹出しオブジェクト配列にコピー
        lIndex = cAlbumObjectArray.LineBalloonArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicLineBalloonObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colLineBalloon(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cLineBalloon
            cLineBalloonCopy(obj1, obj)
            SubPicLineBalloonObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '縦書きテキストボックスオブジェクト配列にコピー
        lIndex = cAlbumObjectArray.TateTextBoxArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicTateTextBoxObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colTateTextBox(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cTextBox
            cTextBoxCopy(obj1, obj)
            SubPicTateTextBoxObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '矢印オブジェクト配列にコピー
        lIndex = cAlbumObjectArray.ArrowArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicArrowObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colArrow(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cLine
            cLineCopy(obj1, obj)
            SubPicArrowObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '楕円オブジェクト配列にコピー
        lIndex = cAlbumObjectArray.EllipseArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicEllipseObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colEllipse(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cEllipse
            cEllipseCopy(obj1, obj)
            SubPicEllipseObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '矩形オブジェクト配列にコピー
        lIndex = cAlbumObjectArray.RectArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicRectObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colRect(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cRect
            cRectCopy(obj1, obj)
            SubPicRectObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next
        '直線オブジェクト配列にコピー
        lIndex = cAlbumObjectArray.LineArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicLineObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colLine(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cLine
            cLineCopy(obj1, obj)
            SubPicLineObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next


        '角カッコオブジェクト配列にコピー
        lIndex = cAlbumObjectArray.BracketsArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicBracketsObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colBrackets(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cRect
            cRectCopy(obj1, obj)
            SubPicBracketsObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '波カッコオブジェクト配列にコピー
        lIndex = cAlbumObjectArray.CurlyBraceArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicCurlyBraceObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colCurlyBrace(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cRect
            cRectCopy(obj1, obj)
            SubPicCurlyBraceObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '左カッコオブジェクト配列にコピー
        lIndex = cAlbumObjectArray.LeftBracketArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicLeftBracketObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colLeftBracket(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cRect
            cRectCopy(obj1, obj)
            SubPicLeftBracketObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '多角形オブジェクト配列にコピー
        lIndex = cAlbumObjectArray.PolygonArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicPolygonObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colPolygon(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cPolygon
            cPolygonCopy(obj1, obj)
            SubPicPolygonObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '極配列にコピー
        lIndex = cAlbumObjectArray.PoleArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicPoleObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colPole(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cPole
            cPoleCopy(obj1, obj)
            SubPicPoleObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        'グループ配列にコピー
        lIndex = cAlbumObjectArray.GroupArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicGroupObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colGroup(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cGroup
            cGroupCopy(obj1, obj)
            SubPicGroupObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        '測定オブジェクト配列にコピー
        lIndex = cAlbumObjectArray.MeasureArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicMeasureObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colMeasure(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cMeasure
            cMeasureCopy(obj1, obj)
            SubPicMeasureObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        'リードオブジェクト配列にコピー
        lIndex = cAlbumObjectArray.LeadArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicLeadObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1
            obj1 = cAlbumObjectDraw.m_colLead(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            obj = New cLead
            cLeadCopy(obj1, obj)
            SubPicLeadObject(k)(i) = obj
            obj1 = Nothing
            obj = Nothing
        Next

        'クリップピクチャオブジェクト配列にコピー
        lIndex = cAlbumObjectArray.ClipPicArray(1, im_PicNo)
        If lIndex > 0 Then
            ReDim SubPicClipPicObject(k)(lIndex - 1)
        End If
        For i = 0 To lIndex - 1

            obj1 = cAlbumObjectDraw.m_colClipPic(1)(CType((im_PicNo - 1) * 1000 + i + 1, String))
            ' A missing clip picture is skipped and its array element stays Nothing, so readers of
            ' SubPicClipPicObject must allow empty entries.
            If obj1 Is Nothing Then Continue For

            obj = New cClipPic

            ' The destination is given its own cBKBoard before cClipPicCopy runs, and only when
            ' the source has one.
            If obj1.m_cBKBoard IsNot Nothing Then
                obj.m_cBKboard = New cBKBoard
            End If
            cClipPicCopy(obj1, obj)
            SubPicClipPicObject(k)(i) = obj
            ' Runs after the copy because it uses the file name that the copy placed on obj.
            CopyClipPicFileToWorkFolder(obj.FileName)
            obj1 = Nothing
            obj = Nothing
        Next
        ' Marks the album as changed once every object kind for this picture has been copied.
        SetAlbumDirty()

    End Sub


    ''' <summary>
    ''' PageFrom and PageTo are inclusive page indices; the em arrays are filled from index 0, so
    ''' page PageFrom lands at index 0.
    ''' </summary>
    Private Sub CutPageInfo(ByVal PageFrom As Integer, ByVal PageTo As Integer)

        Dim i As Integer
        Dim Kosu As Integer
        Dim PicStartNum As Integer, w As Integer

        Kosu = 0

        Dim LoopCount As Integer
        ' If PageTo is below PageFrom, the count is zero or negative and the loop does not run.
        LoopCount = PageTo - PageFrom + 1
        For i = 0 To LoopCount - 1
            emHeaderArray(i) = HeaderArray(PageFrom + i)
            emFooterArray(i) = FooterArray(PageFrom + i)
            emRTFHeaderArray(i) = RTFHeaderArray(PageFrom + i)
            emRTFFooterArray(i) = RTFFooterArray(PageFrom + i)
            emPageInfo(i) = tmPageInfo(PageFrom + i)
        Next
        '一時作業データフォルダパスを記録
        emAlbumTempDataFolderPath = cPublicVar.m_AlbumTempDataFolderPath

        ' Kosu totals the pictures on every page of the range and sets how many times the cut loop
        ' below runs.
        For i = PageFrom To PageTo
            Kosu = Kosu + GetKosu(i)
        Next i
        ' GetTotalKosu of the page before the range counts the pictures ahead of it, so the range
        ' starts one past that. Example: 10 pictures before page 3, with pages 3 and 4 holding 4
        ' and 2, give PicStartNum 11 and Kosu 6, so slots 0 to 5 are processed.
        PicStartNum = (GetTotalKosu(PageFrom - 1)) + 1

        ' Status form
        empicStatusFrom = picStatusFrom.MM_ThumbnailPicCopy
        ' The mode value is set before Show so it is in place when the form opens, with the album
        ' form as owner.
        frmPicStatus.Show((cAlbum1.m_AlbumForm))
        frmPicStatus.Refresh()
        ' Refresh and DoEvents let the status form paint before the long loop starts.
        System.Windows.Forms.Application.DoEvents()

        ' Both cut routines receive the same start number and zero-based slot, album data first
        ' and annotations second.
        For w = 1 To Kosu
            Call SubAlbumCutPicInfo(PicStartNum, w - 1)
            Call SubMamezuCutPicInfo(PicStartNum, w - 1)
            ' DoEvents on each pass keeps the window responsive. The fraction w/Kosu runs from
            ' 1/Kosu up to 1, and with Kosu 0 the loop body and its division never run.
            System.Windows.Forms.Application.DoEvents()
            UpdateStatus(frmPicStatus.PicStatus, CSng(w) / CSng(Kosu))
        Next w
        ' The form is closed only if it is still shown, since the DoEvents calls let other events
        ' run while the loop is working.
        If cAlbum1.IsFormShown("frmPicStatus") Then frmPicStatus.Close()
        ' Marks the album changed even when the range held no pictures.
        SetAlbumDirty()

    End Sub


End Module
End Namespace
