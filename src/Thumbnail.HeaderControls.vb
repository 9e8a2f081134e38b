' Handles several parts of the Thumbnail form: it checks whether a folder image is already stored
' in an album, keeps the per-thumbnail ThumbAdded flags in step with the album's temporary copies,
' steps the thumbnail size up and down, handles the page back panel and the toolbar and menu
' states, and creates, wires and disposes the per-page RichTextBoxEx header boxes. Most state is
' shared through cPublicVar, cDrawPicture and cAlbum2 fields plus this form's arrays (ThumbAdded,
' TextHeader, PagePanel and the m_ShAA1TakenBy mapping arrays). Thumbnail positions are turned
' into image indexes through m_ShAA1TakenByFolders or m_ShAA1TakenByList, depending on whether
' list mode is active, offset by intFolderKen. Each header box stores its page slot in Tag, and
' its handlers recover the slot from there, so CreateHeader must run for a slot before its events
' can be used.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "｢サムネイル未表示｣メッセージに関する処理"

    ''' <summary>
    ''' Returns True only when an album page entry names the same file and the album copy has the
    ''' same last-write time as the folder file; any exception inside the Try yields False.
    ''' </summary>
    Private Function IsAlbumIncludeFile(ByVal Index As Integer, ByVal strFileName As String) As Boolean
        'アルバム内に含まれているか否かを返す
        '含まれている場合 true、含まれてない場合 false
        Dim PicDate As Date
        Dim PicAlbumDate As Date
        Dim i As Integer
        Dim AlbumFilePath As String
        Dim FileNameWk As String

        'プレビューしても表示できない画像ファイルかのチェック => 拡張子で判定
        Select Case cAlbum1.GetKAKUTYOSI(strFileName)
            ' When the extension check yields .HEIC or .HEIF, the name is compared as its base
            ' name plus ".jpg", so "IMG_1.HEIC" is looked up as "IMG_1.jpg";
            ' GetFileNameWithoutExtension also drops any directory part.
            Case ".HEIC", ".HEIF"
                strFileName = System.IO.Path.GetFileNameWithoutExtension(strFileName) & ".jpg"
        End Select

        ' The caller's index is mapped through GetAlbumIndex, and every tempAlbum array below is
        ' read with the mapped value.
        Index = cAlbumMultiShow.GetAlbumIndex(Index)


        Try
            ' An empty folder path makes Substring throw, which the Catch turns into False.
            AlbumFilePath = cAlbumMultiShow.tempAlbumTempDataFolderPath(Index)

            ' A trailing separator is added so that the folder path and an entry name can be
            ' joined by plain concatenation.
            If AlbumFilePath.Substring(AlbumFilePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                AlbumFilePath = AlbumFilePath & cPublicVar.m_strPathSeparatorChar
            End If

            'ファイルが存在する場合、ファイル作成日付を取得(ファイル名をキーに)
            If My.Computer.FileSystem.FileExists(cDrawPicture.mstrPath & strFileName) Then
                ' If the folder file does not exist, PicDate keeps its default Date value and is
                ' compared as such.
                PicDate = File.GetLastWriteTime(cDrawPicture.mstrPath & strFileName)
            End If
            ' Entries are read from index 1 up to the count GetTotalKosu gives for the album's
            ' total page number.
            For i = 1 To cPageAttribute.GetTotalKosu(cAlbumMultiShow.tempAlbumTotalpageNum(Index))

                'アルバム内の当該ページの画像ファイル名を取得
                FileNameWk = cAlbumMultiShow.tempAlbumPicArray(Index)(i)
                ' Empty entries are skipped; an entry shorter than five characters makes
                ' Substring(5) throw, and the Catch then ends the whole search with False.
                If FileNameWk <> String.Empty Then
                    'ファイル名をキーに判定
                    If FileNameWk.Substring(5).ToLower() = strFileName.ToLower() Then

                        ' Entries carry five leading characters before the file name, so
                        ' "ABCDEphoto.jpg" matches "Photo.JPG" after the prefix is skipped and
                        ' both sides are lowercased; the album copy itself is stored under the
                        ' full entry name.
                        If My.Computer.FileSystem.FileExists(AlbumFilePath & FileNameWk) Then

                            'アルバム内の当該ページの画像ファイル更新日付を取得
                            PicAlbumDate = File.GetLastWriteTime(AlbumFilePath & FileNameWk)

                            '画像ファイル更新日付が等しかった場合、既にアルバム内に存在している
                            If PicDate = PicAlbumDate Then
                                ' A name match with a different timestamp does not end the search;
                                ' later entries are still checked.
                                Return True
                            End If
                        End If
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        Finally
        End Try

    End Function


#End Region

#Region "サムネイル追加されたファイルに関する処理"
    '
    Public Sub DeleteThumbAddedFile(ByVal strPicFileName As String)

        ' Clears the ThumbAdded flag of the folder thumbnail whose file matches strPicFileName, an
        ' album temp-folder name carrying the same five-character prefix used in
        ' IsAlbumIncludeFile, when both date and size match.
        Dim PicDate As Date, PicAlbumDate As Date
        Dim PicSize As Single, PicAlbumSize As Single
        Dim PicPath As String
        Dim PicIndex As Integer
        ' The folder offset is read once, so every index computed in the loop uses the same value.
        Dim intFolderKenWk As Integer = intFolderKen
        Dim k As Integer

        ' There is no Try here, so a name with fewer than five characters raises from Substring(5)
        ' to the caller.
        If strPicFileName = String.Empty Then Exit Sub

        '画像ファイルパス取得
        PicPath = cPublicVar.m_AlbumTempDataFolderPath
        ' Same separator rule as in IsAlbumIncludeFile, applied to the album temp data folder.
        If PicPath.Substring(PicPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            PicPath = PicPath & cPublicVar.m_strPathSeparatorChar
        End If

        ' Walks the selected folder's file names from 1 up to the bound cDrawPicture.GetUbound
        ' returns for strMyFile; the comparison is lowercased on both sides.
        For k = 1 To cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0)

            '要求されたファイル名
            '選択フォルダの一ファイル名
            '*.PNGの大小の問題を回避
            If strPicFileName.Substring(5).ToLower() = cDrawPicture.strMyFile(k).ToLower() Then

                'ファイルが存在する場合、ファイル作成日付、サイズを取得(ファイル名をキーに)
                If My.Computer.FileSystem.FileExists(cDrawPicture.mstrPath & cDrawPicture.strMyFile(k)) Then
                    ' Date and size are read only when the folder file exists; otherwise the
                    ' values from declaration or from an earlier iteration remain.
                    PicDate = File.GetLastWriteTime(cDrawPicture.mstrPath & cDrawPicture.strMyFile(k))
                    With New System.IO.FileInfo(cDrawPicture.mstrPath & cDrawPicture.strMyFile(k))
                        PicSize = .Length
                    End With
                End If

                ' The album copy is looked up under the full prefixed name in the temp folder.
                If My.Computer.FileSystem.FileExists(PicPath & strPicFileName) Then

                    'アルバム内の当該ページの画像ファイル更新日付を取得
                    PicAlbumDate = File.GetLastWriteTime(PicPath & strPicFileName)
                    With New System.IO.FileInfo(PicPath & strPicFileName)
                        PicAlbumSize = .Length
                    End With
                End If


                '画像ファイル更新日付が等しかった場合、既にアルバム内に存在している
                If PicDate = PicAlbumDate And PicSize = PicAlbumSize Then
                    ' The 1-based loop position is shifted by the folder offset, so k = 3 with
                    ' intFolderKen = 11 reads element 13 of the mapping array for the current
                    ' mode.
                    If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                        PicIndex = m_ShAA1TakenByFolders(k + intFolderKenWk - 1)
                    Else
                        PicIndex = m_ShAA1TakenByList(k + intFolderKenWk - 1)
                    End If
                    ' An image index past the end of ThumbAdded ends the method without changing
                    ' any flag.
                    If cDrawPicture.GetUbound(ThumbAdded, 0) < PicIndex Then Exit Sub
                    ThumbAdded(PicIndex) = False
                    ' Only the first matching file is handled; the loop ends here.
                    Exit Sub
                End If
            End If
        Next
    End Sub

    '
    Public Sub SetThumbAdded()

        ' Sets ThumbAdded to True for every currently selected picture, then repaints the
        ' thumbnail panel.
        Dim i As Integer
        Dim mArray() As Integer
        Dim PicIndex As Integer
        Dim FolderPath As String
        Dim intFolderKenWk As Integer = intFolderKen


        ' The mapping array is chosen by mode in the same way as in DeleteThumbAddedFile, so both
        ' methods resolve the same image indexes.
        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            mArray = m_ShAA1TakenByFolders
        Else
            mArray = m_ShAA1TakenByList
        End If
        ' With no mapping array for the current mode, nothing is marked and no repaint happens.
        If mArray Is Nothing Then Exit Sub
        FolderPath = cDrawPicture.GetPathFromPIDL(m_Csh1.PIDL)

        'フォルダがWPDかチェック
        If mWPD.IsWPD(m_Csh1.Path) = False Then


            ' For a non-WPD folder the path is recomputed and compared with cDrawPicture.mstrPath
            ' below; for a WPD folder this comparison is skipped entirely.
            FolderPath = cDrawPicture.GetPathFromPIDL(m_Csh1.PIDL)
            ' The separator is appended only when the directory exists, so a path that does not
            ' exist is compared exactly as returned.
            If cAlbum1.DirectoryExists(FolderPath) Then
                If FolderPath.Substring(FolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                    FolderPath = FolderPath & cPublicVar.m_strPathSeparatorChar
                End If
            End If
            '選択されたフォルダのパスがサムネイル一覧欄のフォルダパスと異なった場合
            If FolderPath.ToLower <> cDrawPicture.mstrPath.ToLower Then Exit Sub
        End If

        ' Each selected position in PicNumStorage(1..m_SelectedTotalNum) is offset by intFolderKen
        ' itself, whereas DeleteThumbAddedFile adds intFolderKen - 1 to its loop counter; for
        ' example, PicNumStorage(1) = 4 with intFolderKen = 10 reads mArray(14).
        If cPublicVar.m_SelectedTotalNum > 0 Then

            For i = 1 To cPublicVar.m_SelectedTotalNum

                '該当ファイルを検索

                '画像インデックスを取得
                PicIndex = mArray(cPublicVar.PicNumStorage(i) + intFolderKenWk)
                ' Out-of-range indexes are skipped, and the remaining selections are still
                ' processed.
                If cDrawPicture.GetUbound(ThumbAdded, 0) < PicIndex Then Continue For
                ThumbAdded(PicIndex) = True

            Next i

        End If

        ' The repaint makes the changed ThumbAdded flags visible.
        PicPanel.Refresh()

    End Sub

#End Region

#Region "サイズ伸縮ボタンに関する処理"

    ''' <summary>
    ''' Does nothing while the album layout is drawing or when no thumbnails are listed; otherwise
    ''' it deselects the thumbnails and refreshes the status bar.
    ''' </summary>
    Private Sub btnAllReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If intTotalKen = 0 Then Exit Sub
        ThumbNailPictFolderDeselect()

        'ステータスバーの更新
        StatusStripRefresh(StatusStrip1)

    End Sub

    ''' <summary>
    ''' Reloads the current thumbnail view, or the recycle-bin view, with m_FlagFolderSelectedByCode
    ''' held at the caller's value during the reload.
    ''' </summary>
    Public Sub ThumbNailRefreshEx(ByVal tmpFlagFolderSelectedByCode As Boolean)


        ' The flag is set before the reload and cleared at the end of the reload, so it holds only
        ' for the calls in between.
        cDrawPicture.m_FlagFolderSelectedByCode = tmpFlagFolderSelectedByCode

        PicPanel.Refresh()

        ' In recycle-bin mode, the search runs before the show, both with the current PIDLs.
        If cPublicVar.m_FlagRecycleBin = False Then
            ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, False)
        Else
            '検索処理の場合
            RecycleBinFileSearch(m_Csh1.PIDL, m_Csh1.relPIDL)
            RecycleBinShow(m_Csh1.PIDL, m_Csh1.relPIDL)

        End If

        cDrawPicture.m_FlagFolderSelectedByCode = False

        ' Clears the shown flag of whichever view, folder or list, is not the active mode.
        If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
            FlagListThumbNailShown = False
        Else
            FlagFolderThumbNailShown = False
        End If

        ' The file count is refreshed after the reload, from the tree's current path and selected
        ' node.
        SetPicFileNumInFolder(cPublicVar.m_Tree1NodePath, Tv1.SelectedNode)

    End Sub
    Private Sub btnThumbNailRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Call ThumbNailRefreshEx(True)


    End Sub
    ''' <summary>
    ''' Ignored when there are no thumbnails, during print preview, or while the thumbnail area is
    ''' minimized.
    ''' </summary>
    Private Sub btnSmaller_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If intTotalKen < 1 Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If FlagThumbNailMinimized = True Then Exit Sub

        ' With StepUDValue = 10 and UDValue = 10, the value becomes 0: Smaller is disabled, Bigger
        ' is enabled and enLargement(0) runs. With UDValue = 5 it would become -5, be clamped to 0
        ' and return before enLargement is called.
        UDValue = UDValue - StepUDValue

        '最小サイズ
        If UDValue < 0 Then
            UDValue = 0
            btnSmaller.Enabled = False
            mnuSmaller.Enabled = False
            Exit Sub
        End If

        If UDValue = 0 Then
            btnSmaller.Enabled = False
            mnuSmaller.Enabled = False

        End If
        btnBigger.Enabled = True
        mnuBigger.Enabled = True

        enLargement(UDValue)

    End Sub

    ''' <summary>
    ''' Same guards as btnSmaller_Click, mirrored for enlarging.
    ''' </summary>
    Private Sub btnLarger_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If intTotalKen < 1 Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If FlagThumbNailMinimized = True Then Exit Sub

        ' The upper limit is MaxStep * StepUDValue; with MaxStep = 5 and a step of 10, reaching 50
        ' disables Bigger, while overshooting past 50 clamps the value and returns without calling
        ' enLargement.
        UDValue = UDValue + StepUDValue

        ''最大サイズ
        If UDValue > MaxStep * StepUDValue Then
            UDValue = MaxStep * StepUDValue
            btnBigger.Enabled = False
            mnuBigger.Enabled = False
            Exit Sub
        End If

        If UDValue = MaxStep * StepUDValue Then
            btnBigger.Enabled = False
            mnuBigger.Enabled = False
        End If
        btnSmaller.Enabled = True
        mnuSmaller.Enabled = True

        enLargement(UDValue)

    End Sub

#End Region

#Region "ページバックパネル関連の処理"
    '
    Private Sub PageBackPanel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PageBackPanel.MouseDown
        '
        '       '初期化が終了していない場合
        If FlagFormShown = False Then Exit Sub
        ' Any exception from the color panel, toolbar or focus calls is swallowed.
        Try

            PanelColorVisibleFalse()
            ToolBar3_Enabled_False()


            '基本はLのPicPanelにフォーカスを移しておく（CtlKeyに対応するため）
            '　2010/01/16現在、VistedraggableControlerでは最小化ボタンの状態変化が効かないため
            ' VsitedraggableControlerのCtlKey.Downイベントでサムネイルの範囲選択を起動するため
            'フォーカス移動は必須
            PagePanelSelect()

        Catch ex As Exception
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Gives focus to the left page panel when it is visible, otherwise to the right one; nothing
    ''' is selected when PagePanel(0) is Nothing, even if PagePanel(1) exists.
    ''' </summary>
    Private Sub PagePanelSelect()
        'フォーカス移動用
        Try
            If PagePanel(0) Is Nothing = False Then
                If PagePanel(0).Visible = True Then
                    PagePanel(0).Select()
                Else
                    If PagePanel(1) Is Nothing = False Then
                        PagePanel(1).Select()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    '
    Private Sub PageBackPanel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PageBackPanel.MouseMove
        '
        If FlagFormShown = False Then Exit Sub

        ' In the two double-page layouts both page cursors are reset to Default; PagePanel(1) is
        ' touched only when PagePanel(0) exists.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Or _
            cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            If PagePanel(0) Is Nothing = False Then
                PagePanel(0).Cursor = System.Windows.Forms.Cursors.Default
                If PagePanel(1) Is Nothing = False Then
                    PagePanel(1).Cursor = System.Windows.Forms.Cursors.Default
                End If
            End If
        End If

        ' m_MouseOnTabIndex is set to -1 on every move over the back panel once the form is shown.
        cAlbumMultiShow.m_MouseOnTabIndex = -1

    End Sub
    ''' <summary>
    ''' Painting is skipped while either FlagPaint or FlagPageBackPanelPaint is set, and any drawing
    ''' exception is ignored.
    ''' </summary>
    Private Sub PageBackPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PageBackPanel.Paint
        '
        If FlagPaint = True Then Exit Sub
        If FlagPageBackPanelPaint = True Then Exit Sub

        Try

            Dim PageShownFlag As Boolean = False

            If PagePanel(0) Is Nothing = False Then
                If PagePanel(0).Visible = True Then PageShownFlag = True
            End If
            If PagePanel(1) Is Nothing = False Then
                If PagePanel(1).Visible = True Then PageShownFlag = True
            End If

            ' Only in DoublePage layout with a visible page: left page number 0 draws the
            ' pre-page, and a left page number equal to m_TotalpageNum draws the end page.
            If PageShownFlag = True Then
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    If cPublicVar.m_PageNumL = 0 Then
                        cAlbum1.DrawPrePage(e.Graphics)
                    ElseIf cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                        cAlbum1.DrawEndPage(e.Graphics)
                    End If
                End If
            End If

            ' The selected-picture line is redrawn only when the picture was added on the page
            ' currently shown on the left.
            If cPublicVar.m_FlagPicSelected = True And cPublicVar.m_PageNumL = cPublicVar.m_PicAddPageNum Then
                cAlbum1.PicSelectedLine(cPublicVar.m_PicAddIndex)
            End If

        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "ツールバーのボタンとメニューに関する処理"
    'ツールバーの有効・無効化
    Public Sub MenuCommandEnableChange(ByVal blnWk As Boolean)
        '
        新規作成ToolStripButton1.Enabled = blnWk
        開くToolStripButton1.Enabled = blnWk
        上書き保存ToolStripButton1.Enabled = blnWk
        印刷プレビューToolStripButton1.Enabled = blnWk
        印刷ToolStripButton1.Enabled = blnWk
        ' The toolbar is refreshed right after its buttons change; the album menu items below
        ' follow the same flag.
        ToolStrip1.Refresh()

        mnuNewAlbum0新規アルバムを作成.Enabled = blnWk
        mnuNewAlbum1アルバムを開く.Enabled = blnWk
        mnuNewAlbum2アルバムを上書き保存.Enabled = blnWk
        mnuNewAlbum3アルバムを名前を付けて保存.Enabled = blnWk
        mnuNewAlbum5アルバムを印刷プレビュー.Enabled = blnWk
        mnuNewAlbum6アルバムを印刷.Enabled = blnWk
        mnuNewAlbum7アルバムをExcel保存.Enabled = blnWk


    End Sub
    ''' <summary>
    ''' Applies the current cPublicVar.m_FlagMode to the mode buttons and menu items.
    ''' </summary>
    Public Sub SetToolBar1FlagMode()
        SetToolbar1FlagModeChecked(cPublicVar.m_FlagMode)
    End Sub
    ''' <summary>
    ''' Every mode button and menu item is unchecked first, so at most one pair ends up checked; a
    ''' mode not listed in the Select leaves all of them unchecked.
    ''' </summary>
    Private Sub SetToolbar1FlagModeChecked(ByVal FlagMode As cPublicVar.AlbumModeSelection)
        '

        'ボタン
        サムネイル主体モードToolStripButton1.CheckState = System.Windows.Forms.CheckState.Unchecked
        フォルダ欄とサムネイル欄のみ表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Unchecked
        フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Unchecked
        標準モードToolStripButton1.CheckState = System.Windows.Forms.CheckState.Unchecked
        アルバム欄全表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Unchecked
        アルバム主体モードToolStripButton1.CheckState = System.Windows.Forms.CheckState.Unchecked
        アルバム欄分割表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Unchecked

        'メニュー
        画面モード1ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        画面モード2ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        画面モード3ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        画面モード4ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        画面モード5ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        画面モード6ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked
        画面モード7ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Unchecked

        ' mnuThumbnail follows the minimized state, except that OnlyAlbumMode below disables it
        ' again.
        If FlagThumbNailMinimized = False Then
            mnuThumbnail.Enabled = True
        Else
            mnuThumbnail.Enabled = False
        End If


        ' Menu numbering differs from the button order: ThumbnailMode→1, StandardMode→2,
        ' AlbumMode→3, FolderThumbnailUpDownMode→4, ViewerMode→5, OnlyAlbumMode→6,
        ' AlbumSplitMode→7.
        Select Case FlagMode
            Case cPublicVar.AlbumModeSelection.ThumbnailMode
                サムネイル主体モードToolStripButton1.CheckState = System.Windows.Forms.CheckState.Checked
                画面モード1ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
            Case cPublicVar.AlbumModeSelection.ViewerMode
                フォルダ欄とサムネイル欄のみ表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Checked
                画面モード5ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
            Case cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode
                フォルダ欄とサムネイル欄を上下に表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Checked
                画面モード4ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
            Case cPublicVar.AlbumModeSelection.StandardMode
                標準モードToolStripButton1.CheckState = System.Windows.Forms.CheckState.Checked
                画面モード2ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
            Case cPublicVar.AlbumModeSelection.AlbumMode
                アルバム主体モードToolStripButton1.CheckState = System.Windows.Forms.CheckState.Checked
                画面モード3ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
            Case cPublicVar.AlbumModeSelection.OnlyAlbumMode
                アルバム欄全表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Checked
                画面モード6ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
                mnuThumbnail.Enabled = False    'OnlyAlbumModeはイリーガル
            Case cPublicVar.AlbumModeSelection.AlbumSplitMode
                アルバム欄分割表示ToolStripButton1.CheckState = System.Windows.Forms.CheckState.Checked
                画面モード7ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        End Select

        ' Both strips are refreshed so that the new check states are drawn.
        MenuStrip1.Refresh()
        ToolStrip1.Refresh()

    End Sub

#End Region

#Region "ヘッダコントロールの処理"

    '------------------------------------------------------------------------------
    ' 関数名：　ヘッダーコントロール作成
    '------------------------------------------------------------------------------
    Public Sub CreateHeader(ByVal i As Integer)

        ' An existing box in slot i is disposed first, so its handlers are detached before the new
        ' box replaces it; TextHeader is not resized here, so i must already be within its bounds,
        ' and PagePanel(i) must exist.
        If i <= cDrawPicture.GetUbound(TextHeader, 0) Then
            If TextHeader(i) Is Nothing = False Then
                '既に作成されている場合
                DisposeHeader(i)
            End If
        End If
        TextHeader(i) = New RichTextBoxEx
        With TextHeader(i)
            .Visible = False
            ' The handlers read the slot number back from Tag.
            .Tag = i
            .ScrollBars = RichTextBoxScrollBars.None
            .BackColor = Color.White
            .BorderStyle = BorderStyle.None
            .Multiline = True
            PagePanel(i).Controls.Add(TextHeader(i))
            .BringToFront()
            ' The box is hidden on creation and parented to page panel i, with these handlers
            ' attached.
            AddHandler .Click, AddressOf TextHeader_Click
            AddHandler .MouseDown, AddressOf TextHeader_MouseDown
            AddHandler .MouseMove, AddressOf TextHeader_MouseMove
            AddHandler .MouseUp, AddressOf TextHeader_MouseUp
            AddHandler .TextChanged, AddressOf TextHeader_TextChanged
            AddHandler .GotFocus, AddressOf TextHeader_GotFocus
            AddHandler .LostFocus, AddressOf TextHeader_LostFocus
            AddHandler .DragDrop, AddressOf TextHeader_DragDrop
            AddHandler .DragEnter, AddressOf TextHeader_DragEnter
            AddHandler .Enter, AddressOf TextHeader_Enter
            AddHandler .Leave, AddressOf TextHeader_Leave
            AddHandler .KeyDown, AddressOf TextHeader_KeyDown
            AddHandler .KeyUp, AddressOf TextHeader_KeyUp
            AddHandler .DrawTextBoxLine, AddressOf TextHeader_DrawTextBoxLine

        End With
    End Sub
    ''' <summary>
    ''' No-op for an empty slot; otherwise it detaches the listed handlers, disposes the box and
    ''' clears the slot, with no bounds check on i.
    ''' </summary>
    Public Sub DisposeHeader(ByVal i As Integer)
        If TextHeader(i) Is Nothing Then Exit Sub
        With TextHeader(i)
            RemoveHandler .MouseDown, AddressOf TextHeader_MouseDown
            RemoveHandler .MouseMove, AddressOf TextHeader_MouseMove
            RemoveHandler .MouseUp, AddressOf TextHeader_MouseUp
            RemoveHandler .TextChanged, AddressOf TextHeader_TextChanged
            RemoveHandler .GotFocus, AddressOf TextHeader_GotFocus
            RemoveHandler .LostFocus, AddressOf TextHeader_LostFocus
            RemoveHandler .DragDrop, AddressOf TextHeader_DragDrop
            RemoveHandler .DragEnter, AddressOf TextHeader_DragEnter
            RemoveHandler .Enter, AddressOf TextHeader_Enter
            RemoveHandler .Leave, AddressOf TextHeader_Leave
            RemoveHandler .KeyDown, AddressOf TextHeader_KeyDown
            RemoveHandler .KeyUp, AddressOf TextHeader_KeyUp
            RemoveHandler .DrawTextBoxLine, AddressOf TextHeader_DrawTextBoxLine
            .Dispose()

        End With

        TextHeader(i) = Nothing


    End Sub
    Private Sub TextHeader_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub TextHeader_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub TextHeader_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)


        ' m_FlagKeyDown stays True from key down until the matching KeyUp clears it.
        mAlbumReDoUnDoDef.m_FlagKeyDown = True
        Select Case e.KeyCode
            ' Enter is passed to cAlbumSizeChange.TextHeaderEnterKey with the sending box.
            Case Keys.Enter
                '改行キー(Enter)が押された場合
                cAlbumSizeChange.TextHeaderEnterKey(sender)
                Exit Sub
        End Select

    End Sub
    Private Sub TextHeader_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim intKeyCode As System.Windows.Forms.Keys
        Dim index As Integer

        intKeyCode = e.KeyCode
        index = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ' The key-down flag is cleared before the IME check, so it is reset even while composition
        ' is unfinished.
        mAlbumReDoUnDoDef.m_FlagKeyDown = False

        If CType(sender, RichTextBoxEx).FlagIMECompleted = False Then Exit Sub

        Select Case intKeyCode
            ' Only arrow keys, after IME composition is complete, re-sync the selection format for
            ' this header.
            Case Keys.Up, Keys.Down, Keys.Right, Keys.Left
                '書式セット
                SetTextHeaderSel(index)
                cAlbum1.SetAllCtrlFormatChangeOrNot(CType(sender, RichTextBoxEx))
        End Select

    End Sub
    '
    Private Sub TextHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '
        Dim index As Integer = CInt(CType(sender, RichTextBoxEx).Tag)
        ' The slot number comes from Tag, as set in CreateHeader.
        TextHeaderGotFocus(index)
    End Sub
    '
    Private Sub TextHeader_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '

        Dim Button As System.Windows.Forms.MouseButtons = e.Button
        Dim i As Integer
        Dim intPageNum As Integer

        ' The slot number also serves as the page offset: slot 0 is the left page and slot 1 is
        ' the one after it.
        i = CType(CType(sender, RichTextBoxEx).Tag, Integer)

        ' The color panel is hidden before the guards, so it closes even when the click is
        ' otherwise ignored.
        PanelColorVisibleFalse()

        ' The click is ignored while drawing, during print preview, or while an album save or open
        ' is in progress.
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub    '印刷プレビュー中
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        ResetCtrlBackColor()

        SetSelectionLength(sender)

        cAlbum1.ReSetAlbumSelectedFlag()

        ' Marks the header as the current text target, both globally and in emTempPHFTCSelect, and
        ' resets the font-setting state.
        cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader
        emTempPHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None

        cPublicVar.m_FlagHeaderSelectedIndex = i

        ' Focus flags switch to the header.
        FlagMamezuGetFocus = False
        FlagHGetFocus = True

        cAlbum2.m_SelectedEnd = 0

        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        Call MenuEnableFalse()

        ' In double layouts, the selected page becomes the left page number for slot 0 and that
        ' number plus one for slot 1, and page attributes and page menus are updated.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then

            cPublicVar.m_FlagPageSelected = True
            If i = 0 Then
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
            Else
                cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1
            End If

            Call cAlbum1.SetPageAttribute(Me)
            MenuEnablePageHandle()

        End If

        ' For example, a left page number of 4 with slot 1 gives page 5, which is used for the
        ' logo and previous-header checks.
        intPageNum = cPublicVar.m_PageNumL + i

        cAlbum1.PagePanelRefresh()

        Call CType(sender, RichTextBoxEx).Refresh()

        ' m_SelectedEnd receives the selection length rather than an end position, and the same
        ' value becomes m_HFTCSelLength.
        With TextHeader(i)
            cAlbum2.m_SelectedStart = .SelectionStart
            cAlbum2.m_SelectedEnd = .SelectionLength
        End With
        cPublicVar.m_HFTCSelLength = cAlbum2.m_SelectedEnd

        ' A right click prepares the header context menu: its texts, logo items, group checks and
        ' the enabled state of each edit item.
        If Button = Windows.Forms.MouseButtons.Right Then
            '右クリックの場合
            With TextHeader(i)
                .Select()
                FlagHeaderMouseDown = False
                mnuOptimizeHF.Text = "ヘッダ高を自動調整する"
                mnuInputGroupName.Text = "グループ名をヘッダ欄に入力"

                mnuHFContentsEdit(0).Text = "前頁のヘッダ情報を入力"
                mnuHFContentsEdit(1).Text = "現頁のヘッダ情報を全頁に入力"
                mnuAllHFSelect.Text = "すべて選択(全ヘッダ欄)"
                mnuHeaderFooterEdit.Text = "ヘッダ情報の入力/編集画面"

                ' With a selection, the format item reads as partial formatting.
                If cPublicVar.m_HFTCSelLength = 0 Then
                    mnuHFContentsEdit(2).Text = "書式設定"
                Else
                    mnuHFContentsEdit(2).Text = "部分書式設定"
                End If

                ' The logo label depends on the page's logo flag and on whether the header logo
                ' file exists.
                If cPageAttribute.GetHeaderLogoFlagShow(intPageNum) = True And My.Computer.FileSystem.FileExists(cAlbum1.GetHeaderFooterLogoFilePath(cPublicVar.EnumPHFTC.mm_TextHeader)) Then
                    mnuLogoShowChange.Text = "ロゴマークの非表示"
                Else
                    mnuLogoShowChange.Text = "ロゴマークの表示"
                End If

                ' Logo save needs a nonzero header logo bitmap handle and the logo shown on
                ' m_SelectedPageNum, which this handler updates only in double layouts.
                If cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap <> 0 And cPageAttribute.GetHeaderLogoFlagShow(cPublicVar.m_SelectedPageNum) = True Then
                    mnuLogoSave.Enabled = True
                Else
                    mnuLogoSave.Enabled = False
                End If

                ' Groups 0 to 5 are unchecked, then the one at m_RegWordTabHF, used directly as
                ' the index, is checked.
                mnuHFGroupe(0).Checked = False
                mnuHFGroupe(1).Checked = False
                mnuHFGroupe(2).Checked = False
                mnuHFGroupe(3).Checked = False
                mnuHFGroupe(4).Checked = False
                mnuHFGroupe(5).Checked = False
                mnuHFGroupe(cPublicVar.m_RegWordTabHF).Checked = True

                'ヘッダガｶﾗである場合は、メニュー項目を殺す
                If .Text = String.Empty Then
                    ' Empty header text disables items 1, 3, 4 and 6.
                    mnuHFContentsEdit(3).Enabled = False
                    mnuHFContentsEdit(4).Enabled = False
                    mnuHFContentsEdit(6).Enabled = False
                    mnuHFContentsEdit(1).Enabled = False
                Else
                    mnuHFContentsEdit(3).Enabled = True
                    mnuHFContentsEdit(4).Enabled = True
                    mnuHFContentsEdit(6).Enabled = True
                    mnuHFContentsEdit(1).Enabled = True
                End If

                ' Paste, item 5, follows whether the clipboard holds text.
                If My.Computer.Clipboard.ContainsText Then
                    mnuHFContentsEdit(5).Enabled = True
                Else
                    mnuHFContentsEdit(5).Enabled = False
                End If

                ' Item 0, which copies the previous page's header, is disabled on page 1 or when
                ' HeaderArray holds no text for the previous page.
                If intPageNum = 1 Then
                    mnuHFContentsEdit(0).Enabled = False
                ElseIf cPublicVar.HeaderArray(intPageNum - 1) = String.Empty Then
                    mnuHFContentsEdit(0).Enabled = False
                Else
                    mnuHFContentsEdit(0).Enabled = True
                End If

                ' This runs after the empty-text check, so items 3, 4 and 6 end with the
                ' selection-based state set here, and only item 1 keeps the empty-text result.
                If .SelectedText = String.Empty Then
                    mnuHFContentsEdit(3).Enabled = False
                    mnuHFContentsEdit(4).Enabled = False
                    mnuHFContentsEdit(6).Enabled = False
                    mnuHFContentsEdit(8).Enabled = False
                Else
                    mnuHFContentsEdit(3).Enabled = True
                    mnuHFContentsEdit(4).Enabled = True
                    mnuHFContentsEdit(6).Enabled = True
                    mnuHFContentsEdit(8).Enabled = True
                End If

                cAlbum2.RegWordMenuGroupLimit(Me, cPublicVar.TextBoxType.HeaderType)

                cAlbum2.SetmnuHFRegWord()

                ' The context menu is attached on each right click, and the selection saved at
                ' mouse down is restored after the earlier Select call.
                TextHeader(i).ContextMenuStrip = mnuHeaderFooter
                .SelectionStart = cAlbum2.m_SelectedStart
                .SelectionLength = cAlbum2.m_SelectedEnd
                .Select()
            End With


        ElseIf Button = Windows.Forms.MouseButtons.Left Then
            ' FlagHeaderMouseDown is True only for a left-button press.
            FlagHeaderMouseDown = True
        Else
            FlagHeaderMouseDown = False
        End If

        ' Redo/undo state is updated at the end of every mouse down that passes the guards.
        mAlbumReDoUnDoDef.ReDoUnDoSet()

    End Sub

    '
    Private Sub TextHeader_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    '
    Private Sub TextHeader_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '

        Dim index As Integer

        ' After the mouse is released, the selection format is re-synced for this slot, as in the
        ' arrow-key path of KeyUp.
        index = CType(CType(sender, RichTextBoxEx).Tag, Integer)
        SetTextHeaderSel(index)

        cAlbum1.SetAllCtrlFormatChangeOrNot(sender)

    End Sub

#End Region

End Class
End Namespace
