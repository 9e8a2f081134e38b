' Edits the current album, whose state is held at module level: it rotates or flips the selected
' picture, picks the source page for copy and cut, and deletes, inserts, appends or splits pages.
' Each picture operation loads the selected picture's temp-folder file into a bitmap handle with
' cDrawPicture.DrawPic, transforms it, passes it to mPictureShow, then sets the dirty flag and
' records an undo entry. Each page operation resets the selection, disables menus and resizes or
' shifts the per-page arrays (tmPageInfo, headers, footers, RTF text) and the per-slot arrays
' (PicArray, TitleArray, CommentArray). It then rebuilds the album-object and RTF collections and
' redraws for the current LayoutType. Last come the optional background save, the dirty flag and
' the undo entry, in that order.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Rotates the selected picture a quarter turn. It exits without changing anything while a draw
    ''' is in progress, during print preview, when the album has no pictures, when a selected slot
    ''' is empty, or when its temp file is missing. Only after every check passes does it load,
    ''' rotate, show and record the change.
    ''' </summary>
    Public Sub PictureR90Rotate(ByVal frm As Form, ByVal Pict As PictureBox)


        ' ピクチャー配列の画像の直接イメージオブジェクトを回転する。

        Dim tmpPicStrTP As String
        ' カレントのテンプのbmpデータ
        Dim hSrcBmp As Integer
        ' DIBオブジェクトのアドレス
        Dim SrcWidth, SrcHeight, DstWidth, DstHeight As Integer
        ' ピクチャーのサイズ
        Dim hRotate90 As Integer
        ' DIBオブジェクトのアドレス
        Dim FlagRatio As Boolean
        ' ピクチャーのサイズ
        If m_FlagDraw Then Exit Sub
        ' 既に書込み中

        If m_FlagPrePrint Then Exit Sub
        ' 印刷プレビュー中なら処理せず。

        If LastPicNum = 0 Then Exit Sub
        ' 画像の１枚もない。

        If m_FlagPicSelected And (PicArray(m_SelectedPicNum) = "") Then Exit Sub
        ' 画像が選択されていない。

        tmpPicStrTP = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
        ' The path is the album temp folder joined with the file name stored in the selected
        ' PicArray slot. A missing file ends the call before any bitmap is created.
        If Not System.IO.File.Exists(tmpPicStrTP) Then Exit Sub
        ' テンプフォルダに存在しない。

        ' 現在の画像をＤＩＢイメージオブジェクトに変換する。

        Dim tmpErr As Integer
        ' DrawPic fills hSrcBmp and reports the source size through SrcWidth and SrcHeight. A
        ' nonzero return is treated as failure, so the call exits with no handle to release.
        tmpErr = cDrawPicture.DrawPic(tmpPicStrTP, hSrcBmp, 0, 0, False, SrcWidth, SrcHeight, 0, False, False)
        If Not (tmpErr = 0) Then Exit Sub
        ' イメージオブジェクトの変換に失敗

        If hSrcBmp = 0 Then Exit Sub

        ' 回転画像バッファーのアドレス

        hRotate90 = cDrawPicture.Rotate90(hSrcBmp, DstWidth, DstHeight)
        ' The source handle is deleted straight after Rotate90, whether or not the rotation
        ' succeeded. From here on only hRotate90 is live, so a zero result leaves nothing to free.
        Call cAPIFunctions.DeleteObject(hSrcBmp)
        If hRotate90 = 0 Then Exit Sub
        ' エラー：何もしない。

        ' 変化があるかどうか調べる。
        If ((DstWidth <> SrcWidth) Or (DstHeight <> SrcHeight)) Then
            ' FlagRatio tells mPictureShow whether the size changed. For example, if Rotate90
            ' reports 300x400 for a 400x300 source, the widths differ and FlagRatio is True. A
            ' 500x500 source reported back as 500x500 gives False.
            FlagRatio = True
        Else
            FlagRatio = False
        End If

        ' hRotate90 is handed on and not deleted here, so whatever mPictureShow does with it
        ' decides the handle's lifetime.
        Call mPictureShow(hRotate90, m_SelectedPicNum, DstWidth, DstHeight, Pict, FlagRatio)

        ' The dirty flag is set before the undo entry. The entry uses kind MM_R90Rotate with the
        ' selected slot as both ends of its range.
        Call SetAlbumDirty()

        ' アルバム変更フラグを立てる

        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_R90Rotate, m_SelectedPicNum, m_SelectedPicNum)
        ' Undo操作をバックアップ用の変数にコピーする
    End Sub
    ''' <summary>
    ''' Follows the same guard, load, transform, show and record sequence as PictureR90Rotate, but
    ''' uses Rotate180 and records undo kind MM_180Rotate.
    ''' </summary>
    Public Sub Picture180Rotate(ByVal frm As Form, ByVal Pict As PictureBox)


        ' ピクチャー配列の画像の直接イメージオブジェクトを回転する。

        Dim tmpPicStrTP As String
        ' テンプフォルダーのピクチャーのフルパス名
        Dim hSrcBmp As Integer
        ' DIBオブジェクトのアドレス
        Dim hRotate180 As Integer
        Dim SrcWidth, SrcHeight, DstWidth, DstHeight As Integer
        ' ピクチャーのサイズ
        Dim FlagRatio As Boolean
        ' ピクチャーのサイズ
        Dim tmpErr As Integer
        ' The early exits are the same as for the quarter turn: busy drawing, print preview, empty
        ' album, empty selected slot or missing temp file.
        If m_FlagDraw Then Exit Sub
        ' 既に書込み中

        If m_FlagPrePrint Then Exit Sub
        ' 印刷プレビュー中なら処理せず。

        If LastPicNum = 0 Then Exit Sub
        ' 画像の１枚もない。

        If m_FlagPicSelected And (PicArray(m_SelectedPicNum) = "") Then Exit Sub
        ' 画像が選択されていない。

        tmpPicStrTP = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
        If Not System.IO.File.Exists(tmpPicStrTP) Then Exit Sub
        ' テンプフォルダに存在しない。

        ' 現在の画像をＤＩＢイメージオブジェクトに変換する。

        tmpErr = cDrawPicture.DrawPic(tmpPicStrTP, hSrcBmp, 0, 0, False, SrcWidth, SrcHeight, 0, False, False)
        ' A nonzero DrawPic status means no usable bitmap, so the call returns before Rotate180 is
        ' reached.
        If Not (tmpErr = 0) Then Exit Sub
        ' イメージオブジェクトの変換に失敗

        If hSrcBmp = 0 Then Exit Sub

        ' 回転画像バッファーのアドレス

        hRotate180 = cDrawPicture.Rotate180(hSrcBmp, DstWidth, DstHeight)
        ' The source bitmap is released whether Rotate180 returned a handle or zero. Only the
        ' rotated handle continues.
        Call cAPIFunctions.DeleteObject(hSrcBmp)
        If hRotate180 = 0 Then Exit Sub
        ' エラー：何もしない。

        ' 変化があるかどうか調べる。
        If ((DstWidth <> SrcWidth) Or (DstHeight <> SrcHeight)) Then
            ' FlagRatio is True only if Rotate180 reports a size different from the loaded one.
            ' For example, 400x300 in and 400x300 out gives False.
            FlagRatio = True
        Else
            FlagRatio = False
        End If

        ' The rotated handle, the selected slot and the reported size go to mPictureShow. This
        ' routine keeps no further reference to the handle.
        Call mPictureShow(hRotate180, m_SelectedPicNum, DstWidth, DstHeight, Pict, FlagRatio)

        ' The dirty flag is set first, then undo kind MM_180Rotate is recorded for the single
        ' selected slot.
        Call SetAlbumDirty()

        ' アルバム変更フラグを立てる

        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_180Rotate, m_SelectedPicNum, m_SelectedPicNum)
        ' Undo操作をバックアップ用の変数にコピーする
    End Sub
    ''' <summary>
    ''' Mirrors the selected picture left to right. Unlike the rotations, FlipHorizontal is given
    ''' the loaded handle and returns a status rather than a new handle, so the same hSrcBmp is
    ''' shown on success and deleted only when the status is zero.
    ''' </summary>
    Public Sub PictureLRInvert(ByVal frm As Form, ByVal Pict As PictureBox)


        ' ピクチャー配列の画像の直接イメージオブジェクトを回転する。

        Dim tmpPicStrTP As String
        ' カレントのテンプのbmpデータ
        Dim hSrcBmp As Integer
        ' DIBオブジェクトのアドレス
        Dim SrcWidth, SrcHeight, DstWidth, DstHeight As Integer
        ' ピクチャーのサイズ
        Dim FlagRatio As Boolean
        ' ピクチャーのサイズ
        Dim retValue, tmpErr As Integer
        ' The guards match those of the rotations, so a flip is ignored while drawing, in print
        ' preview, with no pictures, with an empty selected slot or with a missing temp file.
        If m_FlagDraw Then Exit Sub
        ' 既に書込み中

        If m_FlagPrePrint Then Exit Sub
        ' 印刷プレビュー中なら処理せず。

        If LastPicNum = 0 Then Exit Sub
        ' 画像の１枚もない。

        If m_FlagPicSelected And (PicArray(m_SelectedPicNum) = "") Then Exit Sub
        ' 画像が選択されていない。

        tmpPicStrTP = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
        If Not System.IO.File.Exists(tmpPicStrTP) Then Exit Sub
        ' テンプフォルダに存在しない。

        ' 現在の画像をＤＩＢイメージオブジェクトに変換する。

        tmpErr = cDrawPicture.DrawPic(tmpPicStrTP, hSrcBmp, 0, 0, False, SrcWidth, SrcHeight, 0, False, False)
        ' On a failed load the routine exits before any flip, so no handle needs freeing.
        If Not (tmpErr = 0) Then Exit Sub
        ' イメージオブジェクトの変換に失敗

        If hSrcBmp = 0 Then Exit Sub

        ' 回転画像バッファーのアドレス

        retValue = cDrawPicture.FlipHorizontal(hSrcBmp, DstWidth, DstHeight)
        ' ピクチャーのサイズ
        If Not (retValue = 0) Then
            ' 変化があるかどうか調べる。
            If ((DstWidth <> SrcWidth) Or (DstHeight <> SrcHeight)) Then
                ' FlagRatio compares the size reported by FlipHorizontal with the loaded size.
                ' Equal sizes give False.
                FlagRatio = True
            Else
                FlagRatio = False
            End If

            ' hSrcBmp is passed on here instead of being deleted, because the flip result is
            ' carried in that same handle.
            Call mPictureShow(hSrcBmp, m_SelectedPicNum, DstWidth, DstHeight, Pict, FlagRatio)

            ' The dirty flag and the MM_LRInvert undo entry are written only on the success path.
            Call SetAlbumDirty()

            ' アルバム変更フラグを立てる

            Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_LRInvert, m_SelectedPicNum, m_SelectedPicNum)
            ' Undo操作をバックアップ用の変数にコピーする
        Else
            ' On a zero status the handle is released and nothing is shown, marked dirty or
            ' recorded for undo.
            Call cAPIFunctions.DeleteObject(hSrcBmp)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the selected picture top to bottom. It uses FlipVertical and undo kind MM_UDInvert,
    ''' with the same handle-reuse rule as PictureLRInvert.
    ''' </summary>
    Public Sub PictureUDInvert(ByVal frm As Form, ByVal Pict As PictureBox)

        ' ピクチャー配列の画像の直接イメージオブジェクトを回転する。

        Dim tmpPicStrTP As String
        ' カレントのテンプのbmpデータ
        Dim hSrcBmp As Integer
        ' DIBオブジェクトのアドレス
        Dim SrcWidth, SrcHeight, DstWidth, DstHeight As Integer
        ' ピクチャーのサイズ
        Dim FlagRatio As Boolean
        ' ピクチャーのサイズ
        Dim retValue, tmpErr As Integer
        ' The routine leaves without effect while drawing, in print preview, with no pictures,
        ' with an empty selected slot or when the temp file is absent.
        If m_FlagDraw Then Exit Sub
        ' 既に書込み中

        If m_FlagPrePrint Then Exit Sub
        ' 印刷プレビュー中なら処理せず。

        If LastPicNum = 0 Then Exit Sub
        ' 画像の１枚もない。

        If m_FlagPicSelected And (PicArray(m_SelectedPicNum) = "") Then Exit Sub
        ' 画像が選択されていない。

        tmpPicStrTP = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
        If Not System.IO.File.Exists(tmpPicStrTP) Then Exit Sub
        ' テンプフォルダに存在しない。

        ' 現在の画像をＤＩＢイメージオブジェクトに変換する。

        tmpErr = cDrawPicture.DrawPic(tmpPicStrTP, hSrcBmp, 0, 0, False, SrcWidth, SrcHeight, 0, False, False)
        ' A nonzero DrawPic status stops the routine before FlipVertical is called.
        If Not (tmpErr = 0) Then Exit Sub
        ' イメージオブジェクトの変換に失敗

        If hSrcBmp = 0 Then Exit Sub

        ' 回転画像バッファーのアドレス

        retValue = cDrawPicture.FlipVertical(hSrcBmp, DstWidth, DstHeight)
        ' ピクチャーのサイズ
        If Not (retValue = 0) Then
            ' 変化があるかどうか調べる。
            If ((DstWidth <> SrcWidth) Or (DstHeight <> SrcHeight)) Then
                ' FlagRatio is True only when FlipVertical reports a different width or height
                ' than the loaded bitmap.
                FlagRatio = True
            Else
                FlagRatio = False
            End If

            ' The flipped result is in hSrcBmp, so that handle goes to mPictureShow.
            Call mPictureShow(hSrcBmp, m_SelectedPicNum, DstWidth, DstHeight, Pict, FlagRatio)

            ' The album is marked changed and MM_UDInvert is recorded only when the flip reported
            ' success.
            Call SetAlbumDirty()

            ' アルバム変更フラグを立てる

            Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_UDInvert, m_SelectedPicNum, m_SelectedPicNum)
            ' Undo操作をバックアップ用の変数にコピーする
        Else
            ' A zero status frees the loaded handle and leaves the album unchanged.
            Call cAPIFunctions.DeleteObject(hSrcBmp)
        End If
    End Sub

    ''' <summary>
    ''' Returns the page to use as the copy or cut source. In single-page layout this is m_PageNumL
    ''' and the selection is untouched. In either two-page layout the function forces the
    ''' page-selected flag on and pulls m_SelectedPageNum back to the left page if it is neither
    ''' visible page, then repaints PagePanel(0). For example, with m_PageNumL 5, a selection of 8
    ''' becomes 5 and 6 stays 6. Any other LayoutType returns the Integer default 0.
    ''' </summary>
    Public Function GetValidSrcFromPageNum() As Integer


        ' コピー、カット等の動作をする際のコピーソースページの設定をする関数

        If (LayoutType = LayoutPage.SinglePage) Then
            ' 片ページ時

            GetValidSrcFromPageNum = m_PageNumL
        ElseIf (LayoutType = LayoutPage.Single_DoublePage) Or (LayoutType = LayoutPage.DoublePage) Then
            ' 左右ページ同時表示、見開きページ時

            If Not m_FlagPageSelected Then

                ' 未選択状態
                m_FlagPageSelected = True
            End If
            ' どちらも選択状態

            If ((m_SelectedPageNum <> m_PageNumL) And (m_SelectedPageNum <> (m_PageNumL + 1))) Then
                ' 右左が未選択時

                m_SelectedPageNum = m_PageNumL
            End If
            ' 左側を選択ページとする。

            Call m_AlbumForm.PagePanel(0).Refresh()
            ' ページパネルの再表示

            GetValidSrcFromPageNum = m_SelectedPageNum
        End If
    End Function

    ''' <summary>
    ''' Makes the same selection correction as GetValidSrcFromPageNum without returning a page. The
    ''' flag is forced on even when the early exit is taken, and PagePanel(0) is repainted only when
    ''' the selection actually moved. Single-page layout does nothing.
    ''' </summary>
    Public Sub PresentPageSelect()


        ' コピー、カット等の動作をする際のコピーソースページの設定をする関数

        If (LayoutType = LayoutPage.Single_DoublePage) Or (LayoutType = LayoutPage.DoublePage) Then
            ' 左右ページ同時表示、見開きページ時

            If Not m_FlagPageSelected Then

                ' 未選択状態
                m_FlagPageSelected = True
            End If
            ' どちらも選択状態

            If ((m_SelectedPageNum = m_PageNumL) Or (m_SelectedPageNum = (m_PageNumL + 1))) Then
                ' どちらかが選択状態なら

                Exit Sub
            End If
            ' この処理は何もしない。

            ' 右左が未選択時
            m_SelectedPageNum = m_PageNumL
            ' 左側を選択ページとする。

            Call m_AlbumForm.PagePanel(0).Refresh()
            ' ページパネルの再表示
        End If
    End Sub

    ''' <summary>
    ''' Deletes page tmpPageNum. In DoublePage layout with blnDoublePageOption set, a blank target
    ''' whose partner page in the spread is also blank is deleted together with that partner. An odd
    ''' number is treated as the left page with partner +1, and an even number as the right page
    ''' with partner -1. blnFlagShow controls the redraw and the undo entry, and blnBackUp allows
    ''' the background save.
    ''' </summary>
    Public Sub PageDelete(ByVal tmpPageNum As Integer, Optional ByVal blnBackUp As Boolean = True, Optional ByVal blnDoublePageOption As Boolean = True, Optional ByVal blnFlagShow As Boolean = True)


        ' 任意のページを削除する
        ' (但し、Insertページは削除できない)

        Dim IsPageDeleteTarget As Boolean
        ' IsPageDeleteTargetNext and IsPageDeleteTargetBackup record whether the right partner or
        ' the left partner is blank.
        Dim IsPageDeleteTargetNext As Boolean
        Dim IsPageDeleteTargetBackup As Boolean
        Dim tmpTotalPageCount As Integer

        IsPageDeleteTarget = False
        IsPageDeleteTargetNext = False
        IsPageDeleteTargetBackup = False
        ' The page count is captured before anything is deleted.
        tmpTotalPageCount = m_TotalpageNum

        ' From here on a runtime error skips its statement and execution continues with the next
        ' one, so a failing step does not stop the later refresh, save and undo steps.
        On Error Resume Next
        ' エラートラップ設定

        System.Windows.Forms.Application.DoEvents()


        If LayoutType = LayoutPage.DoublePage Then

            ' 見開きページの場合
            If blnDoublePageOption Then
                ' Blank checks run before any deletion because deleting changes page numbering.
                ' When blnDoublePageOption is False all three flags stay False and only tmpPageNum
                ' is removed.
                IsPageDeleteTarget = IsPageBlank(tmpPageNum)

                ' 削除対象ページが空白ページかチェックする
                If (tmpPageNum Mod 2 = 1) Then
                    ' 削除対象が左ページの場合
                    IsPageDeleteTargetNext = IsPageBlank(tmpPageNum + 1)

                    ' 次ページが空白ページかチェックする
                Else
                    ' 削除対象が右ページの場合
                    IsPageDeleteTargetBackup = IsPageBlank(tmpPageNum - 1)

                    ' バックアップページが空白ページかチェックする
                End If
            End If
        End If

        With m_AlbumForm
            ' Which menu object is disabled depends on whether m_AlbumForm is the thumbnail form.
            ' Only the album form also gets its status strip reset.
            Call ReSetAlbumSelectedFlag()
            ' 選択フラグをリセットする





            If m_AlbumForm Is My.Forms.m_Thumbnail Then
                ' サムネイルリボン末

                Thumbnail.MenuEnableFalse()
            Else
                ' アルバム画面の場合

                frmAlbum.MenuEnableFalse()
                Call frmAlbum.StatusStripReset()
                ' ステータスバーの表示リセット
            End If
            ' メニューを選択不可能な状態にする。


            If LayoutType = LayoutPage.DoublePage Then

                ' 見開きページの場合
                If IsPageDeleteTarget And IsPageDeleteTargetNext Then
                    ' 両ページ空

                    Call SubPageDelete(tmpPageNum + 1, False)
                    ' The higher-numbered page is deleted first, so the lower number still names
                    ' the intended page even if SubPageDelete shifts later pages down. For
                    ' example, deleting blank page 3 with blank page 4 removes 4, then 3.
                    Call SubPageDelete(tmpPageNum, False)
                ElseIf IsPageDeleteTarget And IsPageDeleteTargetBackup Then
                    ' 両ページ空
                    Call SubPageDelete(tmpPageNum, False)
                    ' When the target is the right page, for example 6 with blank 5, 6 goes first
                    ' and then 5, so both calls use their original numbers.
                    Call SubPageDelete(tmpPageNum - 1, False)
                Else
                    Call SubPageDelete(tmpPageNum, False)
                End If
            Else
                ' 見開きページでない場合

                Call SubPageDelete(tmpPageNum, False)
                ' ページを削除する。
            End If

            ' ページを削除する。

            If LayoutType = LayoutPage.DoublePage Then

                ' 見開きページの場合
                Call DoDoublePage(True)
            End If

            ' With blnFlagShow False the layout, picture redraw and thumbnail menu re-enable are
            ' skipped, as is the undo entry further down. The dirty flag is still set.
            If blnFlagShow Then
                Call .LayoutChange()
                Call PictureRenewal()
                ' 表示更新

                If m_AlbumForm Is My.Forms.m_Thumbnail Then
                    ' サムネイルリボン末

                    Thumbnail.MenuEnablePageHandle()
                End If
            End If
        End With

        ' A background save needs both the caller's blnBackUp and the album-wide
        ' m_FlagDoAlbumBackUp.
        If blnBackUp Then
            ' バックアップオプションがオンなら

            If m_FlagDoAlbumBackUp Then
                Call BackGroundSave(m_AlbumForm)
            End If
            ' バックアップ

        End If
        ' The page slider is updated after deletion whether or not the view was redrawn.
        Call PageStripeVisible()
        ' ページスライダーの状態の更新

        Call SetAlbumDirty()
        ' An undo entry is written only for shown deletions. The dirty flag above is set in every
        ' case.
        If blnFlagShow Then
            ' アルバム変更フラグを立てる

            Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageDelete, 0, 0)
        End If
        'Undo操作をバックアップ用の変数にコピーする
    End Sub

    ''' <summary>
    ''' Thin wrapper over IsThisPageBlank, used by PageDelete to test both pages of a spread.
    ''' </summary>
    Public Function IsPageBlank(ByVal tmpPageNum As Integer) As Boolean
        ' 空白ページかどうか

        IsPageBlank = IsThisPageBlank(tmpPageNum)
    End Function

    ''' <summary>
    ''' Inserts a page through SubPageInsertForward, then always redraws, re-enables page menus, may
    ''' back up, sets the dirty flag and records MM_PageInsert. Unlike PageDelete it has no options
    ''' to skip these steps.
    ''' </summary>
    Public Sub PageInsertForward(ByVal tmpPageNum As Integer)


        ' 指定された場所にページを挿入し、

        On Error Resume Next

        ' Errors inside this block are skipped by the On Error Resume Next above, so the refresh
        ' and undo steps still run.
        With m_AlbumForm
            Call ReSetAlbumSelectedFlag()
            ' 選択フラグをリセットする

            Call .MenuEnableFalse()
            ' メニューを選択不能に

            If LayoutType = LayoutPage.SinglePage Then
                ' In single-page layout the given page number is used as both arguments.
                Call SubPageInsertForward(tmpPageNum, tmpPageNum, False, True)
                ' 指定ページを挿入する処理
            Else
                ' In the two-page layouts the second argument comes from the current page
                ' selection instead of tmpPageNum.
                Call SubPageInsertForward(tmpPageNum, m_SelectedPageNum, False, True)
                ' 指定ページを挿入する処理
            End If

            ' DoublePage layout rebuilds its spreads before LayoutChange draws them.
            If LayoutType = LayoutPage.DoublePage Then
                ' 見開きページの場合
                Call DoDoublePage(True)
            End If

            Call .LayoutChange()
            Call PictureRenewal()

            ' 以降は必ず必要
            Call .MenuEnablePageHandle()
        End With

        ' The background save runs only when m_FlagDoAlbumBackUp is set, and only after the view
        ' has been rebuilt.
        If m_FlagDoAlbumBackUp Then
            Call BackGroundSave(m_AlbumForm)
        End If
        ' バックアップ
        Call PageStripeVisible()
        ' ページスライダーの状態の更新

        Call SetAlbumDirty()
        ' アルバム変更フラグを立てる

        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageInsert, 0, 0)
    End Sub

    ''' <summary>
    ''' Inserts a blank page after tmpPageNum. It grows LastPicNum and the arrays, shifts later
    ''' pages and picture slots up, blanks the freed page and its slots, and moves the view start
    ''' when needed.
    ''' </summary>
    Public Sub PageInsertBackward(ByVal tmpPageNum As Integer)


        ' 指定された場所にページを挿入し、

        Dim tmpPageInfo As PageInfo
        ' i is a loop index shared by every shifting loop below.
        Dim i As Integer

        ' tmpVisibleKosu and tmpTotalKosu are taken from GetVisibleKosu and GetTotalKosu for a
        ' page and drive both the slot shift and the blanking.
        Dim tmpVisibleKosu As Integer
        Dim tmpTotalKosu As Integer

        ' tmpLastKosu is the upper bound used to resize the per-slot arrays.
        Dim tmpLastKosu As Integer

        ' tmpFinalPageNum keeps the old page total, while tmpLastTotalPageNum becomes the new one.
        Dim tmpFinalPageNum As Integer
        Dim tmpLastTotalPageNum As Integer

        ' Errors are skipped statement by statement, so a failed step does not stop the later
        ' redraw and undo steps.
        On Error Resume Next

        If LayoutType = LayoutPage.SinglePage Then
            ' The template page info is read before any array changes. It comes from the left page
            ' in single layout and from the selected page otherwise, and the new page receives it
            ' later.
            tmpPageInfo = tmPageInfo(m_PageNumL)
        Else
            tmpPageInfo = tmPageInfo(m_SelectedPageNum)
        End If
        With m_AlbumForm
            Call ReSetAlbumSelectedFlag()
            ' 選択フラグをリセットする

            Call .MenuEnableFalse()
            ' メニューを選択不能に

            tmpLastTotalPageNum = m_TotalpageNum	' 旧総ページ数を保持する
            ' Both variables start at the old page total. Only tmpLastTotalPageNum changes in the
            ' layout switch below.
            tmpFinalPageNum = tmpLastTotalPageNum	' 旧総ページ数を保持する

            ' LastPicNum grows by GetKosu of the page before the album objects and arrays are
            ' resized from it.
            LastPicNum = LastPicNum + GetKosu(tmpPageNum)


            ' The album objects and RTF arrays are shifted first, using the page's values before
            ' the page total changes.
            tmpVisibleKosu = GetVisibleKosu(tmpPageNum)
            ' 表示枚数
            tmpTotalKosu = GetTotalKosu(tmpPageNum)
            ' アルバム内画像を１枚分ずらす。
            ' 全ページ単位では必ず移されるので、ここ

            Call PseudAddAlbumObjectByPic(tmpTotalKosu, tmpVisibleKosu)
            ' ＲＴＦ配列も１枚分ずらす
            Call PseudAddRTFArrayByPic(tmpTotalKosu, tmpVisibleKosu)

            ' Single and Single_DoublePage layouts always gain one page. DoublePage gains two only
            ' when LastPicNum now exceeds GetTotalKosu of the old last page, and otherwise keeps
            ' the same total. For example, an old total of 6 becomes 8.
            If LayoutType = LayoutPage.SinglePage Then
                ' 片ページ時

                tmpLastTotalPageNum += 1
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then

                ' 左右ページ同時時
                ' 最後のページ以外の場合（次を必ず挿入）
                tmpLastTotalPageNum += 1
            ElseIf LayoutType = LayoutPage.DoublePage Then
                ' 見開き時
                If (LastPicNum > GetTotalKosu(tmpFinalPageNum)) Then
                    ' 詰める前ページ

                    tmpLastTotalPageNum += 2
                Else
                    ' 詰めたページが一ページ

                    tmpLastTotalPageNum = tmpLastTotalPageNum
                End If
            End If

            ' ReDim Preserve keeps existing entries and extends tmPageInfo to the new total before
            ' any shifting writes past the old end.
            ReDim Preserve tmPageInfo(tmpLastTotalPageNum)
            ' 総ページ数に従って削除されているので問題なし

            If (tmpLastTotalPageNum <= (tmpFinalPageNum + 1)) Then
                ' ページ挿入後の最後のページが前までにあること
                For i = tmpLastTotalPageNum To (tmpPageNum + 1) Step -1
                    ' 実際は２ページ分ずらす
                    tmPageInfo(i) = tmPageInfo(i - 1)
                    ' コピー
                Next i
                ' 指定ページの１つあとのページまでをコピー

            ElseIf (tmpLastTotalPageNum = (tmpFinalPageNum + 2)) Then

                ' When two pages were added, the shift stops one short of the new end. The new
                ' last page instead gets a fresh layout taken from the current tab and sheet
                ' selection.
                For i = tmpLastTotalPageNum - 1 To (tmpPageNum + 1) Step -1
                    ' 実際は２ページ分ずらす
                    tmPageInfo(i) = tmPageInfo(i - 1)
                    ' コピー
                Next i
                ' 指定ページの１つあとのページまでをコピー

                ' 指定ページの最後のページを選択用レイアウトにする(新規挿入の場合)
                With tmPageInfo(tmpLastTotalPageNum)
                    ' 新規ページ情報をレイアウトする
                    .tmLayoutStyle = m_SelectedTabNum
                    ' The selected sheet number and paper flag are also copied into the new last
                    ' page.
                    .tmSelectedPicSheetNum = m_SelectedPicSheetNum
                    .tmFlagSelectedPaper = m_FlagSelectedPaper
                End With
            End If

            ' The page just after tmpPageNum takes the info captured at the start.
            tmPageInfo(tmpPageNum + 1) = tmpPageInfo
            ' 空白ページ用にコピー
            tmpLastKosu = GetTotalKosu(tmpLastTotalPageNum)
            ' 最終の総枚数

            ReDim Preserve HeaderArray(tmpLastTotalPageNum)
            ' ヘッダー情報配列のサイズを再Defineする。
            ReDim Preserve FooterArray(tmpLastTotalPageNum)
            ' フッター情報配列のサイズを再Defineする。

            ReDim Preserve RTFHeaderArray(tmpLastTotalPageNum)
            ' ヘッダー情報配列のサイズを再Defineする。
            ReDim Preserve RTFFooterArray(tmpLastTotalPageNum)
            ' フッター情報配列のサイズを再Defineする。

            ReDim Preserve PicArray(tmpLastKosu)
            ' 画像配列のサイズを再Defineする。
            ReDim Preserve TitleArray(tmpLastKosu)
            ' タイトル情報の配列のサイズを再Defineする
            ReDim Preserve CommentArray(tmpLastKosu)
            ' コメント情報の配列のサイズを再Defineする

            m_TotalpageNum = tmpLastTotalPageNum

            ' Both counts are recomputed after m_TotalpageNum changes. tmpTotalKosu now refers to
            ' the inserted page.
            tmpVisibleKosu = GetVisibleKosu(tmpPageNum)
            ' 表示枚数
            tmpTotalKosu = GetTotalKosu(tmpPageNum + 1)
            ' Slots move up by tmpVisibleKosu, working from the top down so that no source is
            ' overwritten before it is read. For example, with a visible count of 4, an
            ' inserted-page count of 16 and 28 slots, slot 28 takes 24, down to slot 17 taking 13.
            tmpLastKosu = GetTotalKosu(tmpLastTotalPageNum)

            ' 追加前の枚数
            For i = tmpLastKosu To (tmpTotalKosu + 1) Step -1
                ' アルバム内画像を１枚分ずらす。
                ' 全ページ単位では必ず移されるので、
                PicArray(i) = PicArray(i - tmpVisibleKosu)
                ' コピー
                TitleArray(i) = TitleArray(i - tmpVisibleKosu)
                ' バックアップとして、タイトル情報も同時にコピーする
                CommentArray(i) = CommentArray(i - tmpVisibleKosu)
                ' バックアップとして、コメント情報も同時にコピーする
            Next i

            ' In either branch the header, footer and RTF header and footer entries move up one
            ' page, from the new total down to tmpPageNum+2, which frees index tmpPageNum+1 for
            ' the new page.
            If (tmpLastTotalPageNum > tmpFinalPageNum) Then
                ' ヘッダーとフッター情報を一つずらす
                For i = tmpLastTotalPageNum To tmpPageNum + 2 Step -1
                    ' アルバム内画像を１枚分ずらす。
                    ' 全ページ単位では必ず移されるので、
                    HeaderArray(i) = HeaderArray(i - 1)
                    ' コピー
                    FooterArray(i) = FooterArray(i - 1)
                    ' コピー

                    RTFHeaderArray(i) = RTFHeaderArray(i - 1)
                    RTFFooterArray(i) = RTFFooterArray(i - 1)
                Next i
                ' 指定ページの１つ後のページを空白にする(挿入の場合)
            Else
                ' ヘッダーとフッター情報を一つずらす
                For i = tmpLastTotalPageNum To tmpPageNum + 2 Step -1
                    ' アルバム内画像を１枚分ずらす。
                    ' 全ページ単位では必ず移されるので、
                    HeaderArray(i) = HeaderArray(i - 1)
                    ' コピー
                    FooterArray(i) = FooterArray(i - 1)
                    ' コピー

                    RTFHeaderArray(i) = RTFHeaderArray(i - 1)
                    RTFFooterArray(i) = RTFFooterArray(i - 1)
                Next i
                ' 指定ページの１つ後のページを空白にする(挿入の場合)
            End If


            ' tmpTotalKosu is taken again for tmpPageNum itself, so the blanking starts at the
            ' first slot after that page.
            tmpTotalKosu = GetTotalKosu(tmpPageNum)

            ' With a count of 16 and 4 visible slots, slots 17 through 20 are cleared in all three
            ' per-slot arrays.
            For i = 1 To tmpVisibleKosu
                PicArray(tmpTotalKosu + i) = ""
                ' 指定ページの最後のページを空白にする
                TitleArray(tmpTotalKosu + i) = ""
                ' 指定ページの最後のページのタイトルを空白にする
                CommentArray(tmpTotalKosu + i) = ""
                ' 指定ページの最後のページのコメントを空白にする
            Next i
            ' 指定ページの最後のページまで画像を空白にする

            HeaderArray(tmpPageNum + 1) = ""
            ' 新規ページのヘッダー情報を削除する。
            FooterArray(tmpPageNum + 1) = ""
            ' 新規ページのフッター情報を削除する。

            RTFHeaderArray(tmpPageNum + 1) = ""
            ' The new page gets empty header and footer text in both plain and RTF form.
            RTFFooterArray(tmpPageNum + 1) = ""

            ' The collections are rebuilt only once every array has its final size and contents.
            Call SetAlbumObjectArray()
            ' アルバムオブジェクトの状態を記録する。
            Call SetRTFArray()
            ' ファイルＲＴＦオブジェクトの状態を記録する。

            If (LayoutType = LayoutPage.SinglePage) Then
                ' 片ページなら

                m_PageNumL = tmpPageNum + 1
                ' スタートページをセットする。
            ElseIf (tmpPageNum = m_PageNumL + 1) Then
                ' 見開きページは該当するなら
                m_PageNumL = m_PageNumL + 2
                ' スタートページをセットする。
            End If
            ' どちらのページ構成でも２ページ目以降なら


            If LayoutType = LayoutPage.DoublePage Then

                ' 見開きページの場合
                Call DoDoublePage(True)
            End If

            ' m_PageNumL has already moved before this redraw. In single layout it points at the
            ' new page. In two-page layouts it advances by two only when the insertion point was
            ' the right-hand page m_PageNumL+1.
            Call .LayoutChange()
            Call PictureRenewal()

            ' 以降は必ず必要
            Call .MenuEnablePageHandle()
        End With

        ' The background save, page slider update, dirty flag and MM_PageInsert undo entry follow
        ' the redraw, in the same order as PageInsertForward.
        If m_FlagDoAlbumBackUp Then
            Call BackGroundSave(m_AlbumForm)
        End If
        ' バックアップ
        Call PageStripeVisible()
        ' ページスライダーの状態の更新

        Call SetAlbumDirty()
        ' アルバム変更フラグを立てる

        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageInsert, 0, 0)
    End Sub


    ''' <summary>
    ''' Appends pages at the end and moves the view there. Single layout adds one page and shows it.
    ''' Single_DoublePage adds one and keeps an odd page on the left. DoublePage adds two and sets
    ''' m_PageNumL to the new total.
    ''' </summary>
    Public Sub PageAdd()

        Dim tmpLastPageNum As Integer
        Dim tmpNextPageNum As Integer

        ' Errors are skipped so that the redraw, save and undo steps still run.
        On Error Resume Next

        With m_AlbumForm
            Call ReSetAlbumSelectedFlag()
            ' 選択フラグをリセットする

            Call .MenuEnableFalse()
            ' メニューを選択不能に

            tmpLastPageNum = m_TotalpageNum
            ' Single layout, for example: a total of 6 becomes 7 and m_PageNumL becomes 7.
            If LayoutType = LayoutPage.SinglePage Then
                ' 片ページ時

                tmpNextPageNum = tmpLastPageNum + 1
                m_PageNumL = tmpNextPageNum
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then

                ' 左右ページ同時時
                ' 最後のページ以外の場合（次を必ず挿入）
                tmpNextPageNum = tmpLastPageNum + 1
                ' A total of 6 gives new page 7, which is odd, so m_PageNumL is 7. A total of 7
                ' gives page 8, so m_PageNumL is 7.
                If ((tmpNextPageNum Mod 2) = 1) Then
                    ' 次ページの右ページ時
                    m_PageNumL = tmpNextPageNum
                Else
                    ' 次ページの左ページ時
                    m_PageNumL = tmpNextPageNum - 1
                End If
            Else
                ' 見開きページの場合
                tmpNextPageNum = tmpLastPageNum + 2
                ' DoublePage, for example: a total of 6 becomes 8 and m_PageNumL is 8.
                m_PageNumL = tmpNextPageNum
            End If
            ' The new total is stored before AddArraySizeWithPageInfo, which receives the new
            ' total, the old total and GetTotalKosu of the old last page.
            m_TotalpageNum = tmpNextPageNum

            Call AddArraySizeWithPageInfo(m_TotalpageNum, tmpLastPageNum, GetTotalKosu(tmpLastPageNum))
            ' リソースを追加する

            ' 全アルバムオブジェクトのコレクションの作成
            Call SetAlbumObjectArray()

            ' ファイルＲＴＦオブジェクトの状態を記録する。
            Call SetRTFArray()


            ' In the two-page layouts the new last page becomes the selected page.
            If Not LayoutType = LayoutPage.SinglePage Then
                ' 片ページ以外なら

                m_FlagPageSelected = True
                m_SelectedPageNum = m_TotalpageNum
                ' 最終ページを選択状態に
            End If
            ' The view is rebuilt only after the resources and collections have been extended.
            Call .LayoutChange()
            Call PictureRenewal()


            ' 以降は必ず必要
            Call .MenuEnablePageHandle()

        End With

        ' The backup step, page slider update, dirty flag and MM_PageAdd undo entry follow the
        ' redraw.
        If m_FlagDoAlbumBackUp Then
            Call BackGroundSave(m_AlbumForm)
        End If
        ' バックアップ

        Call PageStripeVisible()

        ' The album is marked changed before the undo entry is recorded.
        Call SetAlbumDirty()
        ' アルバム変更フラグを立てる

        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageAdd, 0, 0)
    End Sub

    ''' <summary>
    ''' Splits the page at the selected picture. Slots from the selected one to the end of its page
    ''' are pushed forward by restKosu, and every later slot moves with them. The vacated slots are
    ''' blanked, and pages are added if the shifted pictures run past the last page.
    ''' </summary>
    Public Sub PageTurn()

        ' p indexes the slot loops, and BackUpPicNum keeps the selected slot for the whole
        ' routine.
        Dim tmpPicNum, BackUpPicNum, p As Integer
        Dim tmpTotalPage, tmpKosu As Integer
        Dim restKosu As Integer

        Dim targetPicPageNum As Integer
        Dim lastPicPageNum As Integer

        Dim lastTotalPage As Integer

        ' Errors are skipped, so the redraw and undo entry still run.
        On Error Resume Next

        With m_AlbumForm
            Call .MenuEnableFalse()
            ' Menus are disabled and then the page-handling menus are re-enabled at once, before
            ' any array changes.
            Call .MenuEnablePageHandle()

            ' The selection is saved before ReSetAlbumSelectedFlag so that every later step uses
            ' the slot chosen when the call began.
            BackUpPicNum = m_SelectedPicNum
            Call ReSetAlbumSelectedFlag()
            ' 選択フラグをリセットする

            If (LayoutType = LayoutPage.SinglePage) Then
                ' Single layout uses the displayed page as the page holding the selected picture.
                targetPicPageNum = m_PageNumL
                ' 次ページ開始ページ番号をセットする(片ページの場合)
            ElseIf (LayoutType = LayoutPage.Single_DoublePage) Then
                ' Single_DoublePage looks up the page that holds the selected slot.
                targetPicPageNum = GetPicPageNum(BackUpPicNum)
                ' 次ページ開始ページ番号をセットする(片、左右ページの場合)
            Else
                ' In DoublePage, a start page of 0 maps to page 1 and a start page equal to the
                ' total maps to the last page. Any other value uses the page of the selected slot.
                Select Case m_PageNumL
                    ' 最初のページの場合
                    Case 0
                        targetPicPageNum = 1
                        ' 最後のページの場合
                    Case m_TotalpageNum
                        targetPicPageNum = m_TotalpageNum
                    Case Else
                        targetPicPageNum = GetPicPageNum(BackUpPicNum)
                End Select
            End If

            ' restKosu counts the slots from the selected position to the end of its page. For
            ' example, if GetVisibleKosu gives 6 and GetPicPos gives 4, then restKosu is 6-4+1=3.
            tmpKosu = GetVisibleKosu(targetPicPageNum)
            tmpTotalPage = m_TotalpageNum
            ' 現在の総ページ数を保持する
            tmpPicNum = GetPicPos(BackUpPicNum)
            ' 指定画像が属するページ内のシート数
            restKosu = tmpKosu - tmpPicNum + 1
            ' ページのシート数から画像の属する場所から最後にある枚数を引いた数
            LastPicNum = LastPicNum + restKosu
            ' lastPicPageNum first holds the grown LastPicNum and is then turned into its page. In
            ' DoublePage an odd page is rounded up, for example 7 to 8, so the last spread is
            ' complete.
            lastPicPageNum = LastPicNum
            ' 画像の最後からどのページ構成にあるかを返す
            lastPicPageNum = GetPicPageNum(lastPicPageNum)
            ' どちらのページ構成かによって、指定枚数だけ後ページにシフトする
            If (LayoutType = LayoutPage.DoublePage) Then

                ' 見開きページの場合
                If (lastPicPageNum Mod 2) = 1 Then
                    ' 奇数ページなら

                    lastPicPageNum = lastPicPageNum + 1
                    ' 左右ページページにする
                End If
                ' 左右ページページ以外は不要

            End If
            ' Album objects and RTF entries after slot BackUpPicNum-1 are shifted by restKosu,
            ' matching the slot shift below.
            Call PseudAddAlbumObjectByPic(BackUpPicNum - 1, restKosu)
            ' アルバム内画像を指定分ずらす。

            ' ＲＴＦ用の配列を画像数分右にずらす
            Call PseudAddRTFArrayByPic(BackUpPicNum - 1, restKosu)

            ' Resources grow only when the shifted pictures reach beyond the old page total.
            If lastPicPageNum > tmpTotalPage Then
                ' 画像配列をずらした後のページが総ページ数を超える場合


                m_TotalpageNum = lastPicPageNum
                ' 新しい総ページ数を計算する。
                Call AddArraySizeWithPageInfo(m_TotalpageNum, tmpTotalPage, GetTotalKosu(tmpTotalPage))
                ' リソースを追加する
            End If

            ' The copies run from the last slot downward because they move values to higher
            ' indices. An upward loop would overwrite sources before reading them. For example,
            ' with restKosu 3, slot p takes slot p-3.
            lastTotalPage = GetTotalKosu(m_TotalpageNum)
            For p = lastTotalPage To BackUpPicNum + restKosu Step -1
                PicArray(p) = PicArray(p - restKosu)
            Next p

            For p = lastTotalPage To BackUpPicNum + restKosu Step -1
                TitleArray(p) = TitleArray(p - restKosu)
            Next p

            For p = lastTotalPage To BackUpPicNum + restKosu Step -1
                CommentArray(p) = CommentArray(p - restKosu)
            Next p
            ' 指定ページを次ページにコピーする


            For p = BackUpPicNum To BackUpPicNum + restKosu - 1
                ' The restKosu slots starting at the selected one are cleared, leaving them empty
                ' on the original page.
                PicArray(p) = ""
            Next p
            ' 指定ページ内の枚数分を空白にする
            For p = BackUpPicNum To BackUpPicNum + restKosu - 1
                TitleArray(p) = ""
            Next p
            ' 指定ページ内の枚数分を空白にする
            For p = BackUpPicNum To BackUpPicNum + restKosu - 1
                CommentArray(p) = ""
            Next p
            ' 指定ページ内の枚数分を空白にする

            ' 全アルバムオブジェクトのコレクションの作成
            Call SetAlbumObjectArray()
            ' The collections are rebuilt after every slot move and clear.
            Call SetRTFArray()


            If (LayoutType = LayoutPage.DoublePage) Then

                ' 見開きページの場合
                Call DoDoublePage(True)
            End If

            ' DoublePage spreads are rebuilt before the layout is redrawn.
            Call .LayoutChange()
            Call PictureRenewal()
        End With


        ' The album is marked changed and MM_PageTurn is recorded for undo.
        SetAlbumDirty()
        ' アルバム変更フラグを立てる

        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageTurn, 0, 0)
        ' Undo操作をバックアップ用の変数にコピーする
    End Sub
End Module
End Namespace
