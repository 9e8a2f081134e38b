' Sets the Enabled, Checked and Visible state of the album form's menus, popup items and page
' buttons from shared state reached through cPublicVar, cPageAttribute, cAlbumMultiPicCopyCut,
' cAlbumTag and cAlbumPageEdit. The picture-slot handlers take a slot number IntWk and compare it
' with LastPicNum, with the slot count from GetTotalKosu and with the slot's page from
' GetPicPageNum. The page handler works from the layout type, the current page and the total page
' count. Most handlers set broad defaults first and then narrow them, so a later assignment to the
' same item wins, and reordering the blocks changes the result. The two recent-folder click
' handlers do nothing while drawing, pre-printing, saving, opening or reading album data is in
' progress.
Option Explicit On
Imports System.Windows.forms
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Math
Imports AxXlsxReportLib
Imports XlsxReportLib
Imports FreePhotomasterPro.NET.AxReportLib
Imports FreePhotomasterPro.NET.ReportLib

Namespace FreePhotomasterPro.NET
Partial Public Class frmAlbum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IntWk is the picture slot being handled, and 0 means no slot. The main If has three
    ''' outcomes: slot 0 disables the picture items, a valid slot on the add page enables them and
    ''' then narrows them, and anything else disables them. The unconditional enables and the
    ''' multi-selection block after the If then override parts of that result.
    ''' </summary>
    Public Sub MenuEnablePicHandle(ByVal IntWk As Integer)
        Dim Pagenum As Integer
        Pagenum = cPageAttribute.GetPicPageNum(IntWk)

        ' Page 1 has no page before it, so item 7 is turned off there. For example, a slot whose
        ' GetPicPageNum is 1 disables it, and a slot on page 2 enables it.
        If Pagenum = 1 Then
            Me.mnuPictureEdit(7).Enabled = False
        Else
            Me.mnuPictureEdit(7).Enabled = True
        End If

        If IntWk = 0 Then
            Me.mnuSubAlbum1(2).Enabled = False
            Me.mnuSubAlbum2(0).Enabled = False
            Me.mnuSubAlbum2(5).Enabled = False   '画像を入れ替える
            Me.mnuSubAlbum2(7).Enabled = False   'タイトル・コメント外枠文字も入力する
            Me.mnuSubAlbum2(6).Enabled = False   '前の写真の・・・入力する

            Me.mnuViewChange.Enabled = False
            Me.mnuPicMove.Enabled = False
            Me.btnTurnPage.Enabled = False     '次の写真・前の写真
            Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
            Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            Me.アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
            Me.アルバム撮影位置を表示ToolStripMenuItem.Enabled = False
        ElseIf cPublicVar.LastPicNum <> 0 Then
            ' Both conditions must hold: the page pictures are added to must be the current page,
            ' and the slot must not lie beyond the album's total slot count. For example, with 24
            ' slots in total, IntWk 25 falls to the Else branch and disables everything.
            If cPublicVar.m_PicAddPageNum = cPublicVar.m_PageNumL And IntWk <= cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
                Me.mnuSubAlbum1(2).Enabled = True
                Me.mnuSubAlbum2(0).Enabled = True
                Me.mnuSubAlbum2(5).Enabled = True '画像を入れ替える
                Me.mnuSubAlbum2(6).Enabled = True '前の写真の・・・入力する
                Me.mnuSubAlbum2(7).Enabled = True   'タイトル・コメント外枠文字も入力する

                Me.mnuViewChange.Enabled = True
                Me.mnuPicMove.Enabled = True
                ' The forward and backward move items are set to True first so the slot-position
                ' checks below only ever turn them off.
                Me.mnuPicMoveForward.Enabled = True
                Me.mnuPicMoveBackward.Enabled = True
                Me.btnTurnPage.Enabled = True
                ' Slot 1 is the first slot, so nothing lies before it to move into.
                If IntWk = 1 Then
                    Me.mnuPicMoveForward.Enabled = False
                End If
                If IntWk = 1 Then
                    Me.mnuPicMoveForward.Enabled = False
                End If

                ' The last slot of the album cannot move further back.
                If IntWk = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
                    Me.mnuPicMoveBackward.Enabled = False
                End If

                ' A slot past the last filled picture disables item 6 but keeps the other items
                ' enabled.
                If IntWk > cPublicVar.LastPicNum Then
                    Me.mnuSubAlbum2(6).Enabled = False
                End If
                If IntWk >= 1 Then
                    ' An empty PicArray entry means the slot has no image. The image-related items
                    ' are switched off, but the move items and item 6 keep the values set above.
                    If cPublicVar.PicArray(IntWk) = String.Empty Then
                        Me.mnuSubAlbum1(2).Enabled = False
                        Me.mnuSubAlbum2(0).Enabled = False
                        Me.mnuSubAlbum2(5).Enabled = False   '画像を入れ替える
                        Me.mnuSubAlbum2(7).Enabled = False   'タイトル・コメント外枠文字も入力する

                        Me.mnuViewChange.Enabled = False
                        Me.btnTurnPage.Enabled = False   '次の写真・前の写真
                    End If
                End If
                ' These four items are enabled throughout this branch, even for an empty slot.
                Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = True
                Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = True
                Me.アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = True
                Me.アルバム撮影位置を表示ToolStripMenuItem.Enabled = True
            Else
                Me.mnuSubAlbum1(2).Enabled = False
                Me.mnuSubAlbum2(0).Enabled = False
                Me.mnuSubAlbum2(5).Enabled = False   '画像を入れ替える
                Me.mnuSubAlbum2(7).Enabled = False   'タイトル・コメント外枠文字も入力する
                Me.mnuSubAlbum2(6).Enabled = False   '前の写真の・・・入力する

                Me.mnuViewChange.Enabled = False
                Me.mnuPicMove.Enabled = False
                Me.btnTurnPage.Enabled = False     '次の写真・前の写真
                Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
                Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
                Me.アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
                Me.アルバム撮影位置を表示ToolStripMenuItem.Enabled = False
            End If
        Else
            Me.mnuSubAlbum1(2).Enabled = False
            Me.mnuSubAlbum2(0).Enabled = False
            Me.mnuSubAlbum2(5).Enabled = False   '画像を入れ替える
            Me.mnuSubAlbum2(7).Enabled = False   'タイトル・コメント外枠文字も入力する
            Me.mnuSubAlbum2(6).Enabled = False   '前の写真の・・・入力する

            Me.mnuViewChange.Enabled = False
            Me.mnuPicMove.Enabled = False
            Me.btnTurnPage.Enabled = False     '次の写真・前の写真
            Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
            Me.アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            Me.アルバム撮影日等の挿入削除ToolStripMenuItem.Enabled = False
            Me.アルバム撮影位置を表示ToolStripMenuItem.Enabled = False
        End If

        ' These run after every branch, so the two items end up enabled even when IntWk is 0. Only
        ' the multi-selection block below can switch them off again.
        Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Enabled = True
        Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = True

        Dim ArrayVar() As Integer
        Dim i As Integer
        Dim Max1 As Integer, Min1 As Integer
        ' An upper bound above 0 means at least two pictures are selected. In that case the
        ' single-picture replace and input items are turned off, and the move items follow the
        ' selection's range instead of IntWk.
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) > 0 Then
            Me.mnuSubAlbum2(5).Enabled = False   '画像を入れ替える
            Me.mnuSubAlbum2(7).Enabled = False   'タイトル・コメント外枠文字も入力する
            Me.前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Enabled = False
            Me.アルバム写真欄の形状縦横比変更ToolStripMenuItem.Enabled = False
            ' The selection is copied before sorting so the shared m_SelectedPicNumArray keeps its
            ' own order.
            ReDim ArrayVar(0 To cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
            System.Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, ArrayVar, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
            Array.Sort(ArrayVar)
            ' For example, a selection of {5, 2, 9} sorts to {2, 5, 9}, which gives Min1 2 and
            ' Max1 9. With 24 slots, both forward and backward moves are enabled.
            Min1 = ArrayVar(0)
            Max1 = ArrayVar(cDrawPicture.GetUbound(ArrayVar, 0))
            If Min1 <= 1 Then
                Me.mnuPicMoveForward.Enabled = False
            Else
                Me.mnuPicMoveForward.Enabled = True
            End If
            If Max1 >= cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
                Me.mnuPicMoveBackward.Enabled = False
            Else
                Me.mnuPicMoveBackward.Enabled = True
            End If
        End If
        ' This is applied last, so a slot past the last picture always ends with mnuSubAlbum2(1)
        ' and mnuSubAlbum1(2) states as set here, whatever the branches above did.
        If IntWk > cPublicVar.LastPicNum Then
            Me.mnuSubAlbum1(2).Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Updates the page insert, delete, move and paste controls for the current page. The whole
    ''' body sits in a Try with an empty Catch, so any exception stops the update silently and
    ''' leaves the remaining controls in their previous state.
    ''' </summary>
    Public Sub MenuEnablePageHandle()
        Try
            Dim m_tmpPageNum As Short
            m_tmpPageNum = CShort(cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum))

            ' LastPicNum 0 means the album holds no pictures, so the last-page paste button and
            ' the page paste item are disabled.
            If cPublicVar.LastPicNum = 0 Then
                Me.btnAddPasteLastPage.Enabled = False

                '最終ページに写真がない時は写真貼り付けは不要
                If Not (Me.mnuAlbumPageEdit(2) Is Nothing) Then
                    Me.mnuAlbumPageEdit(2).Enabled = False      '写真の貼り付け
                End If

            Else

                Me.btnAddPasteLastPage.Enabled = True

                '写真がある時は写真貼り付けは有効になる
                If Not (Me.mnuAlbumPageEdit(2) Is Nothing) Then
                    Me.mnuAlbumPageEdit(2).Enabled = True       '写真の貼り付け
                End If

            End If

            Dim m_PageNumL As Short

            ' Single-page layout uses the current page number directly. The other layout branch
            ' substitutes page 1 when no page is set and depends on whether a page has been
            ' selected.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then

                m_PageNumL = CShort(cPublicVar.m_PageNumL)
                If Not (Me.mnuSubAlbum2(1) Is Nothing) Then
                    Me.mnuSubAlbum2(1).Enabled = True 'ページを挿入する
                End If

                Me.btnPageInsert.Enabled = True 'ページを挿入

                ' An album of a single page keeps page deletion enabled but turns off the
                ' page-move menu, because there is nowhere to move the page.
                If cPublicVar.m_TotalpageNum = 1 Then

                    If Not (Me.mnuSubAlbum2(2) Is Nothing) Then
                        Me.mnuSubAlbum2(2).Enabled = True 'ページを削除
                    End If

                    Me.btnPageDelete.Enabled = True 'ページを削除

                    Me.mnuPageMoveTitle.Enabled = False

                Else

                    If Not (Me.mnuSubAlbum2(2) Is Nothing) Then
                        Me.mnuSubAlbum2(2).Enabled = True 'ページを削除
                    End If

                    Me.btnPageDelete.Enabled = True 'ページを削除

                    Me.mnuPageMoveTitle.Enabled = True
                    Me.mnuAlbumPageMove(4).Enabled = True


                    ' The four move items are only touched when all of them exist, because the
                    ' checks are combined with And.
                    If Not (Me.mnuAlbumPageMove(0) Is Nothing) And _
                       Not (Me.mnuAlbumPageMove(1) Is Nothing) And _
                       Not (Me.mnuAlbumPageMove(2) Is Nothing) And _
                       Not (Me.mnuAlbumPageMove(3) Is Nothing) Then
                        ' Page 1 enables items 0 and 3 and disables 1 and 2. The last page does
                        ' the reverse, and any middle page enables all four. For example, with 5
                        ' pages, page 3 enables every item and page 5 disables items 0 and 3.
                        If m_PageNumL = 1 Then
                            Me.mnuAlbumPageMove(0).Enabled = True   '一番前へ移動
                            Me.mnuAlbumPageMove(1).Enabled = False  '前へ移動
                            Me.mnuAlbumPageMove(2).Enabled = False  '後へ移動
                            Me.mnuAlbumPageMove(3).Enabled = True   '一番後へ移動
                        ElseIf m_PageNumL = cPublicVar.m_TotalpageNum Then
                            Me.mnuAlbumPageMove(0).Enabled = False   '一番前へ移動
                            Me.mnuAlbumPageMove(1).Enabled = True  '前へ移動
                            Me.mnuAlbumPageMove(2).Enabled = True  '後へ移動
                            Me.mnuAlbumPageMove(3).Enabled = False   '一番後へ移動
                        Else
                            Me.mnuAlbumPageMove(0).Enabled = True   '一番前へ移動
                            Me.mnuAlbumPageMove(1).Enabled = True  '前へ移動
                            Me.mnuAlbumPageMove(2).Enabled = True  '後へ移動
                            Me.mnuAlbumPageMove(3).Enabled = True   '一番後へ移動
                        End If
                    End If


                End If
            Else
                ' A current page of 0 is treated as page 1 so the move-item checks below still
                ' pick a case.
                If cPublicVar.m_PageNumL = 0 Then
                    m_PageNumL = 1
                Else
                    m_PageNumL = CShort(cPublicVar.m_PageNumL)
                End If
                ' When no page is selected in this layout, insert and delete are disabled, because
                ' they need a target page.
                If cPublicVar.m_FlagPageSelected = False Then
                    Me.btnPageInsert.Enabled = False
                    If Not (Me.mnuSubAlbum2(1) Is Nothing) Then
                        Me.mnuSubAlbum2(1).Enabled = False 'ページを挿入する
                    End If

                    Me.btnPageDelete.Enabled = False
                    If Not (Me.mnuSubAlbum2(2) Is Nothing) Then
                        Me.mnuSubAlbum2(2).Enabled = False 'ページを削除
                    End If
                Else
                    If Not (Me.mnuSubAlbum2(1) Is Nothing) Then
                        Me.mnuSubAlbum2(1).Enabled = True 'ページを挿入する
                    End If
                    Me.btnPageInsert.Enabled = True

                    If cPublicVar.m_TotalpageNum > 2 Then

                        Me.btnPageDelete.Enabled = True
                        If Not (Me.mnuSubAlbum2(2) Is Nothing) Then
                            Me.mnuSubAlbum2(2).Enabled = True 'ページを削除
                        End If
                    Else
                        Me.btnPageDelete.Enabled = True
                        If Not (Me.mnuSubAlbum2(2) Is Nothing) Then
                            Me.mnuSubAlbum2(2).Enabled = True 'ページを削除
                        End If

                    End If
                End If
                ' With exactly 2 pages in this layout, the page-move menu is disabled. Any other
                ' count enables it and sets the four move items by position, as in the single-page
                ' branch.
                If cPublicVar.m_TotalpageNum = 2 Then
                    Me.mnuPageMoveTitle.Enabled = False

                Else
                    Me.mnuPageMoveTitle.Enabled = True

                    If Not (Me.mnuAlbumPageMove(4) Is Nothing) Then
                        Me.mnuAlbumPageMove(4).Enabled = True

                    End If
                    If Not (Me.mnuAlbumPageMove(0) Is Nothing) And _
                       Not (Me.mnuAlbumPageMove(1) Is Nothing) And _
                       Not (Me.mnuAlbumPageMove(2) Is Nothing) And _
                       Not (Me.mnuAlbumPageMove(3) Is Nothing) Then
                        If m_PageNumL = 1 Then
                            Me.mnuAlbumPageMove(0).Enabled = True   '一番前へ移動
                            Me.mnuAlbumPageMove(1).Enabled = False  '前へ移動
                            Me.mnuAlbumPageMove(2).Enabled = False  '後へ移動
                            Me.mnuAlbumPageMove(3).Enabled = True   '一番後へ移動
                        ElseIf m_PageNumL = cPublicVar.m_TotalpageNum Then
                            Me.mnuAlbumPageMove(0).Enabled = False   '一番前へ移動
                            Me.mnuAlbumPageMove(1).Enabled = True  '前へ移動
                            Me.mnuAlbumPageMove(2).Enabled = True  '後へ移動
                            Me.mnuAlbumPageMove(3).Enabled = False   '一番後へ移動
                        Else
                            Me.mnuAlbumPageMove(0).Enabled = True   '一番前へ移動
                            Me.mnuAlbumPageMove(1).Enabled = True  '前へ移動
                            Me.mnuAlbumPageMove(2).Enabled = True  '後へ移動
                            Me.mnuAlbumPageMove(3).Enabled = True   '一番後へ移動
                        End If
                    End If
                End If
            End If
            ' Refresh repaints the four buttons at once, so their new Enabled state shows without
            ' waiting for the next paint.
            Me.btnPageDelete.Refresh()
            Me.btnPageInsert.Refresh()
            Me.btnPageAdd.Refresh()
            Me.btnAddPasteLastPage.Refresh()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets the multi-selection popup items from the selection attribute. A sequential selection
    ''' enables cut and copy and bounds the moves by the sorted ends of the selection. A random
    ''' selection disables all four items, and any other attribute only disables the select item.
    ''' </summary>
    Private Sub PopUpMultiMenuEnableHandle()
        Dim EnumSelectedPicNumArrayAttri As cAlbumMultiPicCopyCut.EnumSelectedPicNumArrayAttri
        Dim tmpSelectedPicNumArray() As Integer = Nothing
        Dim GokeiPageNum As Integer
        Dim i As Integer

        EnumSelectedPicNumArrayAttri = cAlbumMultiPicCopyCut.GetSelectedPicNumArrayAttri
        GokeiPageNum = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        ' tmpSelectedPicNumArray stays Nothing when the selection is empty. The mm_Sequence branch
        ' indexes it directly, so it relies on the selection holding at least one entry whenever
        ' that attribute is reported.
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) >= 0 Then
            ReDim tmpSelectedPicNumArray(0 To cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
            System.Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, _
                               tmpSelectedPicNumArray, _
                               cDrawPicture.GetUbound(tmpSelectedPicNumArray, 0) + 1)
            Array.Sort(tmpSelectedPicNumArray)
        End If

        If EnumSelectedPicNumArrayAttri = cAlbumMultiPicCopyCut.EnumSelectedPicNumArrayAttri.mm_Sequence Then
            Me.mnuMultiPicCut.Enabled = True
            Me.mnuMultiPicCopy.Enabled = True
            ' The sorted copy puts the lowest slot first. For example, with 24 slots, {3, 4, 5}
            ' enables both moves, while {22, 23, 24} disables moving backward because its last
            ' entry equals GokeiPageNum.
            If tmpSelectedPicNumArray(0) = 1 Then
                Me.mnuMultiPicMoveForward.Enabled = False
            Else
                Me.mnuMultiPicMoveForward.Enabled = True
            End If
            If tmpSelectedPicNumArray(cDrawPicture.GetUbound(tmpSelectedPicNumArray, 0)) = GokeiPageNum Then
                '後へ移動可否
                Me.mnuMultiPicMoveBackward.Enabled = False

            Else
                '後へ移動可否
                Me.mnuMultiPicMoveBackward.Enabled = True

            End If

        ElseIf EnumSelectedPicNumArrayAttri = cAlbumMultiPicCopyCut.EnumSelectedPicNumArrayAttri.mm_Random Then
            Me.mnuMultiPicCut.Enabled = False
            Me.mnuMultiPicCopy.Enabled = False
            Me.mnuMultiPicMoveForward.Enabled = False
            Me.mnuMultiPicMoveBackward.Enabled = False
        Else
            ' Only the select item changes here. Cut, copy and move keep whatever state they had
            ' before.
            Me.mnuMultiPicSelect.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Sets the single-picture popup menu for slot IntWk. It first enables a broad default set and
    ''' then disables items according to the slot's position, its content, the page layout, the
    ''' clipboard and the album mode. Later checks override earlier ones, so the order of the blocks
    ''' matters.
    ''' </summary>
    Private Sub PopUpMenuEnableHandle(ByVal IntWk As Integer)
        Dim tempflag As Boolean

        Dim PicPageNumL As Integer
        PicPageNumL = cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum)
        ' Item 5 is enabled when a single cut picture is held, or otherwise when multi-picture
        ' copy or cut data is present.
        If cPublicVar.tmCutPicInfo.PicNum <> 0 Then
            Me.mnuPictureEdit(5).Enabled = True
        Else
            Me.mnuPictureEdit(5).Enabled = False
            If cAlbumMultiPicCopyCut.m_FlagHasMultiCopyPicInfo = True Then
                Me.mnuPictureEdit(5).Enabled = True
            ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCutPicInfo = True Then
                Me.mnuPictureEdit(5).Enabled = True
            End If

        End If

        If cAlbum1.ClipBoardDataExists = True Then
            Me.mnuPictureEdit(6).Enabled = True '貼り付け可
        Else
            Me.mnuPictureEdit(6).Enabled = False '貼り付け不可
        End If
        ' Pasting is allowed up to one slot past the last picture. For example, with LastPicNum
        ' 10, slot 11 keeps the clipboard result, and slot 12 is disabled.
        If IntWk > cPublicVar.LastPicNum + 1 Then
            Me.mnuPictureEdit(6).Enabled = False '貼り付け不可
        End If
        ' These defaults are enabled on every call so that the narrowing checks below start from a
        ' known state.
        Me.mnuPictureAttribute(0).Enabled = True '写真情報を入力する
        Me.mnuPictureEdit(2).Enabled = True '上へ移動
        Me.mnuPictureEdit(9).Enabled = True  '前の写真を次のページへ移動
        Me.mnuPictureEdit(10).Enabled = True  '次の写真を前のページへ移動


        Me.mnuPictureAttribute(1).Enabled = True  '解説コメント外枠文字を入力する
        Me.mnuPictureAttribute(2).Enabled = True  '撮影日等日付を挿入する
        Me.画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = True
        Me.mnuPictureAttribute(4).Enabled = True   '撮影位置を示す日付を挿入する


        '次の写真・前の写真
        Me.mnuTurnPage.Enabled = True

        '即時実行
        Me.mnuPictureView.Enabled = True

        Me.mnuPictureChange(0).Enabled = True  '写真傾き補正

        Me.mnuPictureChange(1).Enabled = True  '明るさを自動補正する
        Me.mnuPictureChange(2).Enabled = True '明るさを手動補正する
        Me.mnuPictureChange(4).Enabled = True  '色合いを強調する
        Me.mnuPictureChange(5).Enabled = True   '色補正する


        Me.mnuAlbumDisplay.Enabled = True

        Me.mnuLayoutChange.Enabled = True

        Me.mnuSelectedLayoutChange(0).Enabled = True  'タイトル情報名を入力する
        Me.mnuSelectedLayoutChange(1).Enabled = True  'ヘッダーを入力する
        Me.mnuSelectedLayoutChange(3).Enabled = True  'フッター情報を入力する
        Me.mnuSelectedLayoutChange(4).Enabled = True  '登録者等名を入力する


        Me.mnuPictureEdit(4).Enabled = True  'コメントの大きさを標準に戻す
        Me.mnuPictureEdit(0).Enabled = True  '写真のコメントを消去する
        Me.mnuPicCopy.Enabled = True   '解説コメントをコピーする

        ' With no pictures in the album, the layout-change items and the map item are disabled.
        ' Items 0, 3 and 4 of mnuSelectedLayoutChange are recomputed again further down.
        If cPublicVar.LastPicNum <> 0 Then
            Me.mnuPictureAttribute(3).Enabled = True  '撮影位置を示す地図を挿入する
        Else
            Me.mnuLayoutChange.Enabled = False


            Me.mnuSelectedLayoutChange(0).Enabled = False  'タイトル情報名を入力する
            Me.mnuSelectedLayoutChange(3).Enabled = False  'フッター情報を入力する
            Me.mnuSelectedLayoutChange(4).Enabled = False  '登録者等名を入力する

            Me.mnuPictureAttribute(3).Enabled = False  '撮影位置を示す地図を挿入する
        End If

        ' Single-page layout always enables page insert and page edit. The other layout enables
        ' them only while a page is selected.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            Me.mnuPageInsert.Enabled = True   'ページ写真の入れ替え
            If cPublicVar.m_TotalpageNum = 1 Then
                Me.mnuAlbumPageEdit(0).Enabled = True '移動
            Else
                Me.mnuAlbumPageEdit(0).Enabled = True   'ページの移動
            End If
        Else
            If cPublicVar.m_FlagPageSelected = False Then
                Me.mnuPageInsert.Enabled = False   'ページ写真の入れ替え
                Me.mnuAlbumPageEdit(0).Enabled = False  'ページの移動

            Else
                If cPublicVar.m_TotalpageNum <= 2 Then

                    Me.mnuAlbumPageEdit(0).Enabled = True   'ページの移動
                Else

                    Me.mnuAlbumPageEdit(0).Enabled = True   'ページの移動

                End If
                Me.mnuPageInsert.Enabled = True   'ページ写真の入れ替え
            End If
        End If

        ' Slot 1 has no slot before it, so moving the previous picture to the next page is
        ' disabled.
        If IntWk = 1 Then
            Me.mnuPictureEdit(9).Enabled = False  '前の写真を次のページへ移動
        End If
        ' A slot past the last picture has no comment to erase.
        If IntWk > cPublicVar.LastPicNum Then
            Me.mnuPictureEdit(0).Enabled = False  '写真のコメントを消去する
        End If

        If IntWk = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
            Me.mnuPictureEdit(10).Enabled = False  '次の写真を前のページへ移動
        End If

        ' Every slot past the last picture loses the move, information, comment and date items,
        ' and the next/previous-picture item.
        If IntWk > cPublicVar.LastPicNum Then
            Me.mnuPictureEdit(9).Enabled = False   '前の写真を次のページへ移動
            Me.mnuPictureEdit(10).Enabled = False   '次の写真を前のページへ移動
            Me.mnuPictureAttribute(0).Enabled = False  '写真情報を入力する
            Me.mnuPictureAttribute(1).Enabled = False  '解説コメント外枠文字を入力する
            Me.mnuPictureAttribute(2).Enabled = False  '撮影日等日付を挿入する
            Me.画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False


            Me.mnuTurnPage.Enabled = False     '「前/次の写真」を例外処理
        End If
        ' An empty PicArray entry disables the image-dependent items, even inside the filled
        ' range. IntWk must therefore lie within PicArray's bounds.
        If cPublicVar.PicArray(IntWk) = String.Empty Then
            Me.mnuTurnPage.Enabled = False
            Me.mnuPictureEdit(0).Enabled = False  ' 写真のコメントを消去する

            Me.mnuPictureAttribute(0).Enabled = False  '写真情報を入力する
            Me.mnuPictureAttribute(2).Enabled = False  '撮影日等日付を挿入する
            Me.画像を写真欄一杯に拡大するToolStripMenuItem.Enabled = False
            Me.mnuPictureAttribute(4).Enabled = False   '撮影位置を示す日付を挿入する

            '小枠の操作
            Me.mnuPictureView.Enabled = False

            Me.mnuPictureChange(0).Enabled = False  '写真傾き補正

            Me.mnuPictureChange(1).Enabled = False  '明るさを自動補正する
            Me.mnuPictureChange(2).Enabled = False '明るさを手動補正する
            Me.mnuPictureChange(4).Enabled = False  '色合いを強調する
            Me.mnuPictureChange(5).Enabled = False   '色補正する

            Me.mnuAlbumDisplay.Enabled = False
        End If

        Dim PageNum As Integer
        ' tempflag becomes True if the slot has a picture, or if its page shows titles and the
        ' slot has a title, or if its page shows comments and the slot's comment is not empty.
        ' This result replaces the earlier settings of items 0, 3 and 4.
        tempflag = False
        PageNum = cPageAttribute.GetPicPageNum(IntWk)
        If cPublicVar.PicArray(IntWk) <> String.Empty Then
            tempflag = True
        End If
        If cPageAttribute.GetFlagTitle(PageNum) = True Then
            If cPublicVar.TitleArray(IntWk) <> String.Empty Then
                tempflag = True
            End If
        End If
        If cPageAttribute.GetFlagComment(PageNum) = True Then
            If Not cAlbum1.IsCommentEmpty(IntWk) Then
                tempflag = True
            End If
        End If
        If tempflag = True Then
            Me.mnuSelectedLayoutChange(0).Enabled = True
            Me.mnuSelectedLayoutChange(3).Enabled = True
            Me.mnuSelectedLayoutChange(4).Enabled = True
        Else
            Me.mnuSelectedLayoutChange(0).Enabled = False
            Me.mnuSelectedLayoutChange(3).Enabled = False
            Me.mnuSelectedLayoutChange(4).Enabled = False

        End If

        ' Item 7 needs a previous page with the same layout. It is disabled on page 1, when
        ' IsLayoutDifferent reports that page PageNum-1 differs, and when the album has no
        ' pictures.
        If cPublicVar.LastPicNum <> 0 Then

            If PageNum = 1 Then
                Me.mnuPictureEdit(7).Enabled = False

            Else
                If cPageAttribute.IsLayoutDifferent(PageNum - 1, PageNum) = True Then
                    Me.mnuPictureEdit(7).Enabled = False

                Else
                    Me.mnuPictureEdit(7).Enabled = True

                End If
            End If
        Else
            Me.mnuPictureEdit(7).Enabled = False
        End If

        ' This runs after the tempflag block, so slot 1 always ends with item 3 disabled.
        If IntWk = 1 Then
            Me.mnuSelectedLayoutChange(3).Enabled = False  'フッター情報を入力する

        End If

        ' The comparison is >=, so the last filled slot itself also disables item 4. For example,
        ' with LastPicNum 10, slot 10 and any later slot are affected.
        If IntWk >= cPublicVar.LastPicNum Then
            Me.mnuSelectedLayoutChange(4).Enabled = False  '登録者等名を入力する

        End If


        ' Page paste needs page data from an earlier page cut or copy.
        If cAlbumPageEdit.m_HasCutPageInfo = True Or cAlbumPageEdit.m_HasCopyPageInfo = True Then
            Me.mnuPagePaste.Enabled = True
        Else
            Me.mnuPagePaste.Enabled = False
        End If

        ' The tag items are shown only in these two album modes and are hidden otherwise. The
        ' upper-bound check prevents indexing m_AlbumPicInfo past its end.
        If cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode Or cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode Then
            If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= IntWk Then
                If cPublicVar.m_AlbumPicInfo(IntWk).tmpTagIndexInfo.tmpFlagIndexShow = True Then
                    Me.mnuTagCopy.Enabled = True
                    Me.mnuTagCut.Enabled = True
                    Me.mnuDeleteThisTag.Enabled = True
                Else
                    Me.mnuTagCopy.Enabled = False
                    Me.mnuTagCut.Enabled = False
                    Me.mnuDeleteThisTag.Enabled = False
                End If
            Else
                Me.mnuTagCopy.Enabled = False
                Me.mnuTagCut.Enabled = False
                Me.mnuDeleteThisTag.Enabled = False
            End If
            If cAlbumTag.m_FlagCopyTagIndexInfo = True Then
                Me.mnuTagPaste.Enabled = True
            Else
                Me.mnuTagPaste.Enabled = False
            End If
            Me.mnuAddTagIndex.Visible = True
            Me.mnuTagCopy.Visible = True
            Me.mnuTagCut.Visible = True
            Me.mnuTagPaste.Visible = True
            Me.mnuTagDelete.Visible = True
        Else
            Me.mnuAddTagIndex.Visible = False
            Me.mnuTagCopy.Visible = False
            Me.mnuTagCut.Visible = False
            Me.mnuTagPaste.Visible = False
            Me.mnuTagDelete.Visible = False

        End If
    End Sub
    ''' <summary>
    ''' Sets the tag paste item and the colour and size check marks for the selected picture. Each
    ''' pair acts like a radio group, so exactly one of each pair is checked. Any colour other than
    ''' yellow checks red, and any size other than standard checks small. A slot outside
    ''' m_AlbumPicInfo clears all four marks.
    ''' </summary>
    Private Sub PicTagMenuEnableHandle()
        Dim IntWk As Integer
        IntWk = cPublicVar.m_SelectedPicNum
        If cAlbumTag.m_FlagCopyTagIndexInfo = True Then
            Me.mnuPicTagPaste.Enabled = True
        Else
            Me.mnuPicTagPaste.Enabled = False
        End If
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= IntWk Then
            If cPublicVar.m_AlbumPicInfo(IntWk).tmpTagIndexInfo.tmpTagColor = cPublicVar.EnumTagColor.MM_Yellow Then
                Me.mnuPicTagYellow.Checked = True
                Me.mnuPicTagRed.Checked = False
            Else
                Me.mnuPicTagYellow.Checked = False
                Me.mnuPicTagRed.Checked = True

            End If
            If cPublicVar.m_AlbumPicInfo(IntWk).tmpTagIndexInfo.tmpTagSize = cPublicVar.EnumTagSize.MM_Standard Then
                Me.mnuPicTagStandardSize.Checked = True
                Me.mnuPicTagSmallSize.Checked = False
            Else
                Me.mnuPicTagStandardSize.Checked = False
                Me.mnuPicTagSmallSize.Checked = True
            End If
        Else
            Me.mnuPicTagYellow.Checked = False
            Me.mnuPicTagRed.Checked = False
            Me.mnuPicTagStandardSize.Checked = False
            Me.mnuPicTagSmallSize.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Ignored while drawing, pre-printing, saving or opening, or reading album data, so the list
    ''' is not cleared during those operations.
    ''' </summary>
    Private Sub mnuRecentAlbumFolderReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If mFileOpenNew.m_FlagReadAlbumDataBusy = True Then
            Exit Sub
        End If
        ' DoEvents processes pending window messages before the list is cleared.
        System.Windows.Forms.Application.DoEvents()
        Dim i As Integer
        ' Both columns of every row are emptied, so the whole recent-album list is cleared.
        For i = 0 To cDrawPicture.GetUbound(cPictureShow.strRecentAlbumFolderPath, 0)
            cPictureShow.strRecentAlbumFolderPath(i, 0) = String.Empty
            cPictureShow.strRecentAlbumFolderPath(i, 1) = String.Empty
        Next i
        Exit Sub
    End Sub
    ''' <summary>
    ''' Opens the album at the recent-list row stored in the clicked item's Tag, with the same busy
    ''' guards as the reset handler.
    ''' </summary>
    Private Sub mnuRecentAlbumFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If
        If cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If mFileOpenNew.m_FlagReadAlbumDataBusy = True Then
            Exit Sub
        End If
        System.Windows.Forms.Application.DoEvents()
        i = CInt(DirectCast(sender, ToolStripMenuItem).Tag)
        ' When the album file is missing, it tries to restore the data from the temporary folder
        ' using the parent folder path. Only if that restore fails does it show the message and
        ' stop. After a successful restore it opens the original path.
        If My.Computer.FileSystem.FileExists(cPictureShow.strRecentAlbumFolderPath(i, 0)) = False Then
            Dim tmpAlbumFolderPath As String
            tmpAlbumFolderPath = cDrawPicture.GetParentFolderPath(cPictureShow.strRecentAlbumFolderPath(i, 0))
            If mFileSave.RestoreAlbumDataFromTempPhotomasterFolder(tmpAlbumFolderPath, False) = False Then
                MessageBox.Show("このアルバムデータのパスが存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If
        Thumbnail.ShowAlbumData(cPictureShow.strRecentAlbumFolderPath(i, 0))

    End Sub

End Class
End Namespace
