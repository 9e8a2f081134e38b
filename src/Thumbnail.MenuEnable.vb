' Sets the enabled, checked and visible state of the Thumbnail form's album menus, context menus
' and tag menus. It reads the selected slot number and shared album state from cPublicVar,
' cPageAttribute, cAlbumMultiPicCopyCut and related classes. It also lays out the toolbar colour
' overlays, the favourites list and the data-count check box. The larger menu handlers write an
' item several times in sequence, so the last write to an item in a method decides its state. Two
' catalogue sweeps delete thumbnail and list files older than a chosen number of days, and each
' first drops the file's entry from the matching table list.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET

Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "表示メニュー使用不可設定処理 "
    ''' <summary>
    ''' IntWk is a slot number, and 0 is the case with no album data. The method runs three branches
    ''' on IntWk and LastPicNum, then the multi-selection override, then the rule for slots past the
    ''' last picture. Each stage can overwrite the one before, so the last write to an item wins.
    ''' </summary>
    Public Sub MenuEnablePicHandle(ByVal IntWk As Integer)
        Dim shtWk As Short

        ' shtWk is the page that holds slot IntWk, and only page 1 turns item 7 of mnuPictureEdit
        ' off.
        shtWk = cPageAttribute.GetPicPageNum(IntWk)

        If shtWk = 1 Then
            mnuPictureEdit(7).Enabled = False   '最終写真以外だと 2010
        Else
            mnuPictureEdit(7).Enabled = True
        End If

        'アルバムデータが存在しない時
        If IntWk = 0 Then
            ' Slot 0 turns every album action off, but mnuPicMoveForward and mnuPicMoveBackward
            ' keep their earlier state unless the multi-selection block below sets them.
            mnuSubAlbum1(2).Enabled = False     'アルバムへ
            mnuSubAlbum2(0).Enabled = False     '切り取り
            mnuSubAlbum2(5).Enabled = False     '写真情報
            mnuSubAlbum2(7).Enabled = False     '詳細表示指定

            mnuSubAlbum2(6).Enabled = False     '削除

            mnuViewChange.Enabled = False       '表示変更
            mnuPicMove.Enabled = False          '移動
            btnTurnPage.Enabled = False         'ページめくり

            'Change 2010/01/16
            アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
            アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
            アルバム撮影位置を表示ToolStripMenuItem.Enabled = False

        ElseIf cPublicVar.LastPicNum <> 0 Then

            '2011.11.29 
            If cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL And IntWk <= cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then

                ' This runs only when m_PicAddPageNum equals m_PageNumL and the slot is within the
                ' total slot count from GetTotalKosu. Everything is switched on first and then
                ' narrowed by the checks that follow.
                mnuSubAlbum1(2).Enabled = True      'アルバムへ
                mnuSubAlbum2(0).Enabled = True      '切り取り
                mnuSubAlbum2(5).Enabled = True      '写真情報
                mnuSubAlbum2(6).Enabled = True      '削除
                mnuSubAlbum2(7).Enabled = True      '詳細表示指定

                mnuViewChange.Enabled = True        '表示変更
                mnuPicMove.Enabled = True           '移動
                'アルバムが最終ページにある時のみ有効
                mnuPicMoveForward.Enabled = True   'ページの順番を前に入れ替える
                'アルバムが最終ページにある時のみ有効
                mnuPicMoveBackward.Enabled = True  'ページの順番を後に入れ替える
                btnTurnPage.Enabled = True          'ページめくり
                '★ CHANGE 写真情報が指定された時
                If IntWk = 1 Then mnuPicMoveForward.Enabled = False
                '★ Change 最後の番号が指定された時のみ
                If IntWk = 1 Then mnuPicMoveForward.Enabled = False
                ' Slot 1 cannot move forward, and the slot equal to GetTotalKosu cannot move
                ' backward. With 12 slots, slot 12 keeps only forward enabled.
                If IntWk = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
                    mnuPicMoveBackward.Enabled = False
                End If
                'Change 2010/10/15
                If IntWk > cPublicVar.LastPicNum Then mnuSubAlbum2(6).Enabled = False
                'アルバム内に画像が無い場合  
                If IntWk >= 1 AndAlso cPublicVar.PicArray(IntWk) = String.Empty Then
                    ' An empty PicArray entry leaves Delete and Move as they were set above and
                    ' turns off only the actions that need a picture.
                    mnuSubAlbum1(2).Enabled = False      'アルバムへ
                    mnuSubAlbum2(0).Enabled = False      '切り取り
                    mnuSubAlbum2(5).Enabled = False      '写真情報
                    mnuSubAlbum2(7).Enabled = False      '詳細表示指定
                    mnuViewChange.Enabled = False        '表示変更
                    btnTurnPage.Enabled = False          'ページめくり
                End If


                '2011.12.12
                アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = True
                アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = True
                アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = True
                アルバム撮影位置を表示ToolStripMenuItem.Enabled = True


            Else
                ' When the add page is not the current page, or the slot is past the total slot
                ' count, the same items as in the slot-0 case are turned off.
                mnuSubAlbum1(2).Enabled = False      'アルバムへ 2010/01/19
                mnuSubAlbum2(0).Enabled = False      '切り取り
                mnuSubAlbum2(5).Enabled = False      '写真情報
                mnuSubAlbum2(7).Enabled = False      '詳細表示指定
                mnuSubAlbum2(6).Enabled = False      '削除
                mnuViewChange.Enabled = False        '表示変更
                mnuPicMove.Enabled = False           '移動
                btnTurnPage.Enabled = False          'ページめくり


                'Change 2010/01/16
                アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
                アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
                アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
                アルバム撮影位置を表示ToolStripMenuItem.Enabled = False
            End If

        Else
            ' This is reached when IntWk is non-zero while LastPicNum is 0.
            mnuSubAlbum1(2).Enabled = False      'アルバムへ
            mnuSubAlbum2(0).Enabled = False      '切り取り
            mnuSubAlbum2(5).Enabled = False      '写真情報
            mnuSubAlbum2(7).Enabled = False      '詳細表示指定
            mnuSubAlbum2(6).Enabled = False      '削除
            mnuViewChange.Enabled = False        '表示変更
            mnuPicMove.Enabled = False           '移動
            btnTurnPage.Enabled = False          'ページめくり

            アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
            アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
            アルバム撮影位置を表示ToolStripMenuItem.Enabled = False

        End If

        '2009/09/09追加
        前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Enabled = True

        'Change 2010/01/16
        アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = True


        '複数写真選択の場合 2011.11.29


        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
            ' When the shared selection array has an upper bound above 0, the single-picture Info
            ' and Detail items are turned off, whatever the branches above decided.
            mnuSubAlbum2(5).Enabled = False
            mnuSubAlbum2(7).Enabled = False
            前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Enabled = False

            'Change 2010/01/16
            アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False

            ' The selection is copied before sorting, so the shared m_SelectedPicNumArray keeps
            ' its own order. The copy holds the upper bound plus one elements.
            Dim tmpArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer


            Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, tmpArray, _
            cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)

            Array.Sort(tmpArray)

            ' The two ends of the sorted copy decide movement. With 12 slots, the selection {5, 2,
            ' 9} sorts to {2, 5, 9} and both directions stay on. A selection that holds slot 1
            ' blocks forward, and one that reaches slot 12 or beyond blocks backward.
            If tmpArray(0) <= 1 Then
                mnuPicMoveForward.Enabled = False
            Else
                mnuPicMoveForward.Enabled = True
            End If

            If tmpArray(cDrawPicture.GetUbound(tmpArray, 0)) >= cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
                mnuPicMoveBackward.Enabled = False
            Else
                mnuPicMoveBackward.Enabled = True
            End If


        End If


        ' This runs last, so a slot past the last picture never offers Album-to, even if an
        ' earlier branch or the multi-selection block enabled it.
        If IntWk > cPublicVar.LastPicNum Then mnuSubAlbum1(2).Enabled = False      'アルバムへ 2010/02/18

    End Sub

    ''' <summary>
    ''' Sets the multi-selection context items from the attribute that GetSelectedPicNumArrayAttri
    ''' reports. An mm_Sequence selection can be cut, copied and moved within limits. An mm_Random
    ''' one has all four actions off. Any other attribute turns off the select item itself.
    ''' </summary>
    Private Sub PopUpMultiMenuEnableHandle()
        Dim enumAttri As cAlbumMultiPicCopyCut.EnumSelectedPicNumArrayAttri
        Dim tmpSelectedPicNumArray() As Integer = Nothing
        Dim KM As Integer

        enumAttri = cAlbumMultiPicCopyCut.GetSelectedPicNumArrayAttri

        ' KM is the total slot count across m_TotalpageNum pages and is the limit for moving
        ' backward.
        KM = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

        ' The sorted copy is allocated only when the selection has at least one element; otherwise
        ' it stays Nothing.
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) >= 0 Then

            ReDim tmpSelectedPicNumArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
            Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, tmpSelectedPicNumArray, _
            cDrawPicture.GetUbound(tmpSelectedPicNumArray, 0) + 1)

            Array.Sort(tmpSelectedPicNumArray)
        End If

        If enumAttri = cAlbumMultiPicCopyCut.EnumSelectedPicNumArrayAttri.mm_Sequence Then
            Me.mnuMultiPicCut.Enabled = True
            Me.mnuMultiPicCopy.Enabled = True
            ' The mm_Sequence branch reads the first and last elements of the sorted copy, so it
            ' relies on the copy having been allocated above. It tests exact equality: a first
            ' slot of 1 blocks forward, and a last slot equal to KM blocks backward.
            If tmpSelectedPicNumArray(0) = 1 Then
                Me.mnuMultiPicMoveForward.Enabled = False
            Else
                Me.mnuMultiPicMoveForward.Enabled = True
            End If
            If tmpSelectedPicNumArray(cDrawPicture.GetUbound(tmpSelectedPicNumArray, 0)) = KM Then
                Me.mnuMultiPicMoveBackward.Enabled = False
            Else
                Me.mnuMultiPicMoveBackward.Enabled = True
            End If

        ElseIf enumAttri = cAlbumMultiPicCopyCut.EnumSelectedPicNumArrayAttri.mm_Random Then
            Me.mnuMultiPicCut.Enabled = False
            Me.mnuMultiPicCopy.Enabled = False
            Me.mnuMultiPicMoveForward.Enabled = False
            Me.mnuMultiPicMoveBackward.Enabled = False
        Else
            Me.mnuMultiPicSelect.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Builds the single-slot context menu for slot IntWk. The paste items are set first from
    ''' clipboard state. Then a wide block of items is switched on as a baseline, and the later
    ''' checks switch items off or back on. The baseline must stay ahead of those checks, or items
    ''' would keep the state left by the previous menu.
    ''' </summary>
    Private Sub PopUpMenuEnableHandle(ByVal IntWk As Integer)

        Dim blnWk As Boolean
        Dim shtWk As Integer
        Dim PicPageNum As Integer

        PicPageNum = cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum)


        ' Paste (item 5) is available when one cut picture is held (non-zero PicNum), or when
        ' multi-picture copy or cut data is held.
        If cPublicVar.tmCutPicInfo.PicNum = 0 Then
            mnuPictureEdit(5).Enabled = False
            If cAlbumMultiPicCopyCut.m_FlagHasMultiCopyPicInfo Then
                mnuPictureEdit(5).Enabled = True
            ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCutPicInfo Then
                mnuPictureEdit(5).Enabled = True
            End If
        Else
            mnuPictureEdit(5).Enabled = True
        End If

        'コピーするデータが無い時
        If cAlbum1.ClipBoardDataExists Then
            mnuPictureEdit(6).Enabled = True
        Else
            mnuPictureEdit(6).Enabled = False
        End If

        ' Clipboard paste is allowed into existing slots and into the one just after the last
        ' picture. With LastPicNum 8, slot 9 is allowed and slot 10 is not.
        If IntWk > cPublicVar.LastPicNum + 1 Then mnuPictureEdit(6).Enabled = False


        mnuPictureAttribute(0).Enabled = True


        mnuPictureEdit(2).Enabled = True
        mnuPictureEdit(9).Enabled = True
        mnuPictureEdit(MaxStep).Enabled = True
        mnuPictureAttribute(1).Enabled = True
        mnuPictureAttribute(2).Enabled = True
        Me.画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = True



        mnuPictureAttribute(4).Enabled = True
        mnuTurnPage.Enabled = True
        mnuPictureView.Enabled = True
        mnuPictureChange(0).Enabled = True
        mnuPictureChange(1).Enabled = True
        mnuPictureChange(2).Enabled = True
        mnuPictureChange(4).Enabled = True
        mnuPictureChange(5).Enabled = True
        mnuAlbumDisplay.Enabled = True   ' Change 2011/08/11
        mnuLayoutChange.Enabled = True   ' Change 2011/08/11
        mnuSelectedLayoutChange(0).Enabled = True 'Change 2011/08/11
        mnuSelectedLayoutChange(1).Enabled = True 'Change 2011/08/11
        mnuSelectedLayoutChange(3).Enabled = True 'Change 2011/08/11
        mnuSelectedLayoutChange(4).Enabled = True 'Change 2011/08/11

        mnuPictureEdit(4).Enabled = True 'Change 2010/08/20

        mnuPictureEdit(0).Enabled = True

        mnuPicCopy.Enabled = True '2012.05.23

        'アルバムが１ページ以上の時のみ有効
        If cPublicVar.LastPicNum <> 0 Then
            mnuPictureAttribute(3).Enabled = True '写真情報
        Else
            ' With LastPicNum 0 the layout items are turned off here. Items 0, 3 and 4 of
            ' mnuSelectedLayoutChange can be turned back on further down by the title and comment
            ' check.
            mnuLayoutChange.Enabled = False '2011.12.29
            mnuSelectedLayoutChange(0).Enabled = False '2011.12.29
            mnuSelectedLayoutChange(3).Enabled = False '2011.12.29
            mnuSelectedLayoutChange(4).Enabled = False '2011.12.29
            'アルバムへを除く　Change 2010/02/18
            'アルバムが１ページ以上の時のみ有効
            mnuPictureAttribute(3).Enabled = False  '写真情報
        End If


        ' In single-page layout, page insert and page edit are always available. In other layouts
        ' they also need m_FlagPageSelected to be set.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then

            mnuPageInsert.Enabled = True   'ページ挿入
            If cPublicVar.m_TotalpageNum = 1 Then
                mnuAlbumPageEdit(0).Enabled = True
            Else
                mnuAlbumPageEdit(0).Enabled = True
            End If
        Else
            If cPublicVar.m_FlagPageSelected = False Then
                mnuPageInsert.Enabled = False   'ページ挿入
                mnuAlbumPageEdit(0).Enabled = False 'ページ編集
            Else
                If cPublicVar.m_TotalpageNum <= 2 Then
                    mnuAlbumPageEdit(0).Enabled = True  'ページ編集
                Else
                    mnuAlbumPageEdit(0).Enabled = True  'ページ編集
                End If
                mnuPageInsert.Enabled = True   'ページ挿入
            End If
        End If

        'アルバム内に画像が無い場合  
        If IntWk > cPublicVar.LastPicNum Then mnuPictureEdit(0).Enabled = False
        ' Item 9 is off for slot 1, and item MaxStep is off for the slot equal to the total slot
        ' count.
        If IntWk = 1 Then mnuPictureEdit(9).Enabled = False
        If IntWk = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
            mnuPictureEdit(MaxStep).Enabled = False
        End If

        ' Slots past the last picture lose the picture-level items; the clipboard paste item keeps
        ' its own rule from above.
        If IntWk > cPublicVar.LastPicNum Then
            mnuPictureEdit(9).Enabled = False
            mnuPictureEdit(MaxStep).Enabled = False
            mnuPictureAttribute(0).Enabled = False
            mnuPictureAttribute(1).Enabled = False
            mnuPictureAttribute(2).Enabled = False
            Me.画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False


            mnuTurnPage.Enabled = False
        End If

        'アルバム内に画像が無い場合  
        If cPublicVar.PicArray(IntWk) = String.Empty Then
            ' An empty picture entry turns off every item that acts on the image itself, including
            ' album display.
            mnuTurnPage.Enabled = False
            mnuPictureEdit(0).Enabled = False 'プロパティ表示
            mnuPictureAttribute(0).Enabled = False
            mnuPictureAttribute(2).Enabled = False
            Me.画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            mnuPictureAttribute(4).Enabled = False
            mnuPictureView.Enabled = False '表示変更メニュー
            mnuPictureChange(0).Enabled = False
            mnuPictureChange(1).Enabled = False
            mnuPictureChange(2).Enabled = False
            mnuPictureChange(4).Enabled = False
            mnuPictureChange(5).Enabled = False
            mnuAlbumDisplay.Enabled = False   ' Change 2011/08/11
        End If

        '2つ上のif-then-ｅｌｓｅ文より、メニュー使用不可になり
        'タイトルやコメントやヘッダフッタに対するつまみ画像なら使用可能にする
        blnWk = False
        ' blnWk becomes True when the slot has a picture, or its page shows titles and the title
        ' is set, or its page shows comments and the comment is not empty. Only then are layout
        ' items 0, 3 and 4 offered, and this overrides the LastPicNum 0 case above.
        shtWk = cPageAttribute.GetPicPageNum(IntWk)
        If cPublicVar.PicArray(IntWk) <> String.Empty Then blnWk = True
        If cPageAttribute.GetFlagTitle(shtWk) Then If cPublicVar.TitleArray(IntWk) <> String.Empty Then blnWk = True
        If cPageAttribute.GetFlagComment(shtWk) Then If Not cAlbum1.IsCommentEmpty(IntWk) Then blnWk = True

        If blnWk = True Then
            mnuSelectedLayoutChange(0).Enabled = True
            mnuSelectedLayoutChange(3).Enabled = True
            mnuSelectedLayoutChange(4).Enabled = True

        Else
            mnuSelectedLayoutChange(0).Enabled = False
            mnuSelectedLayoutChange(3).Enabled = False
            mnuSelectedLayoutChange(4).Enabled = False


        End If

        If cPublicVar.LastPicNum <> 0 Then
            ' Item 7 needs a previous page with the same layout. Page 1 has no previous page, and
            ' a True result from IsLayoutDifferent for pages shtWk - 1 and shtWk also turns it
            ' off.
            If shtWk = 1 Then
                mnuPictureEdit(7).Enabled = False
            ElseIf cPageAttribute.IsLayoutDifferent(shtWk - 1, shtWk) = True Then
                mnuPictureEdit(7).Enabled = False
            Else
                mnuPictureEdit(7).Enabled = True
            End If
        Else
            mnuPictureEdit(7).Enabled = False

        End If
        'Change 2009/11/02
        If IntWk = 1 Then mnuSelectedLayoutChange(3).Enabled = False

        ' This runs after the blnWk block, so it wins over it. Slot 1 loses item 3, and any slot
        ' at or past LastPicNum loses item 4: with LastPicNum 8, slots 8 and 9 both lose it.
        If IntWk >= cPublicVar.LastPicNum Then mnuSelectedLayoutChange(4).Enabled = False

        'ページ貼付メニュー使用可能が不可
        If cAlbumPageEdit.m_HasCutPageInfo Or cAlbumPageEdit.m_HasCopyPageInfo Then
            ' Page paste needs a cut or copied page held by cAlbumPageEdit.
            mnuPagePaste.Enabled = True
        Else
            mnuPagePaste.Enabled = False
        End If


        'タグ機能　
        If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Or _
           cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then

            ' Tag items are shown only in album-only and split modes. Copy, cut and delete need an
            ' m_AlbumPicInfo entry at IntWk whose tag is flagged as shown. The upper-bound check
            ' comes first, so a slot past the array counts as having no tag instead of being
            ' indexed.
            If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= IntWk Then

                If cPublicVar.m_AlbumPicInfo(IntWk).tmpTagIndexInfo.tmpFlagIndexShow Then
                    mnuTagCopy.Enabled = True
                    mnuTagCut.Enabled = True
                    mnuDeleteThisTag.Enabled = True

                Else
                    mnuTagCopy.Enabled = False
                    mnuTagCut.Enabled = False
                    mnuDeleteThisTag.Enabled = False
                End If
            Else
                mnuTagCopy.Enabled = False
                mnuTagCut.Enabled = False
                mnuDeleteThisTag.Enabled = False
            End If

            ' Tag paste depends only on whether tag info has been copied, not on the slot.
            If cAlbumTag.m_FlagCopyTagIndexInfo Then
                mnuTagPaste.Enabled = True
            Else
                mnuTagPaste.Enabled = False
            End If

            mnuAddTagIndex.Visible = True
            mnuTagCopy.Visible = True
            mnuTagCut.Visible = True
            mnuTagPaste.Visible = True
            mnuTagDelete.Visible = True

        Else
            ' Outside those modes the tag items are hidden, and their Enabled state is left as it
            ' was.
            mnuAddTagIndex.Visible = False
            mnuTagCopy.Visible = False
            mnuTagCut.Visible = False
            mnuTagPaste.Visible = False
            mnuTagDelete.Visible = False

        End If

    End Sub


    '2009.05.02
    Private Sub PicTagMenuEnableHandle()
        ' Sets the check marks of the tag colour and size items for the picture in
        ' m_SelectedPicNum. Each pair acts like a radio pair: yellow against every other colour,
        ' which shows as red, and standard against every other size, which shows as small.
        Dim shtPage As Integer
        shtPage = cPublicVar.m_SelectedPicNum

        If cAlbumTag.m_FlagCopyTagIndexInfo Then
            mnuPicTagPaste.Enabled = True
        Else
            mnuPicTagPaste.Enabled = False
        End If

        ' When the selected number is past the end of m_AlbumPicInfo, all four check marks are
        ' cleared instead of indexing the array.
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= shtPage Then

            If cPublicVar.m_AlbumPicInfo(shtPage).tmpTagIndexInfo.tmpTagColor = cPublicVar.EnumTagColor.MM_Yellow Then
                mnuPicTagYellow.Checked = True
                mnuPicTagRed.Checked = False
            Else
                mnuPicTagYellow.Checked = False
                mnuPicTagRed.Checked = True
            End If
            If cPublicVar.m_AlbumPicInfo(shtPage).tmpTagIndexInfo.tmpTagSize = cPublicVar.EnumTagSize.MM_Standard Then
                mnuPicTagStandardSize.Checked = True
                mnuPicTagSmallSize.Checked = False
            Else
                mnuPicTagStandardSize.Checked = False
                mnuPicTagSmallSize.Checked = True
            End If
        Else
            mnuPicTagYellow.Checked = False
            mnuPicTagRed.Checked = False
            mnuPicTagStandardSize.Checked = False
            mnuPicTagSmallSize.Checked = False
        End If

    End Sub

    Private Sub AlbumMenuShow(ByVal blnWk As Boolean)
        mnuAlbum.Enabled = blnWk
    End Sub

#End Region

    Private Sub SetPicButtons()

        With PicLineButton2
            ' Bounds is relative to the ToolStrip, so the strip's own Left and Top are added. The
            ' overlay sits 3 pixels in from the button's left edge, and its bottom lines up with
            ' the button's bottom. For strip Top 25, button Bounds.Top 2 and Height 22, and
            ' overlay Height 4, Top is 25 + 2 + 22 - 4 = 45.
            .Left = ToolStrip2.Left + 枠線の色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + 枠線の色ToolStripSplitButton2.Bounds.Top + _
                枠線の色ToolStripSplitButton2.Bounds.Height - PicLineButton2.Height
            .Refresh()
        End With

        With PicFontButton2
            .Left = ToolStrip2.Left + フォントの色ToolStripSplitButton2.Bounds.Left + 3
            .Top = ToolStrip2.Top + フォントの色ToolStripSplitButton2.Bounds.Top + _
                フォントの色ToolStripSplitButton2.Bounds.Height - PicFontButton2.Height
            .Refresh()
        End With

        With PicLineButton3
            .Left = ToolStrip3.Left + 枠線の色ToolStripSplitButton3.Bounds.Left + 3
            .Top = ToolStrip3.Top + 枠線の色ToolStripSplitButton3.Bounds.Top + _
                枠線の色ToolStripSplitButton3.Bounds.Height - PicLineButton3.Height
            .Refresh()
        End With

        With PicFontButton3
            .Left = ToolStrip3.Left + フォントの色ToolStripSplitButton3.Bounds.Left + 3
            .Top = ToolStrip3.Top + フォントの色ToolStripSplitButton3.Bounds.Top + _
                フォントの色ToolStripSplitButton3.Bounds.Height - PicFontButton3.Height
            .Refresh()
        End With
        ' FlagToolBar3 chooses which toolbar's pair of overlays is shown and hides the other pair.
        ' BringToFront keeps the visible overlays above the ToolStrip they cover.
        If FlagToolBar3 = True Then
            PicLineButton2.Visible = False
            PicFontButton2.Visible = False
            PicFontButton3.BringToFront()
            PicLineButton3.Visible = True
            PicLineButton3.Refresh()
            PicLineButton3.BringToFront()
            PicFontButton3.Visible = True
            PicFontButton3.Refresh()
        Else
            PicLineButton2.BringToFront()
            PicLineButton2.Visible = True
            PicLineButton2.Refresh()
            PicFontButton2.BringToFront()
            PicFontButton2.Visible = True
            PicFontButton2.Refresh()
            PicLineButton3.Visible = False
            PicFontButton3.Visible = False
        End If


    End Sub


    ''' <summary>
    ''' Runs both age sweeps, thumbnails first and then list data; neither sweep depends on the
    ''' other's result.
    ''' </summary>
    Private Sub CatalogFileCreationTimeCheck()

        'Change 2012/10/06
        CatalogThumbNailFileCheck()
        CatalogListFileCheck()


    End Sub


    ''' <summary>
    ''' Deletes .PHM files in the top level of the catalogue thumbnail folder whose last write is
    ''' older than the retention period set by m_CatalogFileValidTimeIndex. For each such file, the
    ''' file's number is first removed from the thumbnail table list, and then the file is deleted
    ''' through SHFileOperation.
    ''' </summary>
    Private Sub CatalogThumbNailFileCheck()
        Dim files As String
        Dim fileNames() As String
        Dim intLenWk As Integer
        Dim aryFilePath As String
        Dim strTemp As String
        Dim strKakuchoushi As String
        Dim i As Integer
        Dim strFileName As String
        Dim strUseCatalog As String

        Dim tmpResultederId As Integer
        Dim tmpRetStr As IntPtr
        Dim pFrom2 As String
        Dim intSysKaisu As Integer

        Dim SH As New cAPIFunctions.SHFILEOPSTRUCT
        Dim shtWk As Short
        Dim dtSys As Date
        Dim fwFlags As Integer 'タイトルを表示しない。 ダイアログを出さない

        Dim TempTime As Date
        Dim TempTime2 As Date

        Dim intFileValidTimeDay As Integer

        '2012/10/06

        If cDrawPicture.m_CatalogFileValidTimeIndex = 4 Then Exit Sub

        ' Indexes 0 to 3 map to 30, 90, 180 and 365 days. Index 4 skips the sweep above, and any
        ' other index leaves the period at 0 days.
        Select Case cDrawPicture.m_CatalogFileValidTimeIndex
            Case 0
                intFileValidTimeDay = 30
            Case 1
                intFileValidTimeDay = 90
            Case 2
                intFileValidTimeDay = 180
            Case 3
                intFileValidTimeDay = 365

        End Select

        Dim RunKaisu As Integer
        Dim tmpCatalogThumbNailFilePath As String
        Dim tmpCatalogUseList As String
        Dim tmpCatalogDataFilePath As String
        'Change 2012/10/06
        tmpCatalogThumbNailFilePath = GetCatalogThumbFolderPath()

        RunKaisu = 0
        intLenWk = 0

        strTemp = tmpCatalogThumbNailFilePath

        If cAlbum1.DirectoryExists(tmpCatalogThumbNailFilePath) = False Then
            Exit Sub
        End If

        '2011.11.24

        dtSys = Date.Now
        ' Today is truncated to midnight, so the comparison below counts whole days.
        dtSys = DateSerial(dtSys.Year, dtSys.Month, dtSys.Day)

        fileNames = Directory.GetFiles(tmpCatalogThumbNailFilePath, "*", SearchOption.TopDirectoryOnly)

        If fileNames Is Nothing Then Exit Sub

        For intLenWk = 0 To fileNames.Length - 1

            aryFilePath = fileNames(intLenWk)
            strKakuchoushi = cAlbum1.GetKAKUTYOSI(aryFilePath)

            Select Case strKakuchoushi

                Case ".PHM"

                    TempTime = File.GetLastWriteTime(aryFilePath)
                    ' DateSerial accepts a day number past the end of the month and rolls it into
                    ' the following months, so day 20 plus 30 lands in the next month. The file
                    ' qualifies only when today is strictly later: with 30 days, a file written 30
                    ' days ago is kept and one written 31 days ago is removed.
                    TempTime = DateSerial(TempTime.Year, TempTime.Month, TempTime.Day + intFileValidTimeDay)

                    If dtSys > TempTime Then
                        strFileName = System.IO.Path.GetFileName(aryFilePath)
                        ' The catalogue number is the numeric prefix before the first dot,
                        ' normalised by Val, so 0012.PHM gives 12. The table list is rewritten for
                        ' that number before the file is removed.
                        tmpCatalogUseList = Val(strFileName.Substring(0, strFileName.IndexOf("."))).ToString()

                        CatalogTableReWrite(GetThumbCatalogTableListFilePath(tmpCatalogThumbNailFilePath), False, vbNullChar, tmpCatalogUseList)

                        ' The three flag values are distinct bits, so adding them gives the same
                        ' result as combining them with Or.
                        fwFlags = &H4
                        fwFlags = fwFlags + &H10
                        fwFlags = fwFlags + &H400

                        SH.hwnd = Me.Handle.ToInt32()
                        SH.wFunc = 3 'FO_DELETE
                        SH.fFlags = fwFlags
                        ' SHFileOperation requires pFrom to end with two null characters, even
                        ' when it holds a single path.
                        SH.pFrom = aryFilePath & vbNullChar & vbNullChar
                        RunKaisu = cAPIFunctions.SHFileOperation(SH)

                    End If

            End Select


        Next intLenWk


    End Sub


    ''' <summary>
    ''' Runs the same sweep as CatalogThumbNailFileCheck on .DAT files in the catalogue list data
    ''' folder, with the same day mapping, midnight truncation and delete-after-table-rewrite order.
    ''' </summary>
    Private Sub CatalogListFileCheck()
        Dim files As String
        Dim fileNames() As String
        Dim intLenWk As Integer
        Dim aryFilePath As String
        Dim strTemp As String
        Dim strKakuchoushi As String
        Dim i As Integer
        Dim strFileName As String
        Dim strUseCatalog As String

        Dim tmpResultederId As Integer
        Dim tmpRetStr As IntPtr
        Dim pFrom2 As String
        Dim intSysKaisu As Integer

        Dim SH As New cAPIFunctions.SHFILEOPSTRUCT
        Dim shtWk As Short
        Dim dtSys As Date
        Dim fwFlags As Integer 'タイトルを表示しない。 ダイアログを出さない

        Dim TempTime As Date
        Dim TempTime2 As Date

        Dim intFileValidTimeDay As Integer

        '2012/10/06

        If cDrawPicture.m_CatalogFileValidTimeIndex = 4 Then Exit Sub

        Select Case cDrawPicture.m_CatalogFileValidTimeIndex
            Case 0
                intFileValidTimeDay = 30
            Case 1
                intFileValidTimeDay = 90
            Case 2
                intFileValidTimeDay = 180
            Case 3
                intFileValidTimeDay = 365

        End Select

        Dim RunKaisu As Integer
        Dim tmpCatalogThumbNailFilePath As String
        Dim tmpCatalogUseList As String
        Dim tmpCatalogDataFilePath As String

        RunKaisu = 0
        intLenWk = 0


        tmpCatalogDataFilePath = GetCatalogListDataFolderPath()




        If cAlbum1.DirectoryExists(tmpCatalogDataFilePath) = False Then
            Exit Sub
        End If

        '2011.11.24

        dtSys = Date.Now
        dtSys = DateSerial(dtSys.Year, dtSys.Month, dtSys.Day)

        fileNames = Directory.GetFiles(tmpCatalogDataFilePath, "*", SearchOption.TopDirectoryOnly)

        If fileNames Is Nothing Then Exit Sub 'Change 2012/09/28 Defect

        For intLenWk = 0 To fileNames.Length - 1

            aryFilePath = fileNames(intLenWk)
            strKakuchoushi = cAlbum1.GetKAKUTYOSI(aryFilePath)

            Select Case strKakuchoushi

                Case ".DAT"

                    TempTime = File.GetLastWriteTime(aryFilePath)
                    TempTime = DateSerial(TempTime.Year, TempTime.Month, TempTime.Day + intFileValidTimeDay)

                    If dtSys > TempTime Then
                        strFileName = System.IO.Path.GetFileName(aryFilePath)
                        tmpCatalogUseList = Val(strFileName.Substring(0, strFileName.IndexOf("."))).ToString()

                        ' The table list path comes from GetListCatalogTableListFilePath, so
                        ' entries are dropped from the list table and not from the thumbnail
                        ' table.
                        CatalogTableReWrite(GetListCatalogTableListFilePath(tmpCatalogDataFilePath), False, vbNullChar, tmpCatalogUseList)

                        fwFlags = &H4
                        fwFlags = fwFlags + &H10
                        fwFlags = fwFlags + &H400

                        SH.hwnd = Me.Handle.ToInt32()
                        SH.wFunc = 3 'FO_DELETE
                        SH.fFlags = fwFlags
                        SH.pFrom = aryFilePath & vbNullChar & vbNullChar
                        RunKaisu = cAPIFunctions.SHFileOperation(SH)

                    End If

            End Select


        Next intLenWk


    End Sub

    Private Function CheckVal(ByVal val As Integer) As Integer
    End Function

    ''' <summary>
    ''' Any mouse press on the form's own surface calls ToolBar2_Enabled_False and
    ''' ToolBar3_Enabled_False.
    ''' </summary>
    Private Sub Thumbnail_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        '2011.12.10

        ToolBar2_Enabled_False()
        ToolBar3_Enabled_False()
    End Sub

    Private Sub Thumbnail_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter

    End Sub

    Private Sub Thumbnail_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '2011.12.21



    End Sub


    ''' <summary>
    ''' Rebuilds a favourites ListView as a single-column details list whose column is the list
    ''' width less ListFavoriteMargin. The list is hidden at the start and not shown again here, so
    ''' the caller must set Visible. OwnerDraw is on, so the control does not paint its items
    ''' itself.
    ''' </summary>
    Private Sub ShowListFavorite(ByVal lst As System.Windows.Forms.ListView)
        Dim i As Integer

        With lst
            .Visible = False
            .OwnerDraw = True
            .BorderStyle = BorderStyle.Fixed3D
            .MultiSelect = False
            .FullRowSelect = True
            .View = View.Details
            .HideSelection = False
            .Columns.Clear()
            .Columns.Add("お気に入りフォルダ", .Width - ListFavoriteMargin, HorizontalAlignment.Left)
            .Refresh()
        End With

        ' For AlbumFavorite with template data, a default template row is added first, so each
        ' favourite in that list sits one row below its index in m_FavoriteRegName. With a count
        ' of 0, only that row remains, if it was added.
        If cPublicVar.m_FavoriteintKen > 0 Then
            With lst
                .Items.Clear()
                If lst Is Me.AlbumFavorite Then
                    If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate Then
                        .Items.Add("アルバムテンプレート(既定)")
                    End If
                End If
                For i = 0 To cPublicVar.m_FavoriteintKen - 1
                    .Items.Add(cPublicVar.m_FavoriteRegName(i))
                Next i

                ' Clearing the selection leaves no row highlighted, even though HideSelection is
                ' False.
                If .SelectedItems.Count > 0 Then
                    .SelectedItems.Clear()
                End If
            End With
        Else
            lst.Items.Clear()
            If lst Is Me.AlbumFavorite Then
                If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate Then
                    Me.AlbumFavorite.Items.Add("アルバムテンプレート(既定)")
                End If
            End If

        End If

    End Sub


    Private Sub SetCheckShowAlbumDataNum()

        ' AutoSize is turned on so the box fits the new caption, then turned off with that width
        ' kept. PanelFolder is then widened to end exactly at the box's right edge.
        CheckShowAlbumDataNum.AutoSize = True
        If CheckShowAlbumDataNum.Checked = False Then
            CheckShowAlbumDataNum.Text = Space(3) & "データ数を表示"
            ToolTip1.SetToolTip(CheckShowAlbumDataNum, "アルバムデータ数を表示する")
        Else
            CheckShowAlbumDataNum.Text = Space(3) & "データ数を非表示"
            ToolTip1.SetToolTip(CheckShowAlbumDataNum, "アルバムデータ数を非表示にする")
        End If
        Dim tmpWidth As Integer = CheckShowAlbumDataNum.Width
        CheckShowAlbumDataNum.AutoSize = False
        CheckShowAlbumDataNum.Width = tmpWidth

        CheckShowAlbumDataNum.Refresh()
        PanelFolder.Width = CheckShowAlbumDataNum.Left + CheckShowAlbumDataNum.Width
        PanelFolder.Refresh()

    End Sub

End Class
End Namespace
