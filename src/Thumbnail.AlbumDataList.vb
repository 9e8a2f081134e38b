' Runs the album-data list and the thumbnail pane of the thumbnail form. It opens an album file
' from the list, sets up the list's right-click menu, lets an album file be dragged out, sorts the
' list by column and adds image files dropped onto the thumbnails. Opening an album first asks
' CheckReadAlbumFile for confirmation, then calls mFileOpenNew.AlbumFileOpen, and afterwards
' updates the album path, the cRegisterAlbum registration, the menus and the mode. Dropped files
' go from ListThumbNail_DragDrop to AppDragdropListShow, which copies or moves them, grows the
' shared per-thumbnail arrays (strMyFile, ThumbFileName, L and the detail arrays) and draws the
' new cells. The counters intFileKen, intTotalKen and intFolderKen must stay in step with those
' arrays.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Web
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices.ComTypes

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "コントロール"
#End Region

#Region "変数宣言"
#End Region

#Region "Publicな変数"

#End Region
#Region "CheckReadAlbumFile"
    '----------------------------------------------------------------
    '関数名 : CheckReadAlbumFile
    '機能   : 作成中のアルバムデータがあれば読み込んでよいか確認する
    '返り値 : 読み込んでよければTrue
    '機能説明:
    '備考   :
    '----------------------------------------------------------------
    Private Function CheckReadAlbumFile(ByVal FileName As String) As Boolean
        ' FlagAllBlank stays True only when every album tab group is blank, and then the function
        ' returns True without asking anything.
        Dim FlagAllBlank As Boolean = True
        Dim i As Integer
        Dim strMessage As String
        Dim result As System.Windows.Forms.DialogResult
        Dim strTitle As String

        ' Tabs are scanned from 0 to m_AlbumTabNum-1, and the first group that is not blank is
        ' enough to require confirmation.
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If Not cAlbumMultiShow.IsAlbumGroupBlank(i) Then
                FlagAllBlank = False
                Exit For
            End If
        Next i

        If Not FlagAllBlank Then
            ' The dialog title follows m_AlbumDataKind, saying whether album data or an album
            ' template is being read.
            If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                strTitle = "アルバムデータの読込"
            Else
                strTitle = "アルバムテンプレートの読込"
            End If
            ' When FileName is empty, the message leaves out the file name and only warns that the
            ' album being built will be lost.
            If FileName <> String.Empty Then
                strMessage = "「" & FileName & "」を開きます。" & vbCrLf & "現在作成中のアルバムデータがすべて消えますが、よろしいですか？"
            Else
                strMessage = "現在作成中のアルバムデータがすべて消えますが、よろしいですか？"
            End If
            result = MessageBox.Show(strMessage, strTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
            ' DoEvents lets the form repaint the area under the closed message box before the
            ' caller starts loading.
            System.Windows.Forms.Application.DoEvents()
            ' Only a No answer returns False; a Yes answer falls through to True.
            If result = System.Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If
        Return True
    End Function
#End Region
#Region "ListView1_DoubleClick"
    '----------------------------------------------------------------
    '関数名 : ListView1_DoubleClick
    '機能   : ListView1をダブルクリックしたときアルバムを開く
    '返り値 :
    '機能説明:
    '備考   : Handles ListView1.DoubleClick
    '履歴   : V2.15 2013/04/01(Mon)
    '----------------------------------------------------------------
    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim strResult As Integer
        Dim strAlbumFileName As String = String.Empty

        'V3.0.5.20 2022/11/18(Fri) アルバムを開き中ならば終了
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        'V3.0.5.20 2022/11/18(Fri) アルバムを読み込み中ならば終了
        If mFileOpenNew.m_FlagReadAlbumDataBusy Then Exit Sub
        ' An album being drawn or prepared for printing also blocks a new load, just as the busy
        ' flags above do.
        If cAlbumLayout.m_FlagDraw Then Exit Sub    'V2.15 2013/04/01(Mon)
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub    'V3.0.3.40 2020/12/08(Tue)

        'V3.0.5.7 2022/08/13(Sat) ListView1のクリックジリジリ読み込み対策
        If Me.ListView1.SelectedItems IsNot Nothing AndAlso
            Me.ListView1.SelectedItems.Count = 0 Then Exit Sub

        Try
            ' In folder view the item text is a folder name; in simple view it is an album base
            ' name without extension. The same text is shown in the confirmation prompt and later
            ' used as the album label.
            Dim strName As String = ListView1.SelectedItems.Item(0).Text

            'すでにアルバムデータを編集していればOKかCancelを表示
            If CheckReadAlbumFile(strName) = False Then
                Exit Sub
            End If

            Dim strFolderPath As String
            Dim aName As String
            Dim bName As String
            ' In folder view the album file is searched for inside the item's folder, using the
            ' extension in upper case. On success strAlbumFileName gives the file name, so bName
            ' becomes, for example, strMdlNodePath & "Party" & separator & that name.
            If cDrawPicture.m_FlagFolder Then
                'フォルダー表示が選択されているとき
                strFolderPath = strMdlNodePath & strName & cPublicVar.m_strPathSeparatorChar
                aName = mFileOpenNew.GetAlbumExt.ToUpper

                'V3.0.5.7 2022/08/11(Thu) 「YYYYMMDD_050乾杯.mmj」から.mmjは必ず「.MMJ」で来るので.mmjで探すせがさがせず。「.mmj」が探せるようにする
                '                                        「YYYYMMDD_050乾杯.MMJ」を見つける
                If ALMFileSearch(strFolderPath, strAlbumFileName, aName) = False Then
                    ' Both not-found branches restore the default cursor and clear m_FlagDraw
                    ' before the warning, so the form is left idle.
                    cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                    cAlbumLayout.m_FlagDraw = False
                    'V2.15 2013/04/01(Mon)
                    'V3.0.3.40 2020/12/08(Tue)
                    MessageBox.Show("アルバムデータファイルが見つかりません。", "フリー版フォトマスターII Pro",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                bName = strFolderPath & strAlbumFileName
            Else
                'かんたん表示が選択されているとき
                strFolderPath = strMdlNodePath
                ' In simple view the album file sits directly in strMdlNodePath and is named after
                ' the item plus the album extension, so only its existence is checked.
                bName = strMdlNodePath & strName & mFileOpenNew.GetAlbumExt
                If Not System.IO.File.Exists(bName) Then
                    cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                    cAlbumLayout.m_FlagDraw = False
                    'V2.15 2013/04/01(Mon)
                    'V3.0.3.40 2020/12/08(Tue)
                    MessageBox.Show("アルバムデータファイルが見つかりません。", "フリー版フォトマスターII Pro",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            'V2.18 201/07/19(Fri) 同一テンプレートは開かなくする
            If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                ' For album data only (not templates): if the chosen file is the one held in
                ' m_AlbumPath, its registration is removed before the already-shown check runs. An
                ' empty m_AlbumPath skips the removal.
                If bName = mFileSave.m_AlbumPath Then
                    If Not (mFileSave.m_AlbumPath = String.Empty) Then
                        cRegisterAlbum.DeleteRegAlbumDataName()
                    End If
                End If
                ' If the album is already shown, the alert appears and nothing is opened.
                If cRegisterAlbum.IsAlbumDataAlreadyShown(bName, True) Then
                    'すでに開かれている同一アルバムを閉じる場合は終了
                    cRegisterAlbum.ShowAlertMessage(bName, cDrawPicture.AlertMessageType.MM_NotOpen)
                    Exit Sub
                End If
            End If

            ' The wait cursor is set on the album form. The abort, success and exception paths
            ' below put it back to Default.
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'アルバムデータを開く
            'V2.13上からの修正内容マージ
            strResult = mFileOpenNew.AlbumFileOpen(bName, strFolderPath,
                                                   True, False, False, False, False)
            ' After AlbumFileOpen returns, the read-busy flag is cleared here whatever the result
            ' was.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            mFileOpenNew.m_FlagReadAlbumDataBusy = False
            ' A result of 0 clears drawing, resets the album data section, removes the
            ' registration and empties the album path, so no half-read album stays recorded. A
            ' result of 2 only resets drawing and the cursor. Any other value is treated as
            ' success.
            If strResult = 0 Then
                'ユーザーキャンセル
                cAlbumLayout.m_FlagDraw = False
                'V2.12
                Call cDrawPicture.ResetAlbumDataSection()

                'V2.18 2017/07/19(Fri)
                If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                    If Not (mFileSave.m_AlbumPath = String.Empty) Then
                        cRegisterAlbum.DeleteRegAlbumDataName()
                    End If
                End If
                'V3.0.2.1 2020/08/15(Sat)アルバム読込エラーの場合はm_AlbumPath=Stringにセットする
                'V3.0.2.1 2020/08/17(Mon)
                Call mFileOpenNew.SetAlbumPath(String.Empty, String.Empty, String.Empty)

                Exit Sub
            ElseIf strResult = 2 Then
                '読み込み中止
                cAlbumLayout.m_FlagDraw = False
                cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            'V2.18 2017/07/19(Fri) 新しいアルバムを開くので前のアルバム登録を削除する
            If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                ' This removal runs while m_AlbumPath still holds the previous path. SetAlbumPath
                ' then replaces it, and RegAlbumDataName afterwards reads the new m_AlbumPath.
                If Not (mFileSave.m_AlbumPath = String.Empty) Then
                    cRegisterAlbum.DeleteRegAlbumDataName()
                End If

                Call cAlbumLayout.SetLabelAlbumDataText(LabelAlbumData, strName)
            End If

            'V2.14 2015/11/27(Fri)
            Call mFileOpenNew.SetAlbumPath(strFolderPath, bName, strName)

            '読み込んだアルバムをレジストリーに登録する
            If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
                '.mmjファイルならばレジストリーに登録する
                cRegisterAlbum.RegAlbumDataName(mFileSave.m_AlbumPath)
            End If

            'V2.13 アルバムデータに複数グループがある場合はグループデータも保存
            cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

            ' The album duplicate item (index 2 of mnuSubAlbum1) is enabled only when the opened
            ' album holds at least one picture. It is not disabled here otherwise.
            If cPublicVar.LastPicNum > 0 Then
                'アルバムにデータがあればアルバムの複製　2001.03.09
                mnuSubAlbum1(2).Enabled = True
            End If

            'V2.6アルバムを開くとき前に開いていたアルバムを閉じないでアルバムを開いたので警告のメッヤージが出て、
            '　　OKボタンをクリックすると本来のアルバムは開くが、前のアルバムが残る。閉じるを選択しても前のアルバムは
            '　　消えてしまう。前のアルバムは残るように改造　2010/9/30
            'V2.17 2017/02/26(Sun)
            MenuEnablePageHandle()
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

            'アルバムモードならば標準モードに変更
            If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode Then
                ' Opening an album while in viewer mode switches to standard mode. FlagResize is
                ' raised only around ScreenChange and lowered again right after.
                MenuCommandEnableChange(True)
                FlagModeToolStripCheck(標準モードToolStripButton1)
                cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.StandardMode
                FlagResize = True
                ScreenChange(True)
                FlagResize = False
            End If
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

        Catch ex As Exception    'V2.17exはオーバーフローしないど、見やすいようexに変更　2016/7/21(Thu)
            ' A failure part-way through the load or the mode switch resets FlagResize, the
            ' drawing flag and the cursor so the form stays usable, then shows the exception text.
            FlagResize = False
            cAlbumLayout.m_FlagDraw = False    'V2.15 2013/04/01(Mon)
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, "アルバムデータの読み込みエラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region
#Region "ListView1_MouseDown"
    '----------------------------------------------------------------
    '関数名 :  ListView1_MouseDown 
    '概要   :  マウスボタンが押された時
    '機能   :  
    '引数   :  
    '返り値 :  
    '機能説明:  
    '備考   :Handles ListView1.MouseDown
    '       :  ToolBar3_Enabled_False()はマスク処理中
    '欝歴   : 2013-10-22
    '----------------------------------------------------------------
    Private Sub ListView1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        Dim button As System.Windows.Forms.MouseButtons = e.Button
        Dim KeyButton As Keys

        KeyButton = Control.ModifierKeys
        ' Each mouse press hides the colour panel and disables toolbars 2 and 3, even when nothing
        ' is selected and the handler then exits.
        Call PanelColorVisibleFalse()
        Call ToolBar2_Enabled_False()

        Call ToolBar3_Enabled_False()  'V2.17
        'V3.0.5.7 2022/08/13(Sat) ListView1のクリックジリジリ読み込み対策
        If Me.ListView1.SelectedItems IsNot Nothing AndAlso Me.ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        '右クリック
        If button = System.Windows.Forms.MouseButtons.Right Then
            'このフォルダーが書き込み禁止なら書き込み系メニューを無効にする　2005.09.06
            Dim strFolderPath As String
            ' The folder checked for write access is built from m_Tree2NodePath. In folder view
            ' the item is a subfolder of that path; otherwise it is placed under that path's
            ' parent folder.
            If cDrawPicture.m_FlagFolder Then
                strFolderPath = cPublicVar.m_Tree2NodePath & Me.ListView1.SelectedItems.Item(0).Text & cPublicVar.m_strPathSeparatorChar
            Else
                strFolderPath = cDrawPicture.GetParentFolderPath(cPublicVar.m_Tree2NodePath) & Me.ListView1.SelectedItems.Item(0).Text & cPublicVar.m_strPathSeparatorChar
            End If
            ' On a CD-ROM drive the save, delete and rename items are disabled. Any other drive
            ' type re-enables them, because the same menu is reused on each right-click.
            If cAlbum1.GetDriveType(strFolderPath) = IO.DriveType.CDRom Then
                mnuAlbumDataSave.Enabled = False
                mnuAlbumDataDelete.Enabled = False
                mnuAlbumDataNameChange.Enabled = False
            Else
                mnuAlbumDataSave.Enabled = True
                mnuAlbumDataDelete.Enabled = True
                mnuAlbumDataNameChange.Enabled = True
            End If
            ' The edit menu is attached only on a right-click, after its items have been set for
            ' this drive.
            Me.ListView1.ContextMenuStrip = Me.mnuAlbumDataEdit
        End If
    End Sub

#End Region
#Region "ListView1_ItemDrag"
    '----------------------------------------------------------------
    '関数名 :  
    '概要   :  
    '機能   :  
    '引数   :  
    '返り値 :  
    '機能説明:  
    '備考   : Handles ListView1.ItemDrag
    '       :  アルバムデータファイルをアルバムモードに
    '       :  D&D
    '欝歴   :  2013-10-22
    '-----+-------+--------------------------------------------------
    '
    'V3.0.5.23 2023/06/02(Fri) ここで選択されているのはListView1なので、すべて
    'ListView1を使うように改造lvToolTip.Indexで検索
    Private Sub ListView1_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        Dim data As DataObject
        Dim dde As DragDropEffects
        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim strFolderName As String
        Dim strFolderPath As String
        Dim strAlbumPath As String
        Dim DropFilePath() As String
        'V2.17 フォルダ表示のとき即時アルバムデータがドラッグのできていなかったのをドラッグができるようにした
        lvItem = CType(e.Item, ListViewItem)
        ' The dragged item's text is the folder name in folder view or the album base name in
        ' simple view, as in the double-click handler.
        strFolderName = lvItem.Text
        DropFilePath = Nothing
        ' In folder view the album file is searched for as the double-click does; if none is
        ' found, the dragged path assumes the album file is named after its folder.
        If cDrawPicture.m_FlagFolder Then
            'フォルダ表示
            '                            乾杯
            strFolderPath = strMdlNodePath & strFolderName & cPublicVar.m_strPathSeparatorChar
            '                            乾杯           \ YYYYMMDD_050乾杯.MMJ
            Dim strAlbumFileName As String = String.Empty
            ' With no match for folder "Party", the fallback path is the folder path followed by
            ' "Party" and the album extension.
            If ALMFileSearch(strFolderPath, strAlbumFileName, mFileOpenNew.GetAlbumExt.ToUpper) Then
                strAlbumPath = strFolderPath & strAlbumFileName
            Else
                strAlbumPath = strFolderPath & strFolderName & mFileOpenNew.GetAlbumExt()
            End If

        Else
            'かんたん表示
            strFolderPath = strMdlNodePath
            '          \ YYYYMMDD_i神社.MMJ
            strAlbumPath = strMdlNodePath & strFolderName & mFileOpenNew.GetAlbumExt()

        End If
        ' The drag carries a one-element FileDrop array, so drop targets receive the album file as
        ' an ordinary file path.
        ReDim DropFilePath(0)
        DropFilePath(0) = strAlbumPath
        data = New DataObject(DataFormats.FileDrop, DropFilePath)
        '
        Dim lv As ListView
        ' DoDragDrop returns only after the drag ends, and only the Copy effect is offered.
        lv = CType(sender, ListView)
        ' ドラッグ開始
        dde = lv.DoDragDrop(data, DragDropEffects.Copy)

    End Sub
#End Region

#Region "一覧をクリックしたとき列を並べなおす"
    '----------------------------------------------------------------
    '関数名 : ListView1_ColumnClick
    '機能   : 一覧をクリックしたとき列を並べなおす
    '返り値 :
    '機能説明:
    '備考   : Handles ListView1.ColumnClick
    '履歴   :
    '----------------------------------------------------------------
    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' A click on a column that has no entry in ColumnSortOrder is ignored, which keeps the
        ' index used below in range.
        If e.Column > cDrawPicture.GetUbound(ColumnSortOrder, 0) Then Exit Sub
        '// ＩＶＩＣをセットする
        ListViewItemSorter.Column = e.Column
        ' The sorter takes the clicked column and the order currently stored for it.
        ListViewItemSorter.Order = ColumnSortOrder(e.Column)

        ' Assigning the sorter makes the ListView sort once. Clearing it straight after means
        ' items added later are not re-sorted automatically.
        Me.ListView1.ListViewItemSorter = ListViewItemSorter
        Me.ListView1.ListViewItemSorter = Nothing

        'V3.0.6.27 2025/05/29(Thu)
        cPublicVar.m_SorterInfo.Column = e.Column
        ' m_SorterInfo records the column and the order just applied, before the toggle below
        ' changes it.
        cPublicVar.m_SorterInfo.SortOrder = ColumnSortOrder(e.Column)

        ' The stored order is flipped for the next click: a column at Ascending is sorted
        ' ascending now and descending on the next click on it.
        If ColumnSortOrder(e.Column) = SortOrder.Ascending Then
            ColumnSortOrder(e.Column) = SortOrder.Descending
        Else
            ColumnSortOrder(e.Column) = SortOrder.Ascending
        End If
    End Sub

#End Region
#Region "サムネイル形式を表してリストボックスをダブルクリックしたとき "
    '----------------------------------------------------------------
    '関数名 :  ListThumbNail_DoubleClick
    '概要   :  サムネイル形式を表してリストボックスをダブルクリックしたとき 
    '機能   :  
    '引数   :  
    '返り値 :  
    '機能説明:  
    '備考   :　ListThumbNail.DoubleClick
    '欝歴   :  
    '----------------------------------------------------------------
    Private Sub ListThumbNail_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The image viewer opens only when at least one thumbnail is selected.
        If (cPublicVar.m_SelectedTotalNum > 0) Then
            ImageView.Show()
        End If
    End Sub
#End Region

#Region "  ListThumbNail_DragDrop 画像のドラッグアンドドロップ "
    '----------------------------------------------------------------
    '関数名 : ListThumbNail_DragDrop 
    '概要   : 画像のドラッグアンドドロップ 
    '機能   : 
    '引数   :  
    '返り値 :  
    '機能説明:  
    '備考   :   ListThumbNail_DragDrop 
    '欝歴   :  
    '----------------------------------------------------------------
    Private Sub ListThumbNail_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Drops are ignored while any of the internal drags is in progress (thumbnail picture,
        ' album picture, folder over the thumbnails or tree item), so those drags are not handled
        ' as file drops.
        If cPublicVar.m_FlagThumbNailPicDragDrop Then Exit Sub  'V2.03
        If FlagAlbumPicDragDrop Then
            'アルバムが画像をドラッグ中 
            Exit Sub
        End If
        If FlagThumbNailFolderDragDrop Then
            'カーソルがフォルダーの上にドラッグ中 
            Exit Sub
        End If
        If FlagTV1ItemDragDrop Then
            'フォルダーのアイテムドラッグ中 
            Exit Sub
        End If
        ' A drop whose effect is None is ignored.
        If e.Effect = DragDropEffects.None Then Exit Sub

        Dim DropFilePath() As String
        DropFilePath = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        ' An empty file list (upper bound -1) exits. Otherwise the files are passed on with Copy
        ' whatever effect the drag offered.
        If cDrawPicture.GetUbound(DropFilePath, 0) = -1 Then Exit Sub
        AppDragdropListShow(DropFilePath, DragDropEffects.Copy)

    End Sub
#End Region

#Region "  AppDragdropListShow ドロップされた画像をフォルダーに追加 "
    '----------------------------------------------------------------
    '関数名 : AppDragdropListShow 
    '概要   : ドロップされた画像をフォルダーにコピーまたは移動して一覧に追加 
    '機能   : 
    '引数   :  
    '返り値 :  
    '機能説明:  
    '備考   :   
    '欝歴   :  
    '----------------------------------------------------------------
    Private Sub AppDragdropListShow(ByVal filePath As String(), ByVal Effect As DragDropEffects)
        'V2.08 ダイナミックアレー対応
        Dim picFileNum As Integer    'ドラッグドロップされたファイルの数 
        ' FlagTimerFrmPicStatus decides whether the progress window is shown and updated during
        ' the loop.
        Dim FlagTimerFrmPicStatus As Boolean
        Dim g As Graphics
        ' Graphicsオブジェクトを作成する 
        g = PicPanel.CreateGraphics

        ' g is created before this guard, so this early exit disposes it itself; exits inside the
        ' Try rely on the Finally.
        If cPublicVar.m_FlagThumbNailPicDragDrop Then
            g.Dispose()
            Exit Sub
        End If
        Dim i, j, k, lenFile As Integer

        ' These per-file arrays are 1-based like tmpFile. Element 0 is allocated but never read.
        Dim OverWriteFile() As Boolean  '同じファイルがあるとき　True
        Dim SameFileIndex() As Integer  '同じファイルがあるとき　ファイルあるフォルダーのインデックス
        Dim SameFile() As Boolean       '同じファイルがあるときTrue
        Dim tmpFile() As String
        Dim strFile As String
        Dim strFolderPath As String
        Dim SameSrcFileName As String
        Dim SameDestFileName As String
        Dim picTmpFileNum As Integer    '1つ前のファイル数
        Try
            'V2.21 2019/07/11(Thu)
            ' Changed 2011.06.04
            strFolderPath = cDrawPicture.mstrPath
            ' A trailing separator is removed so the drive checks get the folder itself, e.g.
            ' "C:\Photos\" becomes "C:\Photos". The separator is added back when each destination
            ' path is built.
            If strFolderPath.Substring(strFolderPath.Length - 1) = cPublicVar.m_strPathSeparatorChar Then
                strFolderPath = strFolderPath.Substring(0, strFolderPath.Length - 1)
            End If
            ' Changed 2011.09.08
            If cAlbum1.GetDriveType(strFolderPath) = DriveType.CDRom Then
                MessageBox.Show("このドライブには書き込みできません。", "フリー版フォトマスターII Pro",
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            'V2.16　ネットワークドライブなど書き込みできないドライブではファイルコピー
            If Not cAlbum1.IsDriveReady(strFolderPath) Then
                MessageBox.Show("ドライブの準備ができていません。", "フリー版フォトマスターII Pro",
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The dropped paths are copied into tmpFile shifted by one, so they occupy 1..n. For
            ' example, three files (upper bound 2) give tmpFile(1..3) and picFileNum 3.
            ReDim tmpFile(cDrawPicture.GetUbound(filePath, 0) + 1)
            For i = 0 To cDrawPicture.GetUbound(filePath, 0)
                tmpFile(i + 1) = filePath(i)
            Next i
            picFileNum = cDrawPicture.GetUbound(tmpFile, 0)
            Call ThumbNailPictFolderDeselect()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ReDim OverWriteFile(picFileNum)
            For i = 0 To picFileNum
                OverWriteFile(i) = False
            Next i
            ReDim SameFile(picFileNum)
            For i = 0 To picFileNum
                SameFile(i) = True
            Next i
            ReDim SameFileIndex(picFileNum)

            For i = 0 To picFileNum
                SameFileIndex(i) = 0
            Next i

            ' lenFile starts as the number of dropped files and loses one for each name match,
            ' leaving the count of new entries to append. A match also records the existing file's
            ' 0-based position in SameFileIndex.
            lenFile = picFileNum
            For i = 1 To picFileNum
                SameSrcFileName = System.IO.Path.GetFileName(tmpFile(i))
                For j = 1 To intFileKen
                    ' Names are compared without regard to case against strMyFile(1..intFileKen),
                    ' the files already listed for this folder.
                    If String.Equals(SameSrcFileName.ToLower, cDrawPicture.strMyFile(j).ToLower, StringComparison.CurrentCultureIgnoreCase) Then
                        OverWriteFile(i) = True
                        SameFileIndex(i) = j - 1
                        lenFile = lenFile - 1
                    End If
                Next
            Next i

            ' The progress window is used only when at least MaxStep files are dropped.
            If picFileNum >= MaxStep Then
                FlagTimerFrmPicStatus = True
            Else
                FlagTimerFrmPicStatus = False
            End If
            If FlagTimerFrmPicStatus Then
                cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_ThumbnailPicCopy
                frmPicStatus.Show(Me)
                'V2.15
                frmPicStatus.Refresh()
            End If
            '_
            emFileFolderOverWrite = EnumFileFolderOverWrite.MM_File
            ' The overwrite answer starts as MM_OverWrite, so the first conflict always opens
            ' frmPicOverWrite. It asks again only while the last answer was MM_No or MM_OverWrite,
            ' so another answer such as MM_AllNo applies to the remaining conflicts without
            ' asking.
            cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_OverWrite

            For i = 1 To picFileNum
                SameDestFileName = System.IO.Path.GetFileName(tmpFile(i))
                If OverWriteFile(i) Then
                    emSrcFileFolderPath = tmpFile(i)
                    emDestFileFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar & SameDestFileName
                    If cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_No Or
                        cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_OverWrite Then

                        frmPicOverWrite.ShowDialog(Me)    'V2.02
                        System.Windows.Forms.Application.DoEvents()
                    End If

                    ' A declined overwrite sets SameFile to False and skips the file. Such entries
                    ' are removed from the lists after the loop.
                    If cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_No _
                        Or cAlbum1.m_OverWriteReturnKind = cAlbum1.EnumOverWriteReturnKind.MM_AllNo Then
                        SameFile(i) = False
                        Continue For    'V2.02
                    End If
                End If

                Try
                    ' Existing destination files are replaced, since the overwrite argument is
                    ' True. Copy copies the file; any other effect moves it.
                    If Effect = DragDropEffects.Copy Then
                        'V2.21 2019/07/11(Thu)
                        My.Computer.FileSystem.CopyFile(tmpFile(i),
                                                           strFolderPath & cPublicVar.m_strPathSeparatorChar & SameDestFileName, True)
                    Else
                        'V2.21 2019/07/11(Thu)
                        My.Computer.FileSystem.MoveFile(tmpFile(i),
                                                           strFolderPath & cPublicVar.m_strPathSeparatorChar & SameDestFileName, True)
                    End If
                Catch ex As Exception
                    ' A failed copy or move ends the whole drop. The progress window closes, the
                    ' error is shown and ThumbNailShow is called for m_Tree1NodePath before
                    ' exiting, so the array updates below are skipped.
                    If cAlbum1.IsFormShown("frmPicStatus") Then
                        frmPicStatus.Close()
                    End If
                    MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro",
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    Call ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)

                    Exit Sub
                End Try

                System.Windows.Forms.Application.DoEvents()
                If FlagTimerFrmPicStatus = True Then
                    System.Windows.Forms.Application.DoEvents()
                    ' Progress is the fraction of files handled so far; for example, file 5 of 20
                    ' gives 0.25.
                    Call cAlbum1.UpdateStatus(frmPicStatus.PicStatus, CSng(i) / CSng(picFileNum))
                End If
            Next i
            If cAlbum1.IsFormShown("frmPicStatus") Then
                frmPicStatus.Close()
            End If
            Dim tmpCount As Integer
            tmpCount = 0
            ' Declined conflicts are squeezed out by shifting later entries down one place, and
            ' walking from the end keeps a shift from skipping an entry. For example, with three
            ' files where file 2 was declined, entry 3 moves to 2 and picFileNum becomes 2.
            For i = picFileNum To 1 Step -1
                'V2.16
                If OverWriteFile(i) = True And SameFile(i) = False Then
                    For j = i To picFileNum - 1
                        tmpFile(j) = tmpFile(j + 1)
                        OverWriteFile(j) = OverWriteFile(j + 1)
                        SameFile(j) = SameFile(j + 1)
                        SameFileIndex(j) = SameFileIndex(j + 1)
                    Next j
                    tmpCount = tmpCount + 1
                End If
            Next i
            picFileNum = picFileNum - tmpCount

            ' From here on tmpFile holds bare file names, the form stored in strMyFile and
            ' ThumbFileName.
            For i = 1 To picFileNum 'V2.16
                tmpFile(i) = System.IO.Path.GetFileName(tmpFile(i))
            Next i

            ' picTmpFileNum keeps the old upper bound of ThumbFileName, so the three detail arrays
            ' grow from the same base.
            picTmpFileNum = cDrawPicture.GetUbound(ThumbFileName, 0)

            'V2.08 ダイナミックアレー対応
            'V2.15 2013/02/01(Fri)
            ReDim Preserve cDrawPicture.strMyFile(cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0) + lenFile)
            ' These arrays grow by lenFile only, because replaced files reuse their existing
            ' slots.
            ReDim Preserve ThumbFileName(cDrawPicture.GetUbound(ThumbFileName, 0) + lenFile)
            ' ファイル日付の配列数を増やす
            ReDim Preserve ListThumbPicDate(picTmpFileNum + lenFile)
            ' 写真サイズの配列数を増やす
            ReDim Preserve ListThumbPicSize(picTmpFileNum + lenFile)
            ' ファイルサイズの配列数を増やす
            ReDim Preserve ListThumbFileSize(picTmpFileNum + lenFile)

            ' New names are appended to strMyFile after the intFileKen names already there, in the
            ' order they were dropped.
            k = 0
            For i = 1 To picFileNum
                If OverWriteFile(i) <> True Then
                    k = k + 1
                    cDrawPicture.strMyFile(intFileKen + k) = tmpFile(i)
                End If
            Next i

            ReDim Preserve cPublicVar.PicNumStorage(intFileKen + lenFile)
            ReDim Preserve L(cDrawPicture.GetUbound(L, 0) + lenFile)
            'V2.09サムネイル表示中にドラッグドロップしたとき更新
            If FlagFolderThumbNailShown Then
                ' When the folder thumbnail view is shown, SubAppDragDropPictureShow receives the
                ' compacted lists to update it.
                SubAppDragDropPictureShow(picFileNum, lenFile, tmpFile, OverWriteFile, SameFile, SameFileIndex)
            End If

            '既に表示されているインデックス番号が一番大きい数
            Dim MaxIndex As Integer
            ' MaxIndex is the largest value in L among the intTotalKen entries already present, or
            ' -1 when there are none. New thumbnails are numbered from MaxIndex+1.
            MaxIndex = -1
            For i = 0 To intTotalKen - 1
                If MaxIndex < L(i) Then
                    MaxIndex = L(i)
                End If
            Next i

            ' The counters rise by the number of new files only, and SetintThumbKen is called once
            ' the new counts are in place.
            intFileKen = intFileKen + lenFile
            intTotalKen = intTotalKen + lenFile
            Call SetintThumbKen()
            mnuThumbnail.Enabled = True

            ' The print commands follow whether the folder now lists any files.
            If intFileKen = 0 Then
                mnuThumbnailPrint.Enabled = False
                サムネイル一覧印刷ToolStripButton1.Enabled = False
            Else
                mnuThumbnailPrint.Enabled = True
                サムネイル一覧印刷ToolStripButton1.Enabled = True
            End If

            ' In a temp folder the selection commands stay disabled; elsewhere they follow whether
            ' any file is listed.
            If cPublicVar.m_FlagTempFolder = True Then
                btnAllSelect.Enabled = False
                btnGPSSelect.Enabled = False
                btnAllReset.Enabled = False
                mnuAllSelect.Enabled = False
            Else
                If intFileKen <> 0 Then
                    btnAllSelect.Enabled = True
                    btnGPSSelect.Enabled = True
                    btnAllReset.Enabled = True
                    mnuAllSelect.Enabled = True
                Else
                    btnAllSelect.Enabled = False
                    btnGPSSelect.Enabled = False
                    btnAllReset.Enabled = False
                    mnuAllSelect.Enabled = False
                End If
            End If

            Call StatusStripRefresh(Me.StatusStrip1)

            Dim strPicInfo As String = String.Empty
            Dim tmpIndex As Integer
            Dim tmpWidth, tmpHeight As Integer
            Dim FilePathName As String
            Dim CellIndex As Integer
            tmpIndex = 0
            ' j starts at intFolderKen because folder entries come first in L. A replaced file's
            ' slot is therefore L(intFolderKen + SameFileIndex).
            j = intFolderKen
            For i = 0 To picFileNum - 1
                strFile = tmpFile(i + 1)
                FilePathName = cDrawPicture.mstrPath & strFile
                If OverWriteFile(i + 1) <> True Then
                    ' New files get consecutive indices after MaxIndex. For example, MaxIndex 9
                    ' with two new files gives k 10 and 11; with intFolderKen 2 their details land
                    ' at 8 and 9, since the detail arrays hold files only.
                    k = MaxIndex + tmpIndex + 1
                    tmpIndex = tmpIndex + 1
                Else
                    k = L(j + SameFileIndex(i + 1))
                End If
                ThumbFileName(k) = strFile
                '2017/03/01(Wed)Thumbnail.vb新設
                SubSetPicInfo(FilePathName, tmpWidth, tmpHeight, strPicInfo)
                ' A missing date or size is stored as a single space rather than an empty string.
                If strPicInfo <> String.Empty Then
                    ListThumbPicDate(k - intFolderKen) = strPicInfo
                Else
                    ListThumbPicDate(k - intFolderKen) = Space(1)
                End If
                If tmpWidth <> 0 And tmpHeight <> 0 Then
                    ListThumbPicSize(k - intFolderKen) = CStr(tmpWidth) & "×" & CStr(tmpHeight)
                Else
                    ListThumbPicSize(k - intFolderKen) = Space(1)
                End If
                ListThumbFileSize(k - intFolderKen) = GetFileSizeEx(FilePathName)
                ' L(k) is set to k, so the position maps to itself for both new and replaced
                ' files.
                L(k) = k

                ' Only cells inside the visible window are drawn. With m_PicRow 8 and intThumbKen
                ' 6, k from 8 to 13 draws into cells 0 to 5.
                If (k - m_PicRow) >= 0 And (k - m_PicRow) <= intThumbKen - 1 Then
                    CellIndex = k - m_PicRow
                    DrawDetail(0, CellIndex, L(k), k)
                End If
            Next i
            ' The off-screen image is copied to the panel once after all cells are drawn, and then
            ' both shown flags are cleared.
            Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
            FlagFolderThumbNailShown = False
            FlagListThumbNailShown = False

            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            ' Any other failure restores the cursor, shows the message and calls ThumbNailShow for
            ' m_Tree1NodePath. The Finally disposes g on each path through the Try.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro",
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Call ThumbNailShow(cPublicVar.m_Tree1NodePath, m_Csh1.PIDL, m_Csh1.relPIDL, True)
        Finally
            g.Dispose()
        End Try
    End Sub

#End Region


End Class
End Namespace
