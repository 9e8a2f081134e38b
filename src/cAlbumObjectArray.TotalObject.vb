' Keeps the album's per-picture drawing-object storage in step with the number of pictures, and
' frees that storage when objects are removed. Each object kind has Hashtables in slots 0 and 1.
' It also has a two-dimensional array whose first dimension runs 0 to 1 and whose second runs over
' the picture index. ResetAlbumTotalObject rebuilds everything and creates the Hashtables, which
' SubFreeCollection then clears without checking for Nothing. SetAlbumObjectArray later resizes
' the arrays and keeps their contents, and SubDeleteTotalObject empties one of the two sets.
' DeletePastedObject separately releases the GDI handles of pasted clipboard pictures and drops
' the pasted-object arrays.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray
	
	'各アルバムオブジェクト配列格納変数(得意先No, ObjectId, OrderNo)
    '貼り付け図面オブジェクトコレクション
    '貼り付け図面オブジェクトタイプコレクション
    '貼り付け計測オブジェクトコレクション

    '貼付レイヤー削除
    Public Sub DeletePastedObject()

        Dim lngIndex As Integer

        ' PastedObject and PastedObjectType are read with the same index, so PastedObjectType
        ' needs at least as many entries as PastedObject. Only entries typed mm_ClipPic hold a
        ' native handle here; every other entry is just reset.
        For lngIndex = 0 To cDrawPicture.GetUbound(PastedObject, 0)
            If PastedObjectType(lngIndex) = mObjectCommon.EnumObjectSelect.mm_ClipPic Then
                ' A bitmap handle is a GDI object and goes to DeleteObject. Any other picture type
                ' is treated as an enhanced metafile and goes to DeleteEnhMetaFile, because each
                ' kind of handle has to be released by its own function.
                If PastedObject(lngIndex).PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                    cAPIFunctions.DeleteObject(PastedObject(lngIndex).Handle)
                    PastedObject(lngIndex).Handle = 0
                Else
                    cAPIFunctions.DeleteEnhMetaFile(PastedObject(lngIndex).Handle)
                    PastedObject(lngIndex).Handle = 0
                End If
            End If
            ' The handle is released above before the entry is reset, because after this line
            ' nothing here refers to it any more.
            PastedObject(lngIndex) = Nothing
        Next lngIndex

        ' Measure objects own no native handle in this code, so they are only reset one by one.
        For lngIndex = 0 To cDrawPicture.GetUbound(PastedMeasureObject, 0)
            PastedMeasureObject(lngIndex) = Nothing
        Next lngIndex

        ' After this there are no pasted objects at all, and any code that reads these three
        ' arrays afterwards has to cope with them being Nothing.
        PastedObject = Nothing
        PastedObjectType = Nothing
        PastedMeasureObject = Nothing

    End Sub

    ''' <summary>
    ''' Empties all 17 object-kind Hashtables at one index. There is no check for Nothing, so the
    ''' tables at Index must already exist; ResetAlbumTotalObject creates them for 0 and 1.
    ''' </summary>
    Public Sub SubFreeCollection(ByVal Index As Integer)

        m_colYokoTextBox(Index).Clear()
        m_colTateTextBox(Index).Clear()
        m_colArrow(Index).Clear()
        m_colEllipse(Index).Clear()
        m_colRect(Index).Clear()
        m_colLine(Index).Clear()
        m_colBrackets(Index).Clear()
        m_colCurlyBrace(Index).Clear()
        m_colLeftBracket(Index).Clear()
        m_colClipPic(Index).Clear()
        m_colLineBalloon(Index).Clear()
        m_colPolygon(Index).Clear()
        m_colPole(Index).Clear()
        m_colGroup(Index).Clear()
        m_colMeasure(Index).Clear()
        m_colLead(Index).Clear()
        m_colAddLine(Index).Clear()

    End Sub

    ''' <summary>
    ''' Rebuilds all per-picture object storage with TotalKosu as the highest picture index and
    ''' discards the old contents. The flags only decide whether DeleteMamezuFile runs first.
    ''' </summary>
    Sub ResetAlbumTotalObject(ByVal TotalKosu As Integer, _
                           ByVal FlagAlbumAdd As Boolean, _
                           ByVal FlagAlbumPreview As Boolean, _
                           ByVal FlagAlbumCheck As Boolean, _
                           Optional ByVal FlagReDoUnDo As Boolean = False)

        Dim lngIndex As Integer

        ' Existing tables are cleared in place rather than replaced, so any other reference to
        ' them still sees the same instance, now empty. Only missing tables are created, which
        ' leaves slots 0 and 1 of every kind holding an empty Hashtable.
        For lngIndex = 0 To 1

            '既存コレクションがあればクリア
            If Not m_colYokoTextBox(lngIndex) Is Nothing Then
                m_colYokoTextBox(lngIndex).Clear()
            End If
            If Not m_colTateTextBox(lngIndex) Is Nothing Then
                m_colTateTextBox(lngIndex).Clear()
            End If
            If Not m_colArrow(lngIndex) Is Nothing Then
                m_colArrow(lngIndex).Clear()
            End If
            If Not m_colEllipse(lngIndex) Is Nothing Then
                m_colEllipse(lngIndex).Clear()
            End If
            If Not m_colRect(lngIndex) Is Nothing Then
                m_colRect(lngIndex).Clear()
            End If
            If Not m_colLine(lngIndex) Is Nothing Then
                m_colLine(lngIndex).Clear()
            End If
            If Not m_colBrackets(lngIndex) Is Nothing Then
                m_colBrackets(lngIndex).Clear()
            End If
            If Not m_colCurlyBrace(lngIndex) Is Nothing Then
                m_colCurlyBrace(lngIndex).Clear()
            End If
            If Not m_colLeftBracket(lngIndex) Is Nothing Then
                m_colLeftBracket(lngIndex).Clear()
            End If
            If Not m_colClipPic(lngIndex) Is Nothing Then
                m_colClipPic(lngIndex).Clear()
            End If
            If Not m_colLineBalloon(lngIndex) Is Nothing Then
                m_colLineBalloon(lngIndex).Clear()
            End If
            If Not m_colPolygon(lngIndex) Is Nothing Then
                m_colPolygon(lngIndex).Clear()
            End If
            If Not m_colPole(lngIndex) Is Nothing Then
                m_colPole(lngIndex).Clear()
            End If
            If Not m_colGroup(lngIndex) Is Nothing Then
                m_colGroup(lngIndex).Clear()
            End If
            If Not m_colMeasure(lngIndex) Is Nothing Then
                m_colMeasure(lngIndex).Clear()
            End If
            If Not m_colLead(lngIndex) Is Nothing Then
                m_colLead(lngIndex).Clear()
            End If
            If Not m_colAddLine(lngIndex) Is Nothing Then
                m_colAddLine(lngIndex).Clear()
            End If

            '新規コレクション作成
            If m_colYokoTextBox(lngIndex) Is Nothing Then
                m_colYokoTextBox(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colTateTextBox(lngIndex) Is Nothing Then
                m_colTateTextBox(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colArrow(lngIndex) Is Nothing Then
                m_colArrow(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colEllipse(lngIndex) Is Nothing Then
                m_colEllipse(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colRect(lngIndex) Is Nothing Then
                m_colRect(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colLine(lngIndex) Is Nothing Then
                m_colLine(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colBrackets(lngIndex) Is Nothing Then
                m_colBrackets(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colCurlyBrace(lngIndex) Is Nothing Then
                m_colCurlyBrace(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colLeftBracket(lngIndex) Is Nothing Then
                m_colLeftBracket(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colClipPic(lngIndex) Is Nothing Then
                m_colClipPic(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colLineBalloon(lngIndex) Is Nothing Then
                m_colLineBalloon(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colPolygon(lngIndex) Is Nothing Then
                m_colPolygon(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colPole(lngIndex) Is Nothing Then
                m_colPole(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colGroup(lngIndex) Is Nothing Then
                m_colGroup(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colMeasure(lngIndex) Is Nothing Then
                m_colMeasure(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colLead(lngIndex) Is Nothing Then
                m_colLead(lngIndex) = New System.Collections.Hashtable
            End If
            If m_colAddLine(lngIndex) Is Nothing Then
                m_colAddLine(lngIndex) = New System.Collections.Hashtable
            End If

        Next lngIndex

        ' DeleteMamezuFile(1, TotalKosu) runs only for a plain reset. Adding to the album,
        ' previewing, checking or a redo/undo step each skip it.
        If Not FlagAlbumAdd And Not FlagAlbumPreview And Not FlagAlbumCheck And Not FlagReDoUnDo Then
            DeleteMamezuFile(1, TotalKosu)
        End If

        ' ReDim without Preserve throws away every stored entry. With TotalKosu = 5, each array
        ' becomes (0 to 1, 0 to 5), which is twelve default entries.
        ReDim YokoTextBoxArray(1, TotalKosu)
        ReDim TateTextBoxArray(1, TotalKosu)
        ReDim ArrowArray(1, TotalKosu)
        ReDim EllipseArray(1, TotalKosu)
        ReDim RectArray(1, TotalKosu)
        ReDim LineArray(1, TotalKosu)
        ReDim BracketsArray(1, TotalKosu)
        ReDim CurlyBraceArray(1, TotalKosu)
        ReDim LeftBracketArray(1, TotalKosu)
        ReDim ClipPicArray(1, TotalKosu)
        ReDim LineBalloonArray(1, TotalKosu)
        ReDim PolygonArray(1, TotalKosu)
        ReDim PoleArray(1, TotalKosu)
        ReDim GroupArray(1, TotalKosu)
        ReDim MeasureArray(1, TotalKosu)
        ReDim LeadArray(1, TotalKosu)
        ReDim AddLineArray(1, TotalKosu)
        ' The thumbnail array is one-dimensional and shares the TotalKosu upper bound with the
        ' picture dimension above.
        ReDim m_AlbumThumbBitmap(TotalKosu)

        ' SetPicSizeRateArray receives the same TotalKosu, so the picture-size data is rebuilt
        ' together with these arrays.
        SetPicSizeRateArray(TotalKosu)

        ' Fields are written straight after ReDim, which works only because the elements are value
        ' types. Each entry starts with no bitmap handle and an empty file name instead of
        ' Nothing.
        For lngIndex = 0 To cDrawPicture.GetUbound(m_AlbumThumbBitmap, 0)
            m_AlbumThumbBitmap(lngIndex).hBitmap = 0
            m_AlbumThumbBitmap(lngIndex).strFileName = String.Empty
        Next lngIndex

        ' MamezuPicArray is resized here but not filled, so its entries keep their defaults.
        ReDim MamezuShowArray(TotalKosu)
        ReDim MamezuPicArray(TotalKosu)
        For lngIndex = 0 To cDrawPicture.GetUbound(MamezuShowArray, 0)
            MamezuShowArray(lngIndex) = False
        Next lngIndex
        ' Every picture starts with the MM_Large size, and m_MaxMamezuNum returns to 0 to match
        ' the emptied arrays.
        ReDim MamezuSizeArray(TotalKosu)
        For lngIndex = 0 To cDrawPicture.GetUbound(MamezuSizeArray, 0)
            MamezuSizeArray(lngIndex) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
        Next lngIndex
        m_MaxMamezuNum = 0

    End Sub

    ''' <summary>
    ''' Resizes every per-picture array to GetTotalKosu(m_TotalpageNum) and keeps existing entries,
    ''' for when the page count changes. Unlike ResetAlbumTotalObject, it leaves the Hashtables
    ''' alone and also resizes m_AlbumPicInfo.
    ''' </summary>
    Sub SetAlbumObjectArray()

        Dim lngCount As Integer
        Dim lngIndex As Integer
        Dim lngOrgArrayCount As Integer

        lngOrgArrayCount = GetTotalKosu(m_TotalpageNum)

        ' ReDim Preserve can only change the last dimension. That is why the picture index sits in
        ' the second dimension while the 0 to 1 dimension stays fixed. Shrinking drops every entry
        ' past the new bound.
        ReDim Preserve YokoTextBoxArray(1, lngOrgArrayCount)
        ReDim Preserve TateTextBoxArray(1, lngOrgArrayCount)
        ReDim Preserve ArrowArray(1, lngOrgArrayCount)
        ReDim Preserve EllipseArray(1, lngOrgArrayCount)
        ReDim Preserve RectArray(1, lngOrgArrayCount)
        ReDim Preserve LineArray(1, lngOrgArrayCount)
        ReDim Preserve BracketsArray(1, lngOrgArrayCount)
        ReDim Preserve CurlyBraceArray(1, lngOrgArrayCount)
        ReDim Preserve LeftBracketArray(1, lngOrgArrayCount)
        ReDim Preserve ClipPicArray(1, lngOrgArrayCount)
        ReDim Preserve LineBalloonArray(1, lngOrgArrayCount)
        ReDim Preserve PolygonArray(1, lngOrgArrayCount)
        ReDim Preserve PoleArray(1, lngOrgArrayCount)
        ReDim Preserve GroupArray(1, lngOrgArrayCount)
        ReDim Preserve MeasureArray(1, lngOrgArrayCount)
        ReDim Preserve LeadArray(1, lngOrgArrayCount)
        ReDim Preserve AddLineArray(1, lngOrgArrayCount)
        ReDim Preserve m_AlbumThumbBitmap(lngOrgArrayCount)
        ReDim Preserve m_AlbumPicInfo(lngOrgArrayCount)

        SetPreservePicSizeRateArray(lngOrgArrayCount)

        ' The old upper bound is read before resizing, so only newly added slots receive defaults.
        ' For example, an old bound of 5 and a new one of 8 set indexes 6 to 8. When the array
        ' shrinks or keeps its size, the loop does not run.
        lngCount = cDrawPicture.GetUbound(MamezuShowArray, 0)
        ReDim Preserve MamezuShowArray(lngOrgArrayCount)
        ' MamezuPicArray follows the same new bound, but its added slots are not initialised here.
        ReDim Preserve MamezuPicArray(lngOrgArrayCount)
        For lngIndex = lngCount + 1 To cDrawPicture.GetUbound(MamezuShowArray, 0)
            MamezuShowArray(lngIndex) = False
        Next lngIndex

        ' Sizes follow the same pattern: new pictures start as MM_Large and existing sizes are
        ' kept.
        lngCount = cDrawPicture.GetUbound(MamezuSizeArray, 0)
        ReDim Preserve MamezuSizeArray(lngOrgArrayCount)
        For lngIndex = lngCount + 1 To cDrawPicture.GetUbound(MamezuSizeArray, 0)
            MamezuSizeArray(lngIndex) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
        Next lngIndex

    End Sub

    ''' <summary>
    ''' Empties one of the two object sets. It clears that set's Hashtables if they exist, then
    ''' zeroes row Index of every two-dimensional array across all pictures. Index must be 0 or 1,
    ''' the only first-dimension values the arrays have.
    ''' </summary>
    Sub SubDeleteTotalObject(ByVal Index As Integer)

        '既存コレクションがあればクリア
        If Not m_colYokoTextBox(Index) Is Nothing Then
            m_colYokoTextBox(Index).Clear()
        End If
        If Not m_colTateTextBox(Index) Is Nothing Then
            m_colTateTextBox(Index).Clear()
        End If
        If Not m_colArrow(Index) Is Nothing Then
            m_colArrow(Index).Clear()
        End If
        If Not m_colEllipse(Index) Is Nothing Then
            m_colEllipse(Index).Clear()
        End If
        If Not m_colRect(Index) Is Nothing Then
            m_colRect(Index).Clear()
        End If
        If Not m_colLine(Index) Is Nothing Then
            m_colLine(Index).Clear()
        End If
        If Not m_colBrackets(Index) Is Nothing Then
            m_colBrackets(Index).Clear()
        End If
        If Not m_colCurlyBrace(Index) Is Nothing Then
            m_colCurlyBrace(Index).Clear()
        End If
        If Not m_colLeftBracket(Index) Is Nothing Then
            m_colLeftBracket(Index).Clear()
        End If
        If Not m_colClipPic(Index) Is Nothing Then
            m_colClipPic(Index).Clear()
        End If
        If Not m_colLineBalloon(Index) Is Nothing Then
            m_colLineBalloon(Index).Clear()
        End If
        If Not m_colPolygon(Index) Is Nothing Then
            m_colPolygon(Index).Clear()
        End If
        If Not m_colPole(Index) Is Nothing Then
            m_colPole(Index).Clear()
        End If
        If Not m_colGroup(Index) Is Nothing Then
            m_colGroup(Index).Clear()
        End If
        If Not m_colMeasure(Index) Is Nothing Then
            m_colMeasure(Index).Clear()
        End If
        If Not m_colLead(Index) Is Nothing Then
            m_colLead(Index).Clear()
        End If
        If Not m_colAddLine(Index) Is Nothing Then
            m_colAddLine(Index).Clear()
        End If

        Dim lngIndex As Integer

        ' Dimension 1 is the picture index, so each loop zeroes row Index for every picture and
        ' leaves the other row untouched. With an upper bound of 5, that is six entries per array.
        For lngIndex = 0 To cDrawPicture.GetUbound(YokoTextBoxArray, 1)
            YokoTextBoxArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(TateTextBoxArray, 1)
            TateTextBoxArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(ArrowArray, 1)
            ArrowArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(EllipseArray, 1)
            EllipseArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(RectArray, 1)
            RectArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(LineArray, 1)
            LineArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(BracketsArray, 1)
            BracketsArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(CurlyBraceArray, 1)
            CurlyBraceArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(LeftBracketArray, 1)
            LeftBracketArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(ClipPicArray, 1)
            ClipPicArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(LineBalloonArray, 1)
            LineBalloonArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(PolygonArray, 1)
            PolygonArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(PoleArray, 1)
            PoleArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(GroupArray, 1)
            GroupArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(MeasureArray, 1)
            MeasureArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(LeadArray, 1)
            LeadArray(Index, lngIndex) = 0
        Next lngIndex
        For lngIndex = 0 To cDrawPicture.GetUbound(LeadArray, 1)
            AddLineArray(Index, lngIndex) = 0
        Next lngIndex

    End Sub


End Module
End Namespace
