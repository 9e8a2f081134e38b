' Moves one picture slot's overlay objects and per-picture settings from the em-prefixed source
' arrays into the current album's arrays during a paste in the album detail page editor. For each
' object kind, the source slot's array is drained into the matching m_col collection of
' cAlbumObjectDraw under a key derived from the destination slot, and the slot count is recorded
' in cAlbumObjectArray. Titles, comments, Mamezu settings, size rate, alignment and picture info
' are then copied slot to slot. When the source temp folder differs from the current one or the
' mode is MM_Cut, the clip picture, photo and Mamezu files are copied in under fresh names;
' otherwise names and thumbnail handles are carried over as they are. The album is marked dirty at
' the end.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

#Region "Module-scope variables"

#End Region

#Region "アルバム詳細モードでページ内の写真の番号を変えた時の情報の変更"
    ''' <summary>
    ''' k is the source slot in the em-prefixed arrays, and the destination slot is PicStartNum + k:
    ''' for example, PicStartNum 4 and k 2 write slot 6. Source object slots are set to Nothing as
    ''' they are moved, so a second call for the same k finds no objects to move.
    ''' </summary>
    Private Sub SubAlbumCutPasteObject(ByVal PicStartNum As Integer, ByVal k As Integer)
        Dim sngOut As String
        Dim j As Integer
        Dim ObjectData As Object, Status As Integer
        Dim ArrayCopyFrom As Integer 'From配列の追及Status
        Dim ArrayCopyTo As Integer  'To配列の追及Status
        Dim intPageNum As Integer 'ページ番号

        'オブジェクト配列の情報を新しい番号に変更する
        ArrayCopyFrom = k

        ArrayCopyTo = PicStartNum + k

        ' GetUbound gives the last index of the source slot's object array, and Status + 1 is
        ' stored as the destination count, so Nothing entries skipped in the loop still count
        ' toward it.
        Status = cDrawPicture.GetUbound(PicYokoTextBoxObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.YokoTextBoxArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicYokoTextBoxObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            ' The key packs the destination slot and object index as (slot - 1) * 1000 + j + 1:
            ' slot 3 with j 0 gives "2001", and slot 3 with j 4 gives "2005". Keys from different
            ' slots stay apart only while j is below 1000.
            cAlbumObjectDraw.m_colYokoTextBox(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            ' Clearing the source entry after the Add means the source slot no longer references
            ' the object now held by the collection.
            PicYokoTextBoxObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '======================================================

        Status = cDrawPicture.GetUbound(PicLineBalloonObject(ArrayCopyFrom), 0)
        ' This is the same drain as for the horizontal text boxes, here for line balloons. Each
        ' following block repeats it for another object kind, with its own count array and
        ' collection.
        cAlbumObjectArray.LineBalloonArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicLineBalloonObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colLineBalloon(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicLineBalloonObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '=======================================================

        Status = cDrawPicture.GetUbound(PicTateTextBoxObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.TateTextBoxArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicTateTextBoxObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colTateTextBox(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicTateTextBoxObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '==========================================================

        Status = cDrawPicture.GetUbound(PicArrowObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.ArrowArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicArrowObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colArrow(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicArrowObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '===========================================================
        Status = cDrawPicture.GetUbound(PicEllipseObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.EllipseArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicEllipseObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colEllipse(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicEllipseObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '============================================================

        Status = cDrawPicture.GetUbound(PicRectObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.RectArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicRectObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colRect(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicRectObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '=============================================================

        Status = cDrawPicture.GetUbound(PicLineObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.LineArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicLineObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colLine(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicLineObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '===============================================================
        Status = cDrawPicture.GetUbound(PicBracketsObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.BracketsArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicBracketsObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colBrackets(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicBracketsObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '================================================================

        Status = cDrawPicture.GetUbound(PicCurlyBraceObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.CurlyBraceArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicCurlyBraceObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colCurlyBrace(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicCurlyBraceObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '=========================================================================

        Status = cDrawPicture.GetUbound(PicLeftBracketObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.LeftBracketArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicLeftBracketObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colLeftBracket(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicLeftBracketObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '============================================================================

        Status = cDrawPicture.GetUbound(PicClipPicObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.ClipPicArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicClipPicObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            '現在のアルバムとコピー元のアルバムが異なる場合、クリップボードファイルをコピーする
            'カットコピーでない場合もコピーする
            If emAlbumTempDataFolderPath <> m_AlbumTempDataFolderPath Or emPageEdit = EnumPageEdit.MM_Cut Then
                ' A clip picture's file gets a new name in the current album when it comes from
                ' another album's temp folder or when the mode is MM_Cut. When moving within one
                ' album, the existing FileName is kept.
                Dim sngFileImage As String
                Dim CutCopyPicEntry2 As Integer

                sngFileImage = ObjectData.FileName
                ' A result of 0 means no free entry number was found, and GetMaxClipPicNum then
                ' supplies the number instead.
                CutCopyPicEntry2 = cAlbumObjectArray.GetClipPicEntryNum '空のエントリー番号を取得
                If CutCopyPicEntry2 = 0 Then
                    CutCopyPicEntry2 = cAlbumObjectArray.GetMaxClipPicNum
                End If
                ' Bitmap clips are stored as .jpg and other types as .emf, so entry 12 becomes
                ' c00012.jpg or c00012.emf.
                If ObjectData.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                    sngOut = "c" & CutCopyPicEntry2.ToString("00000") & ".jpg"
                Else
                    sngOut = "c" & CutCopyPicEntry2.ToString("00000") & ".emf"
                End If
                ' FileName is switched to the new name before the file is copied.
                ObjectData.FileName = sngOut

                ' The file is read under its old name from the source album's clip folder and
                ' written under sngOut. The cut flag is passed in both branches of the mode test
                ' above.
                CopyClipPicFileToAlbumTempFolder(emAlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder, sngFileImage, sngOut, EnumCopyOrCut.MM_Cut)

            End If
            ' The Add comes after any renaming, so the collection receives the object with its
            ' current-album file name.
            cAlbumObjectDraw.m_colClipPic(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicClipPicObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '=============================================================================

        Status = cDrawPicture.GetUbound(PicPolygonObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.PolygonArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicPolygonObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colPolygon(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicPolygonObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '============================================================================
        Status = cDrawPicture.GetUbound(PicPoleObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.PoleArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicPoleObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colPole(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicPoleObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '==========================================================================
        Status = cDrawPicture.GetUbound(PicGroupObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.GroupArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicGroupObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colGroup(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicGroupObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '===========================================================================
        Status = cDrawPicture.GetUbound(PicMeasureObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.MeasureArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicMeasureObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colMeasure(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicMeasureObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '=============================================================================
        Status = cDrawPicture.GetUbound(PicLeadObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.LeadArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicLeadObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colLead(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicLeadObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '=======================================================================

        Status = cDrawPicture.GetUbound(PicAddLineObject(ArrayCopyFrom), 0)
        cAlbumObjectArray.AddLineArray(0, ArrayCopyTo) = Status + 1
        For j = 0 To Status
            ObjectData = PicAddLineObject(ArrayCopyFrom)(j)
            If IsNothing(ObjectData) Then
                Continue For
            End If
            cAlbumObjectDraw.m_colAddLine(0).Add(CStr((ArrayCopyTo - 1) * 1000 + j + 1), ObjectData)
            PicAddLineObject(ArrayCopyFrom)(j) = Nothing
            ObjectData = Nothing
        Next j

        '以下の処理はカットペーストのみ行う
        If emPageEdit = EnumPageEdit.MM_Move Then
            ' In MM_Move the photo file name is carried over directly. On the copy path, PicArray
            ' is set further down from the copied file.
            PicArray(ArrayCopyTo) = emPicArray(ArrayCopyFrom)
        End If

        ' These text, Mamezu display and size, layout and info values are copied in every mode.
        ' The copy block below resets some of them if the photo copy fails.
        TitleArray(ArrayCopyTo) = emTitleArray(ArrayCopyFrom)
        CommentArray(ArrayCopyTo) = emCommentArray(ArrayCopyFrom)
        RTFTitleArray(ArrayCopyTo) = emRTFTitleArray(ArrayCopyFrom)
        RTFCommentArray(ArrayCopyTo) = emRTFCommentArray(ArrayCopyFrom)

        If emPageEdit = EnumPageEdit.MM_Move Then
            ' The Mamezu file name is reused only in MM_Move. On the copy path it is assigned by
            ' the Mamezu copy near the end.
            cAlbumMamezuArray.MamezuPicArray(ArrayCopyTo) = emMamezuPicArray(ArrayCopyFrom)
        End If
        cAlbumMamezuArray.MamezuShowArray(ArrayCopyTo) = emMamezuShowArray(ArrayCopyFrom)
        cAlbumMamezuArray.MamezuSizeArray(ArrayCopyTo) = emMamezuSizeArray(ArrayCopyFrom)

        cPicSizeRate.m_PicSizeRates(ArrayCopyTo) = emPicSizeRates(ArrayCopyFrom)
        cPicSizeRate.m_PicAlignH(ArrayCopyTo) = emPicAlignH(ArrayCopyFrom)
        cPicSizeRate.m_PicAlignV(ArrayCopyTo) = emPicAlignV(ArrayCopyFrom)

        m_AlbumPicInfo(ArrayCopyTo) = emAlbumPicInfo(ArrayCopyFrom)

        '現在のアルバムとコピー元のアルバムが異なる場合、サムネイルファイルをコピーする
        'また　カットコピーでない場合もコピーする
        If emAlbumTempDataFolderPath = m_AlbumTempDataFolderPath And emPageEdit = EnumPageEdit.MM_Move Then
            ' The thumbnail bitmap, handle included, is reused only when moving within the same
            ' album. On the copy path, a thumbnail is made from the copied photo instead.
            m_AlbumThumbBitmap(ArrayCopyTo) = emAlbumThumbBitmap(ArrayCopyFrom)
        End If
        '==========
        'サムネイルのファイル情報クリア
        '==========
        emAlbumThumbBitmap(ArrayCopyFrom).hBitmap = 0
        ' The source thumbnail's handle and name are cleared so the source slot no longer refers
        ' to a bitmap the destination may now hold.
        emAlbumThumbBitmap(ArrayCopyFrom).strFileName = String.Empty
        '=======
        '写真の複写処理
        '=======
        If emAlbumTempDataFolderPath <> m_AlbumTempDataFolderPath Or emPageEdit = EnumPageEdit.MM_Cut Then
            ' On the copy path, the photo is copied into the current album under a new name that
            ' GetNewPicFileName derives from m_MaxPicNum and the old name.
            Dim sngFileImage As String
            Dim str As String

            sngFileImage = emPicArray(ArrayCopyFrom)

            ' An empty source name means the slot had no photo. The Else branch handles that case
            ' by clearing the destination photo.
            If sngFileImage <> String.Empty Then
                str = cAlbum1.GetNewPicFileName(m_MaxPicNum, sngFileImage)
                If CopyAlbumPicFileToAlbumTempFolder(emAlbumTempDataFolderPath, sngFileImage, str, EnumCopyOrCut.MM_Cut) = True Then '移動の実行
                    PicArray(ArrayCopyTo) = str

                    ' The thumbnail is built only after PicArray holds the new file name.
                    MakeAlbumThumbNailWhenCopyPaste(ArrayCopyTo)
                Else
                    '写真ファイル名の設定
                    PicArray(ArrayCopyTo) = String.Empty
                    ' After a failed copy, the destination returns to an empty slot. Its GDI
                    ' thumbnail handle is freed and zeroed so it is not freed twice, and the text,
                    ' size rate, centred alignment and picture info are reset.
                    If m_AlbumThumbBitmap(ArrayCopyTo).hBitmap <> 0 Then
                        cAPIFunctions.DeleteObject(m_AlbumThumbBitmap(ArrayCopyTo).hBitmap)
                        m_AlbumThumbBitmap(ArrayCopyTo).hBitmap = 0
                    End If
                    TitleArray(ArrayCopyTo) = String.Empty
                    CommentArray(ArrayCopyTo) = String.Empty
                    RTFTitleArray(ArrayCopyTo) = String.Empty
                    RTFCommentArray(ArrayCopyTo) = String.Empty
                    cPicSizeRate.m_PicSizeRates(ArrayCopyTo) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
                    cPicSizeRate.m_PicAlignH(ArrayCopyTo) = mObjectCommon.nAlignH.mm_Center
                    cPicSizeRate.m_PicAlignV(ArrayCopyTo) = mObjectCommon.nAlignV.mm_vCenter
                    cAlbum1.ResetAlbumPicInfo(ArrayCopyTo)

                End If
            Else
                '写真ファイル名の設定
                PicArray(ArrayCopyTo) = String.Empty
                ' When the source has no photo, any thumbnail handle already in the destination is
                ' released and zeroed. The text and layout copied above are kept.
                If m_AlbumThumbBitmap(ArrayCopyTo).hBitmap <> 0 Then
                    cAPIFunctions.DeleteObject(m_AlbumThumbBitmap(ArrayCopyTo).hBitmap)
                    m_AlbumThumbBitmap(ArrayCopyTo).hBitmap = 0
                End If
            End If
            ' This keeps the thumbnail's file name in step with the photo name, which is empty
            ' when there is no photo.
            m_AlbumThumbBitmap(ArrayCopyTo).strFileName = PicArray(ArrayCopyTo)


            ' The page holding the destination slot decides, through its comment flag, whether the
            ' Mamezu file is copied.
            intPageNum = cPageAttribute.GetPicPageNum(ArrayCopyTo)
            ' An empty source Mamezu clears any name left in the destination slot, including on
            ' the copy path where the MM_Move assignment above did not run.
            If emMamezuPicArray(ArrayCopyFrom) = String.Empty Then
                cAlbumMamezuArray.MamezuPicArray(ArrayCopyTo) = String.Empty
            End If
            ' The Mamezu file is copied only when the page's comment flag is set and the copied
            ' show flag is True. Otherwise the destination's Mamezu name stays as it is.
            If cPageAttribute.GetFlagComment(intPageNum) = True Then
                If cAlbumMamezuArray.MamezuShowArray(ArrayCopyTo) = True Then
                    sngFileImage = emMamezuPicArray(ArrayCopyFrom)
                    'コピー元の豆図がある場合
                    If sngFileImage <> String.Empty Then
                        ' The new name comes from m_MaxMamezuNum and is stored before copying. If
                        ' the copy from the source album's Mamezu folder fails, the name is
                        ' cleared and the Mamezu is hidden.
                        str = cAlbum1.GetNewMamezuFileName(cAlbumMamezuArray.m_MaxMamezuNum, sngFileImage)
                        cAlbumMamezuArray.MamezuPicArray(ArrayCopyTo) = str
                        If CopyMamezuFileToAlbumTempFolder(emAlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder, sngFileImage, str, EnumCopyOrCut.MM_Cut) = False Then 'コピー先でエラー
                            cAlbumMamezuArray.MamezuPicArray(ArrayCopyTo) = String.Empty
                            cAlbumMamezuArray.MamezuShowArray(ArrayCopyTo) = False
                        End If
                    End If


                End If
            End If
        End If

        ' The album is marked changed once, after every array and file for this slot has been
        ' updated.
        cAlbum1.SetAlbumDirty()


    End Sub
#End Region


End Module
End Namespace
