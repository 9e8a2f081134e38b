' Pastes the drawing objects held for one picture of a multi-picture copy into the album's object
' collections, and clears that held data afterwards. SubMamezuCopyPasteObjectToAlbum reads slot k
' of each MultiMamezu*Object jagged array and records that slot's count in the matching
' cAlbumObjectArray table for picture PicNum. It then adds a fresh copy of each non-empty object
' to the first collection of the matching cAlbumObjectDraw list. Clip pictures also get a new file
' name, and their image file is copied from a temporary folder into the album's working folder.
' DeleteMultiPicInfoObject removes the copy-paste file, the jagged arrays and both cut/copy flags,
' so nothing is left to paste from.
Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut


#Region "メンバー変数"
 
#End Region


#Region "SubMamezuCopyPasteObjectToAlbum"
    ''' <summary>
    ''' Every object kind goes through the same block: read the slot's upper bound, store the count,
    ''' then copy each non-empty entry into a new object of that kind and add it under a key derived
    ''' from PicNum. tmpAlbumTempDataFolderPath is used only by the clip picture block, as the
    ''' folder the image files are read from. subobj and tmp are declared As Object, so member
    ''' access such as subobj.m_cBKBoard or tmp.FileName is late-bound and resolved at run time.
    ''' </summary>
    Private Sub SubMamezuCopyPasteObjectToAlbum( _
                            ByVal tmpAlbumTempDataFolderPath As String, _
                            ByVal PicNum As Integer, ByVal k As Integer)

        Dim tmp As Object
        Dim Num As Integer
        Dim Num2 As Integer
        Dim subobj As Object
        Dim NewSaveFileName As String





        ' GetUbound gives the last index in dimension 0, so Num + 1 is the slot count. That count
        ' includes slots that are Nothing, which the loop skips but still counts. If GetUbound
        ' yields -1 for an empty slot, the stored count is 0 and the loop body never runs.
        Num = cDrawPicture.GetUbound(MultiMamezuYokoTextBoxObject(k), 0)
        cAlbumObjectArray.YokoTextBoxArray(1, PicNum) = Num + 1

        For Num2 = 0 To Num
            subobj = MultiMamezuYokoTextBoxObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuYokoTextBox
            tmp = New FreePhotomasterPro.NET.cTextBox
            cAlbumObjectArray.cTextBoxCopy(subobj, tmp)
            ' Keys are (PicNum - 1) * 1000 + index + 1, so picture 3's first object gets "2001"
            ' and its fifth gets "2005". Each picture owns a block of 1000 keys, so keys stay
            ' distinct only while a list has at most 1000 slots. A skipped Nothing slot leaves a
            ' gap, so a key follows the source index rather than the position in the collection.
            cAlbumObjectDraw.m_colYokoTextBox(1).Add( _
                                CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                                tmp)
' A Nothing slot jumps straight here. Clearing both locals only drops this routine's references,
' because the collection already holds its own reference to the added object.
NextMamezuYokoTextBox:
            subobj = Nothing
            tmp = Nothing
        Next

        ' Same pattern as the horizontal text boxes. Only the source array, count table, object
        ' class, copy routine and target collection change, and the same holds for every block
        ' below.
        Num = cDrawPicture.GetUbound(MultiMamezuLineBalloonObject(k), 0)
        cAlbumObjectArray.LineBalloonArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuLineBalloonObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuLineBalloon
            tmp = New FreePhotomasterPro.NET.cLineBalloon
            cAlbumObjectArray.cLineBalloonCopy(subobj, tmp)
            cAlbumObjectDraw.m_colLineBalloon(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuLineBalloon:
            subobj = Nothing
            tmp = Nothing
        Next

        ' Vertical text boxes reuse the cTextBox class and cTextBoxCopy, but they are counted and
        ' stored separately from the horizontal ones.
        Num = cDrawPicture.GetUbound(MultiMamezuTateTextBoxObject(k), 0)
        cAlbumObjectArray.TateTextBoxArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuTateTextBoxObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuTateTextBox
            tmp = New FreePhotomasterPro.NET.cTextBox
            cAlbumObjectArray.cTextBoxCopy(subobj, tmp)
            cAlbumObjectDraw.m_colTateTextBox(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuTateTextBox:
            subobj = Nothing
            tmp = Nothing
        Next

        ' Arrows are built as cLine objects with cLineCopy, like plain lines, but they go into
        ' their own count table and collection.
        Num = cDrawPicture.GetUbound(MultiMamezuArrowObject(k), 0)
        cAlbumObjectArray.ArrowArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuArrowObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuArrow
            tmp = New FreePhotomasterPro.NET.cLine
            cAlbumObjectArray.cLineCopy(subobj, tmp)
            cAlbumObjectDraw.m_colArrow(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuArrow:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuEllipseObject(k), 0)
        cAlbumObjectArray.EllipseArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuEllipseObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuEllipse
            tmp = New FreePhotomasterPro.NET.cEllipse
            cAlbumObjectArray.cEllipseCopy(subobj, tmp)
            cAlbumObjectDraw.m_colEllipse(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuEllipse:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuRectObject(k), 0)
        cAlbumObjectArray.RectArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuRectObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuRect
            tmp = New FreePhotomasterPro.NET.cRect
            cAlbumObjectArray.cRectCopy(subobj, tmp)
            cAlbumObjectDraw.m_colRect(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuRect:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuLineObject(k), 0)
        cAlbumObjectArray.LineArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuLineObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuLine
            tmp = New FreePhotomasterPro.NET.cLine
            cAlbumObjectArray.cLineCopy(subobj, tmp)
            cAlbumObjectDraw.m_colLine(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuLine:
            subobj = Nothing
            tmp = Nothing
        Next

        ' Brackets, curly braces and left brackets are all built as cRect objects with cRectCopy,
        ' each kept in its own table and collection.
        Num = cDrawPicture.GetUbound(MultiMamezuBracketsObject(k), 0)
        cAlbumObjectArray.BracketsArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuBracketsObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuBrackets
            tmp = New FreePhotomasterPro.NET.cRect
            cAlbumObjectArray.cRectCopy(subobj, tmp)
            cAlbumObjectDraw.m_colBrackets(1).Add( _
                            CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                            tmp)
NextMamezuBrackets:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuCurlyBraceObject(k), 0)
        cAlbumObjectArray.CurlyBraceArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuCurlyBraceObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuCurlyBrace
            tmp = New FreePhotomasterPro.NET.cRect
            cAlbumObjectArray.cRectCopy(subobj, tmp)
            cAlbumObjectDraw.m_colCurlyBrace(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuCurlyBrace:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuLeftBracketObject(k), 0)
        cAlbumObjectArray.LeftBracketArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuLeftBracketObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuLeftBracket
            tmp = New FreePhotomasterPro.NET.cRect
            cAlbumObjectArray.cRectCopy(subobj, tmp)
            cAlbumObjectDraw.m_colLeftBracket(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuLeftBracket:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuPolygonObject(k), 0)
        cAlbumObjectArray.PolygonArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuPolygonObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuPolygon
            tmp = New FreePhotomasterPro.NET.cPolygon
            cAlbumObjectArray.cPolygonCopy(subobj, tmp)
            cAlbumObjectDraw.m_colPolygon(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuPolygon:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuPoleObject(k), 0)
        cAlbumObjectArray.PoleArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuPoleObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuPole
            tmp = New FreePhotomasterPro.NET.cPole
            cAlbumObjectArray.cPoleCopy(subobj, tmp)
            cAlbumObjectDraw.m_colPole(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuPole:
            subobj = Nothing
            tmp = Nothing
        Next


        ' Groups are copied through cGroupCopy into new cGroup objects, with the same key and
        ' count rules as the other kinds.
        Num = cDrawPicture.GetUbound(MultiMamezuGroupObject(k), 0)
        cAlbumObjectArray.GroupArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuGroupObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuGroup
            tmp = New FreePhotomasterPro.NET.cGroup
            cAlbumObjectArray.cGroupCopy(subobj, tmp)
            cAlbumObjectDraw.m_colGroup(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuGroup:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuMeasureObject(k), 0)
        cAlbumObjectArray.MeasureArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuMeasureObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuMeasure
            tmp = New FreePhotomasterPro.NET.cMeasure
            cAlbumObjectArray.cMeasureCopy(subobj, tmp)
            cAlbumObjectDraw.m_colMeasure(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuMeasure:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuLeadObject(k), 0)
        cAlbumObjectArray.LeadArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuLeadObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuLead
            tmp = New FreePhotomasterPro.NET.cLead
            cAlbumObjectArray.cLeadCopy(subobj, tmp)
            cAlbumObjectDraw.m_colLead(1).Add( _
                        CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                        tmp)
NextMamezuLead:
            subobj = Nothing
            tmp = Nothing
        Next

        Num = cDrawPicture.GetUbound(MultiMamezuClipPicObject(k), 0)
        cAlbumObjectArray.ClipPicArray(1, PicNum) = Num + 1
        For Num2 = 0 To Num
            subobj = MultiMamezuClipPicObject(k)(Num2)
            If subobj Is Nothing Then GoTo NextMamezuClipPic
            tmp = New FreePhotomasterPro.NET.cClipPic
            ' The background board is created on the new clip picture only when the source has
            ' one. This gives tmp its own cBKBoard before cClipPicCopy runs, instead of leaving
            ' the field empty.
            If subobj.m_cBKBoard IsNot Nothing Then _
                                tmp.m_cBKboard = New FreePhotomasterPro.NET.cBKBoard
            cAlbumObjectArray.cClipPicCopy(subobj, tmp)
            cAlbumObjectDraw.m_colClipPic(1).Add( _
                                CStr(((PicNum - 1) * 1000) + Num2 + 1), _
                                tmp)

            'コピー先フォルダーにないファイルを作る
            Dim OldSaveFileName As String = subobj.FileName 'OLD
            ' The new image number comes from GetClipPicEntryNum. When that returns 0, it falls
            ' back to GetMaxClipPicNum. This call happens after tmp has already been added to
            ' m_colClipPic(1).
            Dim RetNum As Integer = cAlbumObjectArray.GetClipPicEntryNum()
            If RetNum = 0 Then RetNum = cAlbumObjectArray.GetMaxClipPicNum()
            If subobj.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                ' Bitmaps are saved as .jpg and every other picture type as .emf. The number is
                ' padded to five digits, so RetNum = 42 gives "c00042.jpg", or "c00042.emf" for a
                ' non-bitmap.
                NewSaveFileName = "c" & RetNum.ToString("00000") & ".jpg" 'NEW
            Else
                NewSaveFileName = "c" & RetNum.ToString("00000") & ".emf" 'NEW
            End If

            ' This assignment runs after cClipPicCopy, so it replaces the file name copied from
            ' subobj. tmp is the same instance already stored in the collection, so the stored
            ' clip picture gets the new name too.
            tmp.FileName = NewSaveFileName

            '一時フォルダーから作業フォルダにコピーする
            cAlbumPicCopyCut.CopyClipPicFromOneTempFolderToAnother( _
                    tmpAlbumTempDataFolderPath, _
                    cPublicVar.m_AlbumTempDataFolderPath, _
                    OldSaveFileName, NewSaveFileName, _
                    cAlbumPageEdit.EnumCopyOrCut.MM_Copy)


' OldSaveFileName and RetNum are declared inside the loop, so each clip picture works out its own
' source name and number.
NextMamezuClipPic:
            subobj = Nothing
            tmp = Nothing
        Next

        ' Marks the album as changed once, after every object kind for this picture has been
        ' added.
        cAlbum1.SetAlbumDirty()
    End Sub
#End Region

#Region "コピーしたり 切り取ったまめずデータの削除"
    'コピーしたり 切り取ったまめずデータの削除
    Public Sub DeleteMultiPicInfoObject()

        ' Removes the copy-paste file and clears the jagged arrays that
        ' SubMamezuCopyPasteObjectToAlbum reads from. After this runs, those MultiMamezu arrays no
        ' longer hold the copied objects.
        DeleteCopyPasteFile() 'コピーペーストファイルの削除

        Call DeleteJaggedArrays() 'MultiMamezuPicInfoTempをクリアーする

        ' Both flags are reset whichever operation filled the buffers, because the file and arrays
        ' they describe have just been removed.
        m_FlagHasMultiCutPicInfo = False '真のとき、複数の画像をカットしたファイルがある。
        m_FlagHasMultiCopyPicInfo = False '真のとき、複数の画像をコピーしたファイルがある。

    End Sub
#End Region

End Module
End Namespace
