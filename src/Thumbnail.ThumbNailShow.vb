' Rebuilds the thumbnail view for one folder. It resets view state and controls, records the
' folder in the back/forward history, and lets FolderSearch set X, the number of entries placed
' ahead of the image files. It then counts the image files by extension and either hands off to
' the list view or sizes the per-item arrays, sorts Q, opens or creates a catalog cache file and
' renders through SetThumbNailhBitmap. File slots run from X to Y-1 in Q and the Thumb arrays. The
' result is True only when rendering finished; empty, interrupted and failed passes return False.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Security
Imports System.ComponentModel.Design
Imports System.Reflection

Imports System.Resources
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナーで生成されたコード "

#End Region


    'YYYY:MM:DD HH:MM:SS 撮影時画像

    'Multiselectツリーの戻る進む機能
    '戻るボタン、進むボタン選択中の番号を格納する変数
    '現在表示中のPIDL番号

    'コンテキストメニュー時のインスタンス

    '画面分割した時GPS選択ができるように追加 2011/03/26  Ver1.5.9

    Public Function ThumbNailShow(
                           ByVal PathName As String,
                           ByVal pidlfqParent As IntPtr,
                           ByVal pidlrelParent As IntPtr,
                           Optional blnThumbAddedReset As Boolean = True
                          ) As Boolean

        Dim MyBMStyle As Integer
        Dim objGraphics As System.Drawing.Graphics = Nothing

        ' X counts the entries placed ahead of the image files and Y the total entry count; before
        ' FolderSearch runs, X is briefly reused as the new history position.
        Dim X As Integer, Y As Integer
        Dim i As Integer, j As Integer, cl As Integer

        ' FA starts with an empty string placeholder ahead of the matched file names before it is
        ' copied into strMyFile.
        Dim FA As ArrayList
        Dim blnSuccess As Boolean

        Dim GCMFolderPath As String
        Dim CatalogDataFolderPath As String

        Dim strV As String
        Dim blnMoveLine As Boolean
        Dim CatalogFileName As Integer
        Dim EmstrCatalogFilePath As String
        Dim Unmae As Integer
        Dim CLHandle As Integer
        Dim FileTotal As Integer
        Dim EndLine As Integer
        Dim IPic As Integer

        ' IURAFolderNum ends up as the number of image files whose format flag is on, or the count
        ' GetWPDPicFile reports for a portable device.
        Dim IURAFolderNum As Integer

        Dim Dwidth As Integer, DHeight As Integer
        Dim ThumbnailW As Integer, ThumbnailH As Integer
        Dim VsnewValue As Integer

        Dim strPATH As String
        Dim strFILE As String
        Dim ArrPATH() As String = Nothing

        Dim blnWPD As Boolean
        ' UseCatalogBuf saves cPublicVar.m_FlagUseCatalog so exits after the portable-device
        ' branch can restore the caller's setting, since that branch turns catalog use off.
        Dim UseCatalogBuf As Boolean

        Try
            Call SetbtnBreakText(TriState.True)
            ' The selected tree node's path decides whether this is a portable-device (WPD)
            ' folder; if so, that node path replaces the PathName argument for the rest of the
            ' pass.
            blnWPD = IsWPD(CType(Tv1.SelectedNode.Tag, cShItem).Path)
            If blnWPD Then
                PathName = CType(Tv1.SelectedNode.Tag, cShItem).Path
            End If

            '以下、リストセレクトした時、リストの表示がクリアーしてしまう対策 Ver3.0.5.17
            If ThumbViewhBitmap <> 0 Then
                ' The list-mode bitmap handle is freed with DeleteObject and zeroed before the
                ' refresh, so the stale image is not painted and the handle cannot be freed a
                ' second time.
                Call DeleteObject(ThumbViewhBitmap)
                ThumbViewhBitmap = 0
                PicThumbView.Refresh()
            End If
            ComboSortItem.Enabled = True
            ComboSortOrder.Enabled = True
            btnThumbNailRefresh.Enabled = True
            '以上、リストセレクトした時、リストの表示がクリアーしてしまう対策 Ver3.0.5.17

            FlagGPSSearchingCompleted = False   'GPS情報読み込み完了したかどうか
            FlagGPSTempMarker = False

            ' ThumbGPS is always cleared, but ThumbAdded is cleared only when the caller asks for
            ' a reset; passing False keeps the previous marks, and the later reallocation of
            ' ThumbAdded is skipped as well.
            Erase ThumbGPS   'Ver1.5.9
            If blnThumbAddedReset Then
                Erase ThumbAdded  'ver1.5.9
            End If


            ' Renaming is allowed only for a non-empty tree path that IsAlbumTempDataFolder does
            ' not flag; m_FlagTempFolder keeps that result so the later button enabling can turn
            ' off every bulk action in such a folder.
            If cPublicVar.m_Tree1NodePath = String.Empty Then
                btnReName.Enabled = False
                ファイル名の一括リネームMToolStripMenuItem.Enabled = False
                cPublicVar.m_FlagTempFolder = False
            Else
                btnReName.Enabled = True
                ファイル名の一括リネームMToolStripMenuItem.Enabled = True
                If cAlbumMultiShow.IsAlbumTempDataFolder(cPublicVar.m_Tree1NodePath) Then
                    cPublicVar.m_FlagTempFolder = True
                    btnReName.Enabled = False
                    ファイル名の一括リネームMToolStripMenuItem.Enabled = False
                Else
                    cPublicVar.m_FlagTempFolder = False
                End If
            End If

            ' Clearing m_FlagBreak and raising m_FlagDraw and FlagPaint mark a pass in progress;
            ' the completed, empty, interrupted and exception exits lower the two draw flags
            ' again.
            cPublicVar.m_FlagBreak = False
            cAlbumLayout.m_FlagDraw = True
            FlagPaint = True

            ' Break, size and zoom controls start disabled and are re-enabled only once the folder
            ' turns out to have entries to show.
            btnBreak.Visible = False
            btnSmaller.Enabled = False
            btnBigger.Enabled = False
            mnuSmaller.Enabled = False
            mnuBigger.Enabled = False

            btnBreak.Refresh()

            ' Favorite selections are cleared unless this call came from the favorite button, so a
            ' folder reached some other way does not leave a favorite highlighted.
            If FlagFavoriteButtonPress = False Then
                With ListFavorite 'お気に入りのクリアー 2010/08/16
                    If .SelectedItems IsNot Nothing AndAlso .SelectedItems.Count > 0 Then
                        Call .SelectedItems.Clear()
                    End If
                End With
            End If

            ProgressBar1.Visible = False
            ProgressBar1.Refresh()          'Ver3.0.5.7

            ' This flag stays False while the pass runs and is set True on the completed, empty,
            ' interrupted and exception exits.
            FlagThumbNailShowCompleted = False

            m_PicRow = 0
            intThumbKen = 0

            FlagThumbnailSelected = False  'フォルダラベルの背景色がリセットされない場合の対策 Ver1.5.3


            FlagFolderLabelNameSelected = False   'フォルダラベルの背景色がリセットされない場合の対策 Ver1.5.8

            cPublicVar.m_SelectedTotalNum = 0   'Global.vb


            ' The address box shows the path without a trailing separator: a path of length 8
            ' ending in the separator is shown as its first 7 characters, and an empty path clears
            ' the box.
            strPATH = PathName
            If strPATH = String.Empty Then
                ComboAddress.Text = String.Empty  'Ver1.95
            Else
                If strPATH.Substring(strPATH.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                    ComboAddress.Text = PathName.Substring(0, PathName.Length - 1)
                Else
                    ComboAddress.Text = PathName
                End If
            End If
            ComboAddress.SelectionLength = 0
            ComboAddress.Refresh()

            ' Outside undo/redo navigation the folder is pushed onto the history. Position X
            ' becomes VirtualFolderPoint + 1, every entry from X upward is released with FreePIDL,
            ' and both arrays are cut to X+1 elements before the new entry is stored with former
            ' index -1. Example: at point 2 with entries 0 to 4, X is 3, entries 3 and 4 are
            ' released, and slot 3 takes this folder. Back is disabled only for the first entry,
            ' and forward is always disabled because nothing lies beyond the new one.
            If Not FlagDoUnDoFunction Then
                X = VirtualFolderPoint
                X += 1
                If X = 0 Then
                    戻るButton1.Enabled = False
                Else
                    戻るButton1.Enabled = True
                End If
                進むButton1.Enabled = False
                For i = X To GetUbound(ThumbNailpidlFQ, 0)
                    Call FreePIDL(ThumbNailpidlFQ(i))
                Next i
                ReDim Preserve ThumbNailpidlFQ(X)
                ReDim Preserve ThumbNailFormerIndex(X)

                ' The stored history entry is what FreePIDL releases when a later push truncates
                ' the history, and ThumbNailFormerIndex -1 means no item index is remembered for
                ' it yet.
                ThumbNailpidlFQ(X) = cShItem.PIDLClone(pidlfqParent)
                ThumbNailFormerIndex(X) = -1
                VirtualFolderPoint = X
            End If
            Call Set戻る進むBeforeNextFolderName(VirtualFolderPoint)
            Call Set戻る進むToolTip()

            ' Cached PIDL collections, thumbnail bitmaps and folder icons are discarded only when
            ' the tree's last virtual path differs from m_OldTree1LastVirtualPath; otherwise they
            ' are kept.
            If m_OldTree1LastVirtualPath <> cPublicVar.m_Tree1LastVirtualPath Then   'Ver3.0.5.20
                Call CollectionPIDLFree()   'Ver1.5.3
                Call DeleteThumbBitmap()
                Call DeleteFolderhIcon()
            End If
            ' Thumbnail and catalog modes reset Q and enable the sort controls; list mode resets L
            ' instead and disables sorting and the size controls, which the list view does not
            ' use.
            If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then
                lblMessage1.BackColor = System.Drawing.SystemColors.ButtonFace
                PanelMessage1.BackColor = System.Drawing.SystemColors.ButtonFace
                mnuSorting.Enabled = True
                mnuSortMethod.Enabled = True
                mnuDate.Enabled = True
                ReDim Q(0)
                ReDim FolderInitQ(0)
                ReDim ThumbFileName(0)
                ComboSortItem.Enabled = True
                ComboSortOrder.Enabled = True
                PicPanelClear()  'PicPanelのココの位置　Ver3.0.5.9
            Else      'リストモードの時
                lblMessage1.BackColor = Color.White
                PanelMessage1.BackColor = Color.White
                mnuSorting.Enabled = False
                mnuSortMethod.Enabled = False
                mnuDate.Enabled = False

                ReDim L(0)
                ReDim FolderInitQ(0)    'Ver3.4.6
                ReDim ThumbFileName(0)

                btnSmaller.Enabled = False
                mnuSmaller.Enabled = False
                btnBigger.Enabled = False
                mnuBigger.Enabled = False

                ComboSortItem.Enabled = False
                ComboSortOrder.Enabled = False

            End If


            blnSuccess = True

            ' Both catalog files are closed before scanning, so this pass does not start with a
            ' cache file still open from the previous folder.
            GCMFolderPath = GetCatalogThumbFolderPath()

            If cPublicVar.m_FlagUseCatalog = True Then
                Call CloseCatalogFile()
            End If

            CatalogDataFolderPath = GetCatalogListDataFolderPath()
            Call CloseCatalogListDataFile()


            ' The thumbnail buttons are hidden during a normal pass; step-by-step mode and a
            ' minimized folder pane leave them as they are.
            If (cPublicVar.m_FlagThumbNailShowStepByStep = False) And (FlagFolderMinimized = False) Then
                Call SetBtnThumbNailVisible(False)    '2010/05/10
            End If

            ReDim strMyFile(0)      'Ver1.6 MODULE(cDrawPicture.vb)

            PresentCatalogFilePath = String.Empty

            '割り込みがはいっても、サムネイル読み込み年号がリセットされないようにする
            Y = intTotalKen
            X = 0
            IPic = 0
            Erase m_strRecycleBinFile  'Ver1.6.5 

            PanelMessage1.Visible = False
            PanelMessage1.Refresh()             'Ver3.0.5.7


            btnAllSelect.Enabled = False
            btnAllReset.Enabled = False
            btnGPSSelect.Enabled = False
            btnPicResize.Enabled = False
            btnMakePanorama.Enabled = False
            btnThumbAdded.Enabled = False
            btnThumbNailAutoLevel.Enabled = False
            btnThumbNailPicEdit.Enabled = False

            サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.Enabled = False
            mnuAllSelect.Enabled = False

            Call cAlbum1.写真追加EnabledChange(False)


            ' strPATH gets a trailing separator, so the file scan and mstrPath both see the folder
            ' form; an empty path stays empty and the file scan is skipped.
            If strPATH <> String.Empty Then
                If strPATH.Substring(strPATH.Length - 1) <> cPublicVar.m_strPathSeparatorChar Then
                    strPATH = strPATH & cPublicVar.m_strPathSeparatorChar
                End If
            End If
            mstrPath = strPATH                                      '2010/03/26


            ' When folders are shown, FolderSearch sets X and may stop the pass by returning
            ' False. The pass then ends as abandoned with result False, and no files are scanned.
            ' With folders hidden, X is 0 and files start at slot 0.
            If cPublicVar.m_FlagShowFolder = True Then   '2010/04/22
                If FolderSearch(X, pidlfqParent, pidlrelParent, blnSuccess) = False Then
                    cAlbumLayout.m_FlagDraw = False                 'Ver1.6.3.6
                    FlagPaint = False                 'Ver1.6.3.6
                    FlagThumbNailShowCompleted = True  'このフォルダーのサムネイル発行が中止させたことを表すフラグ  Ver1.6.3.2 追加
                    ThumbNailShow = False
                    Exit Try
                End If
            Else
                X = 0
            End If

            ' For a path that IsNetworkHostNameDrive accepts, strPATH is emptied, so the file scan
            ' is skipped and only the entries counted in X remain.
            If IsNetworkHostNameDrive(PathName) Then    'Ver1.5.8b  2011/03/22
                strPATH = String.Empty
            End If

            UseCatalogBuf = cPublicVar.m_FlagUseCatalog


            ' Portable-device folders are read by GetWPDPicFile, which sets IURAFolderNum and may
            ' change X, and catalog use is switched off for this pass.
            If blnWPD Then
                Call DeleteTempWPDFolder()  'Ver3.2.4.0(2011/10/01)
                Call GetWPDPicFile(m_Csh1.Path, IURAFolderNum, X)  '2011/08/07
                cPublicVar.m_Tree1NodePath = m_Csh1.Path
                cPublicVar.m_FlagUseCatalog = False
            Else
                IURAFolderNum = 0

                If strPATH <> String.Empty Then
                    ' Only the top directory is listed. A file is kept when GetKAKUTYOSI returns
                    ' one of the listed extensions and that format's cPublicVar flag is on.
                    ' Example: with m_FlagPNG off, a PNG file is neither counted nor added, and
                    ' any unlisted extension is ignored.
                    ArrPATH = System.IO.Directory.GetFiles(strPATH, "*", SearchOption.TopDirectoryOnly)
                    FA = New ArrayList
                    If ArrPATH IsNot Nothing Then

                        FA.Add(String.Empty)
                        For j = 0 To ArrPATH.Length - 1
                            strV = cAlbum1.GetKAKUTYOSI(ArrPATH(j))
                            strFILE = System.IO.Path.GetFileName(ArrPATH(j))
                            Select Case strV
                                Case ".JPG", ".JPEG"
                                    If cPublicVar.m_FlagJPEG Then
                                        IURAFolderNum += 1
                                        FA.Add(strFILE)
                                    End If
                                Case ".BMP"
                                    If cPublicVar.m_FlagBMP Then
                                        IURAFolderNum += 1
                                        FA.Add(strFILE)
                                    End If
                                Case ".GIF"
                                    If cPublicVar.m_FlagGIF Then
                                        IURAFolderNum += 1
                                        FA.Add(strFILE)
                                    End If
                                Case ".TIF", ".TIFF"
                                    If cPublicVar.m_FlagTIFF Then
                                        IURAFolderNum += 1
                                        FA.Add(strFILE)
                                    End If
                                Case ".PNG"
                                    If cPublicVar.m_FlagPNG Then
                                        IURAFolderNum += 1
                                        FA.Add(strFILE)
                                    End If
                                Case ".HEIC", ".HEIF"
                                    If cPublicVar.m_FlagHEIC Then
                                        IURAFolderNum += 1
                                        FA.Add(strFILE)
                                    End If
                            End Select
                        Next j
                        ' strMyFile is filled from FA only when at least one image matched;
                        ' otherwise it keeps the single element it was reset to.
                        If IURAFolderNum >= 1 Then
                            Call ArrayListToArray(strMyFile, FA)  'Ver1.4.7
                        End If
                    End If
                End If
            End If
            ' A folder with 5000 or more images switches to step-by-step mode. That mode later
            ' renders only X to X+intThumbKen-1 and shows no progress bar, so 4999 images render
            ' fully and 5000 do not.
            If IURAFolderNum >= 5000 Then   'Ver3.3.3.0(2011/11/01)
                cPublicVar.m_FlagThumbNailShowStepByStep = True
            Else
                cPublicVar.m_FlagThumbNailShowStepByStep = False
            End If

            ' Y is the number of leading entries plus the number of images. For example, 3 leading
            ' entries and 40 images give Y = 43, with the images in slots 3 to 42.
            Y = IURAFolderNum + X
            ' With no images, the per-file detail arrays for the current mode are erased and
            ' PicNumStorage is dropped, even though leading entries may still be shown.
            If IURAFolderNum = 0 Then
                cPublicVar.PicNumStorage = Nothing
                If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then 'Ver1.5.4リストモードのエラー対策
                    Erase ThumbPicDateTime
                    Erase ThumbBitCount
                    Erase ThumbPicSize
                Else     'Ver1.5.4リストモードのエラー対策  追加
                    Erase ListThumbPicDate
                    Erase ListThumbPicSize
                    Erase ListThumbFileSize
                End If
            End If
            If Y > 0 Then  'ver1.5.4リストモードのエラー対策  追加
                'サムネール　発行開始
                intFileKen = IURAFolderNum
                intFolderKen = X
                intTotalKen = Y
                If blnThumbAddedReset Then
                    ' ThumbAdded gets one flag per entry, indices 0 to intTotalKen-1, but only
                    ' when the caller requested a reset.
                    ReDim ThumbAdded(intTotalKen - 1)   'Ver1.5.9
                End If
                btnBreak.Visible = blnSuccess
                btnBreak.Refresh()

                mnuThumbnail.Enabled = True
                ' A folder with only leading entries still enables the thumbnail menu, but sorting
                ' and printing stay off.
                If IURAFolderNum = 0 Then
                    Call ControlSortEnableChange(False)
                    mnuThumbnailPrint.Enabled = False
                    サムネイル一覧印刷ToolStripButton1.Enabled = False
                Else
                    Call ControlSortEnableChange(True)
                    mnuThumbnailPrint.Enabled = True
                    サムネイル一覧印刷ToolStripButton1.Enabled = True
                    btnThumbAdded.Enabled = True
                End If

                btnBreak.Visible = blnSuccess
                btnBreak.Refresh()

                ' In an album temp folder every bulk action stays disabled. Elsewhere, selection
                ' actions need at least one image, GPS selection is also off for portable devices,
                ' and editing actions need a directory that cAlbum1.DirectoryExists accepts.
                If cPublicVar.m_FlagTempFolder Then
                    btnAllSelect.Enabled = False
                    btnGPSSelect.Enabled = False
                    btnPicResize.Enabled = False
                    btnMakePanorama.Enabled = False
                    btnThumbAdded.Enabled = False

                    btnThumbNailAutoLevel.Enabled = False
                    btnThumbNailPicEdit.Enabled = False

                    サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.Enabled = False
                    btnAllReset.Enabled = False
                    mnuAllSelect.Enabled = False
                Else
                    If IURAFolderNum <> 0 Then
                        btnAllSelect.Enabled = True
                        btnGPSSelect.Enabled = Not blnWPD
                        btnAllReset.Enabled = True
                        mnuAllSelect.Enabled = True
                    Else
                        btnAllSelect.Enabled = False
                        btnGPSSelect.Enabled = False
                        btnAllReset.Enabled = False
                        mnuAllSelect.Enabled = False
                    End If

                    If cAlbum1.DirectoryExists(PathName) Then
                        btnPicResize.Enabled = True
                        btnMakePanorama.Enabled = True

                        btnThumbNailAutoLevel.Enabled = True
                        btnThumbNailPicEdit.Enabled = True

                        サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.Enabled = True
                    End If
                End If

                ' The three UDValue checks set the size buttons from the current zoom step. With
                ' StepUDValue 10 and MaxStep 5, a value of 0 allows only Bigger, 30 allows both,
                ' and 50 allows only Smaller; any other value leaves both disabled as set at the
                ' start.
                If UDValue = 0 Then
                    btnSmaller.Enabled = False
                    btnBigger.Enabled = True
                    mnuSmaller.Enabled = False
                    mnuBigger.Enabled = True
                End If
                If UDValue > 0 And UDValue < StepUDValue * MaxStep Then
                    btnSmaller.Enabled = True
                    btnBigger.Enabled = True
                    mnuSmaller.Enabled = True
                    mnuBigger.Enabled = True
                End If
                If UDValue = StepUDValue * MaxStep Then
                    btnSmaller.Enabled = True
                    btnBigger.Enabled = False
                    mnuSmaller.Enabled = True
                    mnuBigger.Enabled = False
                End If

            Else
                ' With nothing to show, the counts are zeroed, the no-data panel is brought to the
                ' front, every action is disabled, and the bitmap, name and date arrays are
                ' erased. The function then returns False with the pass marked completed.
                intTotalKen = 0
                intFileKen = 0
                intFolderKen = 0

                mnuThumbnail.Enabled = False
                mnuThumbnailPrint.Enabled = False
                サムネイル一覧印刷ToolStripButton1.Enabled = False

                Call ControlSortEnableChange(False)

                '画像データがありません。
                PanelMessage1.Visible = True       'Ver3.0.5.5
                PanelMessage1.BringToFront()
                PanelMessage1.Refresh()        'Ver3.0.5.7
                Call StatusStripRefresh(StatusStrip1)
                If FlagFolderMinimized = False Then       'Ver3.0.5.18
                    Call SetBtnThumbNailVisible(True)  'Ver3.0.5.3
                End If
                VScroll1.Visible = False
                HScroll1.Visible = False
                btnBreak.Visible = False
                btnBreak.Refresh()
                '2010/04/07
                btnAllSelect.Enabled = False
                btnAllReset.Enabled = False
                btnGPSSelect.Enabled = False
                btnPicResize.Enabled = False
                btnMakePanorama.Enabled = False
                btnThumbAdded.Enabled = False
                btnThumbNailAutoLevel.Enabled = False
                btnThumbNailPicEdit.Enabled = False

                サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.Enabled = False
                btnSmaller.Enabled = False
                btnBigger.Enabled = False
                mnuSmaller.Enabled = False
                mnuBigger.Enabled = False
                Erase ThumbBitmap
                Erase ThumbFileName
                Erase ThumbDateTime
                ' Lowering the draw flags before PicPanel.Refresh makes the panel repaint without
                ' thumbnails.
                cAlbumLayout.m_FlagDraw = False
                FlagPaint = False      'Ver3.0.5.14 Start
                PicPanel.Refresh()      'Ver3.0.5.14  End
                FlagThumbNailShowCompleted = True

                cPublicVar.m_FlagUseCatalog = UseCatalogBuf
                ThumbNailShow = False
                Exit Try
            End If

            Call StatusStripRefresh(StatusStrip1)         'Ver3.0.5.7

            ' List mode hands the rest of the pass to ThumbNailFileListShow, whose result becomes
            ' this function's result. Leading entries are first copied from the offscreen image,
            ' and the catalog flag is restored before the call so the caller's setting applies.
            If cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode Then  'Ver1.5.6(F)
                btnSmaller.Enabled = False
                mnuSmaller.Enabled = False
                btnBigger.Enabled = False
                mnuBigger.Enabled = False
                Call ControlSortEnableChange(False)
                Call ArrangePanel(True, 0)
                PicPanel.Visible = True
                FlagPaint = False

                If X >= 1 Then  'Ver1.5.9'
                    Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
                End If
                cPublicVar.m_FlagUseCatalog = UseCatalogBuf
                ThumbNailShow = ThumbNailFileListShow(IURAFolderNum, X, Y, CatalogDataFolderPath, blnSuccess, True)
                Exit Try    'Ver1.95
            End If

            ' Bitmap, name and date arrays are resized with Preserve, so slots for the leading
            ' entries keep their content. The picture detail arrays are recreated, and
            ' PicNumStorage gets IURAFolderNum+1 elements.
            If ((IURAFolderNum > 0)) Then
                'サムネール　発行開始
                ReDim cPublicVar.PicNumStorage(IURAFolderNum)   'GCMを格納する変数の初期化

                ReDim Preserve ThumbBitmap(Y - 1)
                ReDim Preserve ThumbFileName(Y - 1)
                ReDim Preserve ThumbDateTime(Y - 1)

                ReDim ThumbPicDateTime(Y - 1)
                ReDim ThumbBitCount(Y - 1)
                ReDim ThumbPicSize(Y - 1)
            End If

            ' Q keeps its first X entries when leading entries exist and is rebuilt otherwise.
            ' Each file slot then starts as Q(i) = i, so with X = 2 and Y = 5, slots 2, 3 and 4
            ' hold 2, 3 and 4 before sorting.
            If X <> 0 Then
                ReDim Preserve Q(Y - 1)
            Else
                ReDim Q(Y - 1)
            End If


            For i = X To Y - 1
                Q(i) = i
            Next

            'Ver2.3.0.2 以下のifクロージャー追加
            Dim blnSortExecute As Boolean = True
            ' Sorting is skipped for the desktop item or a path that cAlbum1.DirectoryExists
            ' rejects, and Q then keeps the scan order.
            If Not m_Csh1 Is Nothing Then
                If m_Csh1.DisplayName = cDrawPicture.m_DeskTopFolderName Then
                    blnSortExecute = False
                ElseIf Not cAlbum1.DirectoryExists(m_Csh1.Path) Then
                    blnSortExecute = False
                End If
            End If
            If blnSortExecute Then
                Call DoArraySort()
            End If

            Call ArrangePanel(True, 0)

            PicPanel.Visible = True
            FlagPaint = False
            ' The progress bar runs from X to Y, so it starts with the leading entries already
            ' counted. Its visibility follows blnSuccess.
            If cPublicVar.m_FlagThumbNailShowStepByStep = False Then  'Ver1.6.3.6
                With ProgressBar1
                    .Minimum = 0
                    .Maximum = Y    '一旦表示した写真枚数
                    .Value = X
                    .Visible = blnSuccess
                    .Refresh()                                      'Ver3.0.5.7
                End With
            End If


            If blnWPD Then  'Ver1.5.8f 2011/02/08
                mnuThumbnail.Enabled = False
            End If


            ' The table list file pairs folder paths with numbered catalog files under
            ' GCMFolderPath.
            EmstrCatalogFilePath = GetThumbCatalogTableListFilePath(GCMFolderPath)

            ' The cache is used only when catalog use is on and images exist. A non-positive
            ' CatalogTableCheck result deletes every catalog file. In each branch blnMoveLine is
            ' True only when an existing catalog is opened for reading; otherwise a catalog is
            ' opened for writing, and emFlagCatalogOpen records whether that open succeeded.
            If (cPublicVar.m_FlagUseCatalog = True) And (IURAFolderNum <> 0) Then        'Ver3.0.5.18

                'Ver2.6.5追加
                If Not cAlbum1.DirectoryExists(GCMFolderPath) Then
                    System.IO.Directory.CreateDirectory(GCMFolderPath)
                End If

                Unmae = 0
                If System.IO.File.Exists(EmstrCatalogFilePath) Then
                    Unmae = CatalogTableCheck(EmstrCatalogFilePath)
                    If Unmae <= 0 Then
                        Call DeleteAllCatalogFile(GCMFolderPath)
                    End If
                End If
                emFlagCatalogOpen = False
                ThumbnailW = MyW
                ThumbnailH = MyH
                'もしもカタログテーブルListファイルが存在しない場合、フォルダーファイルをすべて抹消
                If System.IO.File.Exists(EmstrCatalogFilePath) Then
                    'カタログテーブルリストから該当するテーブルシーケンシャル番号を取得
                    CatalogFileName = GetCatalogFileNum(EmstrCatalogFilePath, mstrPath)
                    ' This folder has no table entry, so a number comes from GetEntryNum, or
                    ' Unmae+1 when that returns 0. The number is appended to the table list and a
                    ' new catalog is opened for writing.
                    If CatalogFileName <= 0 Then
                        CLHandle = GetEntryNum(EmstrCatalogFilePath)
                        If CLHandle = 0 Then
                            CLHandle = Unmae + 1    '新規作成する場合
                        End If
                        blnMoveLine = False
                        emCatalogFilePath = GetCatalogFilePath(GCMFolderPath, CLHandle)
                        Call AppendCatalogTable(GetThumbCatalogTableListFilePath(GCMFolderPath), mstrPath, CLHandle)
                        If WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, ThumbnailW, ThumbnailH, emFileHandle) Then
                            emFlagCatalogOpen = True
                        Else
                            emFlagCatalogOpen = False
                        End If
                    Else     '該当するカタログテーブルがあった場合
                        'ファイル名を決定
                        emCatalogFilePath = GetCatalogFilePath(GCMFolderPath, CatalogFileName)
                        If System.IO.File.Exists(emCatalogFilePath) Then

                            Call GetCatalogThumbInfo(emCatalogFilePath, FileTotal, Dwidth, DHeight)
                            'サムネール発行範囲のMode+Or-(MaxStep)%の時もともにキャッシュファイル存在すれば、キャッシュファイル使用
                            If (IURAFolderNum <= FileTotal + MaxStep) And (IURAFolderNum >= FileTotal - MaxStep) Then

                                If (Dwidth = ThumbnailW) And (DHeight = ThumbnailH) Then
                                    EndLine = ReadOpenCatalogFile(emCatalogFilePath, mstrPath)
                                    ' EndLine is an Integer, so any non-zero result from
                                    ' ReadOpenCatalogFile selects reading, and 0 falls back to
                                    ' rewriting the catalog.
                                    If EndLine Then
                                        blnMoveLine = True
                                    Else
                                        blnMoveLine = False
                                        If WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, ThumbnailW, ThumbnailH, emFileHandle) Then
                                            emFlagCatalogOpen = True
                                        Else
                                            emFlagCatalogOpen = False
                                        End If
                                    End If
                                Else
                                    blnMoveLine = False
                                    emCatalogFilePath = GetCatalogFilePath(GCMFolderPath, CatalogFileName)
                                    If WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, ThumbnailW, ThumbnailH, emFileHandle) Then
                                        emFlagCatalogOpen = True
                                    Else
                                        emFlagCatalogOpen = False
                                    End If
                                End If
                            Else    'カタログファイルはあるが個数がキャッシュファイル範囲内でない場合
                                blnMoveLine = False

                                emCatalogFilePath = GetCatalogFilePath(GCMFolderPath, CatalogFileName)
                                If WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, ThumbnailW, ThumbnailH, emFileHandle) Then
                                    emFlagCatalogOpen = True
                                Else
                                    emFlagCatalogOpen = False
                                End If
                            End If
                        Else    '該当するカタログファイルは無かった場合ファイルを作成
                            blnMoveLine = False
                            emCatalogFilePath = GetCatalogFilePath(GCMFolderPath, CatalogFileName)  'Ver1.4.9e
                            If WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, ThumbnailW, ThumbnailH, emFileHandle) Then
                                emFlagCatalogOpen = True
                            Else
                                emFlagCatalogOpen = False
                            End If
                        End If
                    End If
                Else
                    'テーブルファイル自身存在せず
                    Call DeleteAllCatalogFile(GCMFolderPath)
                    ' Without a table list, every catalog file is deleted, a fresh table is opened
                    ' for mstrPath, and the catalog numbered Unmae+1 is written.
                    blnMoveLine = False
                    emCatalogFilePath = GetCatalogFilePath(GCMFolderPath, Unmae + 1)     '2009/04/01
                    Call OpenCatalogTable(EmstrCatalogFilePath, mstrPath)       'Ver1.4.1a
                    If WriteOpenCatalogFile(emCatalogFilePath, mstrPath, intFileKen, ThumbnailW, ThumbnailH, emFileHandle) Then
                        emFlagCatalogOpen = True
                    Else
                        emFlagCatalogOpen = False
                    End If
                End If
            Else
                ' Without catalog use, no catalog is opened, and SetThumbNailhBitmap is told
                ' neither to read nor to write one.
                blnMoveLine = False
                emFlagCatalogOpen = False
            End If

            ' On undo, the item index stored for this history point, unless it is -1, reselects
            ' the folder label and scrolls to its row. The row is ArcQ(IPic) \ m_colConst, so
            ' index 23 with 5 columns gives row 4. Thumbnail mode scrolls by row times totalBT and
            ' other modes by row times CatalogModeRowHeight; both are capped at the formula shown
            ' against Maximum.
            If FlagUnDo Then
                IPic = ThumbNailFormerIndex(VirtualFolderPoint)
                If IPic <> -1 Then
                    FolderLabelNameIndex = ArcQ(IPic)
                    FlagFolderLabelNameSelected = True
                    With VScroll1
                        If .Visible Then
                            VsnewValue = ArcQ(IPic) \ m_colConst
                            Select Case cPublicVar.m_ThumbNailMode
                                Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                                    If VsnewValue * totalBT <= .Maximum - totalBT * Int(CDbl(500) / totalBT) + 1 Then
                                        .Value = VsnewValue * totalBT
                                    Else
                                        .Value = .Maximum - totalBT * Int(CDbl(500) / totalBT) + 1
                                    End If
                                Case Else
                                    If VsnewValue * CatalogModeRowHeight <= .Maximum - totalBT * Int(CDbl(500) / CatalogModeRowHeight) + 1 Then
                                        .Value = VsnewValue * CatalogModeRowHeight
                                    Else
                                        .Value = .Maximum - totalBT * Int(CDbl(500) / CatalogModeRowHeight) + 1
                                    End If
                            End Select
                        End If
                    End With
                End If
            End If
            ' cl is the item count of the visible rows, and it is forced to 0 unless an existing
            ' catalog is being read.
            cl = m_colConst * RetThumbNailVisibleRow()
            If blnMoveLine = False Then
                cl = 0
            End If

            ' When leading entries exist, they are drawn to the panel from the offscreen image
            ' before the file thumbnails are produced.
            If X >= 1 Then

                Call ThumbNailRefreshFromOffScreen(PicPanel.CreateGraphics)
            End If

            If Not objGraphics Is Nothing Then
                objGraphics.Dispose()
            End If

            ' SetThumbFileName is given Q after any sorting.
            SetThumbFileName(Q)


            ' Thumbnails are built for slots X to X+intFileKen-1, or to X+intThumbKen-1 in
            ' step-by-step mode, while portable devices always take the full range. A False result
            ' ends the pass with result False, closing the catalog on the disk path and restoring
            ' the catalog flag on the device path.
            If blnWPD = False Then   'Ver1.4.7
                If Not (cPublicVar.m_FlagThumbNailShowStepByStep) Then
                    If Not SetThumbNailhBitmap(X, X + intFileKen - 1, True, blnMoveLine, blnWPD, True) Then   'Ver3.0.5.4
                        Call CloseCatalogFile()
                        ThumbNailShow = False
                        Exit Try
                    End If
                Else  'Ver1.6.3.6
                    If Not SetThumbNailhBitmap(X, X + intThumbKen - 1, True, blnMoveLine, blnWPD, True) Then   'Ver3.0.5.4
                        Call CloseCatalogFile()
                        ThumbNailShow = False
                        Exit Try
                    End If
                End If
            Else
                If Not SetThumbNailhBitmap(X, X + intFileKen - 1, True, blnMoveLine, blnWPD, True) Then   'Ver3.0.5.4
                    cPublicVar.m_FlagUseCatalog = UseCatalogBuf
                    ThumbNailShow = False
                    Exit Try
                End If
            End If

            ' After a full pass the catalog is closed and its path is recorded in
            ' PresentCatalogFilePath.
            Call CloseCatalogFile()
            PresentCatalogFilePath = emCatalogFilePath

            ProgressBar1.Visible = False
            ProgressBar1.Refresh()              'Ver3.0.5.7
            btnBreak.Visible = False
            btnBreak.Refresh()

            If FlagFolderMinimized = False Then       'Ver3.0.5.18
                Call SetBtnThumbNailVisible(True)
            End If

            If cPublicVar.m_ThumbNailMode <> cPublicVar.EnumThumbNailMode.MM_ListMode Then         'Ver1.5.6(F)
                FlagFolderThumbNailShown = True
            End If
            FlagThumbNailShowCompleted = True  'Ver1.6.3.2 追加
            cAlbumLayout.m_FlagDraw = False                 'Ver1.6.3.6
            FlagPaint = False                   'Ver3.0.5.13

            ' The caller's catalog setting is restored, undoing the portable-device override.
            cPublicVar.m_FlagUseCatalog = UseCatalogBuf

            ThumbNailShow = True

        Catch ex As Exception

            ' Any exception closes the catalog, hides progress, lowers the draw flags, zeroes
            ' every count and restores the catalog flag, and the function returns False.
            Call CloseCatalogFile()
            If MyBMStyle <> 0 Then
                objGraphics.ReleaseHdc(MyBMStyle)
                MyBMStyle = 0
                objGraphics.Dispose()
            End If

            ProgressBar1.Visible = False
            ProgressBar1.Refresh()              'Ver3.0.5.7

            FlagThumbNailShowCompleted = True  'このフォルダーのサムネイル発行が中止させたことを表すフラグ  Ver1.6.3.2 追加
            cAlbumLayout.m_FlagDraw = False                 'Ver1.6.3.6
            FlagPaint = False                 'Ver1.6.3.6
            intTotalKen = 0
            intFileKen = 0
            intFolderKen = 0
            m_PicRow = 0
            intThumbKen = 0

            cPublicVar.m_FlagUseCatalog = UseCatalogBuf

            ThumbNailShow = False
        End Try
    End Function

End Class
End Namespace
