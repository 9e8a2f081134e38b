' Clears and rebuilds the per-index drawing-object collections, builds the bitmaps shown in
' PicView and ExMamezu, frees clip-picture GDI handles and writes clip pictures to temp files.
' Index selects one of two parallel sets of Hashtables and counters; the code's own comments call
' 0 the album and 1 the comment. Each Graphics-returning function replaces the control's Image
' with a new Bitmap, returns a Graphics on it, and passes that Graphics's HDC back through the
' ByRef argument after copying a GDI bitmap onto it. The HDC is still held when the function
' returns, so ReleaseHdc must be called before GDI+ drawing on that Graphics resumes.
' FreeCollection is the shared reset step: InitialObjectReset ends with it, and
' SubRegObjectFromAlbum runs it before objects are registered again.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form
    'デフォルト写真番号

#Region "規定写真の最大寸法"
#End Region

    ''' <summary>
    ''' Resets both collection sets, index 0 first and then index 1.
    ''' </summary>
    Private Sub AllFreeCollection()
        FreeCollection(0)
        FreeCollection(1)
    End Sub

    ''' <summary>
    ''' Empties every object Hashtable for Index, then replaces each with a new one and zeroes the
    ''' matching counters. It also clears the group, measure and ungroup selection state, which is
    ''' not per index, so calling it for either index drops that state for both.
    ''' </summary>
    Public Sub FreeCollection(ByVal Index As Integer, Optional ByVal CP As Boolean = True)
        ' A table can still be Nothing before its first reset, so each Clear is guarded.
        If (colYokoTextBox(Index) IsNot Nothing) Then
            colYokoTextBox(Index).Clear()
        End If

        If (colTateTextBox(Index) IsNot Nothing) Then
            colTateTextBox(Index).Clear()
        End If

        If (colArrow(Index) IsNot Nothing) Then
            colArrow(Index).Clear()
        End If

        If (colEllipse(Index) IsNot Nothing) Then
            colEllipse(Index).Clear()
        End If

        If (colRect(Index) IsNot Nothing) Then
            colRect(Index).Clear()
        End If

        If (colLine(Index) IsNot Nothing) Then
            colLine(Index).Clear()
        End If

        If (colBrackets(Index) IsNot Nothing) Then
            colBrackets(Index).Clear()
        End If

        If (colCurlyBrace(Index) IsNot Nothing) Then
            colCurlyBrace(Index).Clear()
        End If

        If (colLeftBracket(Index) IsNot Nothing) Then
            colLeftBracket(Index).Clear()
        End If

        If (colClipPic(Index) IsNot Nothing) Then
            colClipPic(Index).Clear()
        End If

        If (colLineBalloon(Index) IsNot Nothing) Then
            colLineBalloon(Index).Clear()
        End If

        If (colPolygon(Index) IsNot Nothing) Then
            colPolygon(Index).Clear()
        End If

        If (colPole(Index) IsNot Nothing) Then
            colPole(Index).Clear()
        End If

        If (colGroup(Index) IsNot Nothing) Then
            colGroup(Index).Clear()
        End If

        If (colMeasure(Index) IsNot Nothing) Then
            colMeasure(Index).Clear()
        End If

        If (colLead(Index) IsNot Nothing) Then
            colLead(Index).Clear()
        End If

        If (colAddLine(Index) IsNot Nothing) Then
            colAddLine(Index).Clear()
        End If


        ' The old tables were emptied above, so any other reference to them now sees empty tables
        ' rather than the previous objects.
        colYokoTextBox(Index) = New Hashtable
        colTateTextBox(Index) = New Hashtable
        colArrow(Index) = New Hashtable
        colEllipse(Index) = New Hashtable
        colRect(Index) = New Hashtable
        colLine(Index) = New Hashtable

        colBrackets(Index) = New Hashtable
        colCurlyBrace(Index) = New Hashtable
        colLeftBracket(Index) = New Hashtable

        colClipPic(Index) = New Hashtable

        colLineBalloon(Index) = New Hashtable
        colPolygon(Index) = New Hashtable
        colPole(Index) = New Hashtable
        colGroup(Index) = New Hashtable
        colMeasure(Index) = New Hashtable
        colLead(Index) = New Hashtable
        colAddLine(Index) = New Hashtable

        YokoTextBoxNum(Index) = 0
        TateTextBoxNum(Index) = 0

        ArrowNum(Index) = 0
        EllipseNum(Index) = 0
        RectNum(Index) = 0
        LineNum(Index) = 0
        BracketsNum(Index) = 0
        CurlyBraceNum(Index) = 0
        LeftBracketNum(Index) = 0

        ClipPicNum(Index) = 0

        LineBalloonNum(Index) = 0
        PolygonNum(Index) = 0
        PoleNum(Index) = 0
        GroupNum(Index) = 0
        MeasureNum(Index) = 0
        LeadNum(Index) = 0
        AddLineNum(Index) = 0
        ' These selection flags are not indexed by Index and are cleared for whichever index is
        ' reset.
        m_FlagGroupSelected = Nothing
        m_FlagMeasureSelected = Nothing

        m_FlagSingleMeasuredLineSelected = False
        m_FlagSingleMeasuredLineMove = False
        Dim k As Integer
        ' Each element is cleared before the array reference itself is dropped.
        For k = 0 To GetUbound(emUnGroupObjectArray, 0)
            emUnGroupObjectArray(k) = Nothing
        Next
        emUnGroupObjectArray = Nothing

    End Sub

    ''' <summary>
    ''' Resets the grouping button first, then fully resets both indexes.
    ''' </summary>
    Private Sub InitialAllReset(ByVal CP As Boolean)
        ReSetGroupingButton()
        InitialObjectReset(0, CP)
        InitialObjectReset(1, CP)
    End Sub

    ''' <summary>
    ''' Cancels any drawing in progress, zeroes the counters and MaxZorder for Index and resets the
    ''' polygon edit state. When Index is 1 it also clears the small-figure settings. FreeCollection
    ''' then runs last and zeroes the same counters again while replacing the tables.
    ''' </summary>
    Public Sub InitialObjectReset(ByVal Index As Integer, ByVal CP As Boolean)
        '画面描画時
        If DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            DrawObjectClass = EnumObjectSelect.mm_NonObject
        End If
        ShowStatusAddLineMsg()

        NewDrawClass = Nothing
        DrawObjectClass = EnumObjectSelect.mm_NonObject
        EraseSelectedObjectClass()
        FlagObjectDraw = False

        YokoTextBoxNum(Index) = 0
        TateTextBoxNum(Index) = 0

        ArrowNum(Index) = 0
        EllipseNum(Index) = 0
        RectNum(Index) = 0
        LineNum(Index) = 0
        BracketsNum(Index) = 0
        CurlyBraceNum(Index) = 0
        LeftBracketNum(Index) = 0

        ClipPicNum(Index) = 0

        LineBalloonNum(Index) = 0
        PolygonNum(Index) = 0
        PoleNum(Index) = 0
        GroupNum(Index) = 0
        MeasureNum(Index) = 0
        LeadNum(Index) = 0
        AddLineNum(Index) = 0
        MaxZorder(Index) = 0

        ' Together with mm_MoveAllPoint, this returns polygon editing to its starting state.
        m_PolygonIndex = -1
        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint

        m_FlagGroupSelected = Nothing

        ' Only index 1 carries the small-figure show flag, picture and size, so resetting index 0
        ' leaves them untouched.
        If Index = 1 Then
            emMamezuShowArray = False
            emMamezuPicArray = String.Empty
            emMamezuSizeArray = EnumMamezuSize.MM_Large
        End If
        FreeCollection(Index, CP)
    End Sub



#Region "豆図のロード、描画"
    ''' <summary>
    ''' Sizes a new bitmap to ExMamezu's client area. With a source image it fills the bitmap white
    ''' and copies MamezuImage onto it unscaled from the top-left. With no source it fills the
    ''' bitmap grey. BitBlt does not stretch, so a 300x200 source in a 200x150 box shows only its
    ''' top-left 200x150, and a smaller source leaves a white margin. It returns Nothing, with PHDC
    ''' unchanged, when either client dimension is 0.
    ''' </summary>
    Public Function SetMamezuImage(ByRef PHDC As Integer) As Drawing.Graphics
        SetMamezuImage = Nothing

        Dim MmHdc As Integer
        Dim PDCBrush As Integer
        Dim PclipDC As Integer
        Dim ClipDC As Integer
        Dim oldBrush As Integer
        Dim rcClip As cAPIFunctions.RECTEx
        Dim prevClipMode As Integer
        Dim h As Integer
        Dim w As Integer
        Dim ret As Integer

        With ExMamezu
            ' The previous bitmap is disposed before it is replaced, so repeated calls do not pile
            ' up GDI+ bitmaps.
            If MamezuImage IsNot Nothing Then
                If .Image IsNot Nothing Then
                    .Image.Dispose()
                    .Image = Nothing
                End If

                w = .ClientRectangle.Width
                h = .ClientRectangle.Height

                ' Bitmap throws on a zero width or height. Because the old image was already
                ' disposed, ExMamezu is left with no image on this path.
                If w = 0 Or h = 0 Then
                    Exit Function
                End If

                ' GetHbitmap creates a new GDI bitmap on each call, and the DeleteObject at the
                ' end of this branch frees it.
                MmHdc = CType(MamezuImage, Bitmap).GetHbitmap.ToInt32

                .Image = New Drawing.Bitmap(w, h)
                SetMamezuImage = Drawing.Graphics.FromImage(.Image)
                ' This black clear is painted over by the white FillRect done through the HDC.
                SetMamezuImage.Clear(Drawing.Color.Black)

                PHDC = SetMamezuImage.GetHdc.ToInt32

                ' The memory DC holds the source bitmap. The bitmap it replaces is saved in ClipDC
                ' and selected back before DeleteDC, as GDI requires.
                PclipDC = CreateCompatibleDC(PHDC)
                ClipDC = SelectObject(PclipDC, MmHdc)
                ' The previous mode is restored once the copy is done.
                prevClipMode = SetStretchBltMode(PHDC, cAPIFunctions.COLORONCOLOR)

                SetRect(rcClip, 0, 0, w, h)
                ' The white brush is selected, used, selected out again and deleted, so no GDI
                ' brush is left behind.
                PDCBrush = CreateSolidBrush(RGB(255, 255, 255))
                oldBrush = SelectObject(PHDC, PDCBrush)
                FillRect(PHDC, rcClip, PDCBrush)
                SelectObject(PHDC, oldBrush)
                DeleteObject(PDCBrush)

                ' SRCCOPY copies w by h pixels from the source origin onto the white background.
                ret = BitBlt(PHDC, 0, 0, w, h, PclipDC, 0, 0, SRCCOPY)
                SelectObject(PclipDC, ClipDC)
                DeleteDC(PclipDC)
                SetStretchBltMode(PHDC, prevClipMode)

                DeleteObject(MmHdc)
            Else
                ' Without a source image, the box only gets a fresh bitmap and a plain background.
                If .Image IsNot Nothing Then
                    .Image.Dispose()
                    .Image = Nothing
                End If

                w = .ClientRectangle.Width
                h = .ClientRectangle.Height

                If w = 0 Or h = 0 Then
                    Exit Function
                End If

                .Image = New Drawing.Bitmap(w, h)
                SetMamezuImage = Drawing.Graphics.FromImage(.Image)

                ' The grey is RGB 192,192,192. No GDI copy is done here, but the HDC is still
                ' acquired and handed back.
                SetMamezuImage.Clear(cAlbum2.ToColor(RGB(192, 192, 192)))

                PHDC = SetMamezuImage.GetHdc.ToInt32
            End If
        End With

    End Function


    ''' <summary>
    ''' Calling this again once the image is released does nothing.
    ''' </summary>
    Public Sub DisposeMamezuImage()
        If MamezuImage Is Nothing Then
            Exit Sub
        End If
        MamezuImage.Dispose()
        MamezuImage = Nothing
    End Sub

    ''' <summary>
    ''' Calling this again once the image is released does nothing.
    ''' </summary>
    Private Sub DisposePicViewImage()
        If PicViewImage Is Nothing Then
            Exit Sub
        End If
        PicViewImage.Dispose()
        PicViewImage = Nothing
    End Sub

    ''' <summary>
    ''' Redraws the current image of PicView (Index 0) or ExMamezu (any other Index) onto a fresh
    ''' bitmap sized to the control's client area, and returns its Graphics and HDC. The control
    ''' must already hold a Bitmap image and have a non-zero client size. There is no guard for
    ''' either, so an Image of Nothing or a zero size throws.
    ''' </summary>
    Public Function GetGraphicsByAPIImage(ByVal Index As Integer, ByRef pHDC As Integer) As Drawing.Graphics
        GetGraphicsByAPIImage = Nothing
        Dim ClipBytes As Integer
        Dim w As Integer
        Dim h As Integer
        If Index = 0 Then
            w = PicView.ClientRectangle.Width
            h = PicView.ClientRectangle.Height

            ' The GDI copy of the old image is taken before Dispose, because the managed bitmap is
            ' unusable afterwards.
            ClipBytes = CType(PicView.Image, Bitmap).GetHbitmap.ToInt32
            PicView.Image.Dispose()

            PicView.Image = Nothing
            PicView.Image = New Drawing.Bitmap(w, h)
            GetGraphicsByAPIImage = Drawing.Graphics.FromImage(PicView.Image)
            GetGraphicsByAPIImage.Clear(Drawing.Color.Black)
        Else
            w = ExMamezu.ClientRectangle.Width
            h = ExMamezu.ClientRectangle.Height

            ClipBytes = CType(ExMamezu.Image, Bitmap).GetHbitmap.ToInt32
            ExMamezu.Image.Dispose()

            ExMamezu.Image = Nothing
            ExMamezu.Image = New Drawing.Bitmap(w, h)
            GetGraphicsByAPIImage = Drawing.Graphics.FromImage(ExMamezu.Image)
            GetGraphicsByAPIImage.Clear(Drawing.Color.Black)
        End If

        ' The HDC is taken after the Clear, because GDI+ calls on this Graphics are not allowed
        ' while the HDC is held.
        pHDC = GetGraphicsByAPIImage.GetHdc.ToInt32

        Dim PclipDC As Integer
        Dim PDCBrush As Integer
        Dim prevClipMode As Integer
        Dim oldBrush As Integer
        Dim ClipDC As Integer
        Dim rcClip As cAPIFunctions.RECTEx

        PclipDC = CreateCompatibleDC(pHDC)
        ClipDC = SelectObject(PclipDC, ClipBytes)
        prevClipMode = SetStretchBltMode(pHDC, cAPIFunctions.COLORONCOLOR)

        SetRect(rcClip, 0, 0, w, h)
        PDCBrush = CreateSolidBrush(RGB(255, 255, 255))
        oldBrush = SelectObject(pHDC, PDCBrush)
        FillRect(pHDC, rcClip, PDCBrush)
        SelectObject(pHDC, oldBrush)
        DeleteObject(PDCBrush)

        Dim ret As Integer
        ret = BitBlt(pHDC, 0, 0, w, h, PclipDC, 0, 0, SRCCOPY)
        SelectObject(PclipDC, ClipDC)
        DeleteDC(PclipDC)
        SetStretchBltMode(pHDC, prevClipMode)

        ' The snapshot handle from GetHbitmap is freed once it has been copied.
        DeleteObject(ClipBytes)

    End Function

#End Region

#Region "写真納めイメージの表示"
    ''' <summary>
    ''' Makes PicView's image a MaxPictW by MaxPictH bitmap. If PicViewhBitmap is set, that bitmap
    ''' is copied onto a white background. Otherwise a blank white 24-bit DIB is built, drawn, and
    ''' stored in PicViewhBitmap, so later calls take the copy path. It returns Nothing when either
    ''' maximum is 0.
    ''' </summary>
    Public Function SetPicViewImage(ByRef pHDC As Integer) As Drawing.Graphics
        SetPicViewImage = Nothing

        If MaxPictW = 0 Or MaxPictH = 0 Then
            Exit Function
        End If

        Dim PclipDC As Integer
        Dim PDCBrush As Integer
        Dim prevClipMode As Integer
        Dim oldBrush As Integer
        Dim ClipDC As Integer
        Dim rcClip As cAPIFunctions.RECTEx

        Dim iRet As Integer

        With Me.PicView
            If .Image IsNot Nothing Then
                .Image.Dispose()
                .Image = Nothing
            End If
            .Image = New Drawing.Bitmap(MaxPictW, MaxPictH)

            SetPicViewImage = Drawing.Graphics.FromImage(.Image)

            SetPicViewImage.Clear(Drawing.Color.Black)

            pHDC = SetPicViewImage.GetHdc.ToInt32

            ' PicViewhBitmap is only borrowed here and is not deleted; the field keeps owning it.
            If PicViewhBitmap <> 0 Then
                PclipDC = CreateCompatibleDC(pHDC)
                ClipDC = SelectObject(PclipDC, PicViewhBitmap)
                prevClipMode = SetStretchBltMode(pHDC, cAPIFunctions.COLORONCOLOR)

                SetRect(rcClip, 0, 0, MaxPictW, MaxPictH)
                PDCBrush = CreateSolidBrush(RGB(255, 255, 255))
                oldBrush = SelectObject(pHDC, PDCBrush)
                FillRect(pHDC, rcClip, PDCBrush)
                SelectObject(pHDC, oldBrush)
                DeleteObject(PDCBrush)
                iRet = BitBlt(pHDC, 0, 0, MaxPictW, MaxPictH, PclipDC, 0, 0, SRCCOPY)
                SelectObject(PclipDC, ClipDC)
                DeleteDC(PclipDC)
                SetStretchBltMode(pHDC, prevClipMode)

            Else 'アルバムの時に元の写真がなかった場合
                Dim cDIB As cPublicVar.BITMAPINFO
                Dim hBtmp As Integer
                Dim buf As Integer

                cDIB = New cPublicVar.BITMAPINFO
                cDIB.Initialize()
                cDIB.bmiHeader.biSize = Marshal.SizeOf(cDIB.bmiHeader)
                cDIB.bmiHeader.biBitCount = 24
                ' A positive height makes a bottom-up DIB. Its content is only the white fill, so
                ' the row order makes no difference here.
                cDIB.bmiHeader.biHeight = MaxPictH
                cDIB.bmiHeader.biWidth = MaxPictW
                cDIB.bmiHeader.biPlanes = 1
                cDIB.bmiHeader.biCompression = cAPIFunctions.BI_RGB
                hBtmp = CreateDIBSection(pHDC, cDIB, cAPIFunctions.DIB_RGB_COLORS, buf, 0, 0)


                PclipDC = CreateCompatibleDC(pHDC)
                ClipDC = SelectObject(PclipDC, hBtmp)

                SetRect(rcClip, 0, 0, MaxPictW, MaxPictH)
                PDCBrush = CreateSolidBrush(RGB(255, 255, 255))
                ' Unlike the copy path, the brush is selected into the memory DC, so the new DIB
                ' itself becomes white before it is blitted and stored.
                oldBrush = SelectObject(PclipDC, PDCBrush)
                FillRect(PclipDC, rcClip, PDCBrush)
                SelectObject(PclipDC, oldBrush)
                DeleteObject(PDCBrush)
                iRet = BitBlt(pHDC, 0, 0, MaxPictW, MaxPictH, PclipDC, 0, 0, SRCCOPY)
                SelectObject(PclipDC, ClipDC)
                DeleteDC(PclipDC)

                ' From here on the field owns the new DIB and reuses it on later calls.
                PicViewhBitmap = hBtmp
            End If
        End With


    End Function

#End Region

    ''' <summary>
    ''' Registers objects for the current emPicNum.
    ''' </summary>
    Private Sub RegObjectFromAlbum(ByVal Index As Integer, ByVal CP As Boolean)
        SubRegObjectFromAlbum(Index, CP, emPicNum)
    End Sub

    ''' <summary>
    ''' Loads the stored size rate and alignments for PicNum and updates the rate buttons. It then
    ''' empties the Index collections before CommentInfoRegObjectFromAlbum fills them, so
    ''' registration starts from empty tables and zeroed counters.
    ''' </summary>
    Private Sub SubRegObjectFromAlbum(ByVal Index As Integer, ByVal CP As Boolean, ByVal PicNum As Integer)
        '縮小率
        emPicSizeRate = m_PicSizeRates(PicNum)
        emPicAlignH = m_PicAlignH(PicNum)
        emPicAlignV = m_PicAlignV(PicNum)
        '縮小率ボタン色変更
        SetPicSizeRateButton()

        FreeCollection(Index, CP)
        CommentInfoRegObjectFromAlbum(Index, PicNum, True)
    End Sub


    ''' <summary>
    ''' Walks the keys "1" to ClipPicNum and frees each GDI handle: DeleteObject for bitmaps,
    ''' DeleteEnhMetaFile for anything else. Keys with no entry read as Nothing and are skipped.
    ''' Each handle is set to 0, so a second call skips it and does not free it twice. The objects
    ''' themselves stay in the collection.
    ''' </summary>
    Public Sub DeleteClipPic(ByVal Index As Integer)
        Dim maxNum As Integer
        Dim PicObject As cClipPic
        Dim i As Integer
        Dim oldObj As Integer

        maxNum = mClipPicObject.ClipPicNum(Index)

        For i = 1 To maxNum
            'Index = 0 : Album
            'Index = 1 : Comment
            PicObject = CType(colClipPic(Index)(CStr(i)), cClipPic)
            If PicObject Is Nothing Then
                Continue For
            End If
            oldObj = PicObject.Handle
            If oldObj <> 0 Then
                If PicObject.PicType = EnumPicType.MM_Bitmap Then
                    DeleteObject(oldObj)
                    PicObject.Handle = 0
                Else
                    DeleteEnhMetaFile(oldObj)
                    PicObject.Handle = 0
                End If
            End If

            PicObject = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Writes each clip picture that has a live handle into the temp clip folder, bitmaps as JPEG
    ''' and metafiles as EMF, and records the bare file name on the object.
    ''' </summary>
    Private Sub SaveFileClipPic(ByVal Index As Integer)
        'Album Temp
        Dim ObjectFileName As String
        Dim tempPath As String
        Dim hDC1 As Integer
        Dim maxNum As Integer
        Dim ClipPicObject As cClipPic
        Dim i As Integer

        ' Nothing is saved if the subfolder cannot be created.
        If MakeSubFolder(m_AlbumTempDataFolderPath, ClipFolder) = False Then
            Exit Sub
        End If

        'ClipPictureのファイル名
        tempPath = m_AlbumTempDataFolderPath & ClipFolder

        maxNum = mClipPicObject.ClipPicNum(Index)

        For i = 1 To maxNum
            ClipPicObject = CType(colClipPic(Index)(CStr(i)), cClipPic)

            If ClipPicObject Is Nothing Then
                Continue For
            End If
            '確保（今コメントモード）のアルバム以外のBMPはスキップ
            If ClipPicObject.Index = 1 And ClipPicObject.m_cBKBoard IsNot Nothing Then
                Continue For
            End If
            hDC1 = ClipPicObject.Handle
            If hDC1 <> 0 Then
                Dim SavePathNum As Integer
                ' A zero result from GetClipPicEntryNum falls back to GetMaxClipPicNum. The number
                ' is padded to five digits, so 42 gives c00042.jpg or c00042.emf.
                SavePathNum = GetClipPicEntryNum()
                If SavePathNum = 0 Then
                    SavePathNum = GetMaxClipPicNum()
                End If

                If ClipPicObject.PicType = EnumPicType.MM_Bitmap Then
                    ObjectFileName = tempPath & "c" & SavePathNum.ToString("00000") & ".jpg" '拡張子に注意
                    ClipPicObject.FileName = "c" & SavePathNum.ToString("00000") & ".jpg"
                    BmpToJPG(hDC1, ObjectFileName)
                Else
                    ObjectFileName = tempPath & "c" & SavePathNum.ToString("00000") & ".emf" '拡張子に注意
                    ClipPicObject.FileName = "c" & SavePathNum.ToString("00000") & ".emf"
                    Dim ret As Integer
                    ' CopyEnhMetaFile writes the file and returns a new metafile handle, which is
                    ' deleted at once. The object keeps its original handle.
                    ret = CopyEnhMetaFile(hDC1, ObjectFileName)
                    DeleteEnhMetaFile(ret)
                End If
            End If


            ClipPicObject = Nothing
        Next

    End Sub


    ''' <summary>
    ''' Before saving, text still being typed into YokoText is copied into the selected object's
    ''' strText, so it is not lost. This happens only when GetUbound of SelectedObjectClass's second
    ''' dimension is 0 and the text box is in input mode. obj is late-bound, which Option Strict Off
    ''' allows.
    ''' </summary>
    Private Sub RegObjectToAlbum(ByVal Index As Integer)
        'Saveをした時の文字列を反映！！
        '選択されているObjectの場合文字列を反映！！
        Dim obj As Object

        If GetUbound(SelectedObjectClass, 1) = 0 And _
            (SelectedObjectClassIncludeClass(EnumObjectSelect.mm_YokoTextBox) Or _
            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_TateTextBox) Or _
            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LineBalloon)) Then
            obj = GetSelectedObjectClass(GetSelectedIndex(), 0)
            If obj Is Nothing = False Then
                If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                    obj.strText = YokoText.Text
                End If
            End If
        ElseIf GetUbound(SelectedObjectClass, 1) = 0 And _
            (SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Rect) Or _
            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Ellipse) Or _
            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_Brackets) Or _
            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_CurlyBrace) Or _
            SelectedObjectClassIncludeClass(EnumObjectSelect.mm_LeftBracket)) Then
            obj = GetSelectedObjectClass(GetSelectedIndex(), 0)
            If (obj Is Nothing = False) Then
                ' Shapes take the text only when their text box is shown.
                If obj.FlagTextBoxShow Then
                    If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        obj.strText = YokoText.Text
                    End If
                End If
            End If
        End If

        SubRegObjectToAlbum(Index, emPicNum)
    End Sub

    'アルバムに移すイメージのファイルサイズが0本の場合Folderの中のファイル名をスキャンする
    Private Function AlbumClipPicFileExist(ByVal strFileName As String, ByVal PicNum As Integer) As Boolean
        Dim i As Integer
        Dim ClipPicCollectionNum As Integer
        Dim PicObject As cClipPic
        ' ClipPicArray(0, PicNum) holds how many clip pictures photo PicNum owns in the album's
        ' m_colClipPic(0).
        ClipPicCollectionNum = ClipPicArray(0, PicNum)

        For i = 1 To ClipPicCollectionNum
            ' Keys are numbered in blocks of InitSetting per photo. If InitSetting were 100,
            ' PicNum 3 would read keys "201", "202" and so on up to the count.
            PicObject = CType(m_colClipPic(0)(CStr((PicNum - 1) * InitSetting + i)), cClipPic)
            If PicObject Is Nothing Then Continue For

            ' The comparison ignores case, so C00001.JPG matches c00001.jpg.
            If strFileName.ToLower = PicObject.FileName.ToLower Then
                PicObject = Nothing
                Return True
            End If
            PicObject = Nothing
        Next
        Return False
    End Function

End Class
End Namespace
