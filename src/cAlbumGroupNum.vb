' Keeps the album form's tab control and the per-group album data in step with
' cAlbumMultiShow.m_AlbumTabNum, the wanted number of album groups. ChangeCustomTabControlTabNum
' first calls PagePanelControlVisibleFalse to hide and empty the page controls shown for the
' current group. When groups are added, it appends gray tab pages and seeds each new index through
' SetNewAlbumGroupDataByCopyGroup1Data, which copies settings from group index 0, sizes the
' drawing-object tables through SecureObject and creates the group's temporary folder. When groups
' are removed, it drops trailing tabs and deletes their temporary folders.
' SetCustomTabControlTabNum only adds or removes tab pages, and InitializeTabPageText gives every
' group its default name and tab caption.
Option Explicit On

Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports System.IO
Imports System
Imports System.Collections

Namespace FreePhotomasterPro.NET
Module cAlbumGroupNum

    'ページパネルをVisible=falseにする（ページパネルコントロール配列があって現在表現可能な電子アルバム以外のタブが表示されてない場合であれば切り替えタブがある場合必要）
    Private Sub PagePanelControlVisibleFalse()
        ' Any exception ends the clearing at that control and is ignored, so the caller goes on
        ' with whatever controls were already hidden. m_FlagText keeps the boxes' TextChanged
        ' handlers from storing the emptied texts into the shown group's data.
        cAlbum1.m_FlagText = True
        ' Everything inside this Try only hides or empties controls on cAlbum1.m_AlbumForm; no
        ' group data is read or written here apart from the page number and layout values used to
        ' choose which controls to clear.
        Try
            Dim i As Integer
            Dim OldPagePanelNum As Integer
            Dim NewPagePanelNum As Integer
            Dim tmpTate As Integer
            Dim tmpYoko As Integer
            Dim tmpTotalKosu As Integer

            Dim tmpPageNumL As Integer

            '印刷用紙と談合作業エリアのサイズを求める
            tmpPageNumL = cPublicVar.m_PageNumL
            ' A stored page number of zero is raised to 1, so the row and column lookups below
            ' always get a page number of at least 1.
            If tmpPageNumL = 0 Then
                tmpPageNumL = tmpPageNumL + 1
            End If

            'これだとグループ番号１だけしか存在しない場合、表示されているページパネルが消えることがある
            '20040902新しいフォームオブジェクト参照にかえる
            With cAlbum1.m_AlbumForm
                'フラッシュの不具合対応の手段 20040723
                .FlagPageBackPanelPaint = True
                ' Refresh repaints the panel at once, not later, so the paint handler sees
                ' FlagPageBackPanelPaint as True only during this one repaint; the flag is cleared
                ' on the next line before any other paint can happen.
                .PageBackPanel.Refresh()
                .FlagPageBackPanelPaint = False

                ' Rows times columns of the page grid, from the page attribute tables, for the
                ' adjusted page number.
                tmpTate = cPageAttribute.GetTateNum(tmpPageNumL)
                tmpYoko = cPageAttribute.GetYokoNum(tmpPageNumL)
                tmpTotalKosu = tmpTate * tmpYoko

                ' Indexes 0 to OldKosuL-1 are the controls cleared on every call below. Indexes
                ' OldKosuL to OldKosuL+OldKosuR-1 are cleared only in the two-page branch. For
                ' example, with OldKosuL = 6 and OldKosuR = 6, the second range is 6 to 11. When
                ' OldKosuR is 0, the two-page loops do not run.
                OldPagePanelNum = .OldKosuL
                NewPagePanelNum = .OldKosuR + OldPagePanelNum

                'ＣＰＵ負荷軽減
                cAlbum1.DisposeExPicNum()
                '以前に生成されているすべての画像をVisible=falseにする
                If .PagePanel(0) IsNot Nothing Then
                    ' Index 0 of PagePanel, PageStripe, TextHeader and TextFooter is handled on
                    ' every call. Index 1 is handled only when the former layout showed two pages.
                    .PagePanel(0).Visible = False
                End If

                If .PageStripe(0) IsNot Nothing Then
                    .PageStripe(0).Visible = False
                End If

                ' The second page's controls are cleared only when the former layout was
                ' DoublePage or Single_DoublePage and FlagFirstLayoutChanged is set. VB's Or and
                ' And do not short-circuit, so all three values are read every time.
                If (cPublicVar.m_FormerLayoutType = cPublicVar.LayoutPage.DoublePage Or cPublicVar.m_FormerLayoutType = cPublicVar.LayoutPage.Single_DoublePage) And .FlagFirstLayoutChanged Then
                    If .PagePanel(1) IsNot Nothing Then
                        .PagePanel(1).Visible = False
                    End If

                    If .PageStripe(1) IsNot Nothing Then
                        .PageStripe(1).Visible = False
                    End If

                    If .TextHeader(1) IsNot Nothing Then
                        .TextHeader(1).Visible = False
                        ' Both Text and Rtf are emptied, so neither the plain text nor the
                        ' formatted content of the header box is left behind for the next group.
                        .TextHeader(1).Text = String.Empty
                        .TextHeader(1).Rtf = String.Empty
                    End If

                    If .TextFooter(1) IsNot Nothing Then
                        .TextFooter(1).Visible = False
                        .TextFooter(1).Text = String.Empty
                        .TextFooter(1).Rtf = String.Empty
                    End If

                    ' Each element is touched only if the array reaches index i (GetUbound check)
                    ' and the slot holds a control, so arrays shorter than OldKosuL+OldKosuR are
                    ' never indexed out of range.
                    For i = OldPagePanelNum To NewPagePanelNum - 1
                        'ExPic
                        If cDrawPicture.GetUbound(.ExPic, 0) >= i Then
                            If .ExPic(i) IsNot Nothing Then
                                .ExPic(i).Visible = False
                            End If
                        End If
                    Next i

                    ' Titles and comments of the second page lose both Text and Rtf before they
                    ' are hidden, for the same reason as the header boxes.
                    For i = OldPagePanelNum To NewPagePanelNum - 1
                        'ExTitle
                        If cDrawPicture.GetUbound(.ExTitle, 0) >= i Then
                            If .ExTitle(i) IsNot Nothing Then
                                .ExTitle(i).Text = String.Empty
                                .ExTitle(i).Rtf = String.Empty
                                .ExTitle(i).Visible = False
                            End If
                        End If
                    Next i


                    For i = OldPagePanelNum To NewPagePanelNum - 1
                        'ExComment
                        If cDrawPicture.GetUbound(.ExComment, 0) >= i Then
                            If .ExComment(i) IsNot Nothing Then
                                .ExComment(i).Text = String.Empty
                                .ExComment(i).Rtf = String.Empty
                                .ExComment(i).Visible = False
                            End If
                        End If
                    Next i

                End If

                '前のデータのヘッダ情報を消去する
                If .TextHeader(0) IsNot Nothing Then
                    ' The first page's header is always cleared, whatever the former layout was.
                    .TextHeader(0).Visible = False
                    .TextHeader(0).Text = String.Empty
                    .TextHeader(0).Rtf = String.Empty
                End If

                '前のデータのフッタ情報を消去する
                If .TextFooter(0) IsNot Nothing Then
                    .TextFooter(0).Visible = False
                    .TextFooter(0).Text = String.Empty
                    .TextFooter(0).Rtf = String.Empty
                End If

                ' The first-page range uses the same bounds check as above. With OldKosuL = 0,
                ' none of these loops run.
                For i = 0 To OldPagePanelNum - 1
                    'ExPic
                    If cDrawPicture.GetUbound(.ExPic, 0) >= i Then
                        If .ExPic(i) IsNot Nothing Then
                            .ExPic(i).Visible = False
                        End If
                    End If
                Next i

                For i = 0 To OldPagePanelNum - 1
                    'PicTag
                    If cDrawPicture.GetUbound(.PicTag, 0) >= i Then
                        If .PicTag(i) IsNot Nothing Then
                            .PicTag(i).Visible = False
                        End If
                    End If
                Next i

                ' Unlike the other loops, this one covers every element of ExMamezu up to its
                ' upper bound, not just the first-page range. The picture in each element is
                ' cleared with PictClear before the control is hidden.
                For i = 0 To cDrawPicture.GetUbound(.ExMamezu, 0)
                    'ExMamezu
                    If .ExMamezu(i) IsNot Nothing Then
                        cPictureShow.PictClear(.ExMamezu(i))
                        .ExMamezu(i).Visible = False
                    End If
                Next i

                For i = 0 To OldPagePanelNum - 1
                    'ExTitle
                    If cDrawPicture.GetUbound(.ExTitle, 0) >= i Then
                        If .ExTitle(i) IsNot Nothing Then
                            .ExTitle(i).Text = String.Empty
                            .ExTitle(i).Rtf = String.Empty
                            .ExTitle(i).Visible = False
                        End If
                    End If
                Next i

                For i = 0 To OldPagePanelNum - 1
                    'ExComment
                    If cDrawPicture.GetUbound(.ExComment, 0) >= i Then
                        If .ExComment(i) IsNot Nothing Then
                            .ExComment(i).Text = String.Empty
                            .ExComment(i).Rtf = String.Empty
                            .ExComment(i).Visible = False
                        End If
                    End If
                Next i

                'ページラベルを消去する 20050331
                If .LabelPageNum(0) IsNot Nothing Then
                    ' Both page-number labels are hidden whether or not the former layout had a
                    ' second page.
                    .LabelPageNum(0).Visible = False
                End If

                If .LabelPageNum(1) IsNot Nothing Then
                    .LabelPageNum(1).Visible = False
                End If

                ' The album data label, group name label and both page-number text boxes are
                ' hidden as well, so the form shows none of the former group's details until the
                ' next page view is built.
                .LabelAlbumData.Visible = False '20041002

                '左から右への見開きにならないのが不便なバグ発生、その解決策 20040930 start
                .LabelGroupName.Visible = False
                .txtLeftPageNum.Visible = False
                .txtRightPageNum.Visible = False
                '20040930 end

            End With
        Catch
        End Try
        ' Placed after the Try block, so m_FlagText is reset even when an exception stopped the
        ' clearing part way.
        cAlbum1.m_FlagText = False
    End Sub

    ''' <summary>
    ''' グループ数、またはグループの表示順が変更されたさい、ＣｕｓｔｏｍＴａｂＣｏｎｔｒｏｌのタブの表示をすべて更新してグループ名を設定する
    ''' </summary>
    ''' <param name="TabControl1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ChangeCustomTabControlTabNum(ByVal TabControl1 As CustomTabControl) As Boolean

        ' The result starts as True. It becomes False when the selected tab lies among the tabs
        ' being removed and selection is moved to tab 0, and it is also False when an exception is
        ' caught.
        Dim ReadOnlyFlag As Boolean = True
        Try
            '2005/02/11
            Dim i As Integer
            Dim FormerAlbumTabNum As Integer
            Dim tmpTabPage() As TabPage

            ' The former group's page controls are cleared before any tab is added or removed.
            PagePanelControlVisibleFalse()

            ' Paired with LockWindow(0) after the tab changes and before the tab widths and
            ' refresh calls.
            LockWindow(TabControl1.Handle.ToInt32)

            ' FlagTab stays True for the whole tab change, except around the one SelectedIndex
            ' assignment in the removal branch.
            cAlbum1.m_AlbumForm.FlagTab = True

            ' The current count of tab pages is taken as the former number of groups. It is
            ' compared with m_AlbumTabNum to decide between adding and removing.
            FormerAlbumTabNum = TabControl1.TabPages.Count

            ' Any count that is not an increase takes the Else branch, including an equal count.
            ' For example, with 3 tabs and m_AlbumTabNum = 3, the removal loop runs from 2 down to
            ' 3, so it does nothing, and SetAlbumMultiArrays(0, -1) is still called.
            If FormerAlbumTabNum < cAlbumMultiShow.m_AlbumTabNum Then
                '増加の場合
                ReDim tmpTabPage(cAlbumMultiShow.m_AlbumTabNum - FormerAlbumTabNum - 1)

                '既存Indexについてのみ行う以下の処理 追加分は追加クラスにて処理
                SetAlbumMultiArrays(FormerAlbumTabNum, cAlbumMultiShow.m_AlbumTabNum - 1)

                For i = 0 To GetUbound(tmpTabPage, 0)
                    tmpTabPage(i) = New TabPage
                    TabControl1.TabPages.Add(tmpTabPage(i)) '2005/02/11
                    TabControl1.TabPages(TabControl1.TabPages.Count - 1).BackColor = System.Drawing.Color.Gray
                    ' Each new tab's mP entry is set to its own index. mP is grown with ReDim
                    ' Preserve first if it is too short, so the existing entries are kept.
                    If GetUbound(cAlbumMultiShow.mP, 0) >= i + FormerAlbumTabNum Then
                        cAlbumMultiShow.mP(i + FormerAlbumTabNum) = i + FormerAlbumTabNum
                    Else
                        ReDim Preserve cAlbumMultiShow.mP(i + FormerAlbumTabNum)
                        cAlbumMultiShow.mP(i + FormerAlbumTabNum) = i + FormerAlbumTabNum
                    End If

                    '次にすべてを複製(0,m_AlbumTabNum - 1)で表示項目以外を設定する
                    '追加される電子アルバムを登録する処理
                    SetNewAlbumGroupDataByCopyGroup1Data(i + FormerAlbumTabNum)

                    ' The new group's name is the default folder name for the index returned by
                    ' GetAlbumIndex, and it is set before the tab caption is drawn from it.
                    SetAlbumGroupName(i + FormerAlbumTabNum, GetDefaultGroupFolderName(GetAlbumIndex(i + FormerAlbumTabNum)))

                    ' The caption is set after the group data and name exist, since it is built
                    ' for the same index.
                    SetTabPageText(TabControl1, i + FormerAlbumTabNum, m_FlagMode, True, False)
                    '追加したグループの今の状態を、元に戻すの起点として記録する（起動時のグループ1～10と同じ）
                    mAlbumReDoUnDoReserve.ReserveInitialReDoUnDo(i + FormerAlbumTabNum)
                Next i
            Else
                '減少の場合
                If cAlbumMultiShow.m_AlbumTabIndex >= cAlbumMultiShow.m_AlbumTabNum And cAlbumMultiShow.m_AlbumTabIndex <= FormerAlbumTabNum - 1 Then
                    cAlbum1.m_AlbumForm.FlagTab = False
                    TabControl1.SelectedIndex = 0
                    cAlbum1.m_AlbumForm.FlagTab = True
                    cAlbumMultiShow.m_AlbumTabIndex = 0
                    ReadOnlyFlag = False
                End If

                ' Tabs are removed from the highest index downward, so the lower indexes stay
                ' valid while the loop runs. A failure to delete a group's temporary folder is
                ' ignored, and the loop goes on with the next tab.
                For i = FormerAlbumTabNum - 1 To cAlbumMultiShow.m_AlbumTabNum Step -1
                    TabControl1.TabPages.Remove(TabControl1.TabPages.Item(i))
                    'ここに一時テンポラリーフォルダーの削除を行う
                    If cAlbum1.DirectoryExists(cAlbumMultiShow.tempAlbumTempDataFolderPath(i)) Then
                        Try
                            My.Computer.FileSystem.DeleteDirectory(cAlbumMultiShow.tempAlbumTempDataFolderPath(i), Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Catch
                        End Try
                    End If
                Next i

                SetAlbumMultiArrays(0, -1)
            End If

            ' The flag is cleared only after all tab pages have been added or removed. If an
            ' exception occurs earlier, this line and LockWindow(0) are skipped.
            cAlbum1.m_AlbumForm.FlagTab = False

            LockWindow(0)

            ' Tab widths are recalculated after the window lock is released, once the final set of
            ' pages exists.
            SetTabWidth(TabControl1, m_FlagMode, True)

            TabControl1.Refresh() '20041023

            cAlbum1.AlbumStatusStripRefresh()

            ' The thumbnail window's detail view is refreshed only when that form is currently
            ' shown.
            If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
                frmAlbumThumbnail.picThumbNailDetailRefresh() '2005/09/13 20050929
            End If

            ' The page view is rebuilt and the album is marked as changed for both an increase and
            ' a decrease.
            cAlbumPageViewLayout.RenewalPageView() '20060427
            cAlbum1.SetAlbumDirty() '20080106

            ChangeCustomTabControlTabNum = ReadOnlyFlag

        Catch ex As Exception
            ' Any exception in the tab change is shown to the user as a warning, and the function
            ' returns False.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            ChangeCustomTabControlTabNum = False
        End Try
    End Function

    ''' <summary>
    ''' 新しく入力されるグループで無いものはすべてグループ１のデータの複製でまかなう、独自レイアウトが反映されるのは印刷用紙選択時である
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Sub SetNewAlbumGroupDataByCopyGroup1Data(ByVal Index As Integer)

        ' These locals hold the copied page grid and the sizes of the new group's arrays.
        Dim j As Integer
        Dim tmpTate As Integer
        Dim tmpYoko As Integer
        Dim tmpTotalKosu As Integer
        Dim tmpArrayKosu As Integer
        Dim jjC As Integer
        Dim lrC As Integer
        Dim i As Integer
        Dim k As Integer

        Dim tmpCopyIndex As Integer

        ' The source of every copied setting is always group index 0, whichever group is currently
        ' shown.
        tmpCopyIndex = 0 'コピー元になる初期値はグループ１

        ' From here on, most per-group scalars are plain copies from index 0. The exceptions are
        ' the cleared picture count and maximum counts, the prefix, the page fields and the folder
        ' path.
        tempAlbumFlagTYArray(Index) = tempAlbumFlagTYArray(tmpCopyIndex)

        tempAlbumSelectedTabNum(Index) = tempAlbumSelectedTabNum(tmpCopyIndex)

        ' The new group starts empty, not with the shown group's count of pictures; its number of
        ' pages (one spread, lrC) is set below with its first page.
        tempAlbumLastPicNum(Index) = 0

        tempAlbumFlagPaperSize(Index) = tempAlbumFlagPaperSize(tmpCopyIndex)

        Dim tmpLayoutType As cPublicVar.LayoutPage = tempAlbumLayoutType(tmpCopyIndex)

        '変数と配列の次元数などのためにコピー元のページを取得、生成する変数を決定する
        Dim tmpPageInfoIndexC As Integer

        Dim tmpStripe1 As Integer
        Dim tmpPicSheetNum As Integer
        Dim tmpFlagPaper As Integer
        ' The first page-info entry of group 0 supplies the layout style, picture sheet number and
        ' paper flag used to look up the grid.
        With tempAlbumPageInfo(tmpCopyIndex)(0)
            tmpStripe1 = .tmLayoutStyle
            tmpPicSheetNum = .tmSelectedPicSheetNum
            tmpFlagPaper = .tmFlagSelectedPaper
        End With

        ' Rows and columns come from tmStyle for that style, sheet and paper. tmpTotalKosu is the
        ' number of cells on one page.
        tmpTate = tmStyle(tmpStripe1, tmpPicSheetNum, tmpFlagPaper).tmTatenum
        tmpYoko = tmStyle(tmpStripe1, tmpPicSheetNum, tmpFlagPaper).tmYokonum
        tmpTotalKosu = tmpTate * tmpYoko

        '選択されている新規データのタブのレイアウトがシングルページならば
        If tmpLayoutType = cPublicVar.LayoutPage.SinglePage Then

            tmpPageInfoIndexC = 1
            lrC = 1
            tmpArrayKosu = tmpTotalKosu
        ElseIf tmpLayoutType = cPublicVar.LayoutPage.Single_DoublePage Then

            tmpPageInfoIndexC = 1
            lrC = 2
            tmpArrayKosu = 2 * tmpTotalKosu
        Else
            '選択されている新規データのタブのレイアウトが左右にたいしてならば
            tmpPageInfoIndexC = 0
            lrC = 2
            tmpArrayKosu = 2 * tmpTotalKosu
        End If


        ' ReDim uses tmpArrayKosu as the upper bound, so each cell array gets tmpArrayKosu+1
        ' elements (13 for a bound of 12). Preserve keeps any old contents, but the loop then
        ' overwrites every element with an empty string.
        ReDim Preserve tempAlbumPicArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumPicArray(Index)(j) = String.Empty
        Next j

        ReDim Preserve tempAlbumTitleArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumTitleArray(Index)(j) = String.Empty
        Next j

        ReDim Preserve tempAlbumCommentArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumCommentArray(Index)(j) = String.Empty
        Next j

        ' Header and footer arrays are sized by page count, with elements 0 to lrC, not by cell
        ' count.
        ReDim Preserve tempAlbumHeaderArray(Index)(lrC)
        For j = 0 To lrC
            tempAlbumHeaderArray(Index)(j) = String.Empty
        Next j

        ReDim Preserve tempAlbumFooterArray(Index)(lrC)
        For j = 0 To lrC
            tempAlbumFooterArray(Index)(j) = String.Empty
        Next j

        'RTF
        ReDim Preserve tempAlbumRTFCommentArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumRTFCommentArray(Index)(j) = String.Empty
        Next j

        ReDim Preserve tempAlbumRTFTitleArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumRTFTitleArray(Index)(j) = String.Empty
        Next j

        ReDim Preserve tempAlbumRTFHeaderArray(Index)(lrC)
        For j = 0 To lrC
            tempAlbumRTFHeaderArray(Index)(j) = String.Empty
        Next j

        ReDim Preserve tempAlbumRTFFooterArray(Index)(lrC)
        For j = 0 To lrC
            tempAlbumRTFFooterArray(Index)(j) = String.Empty
        Next j

        ' Page info elements 0 to lrC are copied one by one from group 0. Group 0 must therefore
        ' have at least lrC+1 entries, or this loop raises an index error.
        ReDim Preserve tempAlbumPageInfo(Index)(lrC)
        For jjC = 0 To lrC

            'ここに代入
            tempAlbumPageInfo(Index)(jjC) = tempAlbumPageInfo(tmpCopyIndex)(jjC)

        Next jjC

        ' Mamezu entries for every cell start empty, not shown, and at medium size.
        ReDim Preserve tempAlbumMamezuPicArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumMamezuPicArray(Index)(j) = String.Empty
        Next j

        ReDim Preserve tempAlbumMamezuShowArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumMamezuShowArray(Index)(j) = False
        Next j

        ReDim Preserve tempAlbumMamezuSizeArray(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumMamezuSizeArray(Index)(j) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium
        Next j

        tempAlbumSelectedPicSheetNum(Index) = tempAlbumSelectedPicSheetNum(tmpCopyIndex)

        tempAlbumFlagSelectedPaper(Index) = tempAlbumFlagSelectedPaper(tmpCopyIndex)

        ' The margin tables are two-dimensional: the first dimension is walked in full for the new
        ' group's column, copying the values in group 0's column.
        For j = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumLmargins, 0)
            tempAlbumLmargins(j, Index) = tempAlbumLmargins(j, tmpCopyIndex)
        Next j
        For j = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumRmargins, 0)
            tempAlbumRmargins(j, Index) = tempAlbumRmargins(j, tmpCopyIndex)
        Next j
        For j = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumUmargins, 0)
            tempAlbumUmargins(j, Index) = tempAlbumUmargins(j, tmpCopyIndex)
        Next j
        For j = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumDmargins, 0)
            tempAlbumDmargins(j, Index) = tempAlbumDmargins(j, tmpCopyIndex)
        Next j

        ' The loop's upper bound is taken from tmNumberInfomation's first dimension, while the
        ' values copied are those of tempAlbumNumberInfomations for group 0.
        For j = 0 To GetUbound(tmNumberInfomation, 0)
            tempAlbumNumberInfomations(j, Index) = tempAlbumNumberInfomations(j, tmpCopyIndex)
        Next j

        tempAlbumPageNumFormat(Index) = tempAlbumPageNumFormat(tmpCopyIndex)
        tempAlbumPageStartNum(Index) = tempAlbumPageStartNum(tmpCopyIndex)

        tempAlbumOptWH(Index) = tempAlbumOptWH(tmpCopyIndex)

        tempAlbumFlagKeisenShow(Index) = tempAlbumFlagKeisenShow(tmpCopyIndex)
        tempAlbumFlagYohakuShow(Index) = tempAlbumFlagYohakuShow(tmpCopyIndex)
        tempAlbumTitleShowOneSelect(Index) = tempAlbumTitleShowOneSelect(tmpCopyIndex)
        tempAlbumCommentShowMultiSelect(Index) = tempAlbumCommentShowMultiSelect(tmpCopyIndex)

        For j = 0 To GetUbound(tempAlbumShowSelectOrders, 0)
            tempAlbumShowSelectOrders(j, Index) = tempAlbumShowSelectOrders(j, tmpCopyIndex)
        Next j

        tempAlbumFileExtention(Index) = tempAlbumFileExtention(tmpCopyIndex)

        tempAlbumPicNumFormat(Index) = tempAlbumPicNumFormat(tmpCopyIndex)


        tempAlbumstrPicNumFormatLeft(Index) = tempAlbumstrPicNumFormatLeft(tmpCopyIndex)
        tempAlbumstrPicNumFormatRight(Index) = tempAlbumstrPicNumFormatRight(tmpCopyIndex)

        tempAlbumPicStartNum(Index) = tempAlbumPicStartNum(tmpCopyIndex)

        tempAlbumPictureDateFormat(Index) = tempAlbumPictureDateFormat(tmpCopyIndex)

        '写真の日付の表示非表示を決める
        tempAlbumFlagDatePrefix(Index) = tempAlbumFlagDatePrefix(tmpCopyIndex)
        '写真の日付の接頭語、接尾語を決める（文字列）
        tempAlbumstrDatePrefix(Index) = tempAlbumstrDatePrefix(tmpCopyIndex)

        tempAlbumFlagTBSelect(Index) = tempAlbumFlagTBSelect(tmpCopyIndex)
        '目盛り左右上下選択
        tempAlbumFlagPosition(Index) = tempAlbumFlagPosition(tmpCopyIndex)
        tempAlbumTBSpace(Index) = tempAlbumTBSpace(tmpCopyIndex)

        tempAlbumLRSpace(Index) = tempAlbumLRSpace(tmpCopyIndex)

        tempAlbumNumFontName(Index) = tempAlbumNumFontName(tmpCopyIndex)
        tempAlbumNumFontSize(Index) = tempAlbumNumFontSize(tmpCopyIndex)

        tempAlbumLayoutType(Index) = tempAlbumLayoutType(tmpCopyIndex)

        tempAlbumFlagStepByStepInput(Index) = tempAlbumFlagStepByStepInput(tmpCopyIndex)

        tempAlbumOptPicInfoIndex(Index) = tempAlbumOptPicInfoIndex(tmpCopyIndex)
        tempAlbumOptInsertTargetIndex(Index) = tempAlbumOptInsertTargetIndex(tmpCopyIndex)

        tempAlbumSATUEIBIFormatIndex(Index) = tempAlbumSATUEIBIFormatIndex(tmpCopyIndex)

        tempAlbumCheckPrefixIndex(Index) = tempAlbumCheckPrefixIndex(tmpCopyIndex)

        '接頭語を空にする
        tempAlbumstrPrefix(Index) = cAlbumObjectDraw.m_strPrefix

        tempAlbumSATUEIBIArrangeIndex(Index) = tempAlbumSATUEIBIArrangeIndex(tmpCopyIndex)

        '20080803
        tempAlbumstrFormat(Index) = tempAlbumstrFormat(tmpCopyIndex)

        tempAlbumAlphaBlend(Index) = tempAlbumAlphaBlend(tmpCopyIndex)

        tempAlbumSATUEIBIFontNameIndex(Index) = tempAlbumSATUEIBIFontNameIndex(tmpCopyIndex)
        tempAlbumSATUEIBIFlagFontBold(Index) = tempAlbumSATUEIBIFlagFontBold(tmpCopyIndex)
        tempAlbumSATUEIBIFontSizeIndex(Index) = tempAlbumSATUEIBIFontSizeIndex(tmpCopyIndex)
        tempAlbumSATUEIBIBackColorIndex(Index) = tempAlbumSATUEIBIBackColorIndex(tmpCopyIndex)
        tempAlbumSATUEIBIFontColorIndex(Index) = tempAlbumSATUEIBIFontColorIndex(tmpCopyIndex)

        '20080803 To here

        '写真のタイトルコメント揃え位置
        '２００３１２２０追加
        tempAlbumFlagCommentAlign(Index) = tempAlbumFlagCommentAlign(tmpCopyIndex)

        tempAlbumFlagTCAlternated(Index) = tempAlbumFlagTCAlternated(tmpCopyIndex)

        ' The new group starts with zero for both its maximum picture number and its maximum
        ' mamezu number.
        tempAlbumMaxPicNum(Index) = 0
        tempAlbumMaxMamezuNum(Index) = 0

        ' Thumbnail bitmaps are only sized to the cell count; their elements are not filled here.
        ReDim Preserve tempAlbumThumbBitmap(Index)(tmpArrayKosu)

        ' Each cell starts at size rate 1, centered horizontally and vertically.
        ReDim Preserve tempAlbumPicSizeRates(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumPicSizeRates(Index)(j) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
        Next j

        '初期値は中央
        ReDim Preserve tempAlbumPicAlignH(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumPicAlignH(Index)(j) = mObjectCommon.nAlignH.mm_Center
        Next j

        '初期値は中央
        ReDim Preserve tempAlbumPicAlignV(Index)(tmpArrayKosu)
        For j = 0 To tmpArrayKosu
            tempAlbumPicAlignV(Index)(j) = mObjectCommon.nAlignV.mm_vCenter
        Next j

        '写真、マーメモの情報である
        ReDim Preserve tempAlbumPicInfo(Index)(tmpArrayKosu)

        '目次選択の情報 2004/12/17

        tempAlbumIndexSize(Index) = tempAlbumIndexSize(tmpCopyIndex)
        tempAlbumIndexContents(Index) = tempAlbumIndexContents(tmpCopyIndex)
        tempAlbumIndexFontName(Index) = tempAlbumIndexFontName(tmpCopyIndex)
        tempAlbumIndexFontBold(Index) = tempAlbumIndexFontBold(tmpCopyIndex)
        tempAlbumIndexFontSize(Index) = tempAlbumIndexFontSize(tmpCopyIndex)
        tempAlbumIndexFontColorIndex(Index) = tempAlbumIndexFontColorIndex(tmpCopyIndex)

        '以下、2005/02/10 Index
        For i = 0 To 3
            For j = 0 To 5
                For k = 0 To 9
                    tempAlbumLayoutNames(i, j, k, Index) = tempAlbumLayoutNames(i, j, k, tmpCopyIndex)
                    tempAlbumStyles(i, j, k, Index) = tempAlbumStyles(i, j, k, tmpCopyIndex)
                Next k
            Next j
        Next i

        ' The page fields come from the layout branch above, not from group 0: the starting page
        ' index is 0 or 1 and the total page count is lrC.
        tempAlbumPageNumL(Index) = tmpPageInfoIndexC
        tempAlbumTotalpageNum(Index) = lrC
        tempAlbumChangeIndex(Index) = tempAlbumChangeIndex(tmpCopyIndex)
        tempFlagColStyle(Index) = tempFlagColStyle(tmpCopyIndex)

        tempAlbumThumbNailSize(Index) = tempAlbumThumbNailSize(tmpCopyIndex)

        tempCol1TitleWidth(Index) = tempCol1TitleWidth(tmpCopyIndex)
        tempCol1CommentWidth(Index) = tempCol1CommentWidth(tmpCopyIndex)

        tempCol3TitleWidth(Index) = tempCol3TitleWidth(tmpCopyIndex)
        tempCol3CommentWidth(Index) = tempCol3CommentWidth(tmpCopyIndex)

        tempCol5TitleWidth(Index) = tempCol5TitleWidth(tmpCopyIndex)
        tempCol5CommentWidth(Index) = tempCol5CommentWidth(tmpCopyIndex)

        tempColPageLayoutNameWidth(Index) = tempColPageLayoutNameWidth(tmpCopyIndex)

        tempFlagDisplayStyle(Index) = tempFlagDisplayStyle(tmpCopyIndex)

        tempPrinterDeviceName(Index) = tempPrinterDeviceName(tmpCopyIndex)
        tempUserPaperPrinterDeviceName(Index) = tempUserPaperPrinterDeviceName(tmpCopyIndex)

        tempUserPaperName(Index) = tempUserPaperName(tmpCopyIndex)
        tempDefaultUserPaperName(Index) = tempDefaultUserPaperName(tmpCopyIndex)
        tempUserTate(Index) = tempUserTate(tmpCopyIndex)
        tempUserYoko(Index) = tempUserYoko(tmpCopyIndex)

        ' Sizes the new group's drawing-object tables to the same bound as the cell arrays.
        SecureObject(Index, tmpArrayKosu)

        ' The temporary folder path is the parent folder, then the default folder name for Index
        ' itself, then a path separator. A failure to create the folder is ignored.
        tempAlbumTempDataFolderPath(Index) = m_AlbumTempDataParentFolderPath & GetDefaultGroupFolderName(Index) & m_strPathSeparatorChar '20041103

        If Not cAlbum1.DirectoryExists(tempAlbumTempDataFolderPath(Index)) Then '2005/02/05
            Try
                My.Computer.FileSystem.CreateDirectory(tempAlbumTempDataFolderPath(Index))
            Catch
            End Try
        End If

        '2006/07/11
        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' For both sides, JJ 0 and 1, each drawing-object Hashtable of the group is created when it is
    ''' Nothing and emptied otherwise. Each matching object array is then resized to tmpTotalKosu+1
    ''' elements with its existing entries kept. Because of On Error Resume Next, any statement that
    ''' raises an error is skipped and the next one runs, so a failure on one table does not stop
    ''' the others.
    ''' </summary>
    Private Sub SecureObject(ByVal tmpTabIndex As Integer, _
ByVal tmpTotalKosu As Integer)

        On Error Resume Next
        Dim JJ As Integer
        ' The two passes fill slots 0 and 1 of each table array.
        For JJ = 0 To 1
            '対象インデックスがNothing以外である場合はクリアー、そうでない場合は生成する  

            If tempAlbumcolYokoTextBox(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolYokoTextBox(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolYokoTextBox(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolTateTextBox(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolTateTextBox(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolTateTextBox(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolArrow(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolArrow(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolArrow(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolEllipse(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolEllipse(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolEllipse(tmpTabIndex)(JJ).Clear()
            End If

            If tempAlbumcolRect(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolRect(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolRect(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolLine(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolLine(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolLine(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolBrackets(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolBrackets(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolBrackets(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolCurlyBrace(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolCurlyBrace(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolCurlyBrace(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolLeftBracket(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolLeftBracket(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolLeftBracket(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolClipPic(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolClipPic(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolClipPic(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolLineBalloon(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolLineBalloon(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolLineBalloon(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolPolygon(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolPolygon(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolPolygon(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolPole(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolPole(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolPole(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolGroup(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolGroup(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolGroup(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolMeasure(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolMeasure(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolMeasure(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolLead(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolLead(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolLead(tmpTabIndex)(JJ).Clear()

            End If

            If tempAlbumcolAddLine(tmpTabIndex)(JJ) Is Nothing Then
                tempAlbumcolAddLine(tmpTabIndex)(JJ) = New Hashtable

            Else
                tempAlbumcolAddLine(tmpTabIndex)(JJ).Clear()

            End If

        Next JJ

        Dim i As Integer
        For i = 0 To 1
            ' ReDim Preserve keeps elements that already exist and only changes the upper bound to
            ' tmpTotalKosu.
            ReDim Preserve tempAlbumYokoTextBoxArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumTateTextBoxArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumArrowArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumEllipseArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumRectArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumLineArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumBracketsArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumCurlyBraceArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumLeftBracketArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumClipPicArray(tmpTabIndex)(i)(tmpTotalKosu)
            ReDim Preserve tempAlbumLineBalloonArray(tmpTabIndex)(i)(tmpTotalKosu)

            ReDim Preserve tempAlbumPolygonArray(tmpTabIndex)(i)(tmpTotalKosu)

            ReDim Preserve tempAlbumPoleArray(tmpTabIndex)(i)(tmpTotalKosu)

            ReDim Preserve tempAlbumGroupArray(tmpTabIndex)(i)(tmpTotalKosu)

            ReDim Preserve tempAlbumMeasureArray(tmpTabIndex)(i)(tmpTotalKosu)

            ReDim Preserve tempAlbumLeadArray(tmpTabIndex)(i)(tmpTotalKosu)

            ReDim Preserve tempAlbumAddLineArray(tmpTabIndex)(i)(tmpTotalKosu)

        Next i

    End Sub

    ''' <summary>
    ''' Adds or removes tab pages only. No group data, names, folders or page controls are touched.
    ''' frm is typed as Object, so FlagTab is set through late binding and must exist on the passed
    ''' object at run time.
    ''' </summary>
    Public Sub SetCustomTabControlTabNum(ByVal TabControl1 As CustomTabControl, ByVal CanvasControl As Object, ByVal frm As Object)

        '既にデータが入っている場合新規のタブを作成する
        If cAlbumMultiShow.m_AlbumTabNum = TabControl1.TabPages.Count Then
            Exit Sub
        End If

        Try
            Dim i As Integer
            Dim FormerAlbumTabNum As Integer
            Dim tmpTabPage() As TabPage

            frm.FlagTab = True

            FormerAlbumTabNum = TabControl1.TabPages.Count

            ' Unlike ChangeCustomTabControlTabNum, an equal count never reaches this point, and
            ' the removal branch needs a strictly larger tab count.
            If FormerAlbumTabNum < cAlbumMultiShow.m_AlbumTabNum Then
                '増加の場合
                ReDim tmpTabPage(cAlbumMultiShow.m_AlbumTabNum - FormerAlbumTabNum - 1)

                For i = 0 To GetUbound(tmpTabPage, 0)
                    tmpTabPage(i) = New TabPage
                    TabControl1.TabPages.Add(tmpTabPage(i)) '2005/02/11
                    TabControl1.TabPages(TabControl1.TabPages.Count - 1).BackColor = System.Drawing.Color.Gray
                Next i
            ElseIf FormerAlbumTabNum > cAlbumMultiShow.m_AlbumTabNum Then


                '減少の場合
                If cAlbumMultiShow.m_AlbumTabIndex >= cAlbumMultiShow.m_AlbumTabNum And cAlbumMultiShow.m_AlbumTabIndex <= FormerAlbumTabNum - 1 Then
                    ' Here FlagTab stays True while the selection moves to tab 0, and the function
                    ' returns no result.
                    TabControl1.SelectedIndex = 0
                    cAlbumMultiShow.m_AlbumTabIndex = 0
                End If

                ' Tabs are removed from the highest index down, as in
                ' ChangeCustomTabControlTabNum, but their temporary folders are not deleted here.
                For i = FormerAlbumTabNum - 1 To cAlbumMultiShow.m_AlbumTabNum Step -1
                    TabControl1.TabPages.Remove(TabControl1.TabPages.Item(i))
                Next i
            End If

            ' Cleared only on success. After a caught exception, FlagTab stays True on frm.
            frm.FlagTab = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' 初期化タブページテキスト（タイトルバーの表示）を設定する
    ''' すべての電子アルバムにデフォルトのグループ名を設定する
    ''' </summary>
    ''' <param name="TabControl1"></param>
    ''' <remarks></remarks>
    Public Sub InitializeTabPageText(ByVal TabControl1 As CustomTabControl)
        Dim i As Integer

        ' Each group from 0 to m_AlbumTabNum-1 is named with the default folder name of its own
        ' index, not the index from GetAlbumIndex. Its tab caption is then set from that name.
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            cAlbumMultiShow.SetAlbumGroupName(i, cAlbumMultiShow.GetDefaultGroupFolderName(i))
            cAlbumMultiShow.SetTabPageText(TabControl1, i, cPublicVar.m_FlagMode, True, False)
        Next i
    End Sub

End Module
End Namespace
