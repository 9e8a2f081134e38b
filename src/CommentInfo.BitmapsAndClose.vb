' Runs the comment-info editor's closing steps, its copy-from-previous-photo title and comment
' buttons, and the loading of the main photo and the secondary "mamezu" image into GDI handles and
' paint surfaces. MakeAllPictureBitmap drives loading: MakePictureBitmap fills hBitmap from the
' current PicArray entry, and MakeMamezuPictureBitmap fills either hMamezuBitmap or hMamezuEMF
' from emMamezuPicArray. Each loader frees the handle it replaces and reserves a redo/undo entry.
' MakeMamezuBKBoardFile numbers a new board EMF from GetBKMamezuSuffixFileNum, writes it to the
' work folder and reloads it through MakeMamezuPictureBitmap. The OK button and FormClosing both
' stop the slideshow and raise FlagInterrupt; Me.Close in the OK handler raises FormClosing, so
' those steps run twice on that path.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' OK handler: frees both displayed images, writes the page and input mode back to the album
    ''' form, refreshes it, marks the album dirty and closes. The page number has to be set before
    ''' PictureRenewal, which then redraws that page.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        StopSlideShow()

        '---2017/10/05ここから---
        If PicView.Image IsNot Nothing Then
            ' Dispose releases the GDI+ bitmap at once instead of leaving it to the finalizer;
            ' setting Nothing afterwards keeps the control from drawing a disposed image.
            PicView.Image.Dispose()
            PicView.Image = Nothing
        End If
        If ExMamezu.Image IsNot Nothing Then
            ExMamezu.Image.Dispose()
            ExMamezu.Image = Nothing
        End If
        '---2017/10/05ここまで---

        cDrawPicture.m_ReturnDialog = DialogResult.OK

        ' The interrupt flag is raised before the album form's opacity call, and
        ' CommentInfo_FormClosing repeats both steps in the same order.
        FlagInterrupt = True
        cAlbum1.DoOpacity(Me)

        'カーソルの状態を変更
        Me.Cursor = Cursors.WaitCursor

        '写真のサイズまたはコメント欄のサイズを再設定する
        SetAlbumData()

        '戻る時は現在のページを表示

        '表示するページ番号を設定する
        Dim objAlbum1 As Object = cAlbum1.m_AlbumForm
        ' m_PageNumL is the left page of the spread to show. SinglePage uses the page as is.
        ' Single_DoublePage pairs an odd left page with the next even page: page 4 gives 3, page 5
        ' gives 5. Other layouts pair an even left page with the next odd page: page 4 gives 4,
        ' page 5 gives 4. Both double layouts also keep the exact page in m_SelectedPageNum, which
        ' SinglePage leaves unchanged.
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            m_PageNumL = emPageNum
        ElseIf LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            If emPageNum Mod 2 = 0 Then
                m_PageNumL = emPageNum - 1
            Else
                m_PageNumL = emPageNum
            End If
            m_SelectedPageNum = emPageNum
        Else
            If emPageNum Mod 2 = 0 Then
                m_PageNumL = emPageNum
            Else
                m_PageNumL = emPageNum - 1
            End If
            m_SelectedPageNum = emPageNum
        End If
        ' objAlbum1 is typed Object, so with Option Strict Off these calls are bound at run time.
        ' A misspelt member only fails when this line executes.
        objAlbum1.LabelPageNumShow(m_PageNumL, m_TotalpageNum)
        ' m_FlagOpt is True only while the two OptGyokan choices are being checked, and it is
        ' cleared before PictureRenewal runs.
        m_FlagOpt = True
        ' Index 1 is chosen when step-by-step input is on and index 0 otherwise. The album form
        ' and Thumbnail are set the same way so the two stay in agreement.
        If m_FlagStepByStepInput = True Then
            objAlbum1.OptGyokan(1).checked = True
            Thumbnail.OptGyokan(1).Checked = True
        Else
            objAlbum1.OptGyokan(0).checked = True
            Thumbnail.OptGyokan(0).Checked = True
        End If
        m_FlagOpt = False
        cAlbum1.PictureRenewal()

        objAlbum1 = Nothing

        '選択されているタイトル欄・コメント欄があれば非表示にする
        cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)

        'カーソルの状態を変更
        Me.Cursor = Cursors.Default

        'アルバムのバックアップを作成する
        If m_FlagDoAlbumBackUp = True Then cAlbum1.BackGroundSave(Me)

        'アルバムを保存する必要があるよう、設定する
        cAlbum1.SetAlbumDirty()

        ' Close raises FormClosing, so CommentInfo_FormClosing runs after everything above.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the previous photo's comment into the comment box and puts the caret at its end. It
    ''' does nothing when the comment box is hidden, when on the first photo, or when the previous
    ''' comment is empty.
    ''' </summary>
    Private Sub cmdForBeforeComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForBeforeComment.Click

        ResetObjectDrawMode(True)

        'コメント欄が非表示状態の時、中止
        If GetFlagComment(emPageNum) = False Then Exit Sub

        ' Photo numbers start at 1, so photo 1 has no predecessor to copy from.
        If emPicNum <= 1 Then Exit Sub

        If cPublicVar.CommentArray(emPicNum - 1) = String.Empty Then Exit Sub

        'コメントにカーソルを移動
        TextComment.Select()
        SetTextCommentSel()

        SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)

        ' The previous photo's index is passed, so the box shows that photo's comment text.
        RefreshCommentText((emPicNum - 1))

        'コメントの末尾にカーソルを置く
        With TextComment
            ' The caret goes to the end of the text: a 12-character comment gives SelectionStart
            ' 12 and an empty selection.
            emSelectedStart = .Text.Length
            emSelectedEnd = 0
            .SelectionStart = emSelectedStart
            .SelectionLength = 0
            .Select()
        End With
        ' The key-down flag is cleared before the comment redo/undo entry is reserved.
        mAlbumReDoUnDoDef.m_FlagKeyDown = False
        ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")

    End Sub

    '全写真のタイトル欄を現在のタイトル欄と同じ内容にする
    Private Sub cmdAllPictureForPresentTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllPictureForPresentTitle.Click

        ' Writes the current title, both plain and RTF forms, into every photo's title slot after
        ' a Yes/No confirmation.
        Dim MS As DialogResult
        Dim i As Integer

        ResetObjectDrawMode(True)

        'タイトル欄が非表示状態の時、中止
        If GetFlagTitle(emPageNum) = False Then Exit Sub

        MS = MessageBox.Show("全写真のタイトル欄に現在のタイトル欄の内容を入力します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ' The dialog offers only Yes and No, so any answer other than No continues.
        If MS = DialogResult.No Then Exit Sub

        ' Photos 1 to LastPicNum are updated, but indices above the GetUbound value for TitleArray
        ' are skipped. With LastPicNum 10 and a bound of 8, photos 9 and 10 keep their titles. The
        ' plain and RTF arrays are written together so they stay aligned, and the current photo is
        ' rewritten with its own text.
        For i = 1 To cPublicVar.LastPicNum
            If i <= GetUbound(TitleArray, 0) Then
                TitleArray(i) = strTitleText
                RTFTitleArray(i) = strRTFTitleText
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Title counterpart of cmdForBeforeComment_Click, with the same three guards, loading, caret
    ''' placement and redo/undo reservation.
    ''' </summary>
    Private Sub cmdForBeforeTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForBeforeTitle.Click

        ResetObjectDrawMode(True)

        'タイトル欄が非表示状態の時、中止
        If GetFlagTitle(emPageNum) = False Then Exit Sub

        If emPicNum <= 1 Then Exit Sub

        If TitleArray(emPicNum - 1) = String.Empty Then Exit Sub

        TextTitle.Select()
        SetTextTitleSel()

        SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)

        RefreshTitleText((emPicNum - 1))

        'タイトルの末尾にカーソルを置く
        With TextTitle
            emSelectedStart = .Text.Length
            emSelectedEnd = 0
            ' Uses the text length directly, which is the same value just stored in
            ' emSelectedStart.
            .SelectionStart = .Text.Length
            .SelectionLength = 0
            .Select()
        End With
        mAlbumReDoUnDoDef.m_FlagKeyDown = False
        ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
    End Sub

    ''' <summary>
    ''' Reads the BitmapEx header of hBitmap and compares its width and height with OldWidth and
    ''' OldHeight, which MakePictureBitmap records when a photo loads. For example, an 800x600 photo
    ''' now reporting 600x800 returns True.
    ''' </summary>
    Private Function IsSizeChanged() As Boolean
        Dim bmpDst As BitmapEx
        Dim Width As Integer
        Dim Height As Integer

        ' The marshalled size of BitmapEx tells GetBitmapObject how many bytes it may write into
        ' bmpDst.
        GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), bmpDst)
        Width = bmpDst.bmWidth
        Height = bmpDst.bmHeight

        If Width <> OldWidth Or Height <> OldHeight Then IsSizeChanged = True Else IsSizeChanged = False
    End Function

    ''' <summary>
    ''' Shows the blank-photo label centred over PicView, unless IsAutoShapeExists(0) is True. The
    ''' label is reparented to BackPanel, so PicView's own Left and Top are added to the centring
    ''' offset.
    ''' </summary>
    Private Sub lblKUHAKUShow()
        If IsAutoShapeExists(0) Then Exit Sub
        With lblKUHAKU
            .Parent = BackPanel
            ' "/" yields a Double that is rounded to even when assigned under Option Strict Off. A
            ' client width of 400 and a label width of 101 give 149.5, so Left becomes
            ' PicView.Left + 150.
            .Left = PicView.Left + (PicView.ClientRectangle.Width - .Width) / 2
            .Top = PicView.Top + (PicView.ClientRectangle.Height - .Height) / 2
            .BringToFront()
            .Visible = True
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Centres the no-image label in ExMamezuPanel's client area. Unlike lblKUHAKUShow it adds no
    ''' control offset and does not reparent the label.
    ''' </summary>
    Private Sub lblNoMamezuShow()
        With lblNoMamezu
            .Left = (ExMamezuPanel.ClientRectangle.Width - .Width) / 2
            .Top = (ExMamezuPanel.ClientRectangle.Height - .Height) / 2
            .BringToFront()
            .Visible = True
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Closes frmFillBorderOption if it is open, then loads the main photo and the mamezu image.
    ''' The FirstShow kind makes the mamezu load reserve an initial redo/undo entry rather than an
    ''' ordinary one.
    ''' </summary>
    Private Sub MakeAllPictureBitmap()

        '表示するビットマップを作成する

        If IsFormShown("frmFillBorderOption") Then
            frmFillBorderOption.Close()
        End If

        MakePictureBitmap(cPublicVar.PicArray(emPicNum))

        MakeMamezuPictureBitmap(emMamezuPicArray, True, EnumMamezuKind.MM_MmaezuFirstShow)

    End Sub

    ''' <summary>
    ''' Enables the GPS button only for ".JPG" or ".JPEG" extensions. The comparison is
    ''' case-insensitive, so "a.jpeg" enables it, while "a.png" or a name without an extension
    ''' disables it.
    ''' </summary>
    Private Sub SetbtnAddGPSEnableChange(ByVal strFilePath As String)

        Dim strExt As String

        'ファイル形式を確認
        strExt = System.IO.Path.GetExtension(strFilePath)

        If strExt.ToUpper = ".JPG" Or strExt.ToUpper = ".JPEG" Then
            btnAddGPSData.Enabled = True
        Else
            btnAddGPSData.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Loads the photo file into hBitmap and paints it. An empty name clears the photo, shows the
    ''' blank label and draws only the shapes. Because of On Error Resume Next, a failing statement
    ''' is skipped and the following lines run with whatever values are already set.
    ''' </summary>
    Private Sub MakePictureBitmap(ByVal strFile As String)

        On Error Resume Next

        InterruptProc()

        ReDoUnDoEnableChange(False)

        DeletehBitmap(True)

        lblKUHAKU.Visible = False

        Dim Width As Integer
        Dim Height As Integer
        Dim lret As Integer
        Dim strPicFile As String
        Dim tmp_hBitmap As Integer

        '-----2015/05/06 再度編集追加 ----------
        Dim PicPosX As Integer
        ' These four stay 0 and are used only on the empty-name path, where SetPicturePosAndSize
        ' receives them together with zero image dimensions.
        Dim PicPosY As Integer
        Dim PicWidth As Integer
        Dim PicHeight As Integer

        '写真を入れない再度編集
        If strFile = String.Empty Then

            '保持している写真を解放する
            If hBitmap <> 0 Then
                DeleteObject(hBitmap)
                hBitmap = 0
            End If

            With PicView

                If .Image IsNot Nothing Then
                    .Image.Dispose()
                    .Image = Nothing
                End If

                .Refresh()

            End With

            '写真表示用のビットマップを解放する
            If PicViewhBitmap <> 0 Then
                DeleteObject(PicViewhBitmap)
                PicViewhBitmap = 0
            End If

            '写真を入れない再度編集の時、通常の再度編集では作れない万一の写真の位置・サイズを計算し、パラメータへ保存

            SetPicturePosAndSize(PicPosX, PicPosY, PicWidth, PicHeight, 0, 0)

            ' After the photo handles are released, the blank label is centred and the shapes are
            ' drawn on an empty view before the early return.
            lblKUHAKUShow()

            '図形オブジェクトを描く
            DrawAutoShape(Nothing)

            PicView.Visible = True

            Return

        End If

        ' Files are read from the album's temporary data folder, with the stored name appended
        ' directly to the folder path.
        strPicFile = m_AlbumTempDataFolderPath & strFile

        m_ExifFileName = strPicFile

        'GPS設定ボタンの使用可能不可を設定
        SetbtnAddGPSEnableChange(strPicFile)

        ' A return of 0 is treated as success, the same convention noted for DrawPic in
        ' MakeMamezuPictureBitmap. On success tmp_hBitmap, Width and Height describe the loaded
        ' photo.
        lret = DrawPic(strPicFile, tmp_hBitmap, 0, 0, False, Width, Height, embitCount, False, False)

        ' On success the old hBitmap is replaced. The new size is stored in OldWidth and OldHeight
        ' for IsSizeChanged, and the same handle goes to SetOrghBitmap and the initial redo/undo
        ' reservation.
        If lret = 0 Then
            '保持している写真を解放する
            If hBitmap <> 0 Then
                DeleteObject(hBitmap)
                hBitmap = 0
            End If

            OldWidth = Width
            OldHeight = Height

            '保持する写真
            hBitmap = tmp_hBitmap

            emWidth = Width
            emHeight = Height

            SetOrghBitmap(tmp_hBitmap)

            '新規写真なら初期再度編集を予約する
            ReserveInitialReDoUnDo(EnumReDoUnDoKind.MM_Pic, tmp_hBitmap)

        Else
            '保持している写真を解放する
            If hBitmap <> 0 Then
                ' On failure any held photo is still released, so hBitmap ends at 0 and
                ' PicturePaint below receives a zero handle.
                DeleteObject(hBitmap)
                hBitmap = 0
            End If

            hBitmap = 0

        End If

        ' Paint and picture info run on both the success and failure paths.
        PicturePaint(hBitmap, Width, Height)

        SetPicInfo(strPicFile, emPicInfo, PicView)

    End Sub

    ''' <summary>
    ''' 黒板形式の枠の一番大きい連番数を取得する
    ''' </summary>
    ''' <history>
    ''' <para>0003250: [県庁WG] ファイル名の変換ではなく編集内容を反映</para>
    ''' </history>
    Private Function GetBKMamezuSuffixFileNum() As Integer

        ' Returns the largest number that follows the board marker in EMF names in the mamezu
        ' folder, or 0 when the folder is missing or nothing matches. Names follow
        ' MakeMamezuBKBoardFile's form: "d", five digits, the marker, then the number.
        Dim strFO As String
        Dim i As Integer
        Dim strK As String
        Dim lngS As Integer
        Dim lngO As Integer
        Dim retNum As Integer
        Dim strMamezuFN As String

        retNum = 0
        lngO = 0

        Dim strMamezuFolder As String
        strMamezuFolder = m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder

        If DirectoryExists(strMamezuFolder) = True Then

            Dim ArrayFiles() As String = System.IO.Directory.GetFiles(strMamezuFolder, "*", System.IO.SearchOption.TopDirectoryOnly)

            If ArrayFiles IsNot Nothing Then

                For i = 0 To ArrayFiles.Length - 1
                    strFO = Path.GetFileName(ArrayFiles(i))
                    strK = GetKAKUTYOSI(strFO)
                    ' Base names are lower-cased and so is the marker text, so the Contains match
                    ' ignores case in the Latin letters.
                    strMamezuFN = Path.GetFileNameWithoutExtension(ArrayFiles(i)).ToLower
                    Select Case strK
                        Case ".EMF"

                            '0003250: [県庁WG] ファイル名の変換ではなく編集内容を反映 Add Start
                            If strMamezuFN.Contains("Photomas電子黒板".ToLower) Then

                                lngO = lngO + 1

                                Try
                                    ' The number is read after 6 + marker length characters, which
                                    ' skips "d" plus five digits and the marker. A base name of
                                    ' "d00012" + marker + "7" yields 7. Val returns 0 for
                                    ' non-digits rather than throwing. If the name is too short,
                                    ' Substring throws and the count of matching files so far is
                                    ' used instead.
                                    lngS = CInt(Val(strMamezuFN.Substring((6 + "Photomas電子黒板".Length))))

                                Catch
                                    lngS = lngO
                                End Try

                                If retNum < lngS Then
                                    retNum = lngS
                                End If
                            End If

                        Case Else

                    End Select
                Next i
            End If

        End If

        GetBKMamezuSuffixFileNum = retNum

    End Function

    ''' <summary>
    ''' Saves the given clip's metafile as a new numbered board EMF, makes it the current mamezu
    ''' image at large size, reloads it, and restores the mamezu window if it is minimised. A clip
    ''' with Index 0 is ignored.
    ''' </summary>
    Public Sub MakeMamezuBKBoardFile(objClass As cClipPic)

        Dim strMamezuFile As String
        Dim strFoldar As String
        Dim MamezuEMF As Integer
        '保存する黒板のサフィックス名をもつファイル名（番号は最大の数値にする）
        Dim lng枠ファイル As Integer

        If objClass.Index = 0 Then
            Exit Sub
        End If

        ' The counter is raised before the name is built. m_MaxMamezuNum 41 becomes 42, and with
        ' an existing highest suffix of 3 the name is "d00042", the marker, "4.emf".
        cAlbumMamezuArray.m_MaxMamezuNum = cAlbumMamezuArray.m_MaxMamezuNum + 1

        lng枠ファイル = GetBKMamezuSuffixFileNum() + 1

        strMamezuFile = "d" & cAlbumMamezuArray.m_MaxMamezuNum.ToString("00000") & "Photomas電子黒板" & lng枠ファイル.ToString & ".emf"

        emMamezuShowArray = True
        emMamezuPicArray = strMamezuFile
        emMamezuSizeArray = EnumMamezuSize.MM_Large

        'まめてウィンドウ領域に選択されたフレームの写真を張り付ける
        lblNoMamezu.Visible = False

        strFoldar = m_AlbumTempDataFolderPath

        ' Adds a trailing separator if one is missing. An empty folder string would make Substring
        ' throw here.
        If strFoldar.Substring((strFoldar.Length - 1), 1) <> m_strPathSeparatorChar Then
            strFoldar = strFoldar & m_strPathSeparatorChar
        End If

        '既存の枠オブジェクトを解放する
        DisposeMamezuImage()

        strFoldar = strFoldar & cAlbumMamezuArray.MamezuWorkFolder

        ' The work folder is followed directly by the file name, the same concatenation
        ' MakeMamezuPictureBitmap uses when it reads the file back.
        strMamezuFile = strFoldar & strMamezuFile

        'save
        '戻り値はコピーされた拡張メタファイルのハンドル
        MamezuEMF = CopyEnhMetaFile(objClass.Handle, strMamezuFile)

        ' CopyEnhMetaFile writes the file and returns a handle to the copy. Only the file is
        ' needed, so that handle is deleted at once.
        DeleteEnhMetaFile(MamezuEMF)

        MakeMamezuPictureBitmap(emMamezuPicArray, True, EnumMamezuKind.MM_MamezuExchange)

        If FlagMamezuMinimized = True Then
            btnMaximize.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Deletes the current mamezu file from the work folder only when its name contains the board
    ''' marker, then clears the mamezu state. Delete errors are swallowed by the empty Catch.
    ''' SubMamezuClear runs whenever Index is non-zero, even if the name has no marker.
    ''' </summary>
    Public Sub DeleteMamezuBKBoardFile(objClass As cClipPic)

        Dim strFoldar As String

        If objClass.Index = 0 Then
            Exit Sub
        End If

        If emMamezuPicArray.IndexOf("Photomas電子黒板") <> -1 Then

            strFoldar = m_AlbumTempDataFolderPath
            strFoldar = strFoldar & cAlbumMamezuArray.MamezuWorkFolder

            If strFoldar.Substring((strFoldar.Length - 1), 1) <> m_strPathSeparatorChar Then
                strFoldar = strFoldar & m_strPathSeparatorChar
            End If

            If My.Computer.FileSystem.FileExists(strFoldar & emMamezuPicArray) = True Then

                Try
                    My.Computer.FileSystem.DeleteFile(strFoldar & emMamezuPicArray)

                Catch

                End Try

            End If

        End If

        SubMamezuClear(True)

    End Sub

    ''' <history>
    ''' <para>0003226: [県庁WG]まめて部分取り込みのエラー処理の対策</para>
    ''' <para>0003337: [再度編集時に新しい黒板を作り、それを開いてから保存をする]の保存後のファイル名が違う</para>
    ''' </history>
    Private Sub MakeMamezuPictureBitmap(ByRef strFile As String, Optional ByVal blnWk As Boolean = True, Optional ByVal FlagMamezuKind As EnumMamezuKind = EnumMamezuKind.MM_MamezuExchange)

        ' Loads strFile as the mamezu image and paints it when blnWk is True. An empty name gives
        ' a gray placeholder instead. FlagMamezuKind selects the redo/undo reservation: FirstShow
        ' reserves an initial entry, Exchange an ordinary one, and any other kind reserves
        ' nothing.
        On Error Resume Next

        lblNoMamezu.Visible = False

        Dim Width As Integer
        Dim Height As Integer

        Dim strExt As String

        Dim DrawPicData As Integer

        Dim strPicFile As String

        Dim tmp_hBitmap As Integer

        If strFile = String.Empty Then

            If hMamezuBitmap <> 0 Then
                DeleteObject(hMamezuBitmap)
                hMamezuBitmap = 0
            End If

            If hMamezuEMF <> 0 Then
                DeleteEnhMetaFile(hMamezuEMF)
                hMamezuEMF = 0
            End If

            Dim pGraph As Graphics

            With ExMamezu

                If .Image IsNot Nothing Then
                    .Image.Dispose()
                    .Image = Nothing
                End If
                .Refresh()

            End With

            '正方形のビットマップイメージを作成する
            If MamezuImage IsNot Nothing Then
                MamezuImage.Dispose()
                MamezuImage = Nothing
            End If

            With ExMamezu

                ' The placeholder bitmap matches ExMamezu's size and is cleared to RGB
                ' 192,192,192. A clone is kept in MamezuImage, and any previous clone is disposed
                ' first.
                .Image = New Bitmap(.Width, .Height)

                pGraph = Graphics.FromImage(.Image)

                '初期背景色をグレーにする
                pGraph.Clear(ToColor(RGB(192, 192, 192)))
                pGraph.Dispose()

                '作成したビットマップイメージを識別するため取っておく
                MamezuImage = .Image.Clone
            End With

            'lblNoMamezuに画像非表示を表す文字を表示
            lblNoMamezuShow()

            CmdMamezuEnabledChange(False)

            '図形オブジェクトを描く
            DrawAutoShape(Nothing)

            ExMamezuPanel.Visible = True

            If FlagMamezuKind = EnumMamezuKind.MM_MmaezuFirstShow Then
                '再編集保存を予約する
                ReserveInitialReDoUnDo(EnumReDoUnDoKind.MM_Mamezu_AutoShape, 0)
            Else
                If FlagMamezuKind = EnumMamezuKind.MM_MamezuExchange Then
                    '再編集保存を予約する
                    ReserveReDoUnDo(EnumReDoUnDoKind.MM_Mamezu_AutoShape, 0, "")
                Else
                    '付箋削除での処理なので何もしない
                End If
            End If

            Exit Sub
        End If

        strPicFile = m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder & strFile

        strExt = System.IO.Path.GetExtension(strFile).ToUpper

        ' The two loaders signal success in opposite ways: GetEnhMetaFile returns a non-zero
        ' handle, while DrawPic returns 0.
        If strExt = ".EMF" Then
            DrawPicData = GetEnhMetaFile(strPicFile)
            IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuEMF
        Else
            '戻り値＝0：正常終了
            '0以外：エラー

            DrawPicData = DrawPic(strPicFile, tmp_hBitmap, 0, 0, False, Width, Height, 0, False, False)
            IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap
        End If

        ' Old handles are released after the new file has been read but before the result is
        ' checked, so a failed load still leaves both at 0.
        If hMamezuBitmap <> 0 Then
            DeleteObject(hMamezuBitmap)
            hMamezuBitmap = 0
        End If

        If hMamezuEMF <> 0 Then
            DeleteEnhMetaFile(hMamezuEMF)
            hMamezuEMF = 0
        End If

        If IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap Then

            If DrawPicData = 0 Then
                hMamezuBitmap = tmp_hBitmap

                'まめてビットマップデータをメンバー変数 emMamezuBeforeSettingScale, emMamezuBeforeSettingRateに退避する
                GetMamezuPicSizeLong(Width, Height)

                CmdMamezuEnabledChange(True)

            Else
                hMamezuBitmap = 0

                CmdMamezuEnabledChange(False)

            End If

            If blnWk = True Then
                MamezuPicturePaint(hMamezuBitmap, Width, Height)
            End If

        Else

            If DrawPicData <> 0 Then

                ' The metafile is copied into memory (a Nothing file name) and the file-backed
                ' handle is deleted, so hMamezuEMF does not keep the file open. On this path Width
                ' and Height stay 0, and that is what GetMamezuPicSizeLong and MamezuPicturePaint
                ' receive.
                hMamezuEMF = CopyEnhMetaFile(DrawPicData, Nothing)
                DeleteEnhMetaFile(DrawPicData)
                DrawPicData = 0

                'まめてビットマップデータをメンバー変数 emMamezuBeforeSettingScale, emMamezuBeforeSettingRateに退避する
                GetMamezuPicSizeLong(Width, Height)

                CmdMamezuEnabledChange(True)
            Else
                hMamezuEMF = 0

                CmdMamezuEnabledChange(False)
            End If

            If blnWk = True Then
                MamezuPicturePaint(hMamezuEMF, Width, Height)
            End If

        End If

        If FlagMamezuKind = EnumMamezuKind.MM_MmaezuFirstShow Then
            '初期再度編集保存を予約する
            ReserveInitialReDoUnDo(EnumReDoUnDoKind.MM_Mamezu_AutoShape, 0)
        Else
            ' An exchange reserves no entry while m_frmBKBoardSettingLoad is True.
            If FlagMamezuKind = EnumMamezuKind.MM_MamezuExchange Then
                '再編集保存を予約する
                If m_frmBKBoardSettingLoad = False Then
                    ReserveReDoUnDo(EnumReDoUnDoKind.MM_Mamezu_AutoShape, 0, "")
                End If
            Else
                '付箋削除での処理なので何もしない

            End If

        End If

    End Sub

    ''' <summary>
    ''' Enables or disables both size buttons, then blocks the direction already at its limit. For
    ''' example, blnWk True with MM_Large leaves Down enabled and Up disabled.
    ''' </summary>
    Private Sub CmdMamezuEnabledChange(ByVal blnWk As Boolean)

        btnDown.Enabled = blnWk
        btnUp.Enabled = blnWk

        If emMamezuSizeArray = EnumMamezuSize.MM_Small Then
            btnDown.Enabled = False
        ElseIf emMamezuSizeArray = EnumMamezuSize.MM_Large Then
            btnUp.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Closes helper forms and clears drawing modes. It deletes the sub-bitmap only while FlagBusy
    ''' is set and disposes the displayed images only when the user closes the window. It also
    ''' stores the current photo number and window state, and reserves an album-level redo/undo
    ''' entry for this window under the current tab.
    ''' </summary>
    Private Sub CommentInfo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If IsFormShown("frmFillBorderOption") = True Then
            frmFillBorderOption.Close()
        End If
        StopSlideShow()

        FlagInterrupt = True
        cAlbum1.DoOpacity(Me)

        ResetAllDrawMode()

        ClosefrmLeadStringSetting()

        ClosefrmAngle()

        'グループ化した図形を移動、回転中にサブのビットマップが作成されていれば削除する
        If FlagBusy = True Then
            If PicViewSubhBitmap <> 0 Then
                DeleteObject(PicViewSubhBitmap)
                PicViewSubhBitmap = 0
            End If

        End If

        If e.CloseReason = CloseReason.UserClosing Then

            If PicView.Image IsNot Nothing Then
                PicView.Image.Dispose()
                PicView.Image = Nothing
            End If

            If ExMamezu.Image IsNot Nothing Then
                ExMamezu.Image.Dispose()
                ExMamezu.Image = Nothing
            End If

        End If

        'コメント欄情報画面で最後に編集していた写真番号を保存する

        SetTrimEmpty()

        m_SelectedPicNum = emPicNum
        m_CommentInfoWindowState = Me.WindowState

        '0003401: [2017/9/1県庁ワーキンググループ]書式設定の文字数指定、改行指定、段落幅設定が機能していない
        If IsFormShown("frmRegWordList") Then
            frmRegWordList.Close()
        End If

        SetDrawStylePublicVar()

        '0002897
        ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_CommentInfo, 0, 0)

    End Sub

    ''' <summary>
    ''' Fills the status bar with the current photo's name, size, modified time and zoom, or blanks
    ''' when the file is missing. Errors are skipped by On Error Resume Next, leaving earlier text
    ''' in place.
    ''' </summary>
    Private Sub StatusBarPicInfoShow()

        On Error Resume Next

        Dim strPicFile As String
        Dim FS As Single
        Dim strFS As String
        Dim MB As Single
        Dim dTime As Date

        StatusStrip1.Items(0).Width = StatusStrip1Item0Width

        StatusStrip1.Items(0).ForeColor = Color.Black

        strPicFile = m_AlbumTempDataFolderPath & PicArray(emPicNum)

        If File.Exists(strPicFile) = True Then
            With StatusStrip1
                Dim fi = New System.IO.FileInfo(strPicFile)

                FS = fi.Length

                ' Bytes become KB, and values of 1024 KB or more become MB. For example, 3,500,000
                ' bytes gives 3417.97 KB, which is shown as "3.34MB".
                FS = fi.Length / 1024

                strFS = FS.ToString("#####0.00") & "KB"

                If FS >= 1024 Then
                    MB = FS / 1024
                    strFS = MB.ToString("#####0.00") & "MB"
                End If

                dTime = System.IO.File.GetLastWriteTime(strPicFile)

                ' The first five characters of the stored name are dropped for display. A shorter
                ' name makes Substring fail, so that item keeps its previous text.
                .Items(0).Text = "ファイル名：" & Space(1) & PicArray(emPicNum).Substring(5)
                .Items(1).Text = "画像容量：" & Space(1) & strFS
                ' Item 2 is not written in this branch. ShowPicSize is called with hBitmap at its
                ' position instead.
                ShowPicSize(hBitmap)

                .Items(3).Text = "更新日時：" & Space(1) & dTime
                ' A PageScale of 0.75 is shown as "75.00 %".
                .Items(4).Text = "ズーム：" & Space(2) & (PageScale * 100).ToString("##0.00") & Space(1) & "%"

                .Refresh()

            End With
        Else
            'ファイルが存在しない時
            With StatusStrip1
                .Items(0).Text = "ファイル名：" & Space(1) & String.Empty
                .Items(1).Text = "画像容量：" & Space(1) & String.Empty
                .Items(2).Text = "画像サイズ：" & Space(1) & String.Empty
                .Items(3).Text = "更新日時：" & Space(1) & String.Empty
                .Items(4).Text = "ズーム：" & Space(2) & (PageScale * 100).ToString("##0.00") & Space(1) & "%"
                .Refresh()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Clears both text boxes and applies the configured font, attributes, alignment and single
    ''' line spacing. FlagTextChange is True during these changes and is reset before the comment
    ''' line-length lookup for the current page.
    ''' </summary>
    Private Sub SetCommentTitleFont()

        Dim Attr As FontStyle

        FlagTextChange = True
        '
        'タイトルフォントの設定
        '種類
        Attr = 0
        With TextTitle
            ' Bold and underline combine with Or, so both flags give Bold Or Underline. The box
            ' Font keeps its existing style, while the selection font carries these attributes for
            ' new text.
            If EmTitleFontAttri.FontBold = True Then Attr = FontStyle.Bold
            If EmTitleFontAttri.FontULine = True Then Attr = Attr Or FontStyle.Underline
            .Text = String.Empty

            .Font = New System.Drawing.Font(GetFontNameArray(CommentInfoTitleFontName), CommentInfoTitleFontSize, .Font.Style)
            .SelectionFont = New System.Drawing.Font(GetFontNameArray(CommentInfoTitleFontName), CommentInfoTitleFontSize, Attr)

            .SelectionAlignment = CommentInfoTitleFontAlignH

            cAlbumLayout.SetLineSpace(TextTitle, 1.0, cPublicVar.TextBoxType.TitleType)

        End With

        '
        'コメントフォントの設定
        '種類
        Attr = 0
        With TextComment
            If EmCommentFontAttri.FontBold = True Then Attr = FontStyle.Bold
            If EmCommentFontAttri.FontULine = True Then Attr = Attr Or FontStyle.Underline
            .Text = String.Empty

            .Font = New System.Drawing.Font(GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, .Font.Style)
            .SelectionFont = New System.Drawing.Font(GetFontNameArray(CommentInfoCommentFontName), CommentInfoCommentFontSize, Attr)

            .SelectionAlignment = CommentInfoCommentFontAlignH

            cAlbumLayout.SetLineSpace(TextComment, 1.0, cPublicVar.TextBoxType.CommentType)

        End With
        FlagTextChange = False

        cAlbumLayout.GetCommentInfoCommentLineStrMaxLength(emPageNum)

    End Sub

    ''' <summary>
    ''' Loads the draw style on first load only, then places the three colour swatches over their
    ''' split buttons and paints them in the current style colours.
    ''' </summary>
    Private Sub SetPicButtons()

        If FlagCommentInfoOnceLoad = False Then
            SetDrawStyleModuleVar()
        End If

        With PicBrushButton2
            .Parent = Me
            ' Each swatch sits 3 pixels in from its button's left edge, with its bottom edge at
            ' the toolstrip top plus the button height. For a 22-pixel button and a 4-pixel
            ' swatch, Top is the strip top plus 18.
            .Left = ToolStrip2.Left + 塗りつぶしの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + 塗りつぶしの色ToolStripSplitButton2.Bounds.Height - .Height
            .BackColor = ToColor(retColor(TextBoxDrawStyle.PanelBrushColorIndex))
            .Refresh()
            .Refresh()
        End With
        With PicLineButton2
            .Parent = Me
            .Left = ToolStrip2.Left + 線の色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + 線の色ToolStripSplitButton2.Bounds.Height - .Height
            .BackColor = ToColor(retColor(TextBoxDrawStyle.PicLineColorIndex))
            .Refresh()
            .Refresh()
        End With
        With PicFontButton2
            .Parent = Me
            .Left = ToolStrip2.Left + フォントの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + フォントの色ToolStripSplitButton2.Bounds.Height - .Height
            .BackColor = ToColor(retColor(TextBoxDrawStyle.PicFontColorIndex))
            .Refresh()
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' FlagCombo stays True while the font name and size combos are filled, and is cleared
    ''' afterwards.
    ''' </summary>
    Private Sub SetCombo()

        FlagCombo = True

        ''フォント選択コンボ設定
        mFontName.InitialSetComboFontName(ComboFontName2)

        ''フォントサイズコンボ設定
        mToolStripCombo.InitialSetComboFontSize(ComboFontSize2)

        FlagCombo = False

    End Sub

End Class
End Namespace
