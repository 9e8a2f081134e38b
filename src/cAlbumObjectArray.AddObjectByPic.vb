' Grows and shifts an album's per-picture bookkeeping so that blank pictures can be inserted.
' ExtendArray adds NKosu empty slots to the top of every per-picture count array, to the mamezu
' arrays, to the thumbnail array and to the size-rate store. SubPseudAddAlbumObjectByPic then
' moves the pictures after NStart up by NKosu, gives their drawing objects new keys in the m_col
' collections and clears the slots that open up. The 17 count arrays each have two rows chosen by
' Index, and each row goes with the m_col collection of the same Index. The shift overwrites the
' top NKosu slots, so those slots should be the empty ones ExtendArray has just added.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray

    '写真ごとのオブジェクト数配列

    Public Sub ExtendArray(ByVal NKosu As Integer)
        Dim ii As Integer
        Dim Yi As Integer
        ' This is the highest picture index before the arrays grow. The new slots run from NUbound
        ' + 1 to NUbound + NKosu, so NUbound 9 and NKosu 2 add slots 10 and 11.
        Dim NUbound As Integer

        '配列の上限
        NUbound = cDrawPicture.GetUbound(YokoTextBoxArray, 1)

        '配列を拡張
        ReDim Preserve YokoTextBoxArray(1, NUbound + NKosu)
        ' Only the last dimension changes, which ReDim Preserve allows. Each count array keeps
        ' rows 0 and 1 and ends at the same top index as YokoTextBoxArray, whose bound was read
        ' above.
        ReDim Preserve TateTextBoxArray(1, NUbound + NKosu)
        ReDim Preserve ArrowArray(1, NUbound + NKosu)
        ReDim Preserve EllipseArray(1, NUbound + NKosu)
        ReDim Preserve RectArray(1, NUbound + NKosu)
        ReDim Preserve LineArray(1, NUbound + NKosu)
        ReDim Preserve BracketsArray(1, NUbound + NKosu)
        ReDim Preserve CurlyBraceArray(1, NUbound + NKosu)
        ReDim Preserve LeftBracketArray(1, NUbound + NKosu)
        ReDim Preserve ClipPicArray(1, NUbound + NKosu)
        ReDim Preserve LineBalloonArray(1, NUbound + NKosu)
        ReDim Preserve PolygonArray(1, NUbound + NKosu)
        ReDim Preserve PoleArray(1, NUbound + NKosu)
        ReDim Preserve GroupArray(1, NUbound + NKosu)
        ReDim Preserve MeasureArray(1, NUbound + NKosu)
        ReDim Preserve LeadArray(1, NUbound + NKosu)
        ReDim Preserve AddLineArray(1, NUbound + NKosu)
        ' The mamezu and thumbnail arrays have one dimension and grow to the same top index, so a
        ' single picture index reaches all of them.
        ReDim Preserve cAlbumMamezuArray.MamezuShowArray(NUbound + NKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuPicArray(NUbound + NKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(NUbound + NKosu)
        ReDim Preserve cPublicVar.m_AlbumThumbBitmap(NUbound + NKosu)
        ' The size-rate, alignment and picture-info data are grown by cPicSizeRate rather than
        ' here, so their bounds can differ from the count arrays; the shift below checks those
        ' bounds.
        cPicSizeRate.SetPreservePicSizeRateArray(NUbound + NKosu)

        '初期化
        For Yi = 0 To 1
            ' Only the new slots are set, in both rows, so a new picture starts with no objects of
            ' any kind for either Index. Counts kept by ReDim Preserve are not touched.
            For ii = NUbound + 1 To NUbound + NKosu
                YokoTextBoxArray(Yi, ii) = 0
                TateTextBoxArray(Yi, ii) = 0
                ArrowArray(Yi, ii) = 0
                EllipseArray(Yi, ii) = 0
                RectArray(Yi, ii) = 0
                LineArray(Yi, ii) = 0
                BracketsArray(Yi, ii) = 0
                CurlyBraceArray(Yi, ii) = 0
                LeftBracketArray(Yi, ii) = 0
                ClipPicArray(Yi, ii) = 0
                LineBalloonArray(Yi, ii) = 0
                PolygonArray(Yi, ii) = 0
                PoleArray(Yi, ii) = 0
                GroupArray(Yi, ii) = 0
                MeasureArray(Yi, ii) = 0
                LeadArray(Yi, ii) = 0
                AddLineArray(Yi, ii) = 0
            Next ii
        Next Yi
        ' New thumbnails have no bitmap and no file name, and new mamezu slots are hidden, with no
        ' picture and the MM_Large size. The same reset is applied to inserted slots in
        ' SubPseudAddAlbumObjectByPic.
        For ii = NUbound + 1 To NUbound + NKosu
            m_AlbumThumbBitmap(ii).hBitmap = Nothing
            m_AlbumThumbBitmap(ii).strFileName = String.Empty
            cAlbumMamezuArray.MamezuShowArray(ii) = False
            cAlbumMamezuArray.MamezuPicArray(ii) = String.Empty
            cAlbumMamezuArray.MamezuSizeArray(ii) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
        Next ii
    End Sub

    ''' <summary>
    ''' Inserts NKosu empty picture slots after picture NStart in row Index. For example, with upper
    ''' bound 10, NStart 3 and NKosu 2, pictures 4 to 8 move to 6 to 10 and slots 4 and 5 are left
    ''' empty, while the old contents of 9 and 10 are overwritten. Index 0 also moves thumbnails,
    ''' size rates, alignment and picture info, and Index 1 moves the mamezu arrays instead.
    ''' </summary>
    Public Sub SubPseudAddAlbumObjectByPic(ByVal Index As Integer, ByVal NStart As Integer, ByVal NKosu As Integer)
        ' Errors are resumed, so a failed Item lookup leaves vntObject unchanged. It is set back
        ' to Nothing after each move, so such a failure is caught by the Is Nothing test instead
        ' of moving the previous object a second time.
        On Error Resume Next
        Dim ii As Integer, aa As Integer, YokoUbound As Integer, vntObject As Object
        Dim TateUbound As Integer, ArrowUbound As Integer, EllipseUbound As Integer
        Dim RectUbound As Integer, LineUbound As Integer, BracketsUbound As Integer
        Dim CurlyBraceUbound As Integer, LeftBracketUbound As Integer, ClipPicUbound As Integer
        Dim LineBalloonUbound As Integer, PolygonUbound As Integer, PoleUbound As Integer, GroupUbound As Integer
        Dim MeasureUbound As Integer, LeadUbound As Integer, AddLineUbound As Integer

        ' YokoUbound first holds the array's upper bound. For limits are evaluated only once, so
        ' reusing this variable below as a per-picture count does not change the loop range.
        YokoUbound = cDrawPicture.GetUbound(YokoTextBoxArray, 1)
        ' The loop walks downward so that each source slot ii - NKosu is read before it is
        ' overwritten. It also means a target's old keys have already been moved up by an earlier
        ' pass before the target receives new keys.
        For ii = YokoUbound To NStart + NKosu + 1 Step -1
            If Index = 0 Then
                m_AlbumThumbBitmap(ii) = m_AlbumThumbBitmap(ii - NKosu)
                ' The size-rate, alignment and picture-info arrays can be shorter than the count
                ' arrays. They are copied only when ii is within their bound and the source index
                ' is not negative.
                If ii <= cDrawPicture.GetUbound(m_PicSizeRates, 0) And ii - NKosu >= 0 Then
                    m_PicSizeRates(ii) = m_PicSizeRates(ii - NKosu)
                    m_PicAlignH(ii) = m_PicAlignH(ii - NKosu)
                    m_PicAlignV(ii) = m_PicAlignV(ii - NKosu)
                End If
                If ii <= cDrawPicture.GetUbound(m_AlbumPicInfo, 0) And ii - NKosu >= 0 Then
                    m_AlbumPicInfo(ii) = m_AlbumPicInfo(ii - NKosu)
                End If
            Else
                ' For Index 1 the mamezu entries move with the pictures, in place of the thumbnail
                ' and size data.
                cAlbumMamezuArray.MamezuShowArray(ii) = cAlbumMamezuArray.MamezuShowArray(ii - NKosu)
                cAlbumMamezuArray.MamezuPicArray(ii) = cAlbumMamezuArray.MamezuPicArray(ii - NKosu)
                cAlbumMamezuArray.MamezuSizeArray(ii) = cAlbumMamezuArray.MamezuSizeArray(ii - NKosu)
            End If
            '横テキストボックス
            YokoUbound = YokoTextBoxArray(Index, ii - NKosu)
            ' Objects are keyed (picture - 1) * ObjectNumPerPic + n, with n starting at 1, so each
            ' picture owns a block of ObjectNumPerPic keys. Writing N for ObjectNumPerPic, moving
            ' picture 4 to 6 turns key 3N + 3 into 5N + 3, and each object is removed under its
            ' old key and added under its new one.
            For aa = 1 To YokoUbound
                vntObject = m_colYokoTextBox(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colYokoTextBox(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colYokoTextBox(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            ' The count moves with the objects. The source slot keeps its old count until a later
            ' pass overwrites it or the clearing loop below resets it.
            YokoTextBoxArray(Index, ii) = YokoUbound
            '吹出し線
            YokoUbound = LineBalloonArray(Index, ii - NKosu)
            ' YokoUbound is reused here to hold the balloon-line count of the source picture.
            For aa = 1 To YokoUbound
                vntObject = m_colLineBalloon(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colLineBalloon(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colLineBalloon(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            LineBalloonArray(Index, ii) = YokoUbound
            '縦テキストボックス
            TateUbound = TateTextBoxArray(Index, ii - NKosu)
            ' Each remaining object kind repeats the same remove-and-re-add move with its own
            ' collection and count array. A new object kind needs its own block here, its own
            ' array in ExtendArray and its own reset in the clearing loop.
            For aa = 1 To TateUbound
                vntObject = m_colTateTextBox(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colTateTextBox(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colTateTextBox(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            TateTextBoxArray(Index, ii) = TateUbound
            '矢印
            ArrowUbound = ArrowArray(Index, ii - NKosu)
            For aa = 1 To ArrowUbound
                vntObject = m_colArrow(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colArrow(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colArrow(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            ArrowArray(Index, ii) = ArrowUbound
            '楕円
            EllipseUbound = EllipseArray(Index, ii - NKosu)
            For aa = 1 To EllipseUbound
                vntObject = m_colEllipse(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colEllipse(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colEllipse(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            EllipseArray(Index, ii) = EllipseUbound
            '四角形
            RectUbound = RectArray(Index, ii - NKosu)
            For aa = 1 To RectUbound
                vntObject = m_colRect(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colRect(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colRect(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            RectArray(Index, ii) = RectUbound
            '直線
            LineUbound = LineArray(Index, ii - NKosu)
            For aa = 1 To LineUbound
                vntObject = m_colLine(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colLine(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colLine(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            LineArray(Index, ii) = LineUbound
            '括弧
            BracketsUbound = BracketsArray(Index, ii - NKosu)
            For aa = 1 To BracketsUbound
                vntObject = m_colBrackets(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colBrackets(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colBrackets(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            BracketsArray(Index, ii) = BracketsUbound
            '中括弧
            CurlyBraceUbound = CurlyBraceArray(Index, ii - NKosu)
            For aa = 1 To CurlyBraceUbound
                vntObject = m_colCurlyBrace(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colCurlyBrace(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colCurlyBrace(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            CurlyBraceArray(Index, ii) = CurlyBraceUbound
            '左括弧
            LeftBracketUbound = LeftBracketArray(Index, ii - NKosu)
            For aa = 1 To LeftBracketUbound
                vntObject = m_colLeftBracket(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colLeftBracket(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colLeftBracket(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            LeftBracketArray(Index, ii) = LeftBracketUbound
            'クリップ画像
            ClipPicUbound = ClipPicArray(Index, ii - NKosu)
            For aa = 1 To ClipPicUbound
                vntObject = m_colClipPic(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colClipPic(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colClipPic(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            ClipPicArray(Index, ii) = ClipPicUbound
            '多角形
            PolygonUbound = PolygonArray(Index, ii - NKosu)
            For aa = 1 To PolygonUbound
                vntObject = m_colPolygon(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colPolygon(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colPolygon(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            PolygonArray(Index, ii) = PolygonUbound
            'ポール
            PoleUbound = PoleArray(Index, ii - NKosu)
            For aa = 1 To PoleUbound
                vntObject = m_colPole(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colPole(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colPole(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            PoleArray(Index, ii) = PoleUbound
            'グループ
            GroupUbound = GroupArray(Index, ii - NKosu)
            For aa = 1 To GroupUbound
                vntObject = m_colGroup(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colGroup(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colGroup(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            GroupArray(Index, ii) = GroupUbound
            '測量線
            MeasureUbound = MeasureArray(Index, ii - NKosu)
            For aa = 1 To MeasureUbound
                vntObject = m_colMeasure(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colMeasure(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colMeasure(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            MeasureArray(Index, ii) = MeasureUbound
            '引出し線
            LeadUbound = LeadArray(Index, ii - NKosu)
            For aa = 1 To LeadUbound
                vntObject = m_colLead(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colLead(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colLead(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            LeadArray(Index, ii) = LeadUbound
            'アドオンライン
            AddLineUbound = AddLineArray(Index, ii - NKosu)
            For aa = 1 To AddLineUbound
                vntObject = m_colAddLine(Index).Item(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                If Not vntObject Is Nothing Then
                    m_colAddLine(Index).Remove(CStr((ii - NKosu - 1) * ObjectNumPerPic + aa))
                    m_colAddLine(Index).Add(CStr((ii - 1) * ObjectNumPerPic + aa), vntObject)
                    vntObject = Nothing
                End If
            Next aa
            ' At this point the pictures after the gap have moved up, but the gap slots may still
            ' hold copied counts and data until the next loop clears them.
            AddLineArray(Index, ii) = AddLineUbound
        Next ii

        ' Clears the gap from NStart + 1 to NStart + NKosu. Only row Index of the count arrays is
        ' zeroed, and the other row is left as it is.
        For ii = NStart + 1 To NStart + NKosu
            If Index = 0 Then
                m_AlbumThumbBitmap(ii).hBitmap = Nothing
                m_AlbumThumbBitmap(ii).strFileName = String.Empty
                ' For Index 0 the new picture gets rate mm_Rate1 and centred alignment, again only
                ' inside the size-rate array's bounds. Its picture info is reset through cAlbum1,
                ' inside the picture-info bounds.
                If ii >= 0 And ii <= cDrawPicture.GetUbound(m_PicSizeRates, 0) Then
                    m_PicSizeRates(ii) = EnumPicSizeRate.mm_Rate1
                    m_PicAlignH(ii) = nAlignH.mm_Center
                    m_PicAlignV(ii) = nAlignV.mm_vCenter
                End If
                If ii >= 0 And ii <= cDrawPicture.GetUbound(m_AlbumPicInfo, 0) Then
                    cAlbum1.ResetAlbumPicInfo(ii)
                End If
            End If
            '値を初期化
            YokoTextBoxArray(Index, ii) = 0
            TateTextBoxArray(Index, ii) = 0
            ArrowArray(Index, ii) = 0
            EllipseArray(Index, ii) = 0
            RectArray(Index, ii) = 0
            LineArray(Index, ii) = 0
            BracketsArray(Index, ii) = 0
            CurlyBraceArray(Index, ii) = 0
            LeftBracketArray(Index, ii) = 0
            ClipPicArray(Index, ii) = 0
            LineBalloonArray(Index, ii) = 0
            PolygonArray(Index, ii) = 0
            PoleArray(Index, ii) = 0
            GroupArray(Index, ii) = 0
            MeasureArray(Index, ii) = 0
            LeadArray(Index, ii) = 0
            AddLineArray(Index, ii) = 0
            ' Mamezu entries are reset only for Index 1, matching the shift loop, where only Index
            ' 1 moves them.
            If Index = 1 Then
                '図面索引時…まめ図
                cAlbumMamezuArray.MamezuShowArray(ii) = False
                cAlbumMamezuArray.MamezuPicArray(ii) = String.Empty
                cAlbumMamezuArray.MamezuSizeArray(ii) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
            End If
        Next ii
    End Sub

End Module
End Namespace
