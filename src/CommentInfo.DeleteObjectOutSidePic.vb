' Moves a photo's annotation objects, its small inset diagram (named "mamezu" in the code) and a
' clipboard-derived image between the album's shared arrays and this editing form. RegFromAlbum
' loads album data into the form and sets up undo; RegToAlbum writes it back. Before writing back,
' DeleteObjectOutSidePic selects every object lying outside the picture area and deletes it, so
' such objects are never stored. Both directions work on page 0 and key everything by emPicNum.
' The inset diagram's file is staged in a work folder while editing and copied to the album's
' diagram folder on save.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form
#Region "メンバー変数"
    '写真番号
    'クリップボード用hBitmap
    '編集する頁No
#End Region
    ''' <summary>
    ''' Builds a selection of every object on page 0 that lies outside the picture and hands it to
    ''' DeleteSelectedObject. Each object type is scanned in its own loop, and each hit is appended
    ''' to SelectedObjectClass as a pair: row 0 holds a type code and row 1 holds the collection
    ''' index.
    ''' </summary>
    Private Sub DeleteObjectOutSidePic()
        Dim DeleteOrNot As Boolean
        Dim I As Integer
        Dim ZeroOrgPage As Integer
        Dim SelectedObjectCount As Integer
        ' Starts at -1 so that the first append raises it to 0, the first column of
        ' SelectedObjectClass.
        SelectedObjectCount = -1
        '頁No
        ZeroOrgPage = 0

        Dim Xmax As Integer
        Dim Ymax As Integer
        Dim AlbumPicSize As SizeF
        '----画像のサイズを取得する
        cAlbumObjectDraw.GetAlbumPictureSize(emPageNum, AlbumPicSize, cPublicVar.m_FlagPaperSize, True)

        ' The Single size is assigned to an Integer under Option Strict Off, so it is rounded to
        ' the nearest whole number, with halves going to the even neighbour. For example, 640.5
        ' becomes 640.
        Xmax = AlbumPicSize.Width
        Ymax = AlbumPicSize.Height

        ' DragUpRect covers the picture from (0,0) to (Xmax,Ymax). It is then widened by Nmax on
        ' every side, so the tolerance band around the picture counts as inside as well.
        Call cAPIFunctions.SetRect(DragUpRect, 0, 0, Xmax, Ymax)
        Call cAPIFunctions.InflateRect(DragUpRect, Nmax, Nmax)

        '最初に全てOFF
        Call EraseSelectedObjectClass()

        'グループObject
        ReDim mGroupObject.m_FlagGroupSelected(CInt(mGroupObject.GroupNum(ZeroOrgPage)) - 1)
        ' The group flag array was just sized to GroupNum(0) entries. A GroupNum of 3 gives
        ' indices 0 to 2. Every flag is cleared here, and SetFlagGroup_MeasureSelected sets them
        ' again after the scan.
        For I = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
            mGroupObject.m_FlagGroupSelected(I) = False
        Next I
        'グループの場合は、必ず構成objectが先に選択されているので個別の選択は必要ない
        '測定object
        ReDim mMeasureObject.m_FlagMeasureSelected(CInt(mMeasureObject.MeasureNum(ZeroOrgPage)) - 1)
        For I = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
            mMeasureObject.m_FlagMeasureSelected(I) = False
        Next I
        ' buf5 is late-bound as Object, so the same variable can hold any object type. Its
        ' FlagGrouped member is resolved at run time.
        Dim buf5 As Object = Nothing
        Dim buf As Integer
        Dim J As Integer
        '
        'Rectangleの選択
        buf = mRectObject.RectNum(ZeroOrgPage)
        ' The collections are keyed by the strings "1" to RectNum. A key that returns Nothing is
        ' skipped, so gaps in the numbering are tolerated.
        For J = 1 To buf
            buf5 = mRectObject.colRect(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Rect, buf5) Then
                ' A grouped object is deleted only if every member of its group is outside the
                ' picture. If any member is still inside, the whole group is kept intact.
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Rect, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ' ReDim Preserve may only resize the last dimension. That is why the array is laid
                ' out as (row, count) and grows by one column for each hit.
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                ' Type code 5 marks a rectangle. Each loop writes its own code: 1 horizontal text,
                ' 2 vertical text, 3 arrow, 4 ellipse, 5 rectangle, 6 line, 7 brackets, 8 curly
                ' brace, 9 left bracket, 10 clip picture, 11 line balloon, 12 polygon, 13 pole, 14
                ' lead line.
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 5
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J

        buf = mBracketsObject.BracketsNum(ZeroOrgPage)
        For J = 1 To buf
            buf5 = mBracketsObject.colBrackets(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Brackets, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Brackets, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 7
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J

        buf = mCurlyBraceObject.CurlyBraceNum(ZeroOrgPage)
        For J = 1 To buf
            buf5 = mCurlyBraceObject.colCurlyBrace(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_CurlyBrace, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_CurlyBrace, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 8
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J

        buf = mLeftBracketObject.LeftBracketNum(ZeroOrgPage)
        For J = 1 To buf
            buf5 = mLeftBracketObject.colLeftBracket(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_LeftBracket, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_LeftBracket, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 9
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J

        '直線
        buf = mLineObject.LineNum(ZeroOrgPage)
        For J = 1 To buf
            DeleteOrNot = False
            buf5 = mLineObject.colLine(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Line, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Line, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 6
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J
        '矢印
        buf = mArrowObject.ArrowNum(ZeroOrgPage)
        For J = 1 To buf
            DeleteOrNot = False
            buf5 = mArrowObject.colArrow(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Arrow, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Arrow, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 3
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J
        '楕円
        buf = mEllipseObject.EllipseNum(ZeroOrgPage)
        For J = 1 To buf
            ' J.ToString gives the same key string as CStr(J) does in the other loops.
            buf5 = mEllipseObject.colEllipse(ZeroOrgPage).Item(J.ToString)
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Ellipse, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Ellipse, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 4
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J
        '文字tate
        buf = mTateTextBoxObject.TateTextBoxNum(ZeroOrgPage)
        For J = 1 To buf
            buf5 = mTateTextBoxObject.colTateTextBox(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_TateTextBox, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_TateTextBox, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 2
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J
        '文字yoko
        buf = mYokoTextBoxObject.YokoTextBoxNum(ZeroOrgPage)
        For J = 1 To buf
            buf5 = mYokoTextBoxObject.colYokoTextBox(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_YokoTextBox, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_YokoTextBox, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 1
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J

        '引き出し線付き吹き出し
        buf = mLineBalloonObject.LineBalloonNum(ZeroOrgPage)
        For J = 1 To buf
            DeleteOrNot = False
            buf5 = mLineBalloonObject.colLineBalloon(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_LineBalloon, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_LineBalloon, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 11
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J

        'ClipPic
        buf = mClipPicObject.ClipPicNum(ZeroOrgPage)
        For J = 1 To buf
            buf5 = mClipPicObject.colClipPic(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_ClipPic, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_ClipPic, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 10
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J
        '多角形
        buf = mPolygonObject.PolygonNum(ZeroOrgPage)
        For J = 1 To buf
            buf5 = mPolygonObject.colPolygon(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Polygon, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Polygon, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 12
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J
        '竿
        buf = mPoleObject.PoleNum(ZeroOrgPage)
        For J = 1 To buf
            DeleteOrNot = False
            buf5 = mPoleObject.colPole(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Pole, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Pole, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 13
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J
        '引き出し線
        buf = mLeadObject.LeadNum(ZeroOrgPage)
        For J = 1 To buf
            DeleteOrNot = False
            buf5 = mLeadObject.colLead(ZeroOrgPage).Item(CStr(J))
            If buf5 Is Nothing Then Continue For

            If Not IsObjectInPicRect(mObjectCommon.EnumObjectSelect.mm_Lead, buf5) Then
                If buf5.FlagGrouped Then
                    '自オブジェクトがグループに所属している場合
                    If Not IsGroupAllMemberOutSidePicRect(ZeroOrgPage, buf5, mObjectCommon.EnumObjectSelect.mm_Lead, J) Then Continue For
                End If
                '配列の数を１つ増やす
                SelectedObjectCount += 1
                ReDim Preserve mObjectCommon.SelectedObjectClass(1, SelectedObjectCount)
                mObjectCommon.SelectedObjectClass(0, SelectedObjectCount) = 14
                mObjectCommon.SelectedObjectClass(1, SelectedObjectCount) = J
            End If
            buf5 = Nothing
        Next J

        '選択されているObjectのFlagGroupSelected.FlagMeasureSelectedをONにする
        Call mObjectCommon.SetFlagGroup_MeasureSelected(ZeroOrgPage)

        ' Deletion happens only after all the types have been scanned and the group and measure
        ' flags have been set from the finished selection. The zero offsets and the False argument
        ' are passed to DeleteSelectedObject as they stand.
        Call DeleteSelectedObject(ZeroOrgPage, 0.0F, 0.0F, False)
    End Sub
    ''' <summary>
    ''' Loads page-0 objects and the inset diagram for the current photo into the form, passing CP
    ''' through to RegObjectFromAlbum. The undo/redo history starts from this loaded state, and the
    ''' picture position is reset to centred.
    ''' </summary>
    Private Sub RegFromAlbum(ByVal CP As Boolean)

        Call RegObjectFromAlbum(0, CP)
        Call RegMamezuFromAlbum()

        ' Undo is reserved only after both object layers have been loaded, so the first undo state
        ' includes them.
        Call ReserveInitialReDoUnDo(EnumReDoUnDoKind.MM_AutoShape, 0)

        emPicPos = mCommentInfo.EnumPicPos.MM_CenterCenter
    End Sub
    ''' <summary>
    ''' Order matters here. Objects outside the picture are removed before the object layers are
    ''' written, so they never reach the album. RegMainClipPic still reads hBitmap, so
    ''' DeleteAllhBitmap has to run last.
    ''' </summary>
    Private Sub RegToAlbum()
        Call DeleteObjectOutSidePic()

        Call RegObjectToAlbum(0)
        Call RegMamezuToAlbum()
        Call RegMainClipPic()
        Call DeleteAllhBitmap()
    End Sub
    ''' <summary>
    ''' Saves the form's bitmap as a new JPEG in the album temp folder and records it for the
    ''' current photo. This only happens when emPicNum is within PicArray and the photo slot is
    ''' still empty. An existing file is never overwritten, because the name always uses the next
    ''' number above m_MaxPicNum.
    ''' </summary>
    Private Sub RegMainClipPic()
        Dim SamePicIndex As Integer
        Try

            ' This bounds check prevents indexing past PicArray when emPicNum is beyond its upper
            ' bound.
            If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) >= emPicNum Then
                If hBitmap <> 0 And cPublicVar.PicArray(emPicNum) = "" Then
                    Dim mfolderPath As String
                    '同じファイルを上書きせず新しいファイルを追加する
                    SamePicIndex = cPublicVar.m_MaxPicNum + 1

                    ' The number is zero-padded to five digits. For example, if m_MaxPicNum is 41,
                    ' SamePicIndex is 42 and the file name is "00042clip.jpg".
                    mfolderPath = String.Format("{0:D5}", SamePicIndex) & "clip" & "." & "jpg"

                    Dim SaveFilePath As String
                    SaveFilePath = cPublicVar.m_AlbumTempDataFolderPath
                    ' A path separator is appended only when the folder path does not already end
                    ' with one, so the folder and file name are joined exactly once.
                    If SaveFilePath.Substring(SaveFilePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                        SaveFilePath = SaveFilePath & cPublicVar.m_strPathSeparatorChar
                    End If
                    SaveFilePath = SaveFilePath & mfolderPath
                    ' Quality 95 with 4:4:4 subsampling is requested. A return of 0 is treated as
                    ' failure, and the method exits before any array is changed, so the photo slot
                    ' stays empty.
                    If cDrawPicture.SaveJpeg(SaveFilePath, hBitmap, 0, 95, cPublicVar.EnumSubSampling.MM_444) = 0 Then Exit Sub

                    ' Only the file name is stored, not the full path. The folder is the album
                    ' temp folder used above.
                    cPublicVar.PicArray(emPicNum) = mfolderPath
                    If mPicNum.m_TitleShowOneSelect = mPicNum.EnumShowSelect.mm_OnlyFileName Then
                        If mPicNum.m_FileExtention = 1 Then cPublicVar.TitleArray(emPicNum) = "clip" & "." & "jpg" Else cPublicVar.TitleArray(emPicNum) = "clip"
                    End If
                    If mPicNum.FileNameInclude Then
                        If mPicNum.m_FileExtention = 1 Then cPublicVar.CommentArray(emPicNum) = "clip" & "." & "jpg" Else cPublicVar.CommentArray(emPicNum) = "clip"
                    End If

                    'LastPicNumを矢印キーを押す度に更新しないとエラーになることがある
                    cPublicVar.LastPicNum = mFileOpenNew.GetLastPicNum

                    ' m_MaxPicNum is advanced only after a successful save. The next clip then
                    ' takes the following number, for example 00043.
                    cPublicVar.m_MaxPicNum = SamePicIndex

                    ' The title or comment display is refreshed only when it includes the picture
                    ' number, because that text depends on the newly registered photo.
                    If mPicNum.TitleShowSelectIncludePicNum Or mPicNum.CommentShowSelectIncludePicNum Then
                        Call mPicNum.TCShowSelectChangeFromThumbNail(emPicNum, 1, 0, 0)
                    End If
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Copies the album's inset-diagram settings for emPicNum into the form and stages its picture
    ''' file in the work folder. It then loads the page objects for layer 1.
    ''' </summary>
    Private Sub RegMamezuFromAlbum()
        Dim mfolderPath As String
        mfolderPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder.Substring(0, cAlbumMamezuArray.MamezuWorkFolder.Length - 1)
        Call CreatWorkFolder(mfolderPath)

        '写真ごとの豆図表示フラグ
        Me.emMamezuShowArray = cAlbumMamezuArray.MamezuShowArray(Me.emPicNum)
        '豆図用写真名
        Me.emMamezuPicArray = cAlbumMamezuArray.MamezuPicArray(Me.emPicNum)
        '豆図用Size
        Me.emMamezuSizeArray = CType(cAlbumMamezuArray.MamezuSizeArray(Me.emPicNum), EnumMamezuSize)
        ' A file is staged only when the diagram is shown and has a name. A missing source file is
        ' silently skipped, and the settings above are kept.
        If Me.emMamezuShowArray AndAlso Me.emMamezuPicArray <> "" Then
            Dim strPath As String
            strPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder & Me.emMamezuPicArray
            If System.IO.File.Exists(strPath) Then
                Call FileToFolderCopy(strPath, mfolderPath)
            End If
        End If

        ' Layer 1 is passed True here, regardless of the CP flag that RegFromAlbum received.
        Call RegObjectFromAlbum(1, True)
    End Sub
    ''' <summary>
    ''' Writes the inset diagram back to the album. The album's diagram folder ends up holding the
    ''' file currently chosen in the form. After that the settings arrays are updated, the work
    ''' folder is removed, and layer-1 objects are saved.
    ''' </summary>
    Private Sub RegMamezuToAlbum()
        '同じ豆図写真名の処理をする必要がある
        Dim mfolderPath As String
        mfolderPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder.Substring(0, cAlbumMamezuArray.MamezuFolder.Length - 1)
        Call CreatWorkFolder(mfolderPath)
        'カレント写真の豆図写真をAlbumTemp下から削除する
        '豆図用写真名が存在する場合
        If cAlbumMamezuArray.MamezuPicArray(Me.emPicNum) <> "" AndAlso (Me.emMamezuShowArray OrElse Me.emMamezuPicArray <> cAlbumMamezuArray.MamezuPicArray(Me.emPicNum)) Then
            Dim strPath As String
            strPath = mfolderPath & cPublicVar.m_strPathSeparatorChar & cAlbumMamezuArray.MamezuPicArray(Me.emPicNum)
            If System.IO.File.Exists(strPath) Then
                My.Computer.FileSystem.DeleteFile(strPath)
            End If
        End If

        'カレント写真の豆図写真を読み込む。カレント写真の豆図が表示される場合のみ読み込む
        If Me.emMamezuShowArray AndAlso Me.emMamezuPicArray <> "" Then
            Dim strPath As String
            strPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder & Me.emMamezuPicArray
            If System.IO.File.Exists(strPath) Then
                Call FileToFolderCopy(strPath, mfolderPath)
            End If
        End If

        '写真ごとの豆図表示フラグ
        cAlbumMamezuArray.MamezuShowArray(Me.emPicNum) = Me.emMamezuShowArray
        '豆図用写真名
        cAlbumMamezuArray.MamezuPicArray(Me.emPicNum) = Me.emMamezuPicArray
        '豆図用Size
        cAlbumMamezuArray.MamezuSizeArray(Me.emPicNum) = CType(Me.emMamezuSizeArray, cAlbumMamezuArray.EnumMamezuSize)

        '豆図用Workフォルダーを削除する
        Call DeleteWorkFolder(cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder)

        Call RegObjectToAlbum(1)

    End Sub

End Class
End Namespace
