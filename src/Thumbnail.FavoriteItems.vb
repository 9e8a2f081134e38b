' Cleans up the thumbnail view after items are dragged out of it, keeps the drop folder's image
' count in its tree node current, and handles clicks, double-clicks and mouse events on the two
' favorite-folder lists. Both drag-drop routines remove moved entries from the shared counters
' intFolderKen, intFileKen and intTotalKen, from strMyFile and from the Q or L index arrays, where
' folder slots come first and file slots follow from offset intFolderKen. They then re-layout,
' repaint and refresh the drop node. The favorite handlers either navigate a tree to a listed
' folder or, when the folder is not found on disk, open the registration dialog and insert or
' replace a list row. MouseDown, MouseUp, ItemSelectionChanged and Timer2 pass the selection
' indices and the right-button flag between them to suppress or restore selection.
Option Explicit On

Imports System.Runtime.InteropServices
Imports CustomTabControl
Imports System.IO
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Threading

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used as the cap on the number of favorite rows: registration stops once a list holds 20
    ''' items, matching the count in the warning message.
    ''' </summary>
    Private Const IconColWidth As Integer = 20

    'ドラッグアンドドロップによるサムネイル一覧上のファイル、フォルダーの移動の後処理
    Private Sub ThumbnailCompleteDragDrop(ByVal TargetDirPath As String, ByVal dropNode As System.Windows.Forms.TreeNode)

        '一覧ではなく、一覧の中のアイテムの操作
        On Error Resume Next
        ' intMax holds the folder count, which is also the offset of the first file slot in Q;
        ' intS is the Q value for a moved file and is used to index ThumbBitmap.
        Dim intIn, intIn2, intS, intP, intPos, intMax As Integer
        Dim blnFlgGazou As Boolean

        Dim intSelectedPicNum As Integer

        ' Captured before the deselect call below, so the number of moved items survives whatever
        ' that call does to the selection state.
        intSelectedPicNum = m_SelectedTotalNum

        'サムネイル選択の全解除
        ThumbNailPictFolderDeselect()

        ' Slots 0..intMax-1 of Q are folders; a dragged index below intMax therefore means a
        ' folder was moved rather than a picture.
        intMax = intFolderKen

        If ThumbNailArcIndex <= intMax - 1 Then
            '移動したのはフォルダ

            intIn = ThumbNailArcIndex
            ' The folder's thumbnail is a GDI handle, so it is released with DeleteObject before
            ' the slot is cleared to avoid leaking the handle.
            If ThumbBitmap(intIn) <> Nothing Then
                DeleteObject(ThumbBitmap(intIn))
                ThumbBitmap(intIn) = Nothing
            End If
            ThumbFileName(intIn) = String.Empty

            ' Shifts every later entry down one place over the old range. Example: intFolderKen=3,
            ' intTotalKen=10, ThumbNailArcIndex=1 copies Q(2..9) into Q(1..8), and the counts
            ' become 2 and 9.
            For intIn = ThumbNailArcIndex To intTotalKen - 2
                Q(intIn) = Q(intIn + 1)
            Next
            intFolderKen = intMax - 1
            intTotalKen = intTotalKen - 1
            ' With nothing left to show, the resize and thumbnail menus are disabled and the
            ' message panel is put in front of the empty view.
            If intTotalKen = 0 Then
                btnSmaller.Enabled = False
                mnuSmaller.Enabled = False

                btnBigger.Enabled = False
                mnuBigger.Enabled = False

                mnuThumbnail.Enabled = False
                'イメージがない場合は メッセージ１パネルとその上のパネルを前面に移動する
                PanelMessage1.Visible = True
                PanelMessage1.BringToFront()
                PanelMessage1.Refresh()

            End If
            ' Layout is recomputed from the new counts before the repaint, so the repaint uses the
            ' shortened index range.
            ArrangePanel(False, 0)
            ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
        Else
            '移動したのはマイピクチャ
            'すべて移動するとき
            If intSelectedPicNum < intFileKen Then
                blnFlgGazou = False

                ' PicNumStorage is read from 1 to the selected count and holds 0-based file
                ' positions, so the Q slot is position plus intMax; each moved picture's bitmap
                ' handle is freed here.
                For intIn = 1 To intSelectedPicNum
                    intP = cPublicVar.PicNumStorage(intIn)
                    intPos = intP + intMax
                    intS = Q(intPos)
                    If ThumbBitmap(intS) <> Nothing Then
                        DeleteObject(ThumbBitmap(intS))
                        ThumbBitmap(intS) = Nothing
                    End If
                Next

                ' strMyFileEx is 1-based like strMyFile, so file position p lives at index p+1;
                ' moved entries are blanked and the rest copied back in order.
                ReDim strMyFileEx(intFileKen)
                ReDim QEx(intFileKen)
                For intIn = 1 To intFileKen
                    strMyFileEx(intIn) = strMyFile(intIn)
                Next

                For intIn = 1 To intSelectedPicNum
                    intP = cPublicVar.PicNumStorage(intIn)
                    strMyFileEx(intP + 1) = String.Empty
                Next

                intIn = 1
                intIn2 = 1

                ' Compaction example: intFileKen=5 and positions {1,3} moved blanks strMyFileEx(2)
                ' and (4), and strMyFile(1..3) receives the old entries 1, 3 and 5.
                Do
                    If strMyFileEx(intIn) <> String.Empty Then
                        strMyFile(intIn2) = strMyFileEx(intIn)
                        intIn2 = intIn2 + 1
                    End If
                    intIn = intIn + 1
                Loop Until intIn >= intFileKen + 1

                ' The same compaction for the index array: file slots are copied out to 0-based
                ' QEx, moved positions are marked -1, and survivors are written back to Q starting
                ' at offset intMax.
                For intIn = 0 To intFileKen - 1
                    QEx(intIn) = Q(intIn + intMax)
                Next

                For intIn = 1 To intSelectedPicNum
                    intP = cPublicVar.PicNumStorage(intIn)
                    QEx(intP) = -1
                Next

                intIn = 0
                intIn2 = 0

                Do
                    If QEx(intIn) <> -1 Then
                        Q(intIn2 + intMax) = QEx(intIn)
                        intIn2 = intIn2 + 1
                    End If
                    intIn = intIn + 1
                Loop Until intIn >= intFileKen
                ' Counters are reduced only after both arrays are compacted, because the loops
                ' above still need the old intFileKen as their bound.
                intFileKen = intFileKen - intSelectedPicNum
                intTotalKen = intTotalKen - intSelectedPicNum

                ArrangePanel(False, 0)
                ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())

            Else

                ' Every picture moved, so only the bitmaps are released; the arrays need no
                ' compaction because intFileKen drops to zero and only the intMax folder slots
                ' remain counted.
                For intIn = 1 To intSelectedPicNum
                    intP = cPublicVar.PicNumStorage(intIn)
                    intPos = intP + intMax
                    intS = Q(intPos)
                    If ThumbBitmap(intS) <> Nothing Then
                        DeleteObject(ThumbBitmap(intS))
                        ThumbBitmap(intS) = Nothing
                    End If
                Next

                intFileKen = 0
                intTotalKen = intMax
                ArrangePanel(False, 0)
                ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
                ' Nothing remains at all: the message panel gets the button-face colour and the
                ' selection, resize and menu controls are disabled.
                If intTotalKen = 0 Then
                    'イメージがない場合は メッセージ１パネルとその上のパネルを前面に移動する
                    PanelMessage1.BackColor = SystemColors.ButtonFace
                    lblMessage1.BackColor = SystemColors.ButtonFace
                    'ＰａｎｅｌＭｅｓｓａｇｅ１のみ
                    PanelMessage1.Visible = True
                    PanelMessage1.BringToFront()
                    PanelMessage1.Refresh()

                    btnBreak.Visible = False

                    btnSmaller.Enabled = False
                    mnuSmaller.Enabled = False

                    btnBigger.Enabled = False
                    mnuBigger.Enabled = False

                    btnAllSelect.Enabled = False
                    btnGPSSelect.Enabled = False
                    btnAllReset.Enabled = False
                    mnuThumbnail.Enabled = False
                ElseIf intFileKen = 0 Then
                    mnuThumbnail.Enabled = False
                    サムネイル一覧印刷ToolStripButton1.Enabled = False
                    ControlSortEnableChange(False)

                    btnAllSelect.Enabled = False
                    btnAllReset.Enabled = False
                    btnGPSSelect.Enabled = False

                End If
            End If

            ' Only the picture branch recounts the drop folder; a moved folder does not change its
            ' tree node's picture count here.
            Call SetPicFileNumInFolder(TargetDirPath, dropNode)

        End If
        ' Both flags are cleared after any move so the folder and list thumbnail views are treated
        ' as not yet shown.
        FlagFolderThumbNailShown = False
        FlagListThumbNailShown = False
        StatusStripRefresh(StatusStrip1)

    End Sub

    'リストでのサムネイル移動の後処理
    Private Sub ListThumbnailCompleteDragDrop(ByVal TargetDirPath As String, ByVal dropNode As System.Windows.Forms.TreeNode)

        '一覧ではなく、一覧の中のアイテムの操作
        On Error Resume Next
        Dim intIn, intIn2, intS, intP, intPos, intMax As Integer
        Dim intSelectedPicNum As Integer
        Dim intQTemp() As Integer
        Dim itemDragDrop() As ListViewItem

        intSelectedPicNum = m_SelectedTotalNum

        'サムネイル選択の全解除
        ThumbNailPictFolderDeselect()

        intMax = intFolderKen

        ' List-view counterpart of the routine above: same folder/picture split and compaction,
        ' but on L, without bitmap handles to free.
        If ThumbNailArcIndex <= intMax - 1 Then
            '移動したのはフォルダ
            intIn = ThumbNailArcIndex
            ThumbFileName(intIn) = String.Empty

            For intIn = ThumbNailArcIndex To intTotalKen - 2
                L(intIn) = L(intIn + 1)
            Next
            intFolderKen = intMax - 1
            intTotalKen = intTotalKen - 1
            If intTotalKen = 0 Then
                mnuThumbnail.Enabled = False
                'イメージがない場合は メッセージ１パネルとその上のパネルを前面に移動する
                PanelMessage1.BackColor = Color.White
                lblMessage1.BackColor = Color.White
                'ＰａｎｅｌＭｅｓｓａｇｅ１のみ
                PanelMessage1.Visible = True
                PanelMessage1.BringToFront()
                PanelMessage1.Refresh()
            End If

            ArrangePanel(False, 0)
            ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())
        Else

            '移動したのはマイピクチャ
            'すべて移動するとき
            If intSelectedPicNum < intFileKen Then

                ' Moved pictures have their ThumbFileName entry cleared through the L slot,
                ' position plus intMax.
                For intIn = 1 To intSelectedPicNum
                    intP = cPublicVar.PicNumStorage(intIn)
                    intPos = intP + intMax
                    intS = L(intPos)
                    ThumbFileName(intS) = String.Empty
                Next

                ReDim strMyFileEx(intFileKen)
                ReDim intQTemp(intFileKen)
                For intIn = 1 To intFileKen
                    strMyFileEx(intIn) = strMyFile(intIn)
                Next
                For intIn = 1 To intSelectedPicNum
                    intP = cPublicVar.PicNumStorage(intIn)
                    strMyFileEx(intP + 1) = String.Empty
                Next

                ReDim itemDragDrop(m_SelectedTotalNum - 1)
                For intIn = 0 To intSelectedPicNum - 1
                    strMyFileEx(cPublicVar.PicNumStorage(intIn + 1) + 1) = String.Empty
                Next
                intIn = 1
                intIn2 = 1
                Do
                    If strMyFileEx(intIn) <> String.Empty Then
                        strMyFile(intIn2) = strMyFileEx(intIn)
                        intIn2 = intIn2 + 1
                    End If
                    intIn = intIn + 1
                Loop Until intIn >= intFileKen + 1

                ' intQTemp mirrors QEx above: file slots of L are copied out, moved positions set
                ' to -1, and survivors packed back from offset intMax.
                For intIn = 0 To intFileKen - 1
                    intQTemp(intIn) = L(intIn + intMax)
                Next
                For intIn = 1 To intSelectedPicNum
                    intP = cPublicVar.PicNumStorage(intIn)
                    intQTemp(intP) = -1
                Next

                intIn = 0
                intIn2 = 0
                Do
                    If intQTemp(intIn) <> -1 Then
                        L(intIn2 + intMax) = intQTemp(intIn)
                        intIn2 = intIn2 + 1
                    End If
                    intIn = intIn + 1
                Loop Until intIn >= intFileKen
                ' Counters shrink by the moved count only after the arrays are rebuilt with the
                ' old bound.
                intFileKen = intFileKen - intSelectedPicNum
                intTotalKen = intTotalKen - intSelectedPicNum
                ArrangePanel(False, 0)
                ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics())

            Else

                ' All pictures moved; only folders stay counted. Unlike the thumbnail version, the
                ' view is not re-laid out or repainted in this branch.
                intFileKen = 0
                intTotalKen = intMax
                If intTotalKen = 0 Then
                    'イメージがない場合は メッセージ１パネルとその上のパネルを前面に移動する
                    PanelMessage1.BackColor = Color.White
                    lblMessage1.BackColor = Color.White
                    'ＰａｎｅｌＭｅｓｓａｇｅ１のみ
                    PanelMessage1.Visible = True
                    PanelMessage1.BringToFront()
                    PanelMessage1.Refresh()

                    btnBreak.Visible = False

                    btnAllSelect.Enabled = False
                    btnGPSSelect.Enabled = False
                    btnAllReset.Enabled = False
                    mnuThumbnail.Enabled = False
                ElseIf intFileKen = 0 Then
                    mnuThumbnail.Enabled = False
                    サムネイル一覧印刷ToolStripButton1.Enabled = False
                    ControlSortEnableChange(False)

                    btnAllSelect.Enabled = False
                    btnAllReset.Enabled = False
                    btnGPSSelect.Enabled = False
                End If

            End If
            Call SetPicFileNumInFolder(TargetDirPath, dropNode)

        End If
        FlagFolderThumbNailShown = False
        FlagListThumbNailShown = False
        StatusStripRefresh(StatusStrip1)
    End Sub

    'フォルダ内画像ファイル数表示の値の設定
    Private Sub SetPicFileNumInFolder(ByVal TargetDirPath As String, ByVal dropNode As System.Windows.Forms.TreeNode)
        ' Returns before any cast of dropNode.Tag, so a missing node never reaches the cShItem
        ' conversions below.
        If dropNode Is Nothing Then Exit Sub

        'フォルダ内ファイル数非表示のとき終了
        If m_FlagShowPicNumOnOff = False Then Exit Sub

        Dim dirPicFile As String

        Dim blnResult As Boolean

        Dim dropphotoCount As Integer
        Try
            ' Local folders are validated first; an empty or missing path stores "-1" and clears
            ' the album flag. Folders for which mWPD.IsWPD is true skip these checks and are
            ' counted by PicFileNumSearch.
            If mWPD.IsWPD(CType(dropNode.Tag, cShItem).Path) = False Then
                If TargetDirPath = String.Empty Then
                    CType(dropNode.Tag, cShItem).PicNumInFolder = "-1"
                    CType(dropNode.Tag, cShItem).FlagAlbumDataFolder = False
                    Exit Sub
                End If

                '最後に"\"を付ける
                If TargetDirPath.Substring(TargetDirPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                    TargetDirPath = TargetDirPath + m_strPathSeparatorChar
                End If

                If DirectoryExists(TargetDirPath) = False Then
                    CType(dropNode.Tag, cShItem).PicNumInFolder = "-1"
                    CType(dropNode.Tag, cShItem).FlagAlbumDataFolder = False
                    Exit Sub
                End If
            End If

            Dim intIn As Integer
            'フォルダ内ファイル数の設定
            dropphotoCount = 0
            If mWPD.IsWPD(CType(dropNode.Tag, cShItem).Path) = True Then
                PicFileNumSearch(CType(dropNode.Tag, cShItem), blnResult, dropphotoCount)
            Else
                ' Only top-level files are counted. Example: a.jpg, b.png, c.txt and x.alm with
                ' JPEG enabled and PNG disabled gives a count of 1 and sets the album flag,
                ' provided GetKAKUTYOSI returns the extension in upper case, as the Case labels
                ' are upper case.
                Dim dirPath = System.IO.Directory.GetFiles(TargetDirPath, "*", System.IO.SearchOption.TopDirectoryOnly)
                If dirPath Is Nothing = False Then
                    'アルバム情報フォルダがフォルダにあるか調べる
                    For intIn = 0 To dirPath.Length - 1
                        dirPicFile = GetKAKUTYOSI(dirPath(intIn))

                        Select Case dirPicFile
                            Case ".JPG", ".JPEG"
                                If m_FlagJPEG = True Then
                                    dropphotoCount = dropphotoCount + 1
                                End If

                            Case ".BMP"
                                If m_FlagBMP = True Then
                                    dropphotoCount = dropphotoCount + 1
                                End If
                            Case ".GIF"
                                If m_FlagGIF = True Then
                                    dropphotoCount = dropphotoCount + 1
                                End If
                            Case ".TIF", ".TIFF"
                                If m_FlagTIFF = True Then
                                    dropphotoCount = dropphotoCount + 1
                                End If
                            Case ".PNG"
                                If m_FlagPNG = True Then
                                    dropphotoCount = dropphotoCount + 1
                                End If
                            Case ".HEIC", ".HEIF"
                                If m_FlagHEIC = True Then
                                    dropphotoCount = dropphotoCount + 1
                                End If
                            ' An album data file does not add to the picture count; it only marks
                            ' the folder as an album data folder.
                            Case ".alm".ToUpper, ".almt".ToUpper
                                blnResult = True
                        End Select
                    Next
                End If
            End If
            ' Count and album flag are stored on the node's cShItem, and Tv1 is repainted so the
            ' updated count can show in the tree.
            CType(dropNode.Tag, cShItem).PicNumInFolder = dropphotoCount
            CType(dropNode.Tag, cShItem).FlagAlbumDataFolder = blnResult
            If dropphotoCount >= 1 Then
                btnReName.Enabled = True
            Else
                btnReName.Enabled = True
            End If
            Tv1.Refresh()
        Catch ex As Exception
            CType(dropNode.Tag, cShItem).PicNumInFolder = "-1"
            CType(dropNode.Tag, cShItem).FlagAlbumDataFolder = False
        End Try
    End Sub

    ''' <summary>
    ''' Album-side click handler: FlagFavoriteButtonPress stays set while the folder is resolved
    ''' and, on navigation, while TV2DoSelect runs.
    ''' </summary>
    Private Sub AlbumFavoriteItemClick(ByVal index As Int32)
        Dim FlagExist As Boolean
        Dim intIn, ItemIndex As Integer
        Try
            FlagFavoriteButtonPress = True
            AlbumFavorite.Refresh()
            ItemIndex = index

            Dim dirPath As String
            Dim tagVirtualPath As String

            ' For MM album data every row maps to the favorite arrays; for other kinds row 0 is
            ' the album template folder and the other rows map through the favorite arrays.
            If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                tagVirtualPath = GetFavoriteVirtualPath(AlbumFavorite, ItemIndex, cPublicVar.m_FavoriteVirtualPath)
                dirPath = GetFavoriteRealPath(AlbumFavorite, ItemIndex, cPublicVar.m_FavoriteRealPath)
            Else
                If ItemIndex = 0 Then
                    tagVirtualPath = m_AlbumTemplateVirtualFolderPath
                    dirPath = m_AlbumTemplateFolderPath
                Else
                    tagVirtualPath = GetFavoriteVirtualPath(AlbumFavorite, ItemIndex, cPublicVar.m_FavoriteVirtualPath)
                    dirPath = GetFavoriteRealPath(AlbumFavorite, ItemIndex, cPublicVar.m_FavoriteRealPath)
                End If
            End If

            ' A path that is neither a virtual network drive nor an existing directory is handled
            ' as not found, and the registration dialog is opened with the TreeView2 origin.
            If IsVirtualNetWorkDrive(dirPath) = False And DirectoryExists(dirPath) = False Then
                'エクスプローラにはない。仮想フォルダ
                FavoriteRegFolderPath = dirPath
                FavoriteRegFolderVirtualPath = tagVirtualPath
                RegFavoriteFromWhere = FolderEditFrom.FromTreeView2
                frmRegFavorite.ShowDialog(Me)
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    '登録の場合
                    FlagExist = False
                    ' When the dialog reports the folder as already registered, a case-insensitive
                    ' search on virtual paths finds the existing row so it can be replaced rather
                    ' than duplicated.
                    If FlagAlreadyReged = True AndAlso cPublicVar.m_FavoriteintKen > 0 Then
                        For intIn = 0 To cPublicVar.m_FavoriteintKen - 1
                            If cPublicVar.m_FavoriteVirtualPath(intIn).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) Then
                                '登録済みダイアログをだす
                                ItemIndex = intIn
                                FlagExist = True
                                Exit For
                            End If
                        Next
                    End If

                    ' The cap applies only to new rows; replacing an existing row is allowed even
                    ' when the list is full.
                    If FlagExist = False AndAlso AlbumFavorite.Items.Count = IconColWidth Then
                        MessageBox.Show("登録数は20個までです。これ以上登録できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    If FlagAlreadyReged = True Then
                        Dim result As Integer
                        result = MessageBox.Show("このフォルダは、既に「お気に入りフォルダ」に登録名""" & _
                                AlbumFavorite.Items.Item(ItemIndex).Text & """で登録されています。再度登録しますか？", _
                                "フリー版フォトマスターII Pro", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information)

                        ' Declining re-registration writes the row's displayed text back into
                        ' m_FavoriteRegName so the array matches what the list shows.
                        If (result = DialogResult.No) Then
                            'Does not insert
                            cPublicVar.m_FavoriteRegName(ItemIndex) = AlbumFavorite.Items.Item(ItemIndex).Text
                            Exit Sub
                        End If
                    End If

                    PanelMessage4.Visible = False
                    Dim bSelected As Boolean
                    With AlbumFavorite
                        ' Selection state is recorded before inserting, so an insert that leaves a
                        ' row selected can be undone when nothing was selected before.
                        If .SelectedItems.Count > 0 Then bSelected = True Else bSelected = False
                        If FlagExist = False Then
                            ' A new favorite is inserted at the top, taking its text from slot 0
                            ' of m_FavoriteRegName, and the favorite count grows by one; an
                            ' existing one is replaced at its own index.
                            .Items.Insert(0, cPublicVar.m_FavoriteRegName(0))
                            cPublicVar.m_FavoriteintKen = cPublicVar.m_FavoriteintKen + 1
                        Else
                            .Items.RemoveAt(ItemIndex)
                            .Items.Insert(ItemIndex, cPublicVar.m_FavoriteRegName(ItemIndex))
                        End If

                        ListFavoriteNoHScrollBar(AlbumFavorite)

                        If (bSelected = False) Then
                            If .SelectedItems.Count > 0 Then
                                .SelectedItems(0).Selected = False
                            End If
                        End If
                        .Refresh()
                    End With
                End If
            Else
                'エクスプローラにあるフォルダ
                Dim strMyPicture As String
                strMyPicture = tagVirtualPath

                Me.Cursor = Cursors.WaitCursor
                ' Navigation uses the virtual path; the wait cursor covers TV2DoSelect and is
                ' reset in the Catch block as well.
                Call TV2DoSelect(strMyPicture, True, False)
                Me.Cursor = Cursors.Default

                ' Cleared after navigation, or in the catch below. The registration paths
                ' return with the flag still set.
                FlagFavoriteButtonPress = False

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            FlagFavoriteButtonPress = False
        End Try


    End Sub

    '"お気に入りファイルフォルダ"がクリックされたら次の処理をする。
    Private Sub ListFavoriteItemClick(ByVal Index As Int32)

        ' While m_FlagThumbNailFormActivate is set, a click only removes the new selection and
        ' does nothing else.
        If m_FlagThumbNailFormActivate Then
            If ListFavorite.SelectedItems.Count > 0 Then
                ListFavorite.SelectedItems(0).Selected = False
            End If

            Exit Sub
        End If

        Try
            Dim FlagExist As Boolean
            Dim intIn, ItemIndex As Integer
            FlagFavoriteButtonPress = True
            ListFavorite.Refresh()
            ItemIndex = Index
            Dim dirPath As String
            Dim tagVirtualPath As String

            tagVirtualPath = cPublicVar.m_FavoriteVirtualPath(ItemIndex)
            dirPath = cPublicVar.m_FavoriteRealPath(ItemIndex)

            ' Checks the path of Tv1's currently selected node, not the favorite's; while that
            ' node is a WPD location, the registration branch is never taken.
            Dim blnFlg As Boolean = mWPD.IsWPD(CType(Tv1.SelectedNode.Tag, cShItem).Path)

            ' Same not-found test as the album handler, adding the WPD condition; registration
            ' then uses the TreeView1 origin.
            If IsVirtualNetWorkDrive(dirPath) = False And DirectoryExists(dirPath) = False And blnFlg = False Then
                'エクスプローラにはない。仮想フォルダ
                FavoriteRegFolderPath = dirPath
                FavoriteRegFolderVirtualPath = tagVirtualPath
                RegFavoriteFromWhere = FolderEditFrom.FromTreeView1
                frmRegFavorite.ShowDialog(Me)
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    '登録の場合
                    FlagExist = False
                    If FlagAlreadyReged = True AndAlso cPublicVar.m_FavoriteintKen > 0 Then
                        For intIn = 0 To cPublicVar.m_FavoriteintKen - 1
                            If cPublicVar.m_FavoriteVirtualPath(intIn).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) Then
                                '登録済みダイアログをだす
                                ItemIndex = intIn
                                FlagExist = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Count limit for new rows only, as in the album handler.
                    If FlagExist = False AndAlso ListFavorite.Items.Count = IconColWidth Then
                        MessageBox.Show("登録数は20個までです。これ以上登録できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    If FlagAlreadyReged = True Then
                        Dim result As Integer
                        result = MessageBox.Show("このフォルダは、既に「お気に入りフォルダ」に登録名""" & _
                                ListFavorite.Items.Item(ItemIndex).Text & """で登録されています。再度登録しますか？", _
                                "フリー版フォトマスターII Pro", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information)

                        If (result = DialogResult.No) Then
                            'Does not insert
                            cPublicVar.m_FavoriteRegName(ItemIndex) = ListFavorite.Items.Item(ItemIndex).Text
                            Exit Sub
                        End If
                    End If

                    PanelMessage3.Visible = False
                    Dim bSelected As Boolean
                    With ListFavorite
                        If .SelectedItems.Count > 0 Then bSelected = True Else bSelected = False
                        If FlagExist = False Then
                            ' New rows go to the top using m_FavoriteRegName(0); existing rows are
                            ' removed and reinserted at the same index.
                            .Items.Insert(0, cPublicVar.m_FavoriteRegName(0))
                            cPublicVar.m_FavoriteintKen = cPublicVar.m_FavoriteintKen + 1
                        Else
                            .Items.RemoveAt(ItemIndex)
                            .Items.Insert(ItemIndex, cPublicVar.m_FavoriteRegName(ItemIndex))
                        End If

                        ListFavoriteNoHScrollBar(ListFavorite)

                        If (bSelected = False) Then
                            If .SelectedItems.Count > 0 Then
                                .SelectedItems(0).Selected = False
                            End If
                        End If

                        .Refresh()
                    End With
                End If
            Else
                'エクスプローラにあるフォルダ
                Dim strMyPicture As String
                Dim dirReal As String
                strMyPicture = tagVirtualPath

                ' Pending messages are processed before the possibly slow tree navigation begins.
                Application.DoEvents()

                Me.Cursor = Cursors.WaitCursor
                dirReal = dirPath
                Call TV1DoSelect(strMyPicture, True, False)
                Me.Cursor = Cursors.Default

                ' The folder is recorded as recently used only if navigation left at least one
                ' picture loaded.
                If intFileKen >= 1 Then
                    StoreRecentFolderName(dirReal, strMyPicture)
                End If
                FlagFavoriteButtonPress = False

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            FlagFavoriteButtonPress = False
        End Try

    End Sub


    'お気に入りと最近使ったフォルダのリストアイテムのダブルクリック処理
    Private Sub FavoriteItemDoubleClick(ByVal lsv As ListView, _
                                         ByVal panelMsg As Panel, _
                                         ByVal lblMsg As Label, _
                                         ByVal FromWhere As FolderEditFrom)
        ' A double-click after a right-button press is ignored so it does not compete with the
        ' context menu.
        If FlagFavoriteRightButton = True Then
            Exit Sub
        End If

        ' Errors from the edit or registration calls are skipped rather than raised.
        On Error Resume Next

        ' FavoriteIndex is -1 when the last mouse-down hit no row; with rows present that opens
        ' the edit dialog, otherwise, and whenever a row was hit, RegisterToFavorite runs.
        If FavoriteIndex = -1 Then
            With lsv
                '空白でなければ
                If .Items.Count > 0 Then
                    ' FavoriteSelectedIndex is copied into FavoriteIndex only when it is a valid
                    ' row index.
                    If FavoriteSelectedIndex >= 0 And FavoriteSelectedIndex <= .Items.Count - 1 Then
                        FavoriteIndex = FavoriteSelectedIndex
                    End If

                    '変更
                    ShowFavoriteFolderEdit(lsv, panelMsg, lblMsg, _
                                            cPublicVar.m_FavoriteintKen, _
                                            cPublicVar.m_FavoriteRealPath, _
                                            cPublicVar.m_FavoriteVirtualPath, _
                                            cPublicVar.m_FavoriteRegName, _
                                            FromWhere)
                    ' After editing, the selected row index is saved and Timer2 is started to
                    ' reselect it 100 ms later, once the list has been rebuilt.
                    If lsv.SelectedItems.Count > 0 Then FavoriteSelectedIndex = lsv.SelectedIndices(0)
                    RegFavoriteFromWhere = FromWhere
                    Timer2.Interval = 100
                    Timer2.Enabled = True

                Else
                    RegisterToFavorite(lsv, panelMsg, _
                                        cPublicVar.m_FavoriteintKen, _
                                        cPublicVar.m_FavoriteRealPath, _
                                         cPublicVar.m_FavoriteVirtualPath, _
                                         cPublicVar.m_FavoriteRegName, _
                                         FromWhere)
                End If
            End With
        Else

            RegisterToFavorite(lsv, panelMsg, _
                                cPublicVar.m_FavoriteintKen, _
                                cPublicVar.m_FavoriteRealPath, _
                                 cPublicVar.m_FavoriteVirtualPath, _
                                 cPublicVar.m_FavoriteRegName, _
                                 FromWhere)
        End If


    End Sub


    Private Sub ListFavorite_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListFavorite.DoubleClick

    End Sub


    Private Sub AlbumFavorite_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' One-shot: the timer disables itself first, then reselects the saved row in the list matching
    ''' RegFavoriteFromWhere, with a bounds check in case the list shrank.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Enabled = False

        If RegFavoriteFromWhere = FolderEditFrom.FromTreeView1 Then
            If FavoriteSelectedIndex >= 0 And FavoriteSelectedIndex <= ListFavorite.Items.Count - 1 Then
                ListFavorite.Items(FavoriteSelectedIndex).Selected = True
            End If
        ElseIf RegFavoriteFromWhere = FolderEditFrom.FromTreeView2 Then
            If FavoriteSelectedIndex >= 0 And FavoriteSelectedIndex <= AlbumFavorite.Items.Count - 1 Then
                AlbumFavorite.Items(FavoriteSelectedIndex).Selected = True
            End If
        End If
    End Sub

    Private Sub ListFavorite_ItemSelectionChanged(ByVal sender As Object, _
                                                    ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) _
                                                        Handles ListFavorite.ItemSelectionChanged
        ' Only selection events trigger navigation; deselections and right-button selections are
        ' ignored.
        If e.IsSelected = True Then

            If FlagFavoriteRightButton = True Then Exit Sub
            FavoriteSelectedIndex = e.ItemIndex
            If FavoriteSelectedIndex >= 0 Then
                ' FlagExpandFromListItem is set only for the duration of the click handling, so
                ' tree expansion can tell it came from a favorite row.
                FlagExpandFromListItem = True
                ListFavoriteItemClick(FavoriteSelectedIndex)
                FlagExpandFromListItem = False
            End If
        End If

    End Sub

    Private Sub ListFavorite_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListFavorite.MouseDown

        Dim iButton As MouseButtons
        Dim item As ListViewItem

        iButton = e.Button

        ' The previous selection is saved before the click changes it, so MouseUp can restore it.
        PanelColorVisibleFalse()

        If CType(sender, ListView).SelectedItems.Count > 0 Then
            OldFavoriteSelectedIndex = CType(sender, ListView).SelectedIndices(0)
        Else
            OldFavoriteSelectedIndex = -1
        End If

        ' Reset to -1 so MouseUp can tell whether a left press hit a row; only a left press on a
        ' row sets it again.
        FavoriteSelectedIndex = -1
        If iButton = MouseButtons.Left Then
            FlagFavoriteRightButton = False

            item = CType(sender, ListView).GetItemAt(e.X, e.Y)
            If item IsNot Nothing Then
                FavoriteSelectedIndex = item.Index
                FavoriteIndex = item.Index
            Else
                FavoriteIndex = -1
            End If
        ElseIf iButton = MouseButtons.Right Then
            ' A right press on an empty list returns without attaching the menu or changing the
            ' right-button flag.
            If ListFavorite.Items.Count = 0 Then
                Exit Sub
            End If

            ' The right-button flag blocks the selection-change and double-click handlers until a
            ' later left press clears it.
            FlagFavoriteRightButton = True
            item = CType(sender, ListView).GetItemAt(e.X, e.Y)
            If item IsNot Nothing Then
                FavoriteIndex = item.Index
                ListFavoriteText = item.Text
            Else
                FavoriteIndex = -1
                ListFavoriteText = String.Empty
            End If
            RegFavoriteFromWhere = FolderEditFrom.FromTreeView1
            ListFavorite.ContextMenuStrip = mnuFavoriteList
        End If
    End Sub


    'アイテムがなにも選択されていないのに消えたのであれば、直近に選択されていれば
    '選択する。
    Private Sub ListFavorite_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListFavorite.MouseUp
        Try
            ' Runs for every right press and for left presses on empty space. Right press: clears
            ' the selection if none existed before, or restores the old row. Left press: restores
            ' the old row when its index is still valid.
            If FavoriteSelectedIndex = -1 Then

                If FlagFavoriteRightButton Then
                    If OldFavoriteSelectedIndex = -1 Then
                        If ListFavorite.SelectedItems.Count > 0 Then
                            ListFavorite.SelectedItems.Clear()
                        End If
                    ElseIf OldFavoriteSelectedIndex >= 0 And OldFavoriteSelectedIndex <= ListFavorite.Items.Count - 1 Then
                        CType(sender, ListView).Items(OldFavoriteSelectedIndex).Selected = True
                    End If
                Else
                    If OldFavoriteSelectedIndex >= 0 And OldFavoriteSelectedIndex <= ListFavorite.Items.Count - 1 Then
                        CType(sender, ListView).Items(OldFavoriteSelectedIndex).Selected = True
                    End If
                End If
            End If
        Catch

        End Try


    End Sub

    ''' <summary>
    ''' Album counterpart of the list handler; FlagAlbumFavorite suppresses navigation, in addition
    ''' to the right-button flag.
    ''' </summary>
    Private Sub AlbumFavorite_ItemSelectionChanged(ByVal sender As Object, _
                                                    ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)

        If e.IsSelected = True Then
            If FlagAlbumFavorite = True Then
                Exit Sub
            End If

            If FlagFavoriteRightButton = True Then Exit Sub
            FavoriteSelectedIndex = e.ItemIndex
            If FavoriteSelectedIndex >= 0 Then
                FlagExpandFromListItem = True
                AlbumFavoriteItemClick(FavoriteSelectedIndex)
                FlagExpandFromListItem = False
            End If
        End If

    End Sub


End Class
End Namespace
