' Snapshots the drawing objects attached to one picture into per-slot jagged arrays so they can be
' pasted later, and manages the storage behind that snapshot. SetJaggedArrays sizes the outer
' arrays for a number of slots and must run before SubMamezuCopyPicInfo fills any slot k, because
' that routine resizes only the inner array at index k. Each object kind is read from the drawing
' collections by a key derived from the picture number, copied into a fresh instance and stored.
' Clip pictures also have their embedded file copied, and DeleteCopyPasteFile removes the work
' folder under the album's temporary data path.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut
	'
	' *************************************
	' マルチアルバム 切り取り コピー貼り付け
	' *************************************
	'

    ''写真位置編集用 カット仮情報

    Private Sub SubMamezuCopyPicInfo(ByVal PicNum As Integer, ByVal k As Integer)
        ''指定オブジェクトをコピーする
        ''マメズのページの写真1対1コピー
        Dim j As Integer
        ' Copies each object of every kind that belongs to picture PicNum into slot k of the
        ' matching MultiMamezu array; PicNum is used 1-based in the key and k 0-based as an array
        ' index. Both locals are typed Object, and with Option Strict Off their members are
        ' resolved at run time, which lets one pair of variables serve all sixteen kinds.
        Dim myEntity As Object = Nothing
        Dim myEntity2 As Object = Nothing
        ' Holds the object count for the picture, read from row 1 of each count array; it is
        ' overwritten by each block below.
        Dim KosuNum As Integer

        ' YokoTextBoxArray
        KosuNum = cAlbumObjectArray.YokoTextBoxArray(1, PicNum)
        ' When the count is zero, slot k is left as it was, which is Nothing straight after
        ' SetJaggedArrays, so readers must accept a Nothing slot as well as a filled one.
        If KosuNum > 0 Then
            ' ReDim without Preserve replaces any array already in slot k, so copying into the
            ' same slot twice keeps only the latest picture's objects.
            ReDim MultiMamezuYokoTextBoxObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                ' Keys are the picture's block of 1000 plus a 1-based index: for PicNum 3 and j 0
                ' the key is "2001", and the fifth object is "2005". Keys stay distinct between
                ' pictures only while a picture holds at most 999 objects of one kind.
                myEntity = cAlbumObjectDraw.m_colYokoTextBox(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                ' A missing entry leaves index j as Nothing, so the copy keeps the same positions
                ' as the source keys instead of being compacted.
                If myEntity Is Nothing = True Then Continue For
                ' A new instance is filled by the copy helper instead of storing the source
                ' reference, so the stored entry is a separate object from the one on the page.
                myEntity2 = New cTextBox
                cAlbumObjectArray.cTextBoxCopy(myEntity, myEntity2)
                MultiMamezuYokoTextBoxObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' LineBalloonArray
        KosuNum = cAlbumObjectArray.LineBalloonArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuLineBalloonObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                ' Line balloons follow the same key scheme and skip rule as the text boxes above.
                myEntity = cAlbumObjectDraw.m_colLineBalloon(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cLineBalloon
                cAlbumObjectArray.cLineBalloonCopy(myEntity, myEntity2)
                MultiMamezuLineBalloonObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' TateTextBoxArray
        KosuNum = cAlbumObjectArray.TateTextBoxArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuTateTextBoxObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colTateTextBox(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                ' TateTextBox entries share the cTextBox type and cTextBoxCopy helper with
                ' YokoTextBox entries; only the source collection and target array differ.
                myEntity2 = New cTextBox
                cAlbumObjectArray.cTextBoxCopy(myEntity, myEntity2)
                MultiMamezuTateTextBoxObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' ArrowArray
        KosuNum = cAlbumObjectArray.ArrowArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuArrowObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colArrow(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                ' Arrows are stored as cLine and copied with cLineCopy, the same type and helper
                ' used for LineArray below.
                myEntity2 = New cLine
                cAlbumObjectArray.cLineCopy(myEntity, myEntity2)
                MultiMamezuArrowObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' EllipseArray
        KosuNum = cAlbumObjectArray.EllipseArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuEllipseObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colEllipse(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cEllipse
                cAlbumObjectArray.cEllipseCopy(myEntity, myEntity2)
                MultiMamezuEllipseObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' RectArray
        KosuNum = cAlbumObjectArray.RectArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuRectObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colRect(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cRect
                cAlbumObjectArray.cRectCopy(myEntity, myEntity2)
                MultiMamezuRectObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' LineArray
        KosuNum = cAlbumObjectArray.LineArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuLineObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colLine(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cLine
                cAlbumObjectArray.cLineCopy(myEntity, myEntity2)
                MultiMamezuLineObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' BracketsArray
        KosuNum = cAlbumObjectArray.BracketsArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuBracketsObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colBrackets(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                ' Brackets, CurlyBrace and LeftBracket entries are all stored as cRect and copied
                ' with cRectCopy, exactly as RectArray is.
                myEntity2 = New cRect
                cAlbumObjectArray.cRectCopy(myEntity, myEntity2)
                MultiMamezuBracketsObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' CurlyBraceArray
        KosuNum = cAlbumObjectArray.CurlyBraceArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuCurlyBraceObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colCurlyBrace(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cRect
                cAlbumObjectArray.cRectCopy(myEntity, myEntity2)
                MultiMamezuCurlyBraceObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' LeftBracketArray
        KosuNum = cAlbumObjectArray.LeftBracketArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuLeftBracketObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colLeftBracket(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cRect
                cAlbumObjectArray.cRectCopy(myEntity, myEntity2)
                MultiMamezuLeftBracketObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' PolygonArray
        KosuNum = cAlbumObjectArray.PolygonArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuPolygonObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colPolygon(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cPolygon
                cAlbumObjectArray.cPolygonCopy(myEntity, myEntity2)
                MultiMamezuPolygonObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' PoleArray
        KosuNum = cAlbumObjectArray.PoleArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuPoleObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colPole(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cPole
                cAlbumObjectArray.cPoleCopy(myEntity, myEntity2)
                MultiMamezuPoleObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' GroupArray
        KosuNum = cAlbumObjectArray.GroupArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuGroupObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colGroup(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cGroup
                cAlbumObjectArray.cGroupCopy(myEntity, myEntity2)
                MultiMamezuGroupObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' MeasureArray
        KosuNum = cAlbumObjectArray.MeasureArray(1, PicNum)
        ' The remaining kinds down to ClipPic repeat the same steps: read the count, resize slot
        ' k, look up by key, skip missing entries, copy into a new instance.
        If KosuNum > 0 Then
            ReDim MultiMamezuMeasureObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colMeasure(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cMeasure
                cAlbumObjectArray.cMeasureCopy(myEntity, myEntity2)
                MultiMamezuMeasureObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' LeadArray
        KosuNum = cAlbumObjectArray.LeadArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuLeadObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colLead(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cLead
                cAlbumObjectArray.cLeadCopy(myEntity, myEntity2)
                MultiMamezuLeadObject(k)(j) = myEntity2
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If

        ' ClipPicArray
        KosuNum = cAlbumObjectArray.ClipPicArray(1, PicNum)
        If KosuNum > 0 Then
            ReDim MultiMamezuClipPicObject(k)(KosuNum - 1)
            For j = 0 To KosuNum - 1
                myEntity = cAlbumObjectDraw.m_colClipPic(1).Item(CStr(((PicNum - 1) * 1000) + j + 1))
                If myEntity Is Nothing = True Then Continue For
                myEntity2 = New cClipPic
                ' The target gets its own cBKBoard before the copy whenever the source has one, so
                ' cClipPicCopy has a separate board object on the target to fill.
                If myEntity.m_cBKBoard Is Nothing = False Then
                    myEntity2.m_cBKboard = New cBKBoard
                End If
                cAlbumObjectArray.cClipPicCopy(myEntity, myEntity2)
                ' The embedded file is then duplicated by CopyClipPicFileToWorkFolder using the
                ' FileName read from the copy, so that call must stay after cClipPicCopy has
                ' filled it.
                MultiMamezuClipPicObject(k)(j) = myEntity2
                ''ClipPic内埋め込みファイルのコピーを作成する
                CopyClipPicFileToWorkFolder(CStr(myEntity2.FileName))
                myEntity = Nothing
                myEntity2 = Nothing
            Next
        End If
        ' The album is marked dirty once, after all kinds are processed, even when the picture had
        ' no objects at all.
        Call cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Sizes the outer arrays so slots 0 to NKosu-1 exist, each starting as Nothing; ReDim without
    ''' Preserve drops all earlier contents. With NKosu 3 each array gets indexes 0, 1 and 2; with
    ''' NKosu 0 each becomes an empty array.
    ''' </summary>
    Private Sub SetJaggedArrays(ByVal NKosu As Integer)
        ''ジャグ配列を定義する
        ReDim MultiAlbumYokoTextBoxObject(NKosu - 1)
        ReDim MultiAlbumTateTextBoxObject(NKosu - 1)
        ReDim MultiAlbumArrowObject(NKosu - 1)
        ReDim MultiAlbumEllipseObject(NKosu - 1)
        ReDim MultiAlbumRectObject(NKosu - 1)
        ReDim MultiAlbumLineObject(NKosu - 1)
        ReDim MultiAlbumLineBalloonObject(NKosu - 1)
        ReDim MultiAlbumBracketsObject(NKosu - 1)
        ReDim MultiAlbumCurlyBraceObject(NKosu - 1)
        ReDim MultiAlbumLeftBracketObject(NKosu - 1)
        ReDim MultiAlbumClipPicObject(NKosu - 1)
        ReDim MultiAlbumPolygonObject(NKosu - 1)
        ReDim MultiAlbumPoleObject(NKosu - 1)
        ReDim MultiAlbumGroupObject(NKosu - 1)
        ReDim MultiAlbumMeasureObject(NKosu - 1)
        ReDim MultiAlbumLeadObject(NKosu - 1)
        ' The MultiAlbum set includes an AddLine array that has no counterpart among the
        ' MultiMamezu arrays below.
        ReDim MultiAlbumAddLineObject(NKosu - 1)

        ' These outer arrays must exist before SubMamezuCopyPicInfo writes into slot k, and every
        ' k passed there must stay below NKosu.
        ReDim MultiMamezuYokoTextBoxObject(NKosu - 1)
        ReDim MultiMamezuTateTextBoxObject(NKosu - 1)
        ReDim MultiMamezuArrowObject(NKosu - 1)
        ReDim MultiMamezuEllipseObject(NKosu - 1)
        ReDim MultiMamezuRectObject(NKosu - 1)
        ReDim MultiMamezuLineObject(NKosu - 1)
        ReDim MultiMamezuLineBalloonObject(NKosu - 1)
        ReDim MultiMamezuBracketsObject(NKosu - 1)
        ReDim MultiMamezuCurlyBraceObject(NKosu - 1)
        ReDim MultiMamezuLeftBracketObject(NKosu - 1)
        ReDim MultiMamezuPolygonObject(NKosu - 1)
        ReDim MultiMamezuPoleObject(NKosu - 1)
        ReDim MultiMamezuGroupObject(NKosu - 1)
        ReDim MultiMamezuMeasureObject(NKosu - 1)
        ReDim MultiMamezuLeadObject(NKosu - 1)
        ReDim MultiMamezuClipPicObject(NKosu - 1)

        ' MultitmCutPicInfo gets the same slot count, giving one entry per slot alongside the
        ' object arrays.
        ReDim MultitmCutPicInfo(NKosu - 1)
    End Sub

    ''' <summary>
    ''' Removes the copy-and-paste work folder; the path is built by plain concatenation of two
    ''' values, so the separator between them must come from one of them.
    ''' </summary>
    Private Sub DeleteCopyPasteFile()
        ''コピー先のワークフォルダを削除
        If IO.Directory.Exists(m_AlbumTempDataFolderPath & AlbumWorkFolder) = True Then
            ' DeleteWorkFolder runs first, then DeleteDirectory with DeleteAllContents removes the
            ' folder together with anything still inside it.
            Call DeleteWorkFolder(m_AlbumTempDataFolderPath & AlbumWorkFolder)
            My.Computer.FileSystem.DeleteDirectory(m_AlbumTempDataFolderPath & AlbumWorkFolder, _
                            FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
    End Sub

End Module
End Namespace
