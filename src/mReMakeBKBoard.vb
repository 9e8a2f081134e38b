' Rebuilds the backing board of every clip picture on page 0 that has one, then saves it and moves
' it into place. For each such clip it sets the board's free section and redraws the board. It
' then writes the board's metafile into the clip folder of the album temp folder. Last, it
' repositions the board against the rectangle that its picture occupies in the album frame. Boards
' set to a free location are redrawn and saved but are not moved.
Namespace FreePhotomasterPro.NET
Module mReMakeBKBoard

    Public Sub aReMakeBKBoard()
        Dim PicNum, ClipNum As Integer
        Dim objClass As cClipPic = Nothing
        Dim PageNum As Integer

        PageNum = 0

        ' Picture indexes run from 1 up to the upper bound of PicArray, and only page 0 is
        ' scanned. ClipPicArray(0, i) gives how many clips belong to picture i.
        For i As Integer = 1 To cDrawPicture.GetUbound(PicArray, 0)
            For ClipNum = 1 To ClipPicArray(PageNum, i)
                ' Clips are keyed by running number after (i - 1) * ObjectNumPerPic. With
                ' ObjectNumPerPic 10, clip 3 of picture 2 is looked up as key "13".
                objClass = CType(m_colClipPic(PageNum)(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + ClipNum)), cClipPic)

                ' Clips without a board are skipped entirely, so nothing is saved or moved for
                ' them.
                If objClass.m_cBKBoard Is Nothing Then Continue For

                'フリーセクションの決定
                mBKBoard.SetFreeSectionArea(objClass.m_cBKBoard)
                '台紙の制作
                mBKBoard.MakeBKBoard(objClass)

                '一時フォルダへの保存
                SaveBKBoardFileClipPic(objClass)

                '台紙の再配置
                SetBKBoardReLocation(objClass, i)
                objClass = Nothing
            Next ClipNum
        Next i

    End Sub

    ''' <summary>
    ''' 台紙の保存（クリップピクチャー）
    ''' </summary>
    Private Sub SaveBKBoardFileClipPic(ByVal objClass As cClipPic)
        Dim tmpFilePath As String
        Dim hENH_MF As Integer
        Dim tmpFolderPath As String
        Dim rVal As Integer

        ' If the clip subfolder cannot be made, nothing is written and the clip keeps its metafile
        ' handle.
        If MakeSubFolder(m_AlbumTempDataFolderPath, ClipFolder) = False Then Exit Sub

        tmpFolderPath = m_AlbumTempDataFolderPath & ClipFolder
        tmpFilePath = tmpFolderPath & m_strPathSeparatorChar & objClass.FileName

        hENH_MF = objClass.Handle
        ' Only the file is kept. The original handle and the one returned by CopyEnhMetaFile are
        ' deleted at once, and Handle is zeroed so a later call writes nothing.
        If hENH_MF Then
            rVal = cAPIFunctions.CopyEnhMetaFile(hENH_MF, tmpFilePath)
            cAPIFunctions.DeleteEnhMetaFile(rVal)
            cAPIFunctions.DeleteEnhMetaFile(hENH_MF)
            objClass.Handle = 0
        End If

    End Sub

    ''' <summary>
    ''' 台紙の再配置（クリップピクチャー）
    ''' </summary>
    Private Sub SetBKBoardReLocation(ByRef mObj As cClipPic, ByVal PicNum As Integer)
        Dim PicType As Integer
        Dim PicWidth As Integer
        Dim PicHeight As Integer
        Dim picRect As cAPIFunctions.RECTEx
        Dim rect As Rectangle
        Dim rectF As SizeF
        Dim PicOutLineRate As Single
        Dim PicTotalHeight As Single
        Dim Size As SizeF
        Dim DX, DY As Integer
        Dim src_x, src_y, dest_w, dest_h As Integer
        Dim sizeAlbumPic As SizeF

        ' PicNum indexes PicArray, whose entries are file names relative to the album temp folder.
        Dim filePath As String = m_AlbumTempDataFolderPath & PicArray(PicNum)

        '図ファイルの存在の確認
        If My.Computer.FileSystem.FileExists(filePath) = False Then Exit Sub

        GetPictureInfo(filePath, PicType, PicWidth, PicHeight)

        '写真貼付枠サイズの取得
        GetAlbumPictureSize(GetPicPageNum(PicNum), sizeAlbumPic, m_FlagPaperSize, True)
        DX = sizeAlbumPic.Width
        DY = sizeAlbumPic.Height

        '領域にあわせた頁枚数を実現する数値を取得
        PicRectPictureShow(src_x, dest_w, src_y, dest_h, PicType, PicWidth, sizeAlbumPic.Height, sizeAlbumPic.Width, 1)

        ' The stretch flag is read only when m_AlbumPicInfo reaches this index; otherwise the
        ' fitted rectangle stands.
        If GetUbound(m_AlbumPicInfo, 0) >= PicNum Then
            ' A stretched picture fills the whole frame, so the fitted offsets are replaced by 0,0
            ' and the frame size DX by DY.
            If m_AlbumPicInfo(PicNum).FlagPicStretch = True Then
                src_x = 0
                src_y = 0
                dest_w = DX
                dest_h = DY
            End If
        End If

        ' The frame size and the picture's size rate and alignments go in with the four rectangle
        ' values, and picRect below is built from whatever values this call leaves.
        GetPicSizeRateLocation(src_x, src_y, dest_w, dest_h, DX, DY, m_PicSizeRates(PicNum), m_PicAlignH(PicNum), m_PicAlignV(PicNum))

        ' Right and bottom are offset plus size. For example, x 10 and width 200 give right 210.
        cAPIFunctions.SetRect(picRect, src_x, src_y, src_x + dest_w, src_y + dest_h)

        ' The board's returned width and height are reused as the outline rate and total height
        ' that SetBKLocationValue needs.
        rectF = mBKBoard.GetBKBoardRectF(mObj.m_cBKBoard, rect)

        PicOutLineRate = rectF.Width
        PicTotalHeight = rectF.Height

        If mObj.m_cBKBoard.LocationIndex <> EnumLocationIndex.MM_FreeLocation Then
            SetBKLocationValue(mObj, picRect, 1, PicOutLineRate, PicTotalHeight)
        End If

    End Sub

End Module
End Namespace
