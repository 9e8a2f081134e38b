' Pastes one buffered picture slot, index k of the Pic*Object and em* copy buffers, into album
' slot PicStartNum + k. For each kind of drawing object it records the slot's object count, clones
' each non-Nothing buffered object into a new instance, and adds the clone to the matching shared
' collection in cAlbumObjectDraw. It then copies titles, comments, mamezu settings, size rates,
' alignment and picture info into the global per-slot arrays. Finally it copies the picture,
' clip-picture and mamezu files into the album work folder under new names, resets the slot when a
' picture or mamezu copy fails, and marks the album dirty.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

#Region "写真オブジェクトのコピー・貼り付け、移動 ver3.0.5.28"
    ''' <summary>
    ''' k indexes the copy buffers and TmpPicNum is the destination slot, so with PicStartNum = 5
    ''' and k = 2 every write below goes to slot 7 while every read comes from buffer entry 2.
    ''' </summary>
    Private Sub SubAlbumCopyPasteObject(ByVal PicStartNum As Integer, ByVal k As Integer)
        Dim TmpFileName, TmpFileCopyOutName As String
        Dim i_up As Integer
        ' Both object variables are typed Object so one loop shape serves every object class, and
        ' members such as FileName, PicType and m_cBKBoard are resolved at run time, which Option
        ' Strict Off at the top allows.
        Dim m_ObjItemNew As Object
        Dim m_objItem As Object
        Dim i, TmpPageNum As Integer
        Dim TmpPicNum As Integer
        Dim TmpClipPicEntryNum As Integer

        '写真連番取得
        TmpPicNum = PicStartNum + k

        'Yokoテキストボックス
        i_up = cDrawPicture.GetUbound(PicYokoTextBoxObject(k), 0)
        ' The stored count is the buffered array length, upper bound plus one, and it counts
        ' Nothing entries even though the loop below adds no clone for them.
        cAlbumObjectArray.YokoTextBoxArray(0, TmpPicNum) = i_up + 1

        ' Each clone is keyed (TmpPicNum - 1) * 1000 + i + 1, so in slot 3, index 0 becomes "2001"
        ' and index 4 becomes "2005", and slot 4 starts at "3001"; a skipped Nothing entry leaves
        ' a gap in the keys rather than shifting later ones.
        For i = 0 To i_up
            m_objItem = PicYokoTextBoxObject(k)(i)
            ' An empty buffer entry jumps to the label instead of using Continue, so the reference
            ' reset at the end of the iteration still runs.
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipYokoTextBox
            End If
            ' A fresh instance is created and then filled by the copy routine, so the pasted
            ' object is a separate object from the buffered one.
            m_ObjItemNew = New cTextBox
            'プロパティコピー
            cAlbumObjectArray.cTextBoxCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colYokoTextBox(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
' Both references are cleared on every pass, whether the entry was added or skipped.
SubAlbumCopyPasteObject_skipYokoTextBox:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'LineBalloon
        i_up = cDrawPicture.GetUbound(PicLineBalloonObject(k), 0)
        ' Same count, clone and key pattern as the Yoko text boxes, using cLineBalloon and its own
        ' copy routine.
        cAlbumObjectArray.LineBalloonArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicLineBalloonObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipLineBalloon
            End If
            m_ObjItemNew = New cLineBalloon
            'プロパティコピー
            cAlbumObjectArray.cLineBalloonCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colLineBalloon(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipLineBalloon:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Tateテキストボックス
        i_up = cDrawPicture.GetUbound(PicTateTextBoxObject(k), 0)
        ' Vertical text boxes reuse cTextBox and cTextBoxCopy, like the horizontal ones, but go
        ' into their own collection and count array.
        cAlbumObjectArray.TateTextBoxArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicTateTextBoxObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipTateTextBox
            End If
            m_ObjItemNew = New cTextBox
            'プロパティコピー
            cAlbumObjectArray.cTextBoxCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colTateTextBox(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipTateTextBox:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Arrow
        i_up = cDrawPicture.GetUbound(PicArrowObject(k), 0)
        cAlbumObjectArray.ArrowArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicArrowObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipArrow
            End If
            ' Arrows are cloned as cLine with cLineCopy, the same class and routine used for Line
            ' and AddLine objects, so only the target collection tells them apart.
            m_ObjItemNew = New cLine
            'プロパティコピー
            cAlbumObjectArray.cLineCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colArrow(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipArrow:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Ellips
        i_up = cDrawPicture.GetUbound(PicEllipseObject(k), 0)
        cAlbumObjectArray.EllipseArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicEllipseObject(k)(i) '2010/05/17
            If m_objItem Is Nothing Then
                GoTo SubAlbumCopyPasteObject_skipEllips
            End If
            m_ObjItemNew = New cEllipse
            'プロパティコピー
            cAlbumObjectArray.cEllipseCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colEllipse(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipEllips:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Rect
        i_up = cDrawPicture.GetUbound(PicRectObject(k), 0)
        cAlbumObjectArray.RectArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicRectObject(k)(i) '2010/05/17
            If m_objItem Is Nothing Then
                GoTo SubAlbumCopyPasteObject_skipRect
            End If
            m_ObjItemNew = New cRect
            'プロパティコピー
            cAlbumObjectArray.cRectCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colRect(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipRect:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Line
        i_up = cDrawPicture.GetUbound(PicLineObject(k), 0)
        cAlbumObjectArray.LineArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicLineObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipLine
            End If
            m_ObjItemNew = New cLine
            'プロパティコピー
            cAlbumObjectArray.cLineCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colLine(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipLine:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Brackets
        i_up = cDrawPicture.GetUbound(PicBracketsObject(k), 0)
        cAlbumObjectArray.BracketsArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicBracketsObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipBrackets
            End If
            ' Brackets, curly braces and left brackets are all cloned as cRect with cRectCopy, the
            ' same as Rect, and differ only in the collection and count array they go to.
            m_ObjItemNew = New cRect
            'プロパティコピー
            cAlbumObjectArray.cRectCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colBrackets(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipBrackets:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'CurlyBrace
        i_up = cDrawPicture.GetUbound(PicCurlyBraceObject(k), 0)
        cAlbumObjectArray.CurlyBraceArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicCurlyBraceObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipCurlyBrace
            End If
            m_ObjItemNew = New cRect
            'プロパティコピー
            cAlbumObjectArray.cRectCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colCurlyBrace(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipCurlyBrace:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'LeftBracket
        i_up = cDrawPicture.GetUbound(PicLeftBracketObject(k), 0)
        cAlbumObjectArray.LeftBracketArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicLeftBracketObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipLeftBracket
            End If
            m_ObjItemNew = New cRect
            'プロパティコピー
            cAlbumObjectArray.cRectCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colLeftBracket(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipLeftBracket:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'ClipPic
        i_up = cDrawPicture.GetUbound(PicClipPicObject(k), 0)
        cAlbumObjectArray.ClipPicArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicClipPicObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipClipPic
            End If
            m_ObjItemNew = New cClipPic
            ' The background board is created on the clone only when the source has one, and
            ' before cClipPicCopy runs.
            If m_objItem.m_cBKBoard IsNot Nothing Then
                m_ObjItemNew.m_cBKboard = New cBKBoard '2011/05/11
            End If
            'プロパティコピー
            cAlbumObjectArray.cClipPicCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colClipPic(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
            'ClipPic本体ファイル―のコピー
            TmpFileName = CStr(m_objItem.FileName) : TmpClipPicEntryNum = cAlbumObjectArray.GetClipPicEntryNum
            ' If GetClipPicEntryNum returns 0, the value from GetMaxClipPicNum is used as the
            ' entry number instead.
            If TmpClipPicEntryNum = 0 Then TmpClipPicEntryNum = cAlbumObjectArray.GetMaxClipPicNum
            ' Bitmap clip pictures are given a .jpg name and every other PicType a .emf name, both
            ' zero-padded to five digits, so entry 42 becomes "c00042.jpg" or "c00042.emf".
            If m_objItem.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                TmpFileCopyOutName = "c" & TmpClipPicEntryNum.ToString("00000") & ".jpg"
            Else
                TmpFileCopyOutName = "c" & TmpClipPicEntryNum.ToString("00000") & ".emf"
            End If
            ' This runs after cClipPicCopy, so the new name overrides whatever file name the copy
            ' routine carried over from the source.
            m_ObjItemNew.FileName = TmpFileCopyOutName


            ' The clip-picture file is copied from the buffered file name to the new name in the
            ' work folder; its result is not checked, so the clone keeps its new name either way.
            CopyClipPicFileToAlbumTempFolder(emAlbumTempDataFolderPath & AlbumWorkFolder, TmpFileName, TmpFileCopyOutName, EnumCopyOrCut.MM_Copy)
SubAlbumCopyPasteObject_skipClipPic:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Polygon
        i_up = cDrawPicture.GetUbound(PicPolygonObject(k), 0)
        cAlbumObjectArray.PolygonArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicPolygonObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipPolygon
            End If
            m_ObjItemNew = New cPolygon
            'プロパティコピー
            cAlbumObjectArray.cPolygonCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colPolygon(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipPolygon:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Pole
        i_up = cDrawPicture.GetUbound(PicPoleObject(k), 0)
        cAlbumObjectArray.PoleArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicPoleObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipPole
            End If
            m_ObjItemNew = New cPole
            'プロパティコピー
            cAlbumObjectArray.cPoleCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colPole(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipPole:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Group
        i_up = cDrawPicture.GetUbound(PicGroupObject(k), 0)
        cAlbumObjectArray.GroupArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicGroupObject(k)(i) '2010/05/17
            If m_objItem Is Nothing Then
                GoTo SubAlbumCopyPasteObject_skipGroup
            End If
            m_ObjItemNew = New cGroup
            'プロパティコピー
            cAlbumObjectArray.cGroupCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colGroup(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipGroup:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Measure
        i_up = cDrawPicture.GetUbound(PicMeasureObject(k), 0)
        cAlbumObjectArray.MeasureArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicMeasureObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipMeasure
            End If
            m_ObjItemNew = New cMeasure
            'プロパティコピー
            cAlbumObjectArray.cMeasureCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colMeasure(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipMeasure:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'Lead
        i_up = cDrawPicture.GetUbound(PicLeadObject(k), 0)
        cAlbumObjectArray.LeadArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicLeadObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipLead
            End If
            m_ObjItemNew = New cLead
            'プロパティコピー
            cAlbumObjectArray.cLeadCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colLead(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipLead:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'AddLine
        i_up = cDrawPicture.GetUbound(PicAddLineObject(k), 0)
        cAlbumObjectArray.AddLineArray(0, TmpPicNum) = i_up + 1
        For i = 0 To i_up
            m_objItem = PicAddLineObject(k)(i)
            If m_objItem Is Nothing Then '2010/05/17
                GoTo SubAlbumCopyPasteObject_skipAddLine
            End If
            m_ObjItemNew = New cLine
            'プロパティコピー
            cAlbumObjectArray.cLineCopy(m_objItem, m_ObjItemNew)
            'コレクションに追加
            cAlbumObjectDraw.m_colAddLine(0).Add(CStr((TmpPicNum - 1) * 1000 + i + 1), m_ObjItemNew)
SubAlbumCopyPasteObject_skipAddLine:
            m_objItem = Nothing : m_ObjItemNew = Nothing
        Next i

        'タイトル他プロパティをセット
        '   タイトル他の設定(page,com書き込み後の内容をセット)
        cPublicVar.TitleArray(TmpPicNum) = emTitleArray(k) '2010/10/02
        ' The slot takes its title and comment text, in both plain and RTF form, from buffer entry
        ' k; the failure branch below blanks them again if the picture file cannot be copied.
        cPublicVar.CommentArray(TmpPicNum) = emCommentArray(k)
        cPublicVar.RTFTitleArray(TmpPicNum) = emRTFTitleArray(k) '2010/10/02
        cPublicVar.RTFCommentArray(TmpPicNum) = emRTFCommentArray(k)

        '丸図表示してるか -> しているとき、丸図ファイル名
        cAlbumMamezuArray.MamezuShowArray(TmpPicNum) = emMamezuShowArray(k)
        '丸図ファイルサイズは50%か100%か
        cAlbumMamezuArray.MamezuSizeArray(TmpPicNum) = emMamezuSizeArray(k)
        '写真、丸図の拡大縮小率
        cPicSizeRate.m_PicSizeRates(TmpPicNum) = emPicSizeRates(k)
        '写真の配置
        cPicSizeRate.m_PicAlignH(TmpPicNum) = emPicAlignH(k)
        ' Both horizontal and vertical alignment are copied here and are reset to centred on the
        ' failure path further down.
        cPicSizeRate.m_PicAlignV(TmpPicNum) = emPicAlignV(k) '2010/10/02
        'AlbumPicInfo
        cPublicVar.m_AlbumPicInfo(TmpPicNum) = emAlbumPicInfo(k)

        'コピーした写真データファイルからアルバムワーキングフォルダに新しいファイル名でコピー
        TmpFileName = emPicArray(k)
        ' An empty buffered file name means the slot has no picture, so no file copy or thumbnail
        ' is attempted and the slot's file name stays empty.
        If TmpFileName <> String.Empty Then
            ' The new picture file name is derived from the current m_MaxPicNum together with the
            ' source file name.
            TmpFileCopyOutName = cAlbum1.GetNewPicFileName(cPublicVar.m_MaxPicNum, TmpFileName)
            ' The thumbnail is built only after the file copy succeeds and PicArray holds the new
            ' name.
            If CopyAlbumPicFileToAlbumTempFolder(emAlbumTempDataFolderPath & AlbumWorkFolder, TmpFileName, TmpFileCopyOutName, EnumCopyOrCut.MM_Copy) = True Then
                cPublicVar.PicArray(TmpPicNum) = TmpFileCopyOutName
                MakeAlbumThumbNailWhenCopyPaste(TmpPicNum)
            Else
                ' On a failed copy m_MaxPicNum drops by one and the slot falls back to empty text,
                ' size rate mm_Rate1, centred alignment and reset picture info, so it reads as a
                ' slot with no picture.
                cPublicVar.m_MaxPicNum = cPublicVar.m_MaxPicNum - 1
                cPublicVar.PicArray(TmpPicNum) = String.Empty
                cPublicVar.TitleArray(TmpPicNum) = String.Empty
                cPublicVar.CommentArray(TmpPicNum) = String.Empty
                cPublicVar.RTFTitleArray(TmpPicNum) = String.Empty '2010/10/02
                cPublicVar.RTFCommentArray(TmpPicNum) = String.Empty
                cPicSizeRate.m_PicSizeRates(TmpPicNum) = cPicSizeRate.EnumPicSizeRate.mm_Rate1 'デフォルトにする
                cPicSizeRate.m_PicAlignH(TmpPicNum) = mObjectCommon.nAlignH.mm_Center
                cPicSizeRate.m_PicAlignV(TmpPicNum) = mObjectCommon.nAlignV.mm_vCenter '2010/10/02
                cAlbum1.ResetAlbumPicInfo(TmpPicNum)
            End If
        Else
            cPublicVar.PicArray(TmpPicNum) = String.Empty
        End If
        ' The thumbnail entry takes whatever PicArray now holds, so it is the new file name on
        ' success and an empty string on failure or when there was no source file.
        cPublicVar.m_AlbumThumbBitmap(TmpPicNum).strFileName = cPublicVar.PicArray(TmpPicNum)

        ' The page number is needed because a mamezu file is copied only when that page's comment
        ' flag is set.
        TmpPageNum = cPageAttribute.GetPicPageNum(TmpPicNum) 'ページ番号を取得
        ' An empty buffered mamezu clears the slot's mamezu name even when the page check below
        ' fails.
        If emMamezuPicArray(k) = String.Empty Then cAlbumMamezuArray.MamezuPicArray(TmpPicNum) = String.Empty
        If cPageAttribute.GetFlagComment(TmpPageNum) = True AndAlso cAlbumMamezuArray.MamezuShowArray(TmpPicNum) = True Then
            TmpFileName = emMamezuPicArray(k)
            ' This reads as (TmpFileName = String.Empty) = False, so the block runs only for a
            ' non-empty mamezu file name.
            If TmpFileName = String.Empty = False Then
                ' The counter is raised before the name is built, because GetNewMamezuFileName
                ' receives the raised value.
                cAlbumMamezuArray.m_MaxMamezuNum = cAlbumMamezuArray.m_MaxMamezuNum + 1
                TmpFileCopyOutName = cAlbum1.GetNewMamezuFileName(cAlbumMamezuArray.m_MaxMamezuNum, TmpFileName)
                cAlbumMamezuArray.MamezuPicArray(TmpPicNum) = TmpFileCopyOutName
                ' On a failed copy the counter goes back down by one, the name is cleared and the
                ' mamezu is hidden, so the slot does not point at a file that was never written.
                If CopyMamezuFileToAlbumTempFolder(emAlbumTempDataFolderPath & AlbumWorkFolder, TmpFileName, TmpFileCopyOutName, EnumCopyOrCut.MM_Copy) = False Then
                    cAlbumMamezuArray.m_MaxMamezuNum = cAlbumMamezuArray.m_MaxMamezuNum - 1
                    cAlbumMamezuArray.MamezuPicArray(TmpPicNum) = String.Empty
                    cAlbumMamezuArray.MamezuShowArray(TmpPicNum) = False
                End If
            End If
        End If
        ' Every path ends here, so the album is marked dirty even when the file copies failed.
        cAlbum1.SetAlbumDirty()
    End Sub
#End Region

End Module
End Namespace
