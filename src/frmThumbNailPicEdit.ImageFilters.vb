' Applies image-quality adjustments from toolbar buttons, either to the main photo (the form's
' hBitmap) or to one selected drawn part whose bitmap handle comes from mCommentInfo. Every
' handler first reads the selection and refuses to run when there is neither a selected part nor a
' loaded file name. Enhanced metafile parts are refused outright. The histogram, unsharp-mask and
' blur handlers only deselect and open a modal dialog. The other handlers work on a CopyDIBSection
' copy, limit the effect to the trim frame or polygon when one is shown, and swap the copy into
' hBitmap only after the effect succeeds. Convolution holds the shared convolution path and drives
' the progress panel through ProgressCount.
Option Strict Off
Option Explicit On

Imports ShellLib

Imports System.Drawing.Printing '追加 2006/04/11
Imports System.Drawing.Drawing2D
Imports System

Imports System.Text '「StringBuilderクラス使用の際のusing System.Text;」に対応

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Level-correction handler. It validates the selection, deselects a selected bitmap part, and
    ''' hands the actual adjustment to the modal frmHist dialog.
    ''' </summary>
    Private Sub レベル補正ヒストグラムToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レベル補正ヒストグラムToolStripButton4.Click
        ' These three locals are passed to GetSelectedAlbumOneClipPicType, and the code after that
        ' call reads them as the selected part's type, handle and index. They are captured before
        ' Preset and VerifyTrimRectEmpty run, and every later branch tests this captured value.
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル

        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10

        Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Both operands of And are evaluated. The handler stops only when no part is selected
            ' and emstrFileName is empty. A selected part with no loaded file, for example, passes
            ' this check.
            Exit Sub
        End If

        '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
        VerifyTrimRectEmpty()

        '2006/08/07
        InterruptProc()
        ' Processes pending window messages, such as repaints queued by hiding the trim frame,
        ' before the handler continues.
        System.Windows.Forms.Application.DoEvents()

        '#6233 2010/05/19
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            ' The metafile part is deselected and the shapes redrawn before the warning is shown,
            ' so the dialog does not appear over a still-highlighted part.
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'フリーハンドビットマップが選択されていた場合には選択を解除する
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then
            ' SelectOneClipPic with the captured index followed by DrawAutoShape(Nothing) clears
            ' the highlight on the bitmap part. The part's handle was already taken into
            ' SelectedhBitmap, so deselecting it does not lose the target.
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
        End If

        ' Shown modally with this form as owner, so the handler does not return until the dialog
        ' closes.
        Call frmHist.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Automatic level correction. It copies the target bitmap, corrects the copy, optionally clips
    ''' it to a polygon or lasso region, and then either replaces the main photo or passes the copy
    ''' to the part redraw. The original bitmap is never edited in place, so any failure leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub 自動レベル補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動レベル補正ToolStripButton4.Click
        Dim SubBitmap As Integer
        Dim pPoint() As Point
        Dim dcount As Integer
        Dim TrimRect As cAPIFunctions.RECTEx
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル

        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10

        Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
        VerifyTrimRectEmpty()

        '2006/08/07
        InterruptProc()
        System.Windows.Forms.Application.DoEvents()

        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '//ビットマップの複製の作成-------------------------------------------------------------------------
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then '13:1つの画像部品 15:1つのフリーハンド線
            '1つのフリーハンド線が選択されていた場合のビットマップの複製の作成
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)

            ' The part's bitmap is duplicated so that the correction works on a copy. A Nothing
            ' result means the copy could not be allocated.
            SubBitmap = cDrawPicture.CopyDIBSection(SelectedhBitmap)
            ' This exit happens before the wait cursor is set, so no cursor or trim state needs
            ' restoring.
            If SubBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            '選択部品と調整予定のビットマップが異なっている場合には再度ビットマップの作成を行う--------------
            If hBitmap = Nothing Then
                Exit Sub
            End If
            ' Main-photo path: the copy of hBitmap becomes the working bitmap. hBitmap itself
            ' stays untouched until the correction has succeeded.
            SubBitmap = cDrawPicture.CopyDIBSection(hBitmap)
            If SubBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If


        ' Set only after both copy attempts succeed. Every later exit resets the cursor to
        ' Default.
        Me.Cursor = Cursors.WaitCursor  '2006/08/07 追加

        ' Guarantees that pPoint(0) exists, so it can be passed by reference even when no polygon
        ' points are collected and dcount stays 0.
        ReDim pPoint(0)
        dcount = 0
        ' A trim region applies only to the main photo. For a selected part, TrimRect is left
        ' empty so the whole part bitmap is processed.
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            '//領域がある場合------------------------------------------------------------------------------------
            If (FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown) Then
                ' Returns the trim bounding rectangle and fills dcount and pPoint with the polygon
                ' points. An empty rectangle passed onward means the whole image.
                TrimRect = cAlbum1.GetDrawFormTrimArea(dcount, pPoint, hBitmap, Me, False) '画像の切り抜き枠を描画する
                '// 画像での現在の切り抜き枠の位置を取得する
            Else
                '//領域が無い場合------------------------------------------------------------------------------------
                '//画面全体を領域とするので操作の必要なし
                cAPIFunctions.SetRectEmpty(TrimRect)
            End If
        Else
            '//グリッドの場合------------------------------------------------------------------------------------
            '//画面全体を領域とするので操作の必要なし
            cAPIFunctions.SetRectEmpty(TrimRect)
        End If

        ' A zero return is treated as failure. The working copy is deleted, the cursor is restored
        ' and the trim state is cleared. hBitmap still holds the unmodified image.
        If cDrawPicture.AutoLevelCorrect(SubBitmap, TrimRect, dcount, pPoint(0)) = 0 Then
            If SubBitmap <> Nothing Then cAPIFunctions.DeleteObject(SubBitmap)
            Cursor = Cursors.Default  '2006/08/07 追加
            SetTrimEmpty()
            Exit Sub
        End If
        If cDrawPicture.AutoLevelCorrect(SubBitmap, TrimRect, dcount, pPoint(0)) = 0 Then

            If SubBitmap <> Nothing Then cAPIFunctions.DeleteObject(SubBitmap)
            Cursor = Cursors.Default  '2006/08/07 追加
            SetTrimEmpty()
            Exit Sub
        End If

        ' Main-photo completion. For polygon or lasso frames, the copy is merged with the original
        ' before being recorded and installed.
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            If (FlagTrimPolygonShown Or FlagTrimLassoShown) = True Then
                ' IsRectEmpty returns 0 when the rectangle is not empty. Clipping therefore
                ' happens only when an actual trim area was collected. A shape frame with a
                ' zero-size rectangle skips it.
                If cAPIFunctions.IsRectEmpty(TrimRect) = 0 Then '画像の切り抜き枠がある場合
                    ' Returns a new handle that replaces SubBitmap. hBitmap is passed as the
                    ' source for the area outside the shape. A Nothing result aborts the operation
                    ' before hBitmap is touched.
                    SubBitmap = cAlbum1.MakeBitmapByClipping(SubBitmap, hBitmap)
                    If SubBitmap = Nothing Then
                        Cursor = Cursors.Default  '2006/08/07 追加
                        SetTrimEmpty()
                        Exit Sub
                    End If
                End If
            End If
            'MOD START 2016/11/10
            SetPrePoshBitmap(hBitmap, SubBitmap, "自動レベル補正")
            'MOD  E N D  2016/11/10
            hBitmap = SubBitmap

            Dim Width As Integer
            Dim Longers As Integer

            'メイン画面に表示されている写真を書き換える
            GetPicSizeLong(Width, Longers)
            ' GetPicSizeLong fills Width and Longers by reference, and PicturePaint redraws the
            ' new hBitmap with them.
            PicturePaint(hBitmap, Width, Longers)

            ' Set only on the main-photo path. Edits to a part do not change this flag.
            cPublicVar.m_FlagGasituChange = True '画像を変更した場合はTrue
        Else
            ' Part path: the part is drawn from its original handle first, then the corrected copy
            ' is passed to DrawGasituChangedClipPic.
            Call DrawGasituClipPic(SelectedhBitmap, False)

            Call DrawGasituChangedClipPic(SubBitmap)
        End If

        Cursor = Cursors.Default  '2006/08/07 追加

        ' The success message is reached only after every failure check above has passed.
        MessageBox.Show("「自動レベル補正」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Automatic contrast correction. The structure matches the level-correction handler, including
    ''' copy-before-edit, trim handling and cursor restoration. Here the correction call sits inside
    ''' the main-photo branch.
    ''' </summary>
    Private Sub 自動コントラスト補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動コントラスト補正ToolStripButton4.Click
        Dim SubBitmap As Integer '作成するビットマップハンドルの部分
        Dim pPoint() As Point '調整中の部分に対する座標
        Dim dCount As Integer '調整中の部分に対する座標の数
        Dim TrimRect As cAPIFunctions.RECTEx '切り抜き枠の位置
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル


        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10

        Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
        VerifyTrimRectEmpty()

        '2006/08/07
        InterruptProc()
        System.Windows.Forms.Application.DoEvents()

        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '//ビットマップの複製の作成-------------------------------------------------------------------------
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then '13:1つの画像部品 15:1つのフリーハンド線
            '1つのフリーハンド線が選択されていた場合のビットマップの複製の作成
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)

            ' Duplicates the selected part's bitmap. The part's own handle is not modified here.
            SubBitmap = cDrawPicture.CopyDIBSection(SelectedhBitmap)
            If SubBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            '選択部品と調整予定のビットマップが異なっている場合には再度ビットマップの作成を行う--------------
            If hBitmap = Nothing Then
                Exit Sub
            End If
            ' Main-photo copy. A Nothing hBitmap was already rejected just above, so this runs
            ' only with a loaded image.
            SubBitmap = cDrawPicture.CopyDIBSection(hBitmap)
            If SubBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If


        ' The wait cursor is set only once a working copy exists. All later exits restore it.
        Me.Cursor = Cursors.WaitCursor  '2006/08/07 追加

        ' Keeps element 0 available for the by-reference pPoint(0) argument when dCount is 0.
        ReDim pPoint(0)
        dCount = 0

        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            '//領域がある場合------------------------------------------------------------------------------------
            If (FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown) Then
                ' Fills dCount and pPoint from the shown trim frame and returns its bounding
                ' rectangle in image coordinates.
                TrimRect = cAlbum1.GetDrawFormTrimArea(dCount, pPoint, hBitmap, Me, False) '画像の切り抜き枠を描画する
                '// 画像での現在の切り抜き枠の位置を取得する
            Else
                '//領域が無い場合------------------------------------------------------------------------------------
                '//画面全体を領域とするので操作の必要なし
                cAPIFunctions.SetRectEmpty(TrimRect)
            End If
        Else
            '//グリッドの場合------------------------------------------------------------------------------------
            '//画面全体を領域とするので操作の必要なし
            cAPIFunctions.SetRectEmpty(TrimRect)
        End If

        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            ' Zero means failure. The copy is deleted and the trim cleared, leaving hBitmap as it
            ' was.
            If cDrawPicture.AutoContrastCorrect(SubBitmap, TrimRect, dCount, pPoint(0)) = 0 Then
                If SubBitmap <> Nothing Then cAPIFunctions.DeleteObject(SubBitmap)
                Cursor = Cursors.Default  '2006/08/07 追加
                SetTrimEmpty()
                Exit Sub
            End If
            If (FlagTrimPolygonShown = True Or FlagTrimLassoShown = True) Then
                ' Non-zero from IsRectEmpty means empty, so 0 here means a real region exists and
                ' the polygon or lasso mask must be applied.
                If cAPIFunctions.IsRectEmpty(TrimRect) = 0 Then '画像の切り抜き枠がある場合
                    SubBitmap = cAlbum1.MakeBitmapByClipping(SubBitmap, hBitmap)
                    If SubBitmap = Nothing Then
                        Cursor = Cursors.Default  '2006/08/07 追加
                        SetTrimEmpty()
                        Exit Sub
                    End If
                End If
            End If

            ' Receives both the old hBitmap and the new copy plus the operation label. It must run
            ' before hBitmap is overwritten on the next line, or it would see the corrected image
            ' twice.
            SetPrePoshBitmap(hBitmap, SubBitmap, "自動コントラスト補正")
            ' From here the corrected copy is the current photo.
            hBitmap = SubBitmap

            Dim Width As Integer
            Dim Longers As Integer

            'メイン画面に表示されている写真を書き換える
            GetPicSizeLong(Width, Longers)
            ' Repaints the main view using the size values GetPicSizeLong just filled.
            PicturePaint(hBitmap, Width, Longers)

            cPublicVar.m_FlagGasituChange = True '画像を変更した場合はTrue
        Else
            ' Redraws the part from its original handle, then hands the working copy to
            ' DrawGasituChangedClipPic.
            Call DrawGasituClipPic(SelectedhBitmap, False)

            Call DrawGasituChangedClipPic(SubBitmap)
        End If

        Cursor = Cursors.Default  '2006/08/07 追加

        ' Confirms completion once the work above has run.
        MessageBox.Show("「自動コントラスト補正」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Dark-area correction. It asks the user for confirmation, then calls ManualGammaCorrect with
    ''' a fixed argument set on a copy of the target. The flow otherwise mirrors the automatic level
    ''' and contrast handlers.
    ''' </summary>
    Private Sub 黒つぶれ暗部補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)



        Dim Result As Integer
        Dim SubBitmap As Integer '作成するビットマップハンドルの部分
        Dim pPoint() As Point '調整中の部分に対する座標
        Dim dCount As Integer '調整中の部分に対する座標の数
        Dim TrimRect As cAPIFunctions.RECTEx '切り抜き枠の位置
        Dim msgstr As String 'メッセージボックスに表示するための文字列
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル

        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10

        Call Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Built once and reused by the Yes/No prompt in both the part branch and the main-photo
        ' branch.
        msgstr = "写真の暗部のみを明るくして黒つぶれを改善します。よろしいですか。"
        '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
        VerifyTrimRectEmpty()

        '2006/08/07
        InterruptProc()
        System.Windows.Forms.Application.DoEvents()

        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '//ビットマップの複製の作成-------------------------------------------------------------------------
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then '13:1つの画像部品 15:1つのフリーハンド線
            '1つのフリーハンド線が選択されていた場合のビットマップの複製の作成
            Result = MessageBox.Show(msgstr, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            ' The prompt comes before the deselection below. Answering No therefore leaves the
            ' part still selected and allocates no copy.
            If Result = DialogResult.No Then
                Exit Sub
            End If
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)

            SubBitmap = cDrawPicture.CopyDIBSection(SelectedhBitmap)
            If SubBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            '選択部品と調整予定のビットマップが異なっている場合には再度ビットマップの作成を行う--------------
            If hBitmap = Nothing Then
                Exit Sub
            End If
            ' On the main-photo path, confirmation is asked only after hBitmap has been checked
            ' for Nothing.
            Result = MessageBox.Show(msgstr, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If Result = DialogResult.No Then
                Exit Sub
            End If
            ' Copies only after the user has answered Yes.
            SubBitmap = cDrawPicture.CopyDIBSection(hBitmap)
            If SubBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If


        ' Always 0 here and passed as the final ManualGammaCorrect argument.
        Dim BlackStretchmode As Integer

        BlackStretchmode = 0
        ' Wait cursor from here on. Every later exit resets it.
        Me.Cursor = Cursors.WaitCursor  '2006/08/07 追加

        ' Ensures pPoint(0) can be passed by reference even with no region points.
        ReDim pPoint(0)
        dCount = 0

        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            '//領域がある場合------------------------------------------------------------------------------------
            If (FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown) Then
                ' A trim region is collected only for the main photo, never for a selected part.
                TrimRect = cAlbum1.GetDrawFormTrimArea(dCount, pPoint, hBitmap, Me, False) '画像の切り抜き枠を描画する
                '// 画像での現在の切り抜き枠の位置を取得する
            Else
                '//領域が無い場合------------------------------------------------------------------------------------
                '//画面全体を領域とするので操作の必要なし
                cAPIFunctions.SetRectEmpty(TrimRect)
            End If
        Else
            '//グリッドの場合------------------------------------------------------------------------------------
            '//画面全体を領域とするので操作の必要なし
            cAPIFunctions.SetRectEmpty(TrimRect)
        End If

        ' All tuning values are fixed literals, so this correction has no user-adjustable setting.
        ' Zero is treated as failure.
        If cDrawPicture.ManualGammaCorrect(SubBitmap, TrimRect, dCount, pPoint(0), 50, 100, 1.5, 2.0, 1.2, 1.2, 1.2, 50, 40, 30, 10, 10, BlackStretchmode) = 0 Then
            If SubBitmap <> Nothing Then
                cAPIFunctions.DeleteObject(SubBitmap)
                hBitmap = Nothing
            End If
            ' Cursor and trim state are restored on the failure path just as on success.
            Cursor = Cursors.Default  '2006/08/07 追加
            SetTrimEmpty()
            Exit Sub
        End If

        ' The main photo gets the polygon or lasso merge, the undo record under the label
        ' 黒つぶれ暗部補正, and a repaint.
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            If (FlagTrimPolygonShown = True Or FlagTrimLassoShown = True) Then
                If cAPIFunctions.IsRectEmpty(TrimRect) = 0 Then '画像の切り抜き枠がある場合
                    ' The clipped result replaces SubBitmap. A Nothing result aborts before
                    ' hBitmap is reassigned.
                    SubBitmap = cAlbum1.MakeBitmapByClipping(SubBitmap, hBitmap)
                    If SubBitmap = Nothing Then
                        Cursor = Cursors.Default  '2006/08/07 追加
                        SetTrimEmpty()
                        Exit Sub
                    End If
                End If
            End If
            'MOD START 2016/11/10
            SetPrePoshBitmap(hBitmap, SubBitmap, "黒つぶれ暗部補正")
            'MOD  E N D  2016/11/10
            hBitmap = SubBitmap

            Dim Width As Integer
            Dim Longers As Integer

            'メイン画面に表示されている写真を書き換える
            GetPicSizeLong(Width, Longers)
            ' Repaints the main view with the new current bitmap.
            PicturePaint(hBitmap, Width, Longers)

            cPublicVar.m_FlagGasituChange = True '画像を変更した場合はTrue
        Else
            ' Part path: redraw from the original handle, then pass the corrected copy on.
            DrawGasituClipPic(SelectedhBitmap, False)

            DrawGasituChangedClipPic(SubBitmap)
        End If

        Cursor = Cursors.Default  '2006/08/07 追加

        ' Completion notice once the correction has run.
        MessageBox.Show("「黒つぶれ(暗部)補正」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Unsharp-mask handler. It validates, deselects a bitmap part, and opens frmUnSharpMaskSetting
    ''' modally.
    ''' </summary>
    Private Sub アンシャープマスクToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンシャープマスクToolStripButton4.Click
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル

        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10

        Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
        VerifyTrimRectEmpty()

        '2006/08/07
        InterruptProc()
        System.Windows.Forms.Application.DoEvents()

        '#6233 2010/05/19
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'フリーハンドビットマップが選択されていた場合には選択を解除する
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then '13:1つの画像部品 15:1つのフリーハンド線

            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
        End If

        ' Modal with this form as owner. Control returns here only when the dialog closes.
        Call frmUnSharpMaskSetting.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Sharpen handler. After validation and deselection it delegates all work to Convolution with
    ''' CONV_SHARP04.
    ''' </summary>
    Private Sub シャープToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles シャープToolStripButton4.Click
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル

        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10

        Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
        VerifyTrimRectEmpty()

        '#6213 2010/05/19
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'フリーハンドビットマップが選択されていた場合には選択を解除する
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then '13:1つの画像部品 15:1つのフリーハンド線
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
        End If

        ' SelectedhBitmap is passed even when nothing is selected. Convolution reads tmpHandle
        ' only on its part path. The message appears only when Convolution returns True.
        If Convolution(cPublicVar.CONVOLUTION_TYPE.CONV_SHARP04, SelectedhBitmap, SelectedType) Then
            MessageBox.Show("「シャープ」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Strong sharpen. It is identical to the sharpen handler except that it uses CONVO_SHARPEx.
    ''' </summary>
    Private Sub シャープ強ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles シャープ強ToolStripButton4.Click
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル

        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10
        Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
        VerifyTrimRectEmpty()

        '#6213 2010/05/19
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'フリーハンドビットマップが選択されていた場合には選択を解除する
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then '13:1つの画像部品 15:1つのフリーハンド線

            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
        End If

        ' A False result means cancellation, interruption or failure, so no completion message is
        ' shown.
        If Convolution(cPublicVar.CONVOLUTION_TYPE.CONVO_SHARPEx, SelectedhBitmap, SelectedType) Then
            MessageBox.Show("「シャープ(強)」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Blur handler. It validates, refuses metafiles, deselects a bitmap part and opens frmBlur
    ''' modally.
    ''' </summary>
    Private Sub ぼかしガウスToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ぼかしガウスToolStripButton4.Click
        Dim SelectedType As mCommentInfo.EnumSelectedClipPicType '描画オブジェクトが選択されている場合の選択描画オブジェクトタイプ
        Dim SelectedIndex As Integer '描画オブジェクトが選択されている場合の選択インデックス（暫定）
        Dim SelectedhBitmap As Integer '描画オブジェクトが選択されている場合のビットマップハンドル

        'MOD START 2016/11/10
        SelectedType = mCommentInfo.GetSelectedAlbumOneClipPicType(SelectedhBitmap, SelectedIndex)
        'MOD  E N D  2016/11/10
        Preset(False)

        'MOD START 2016/11/10
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_None And (emstrFileName <> String.Empty) = False Then
            'MOD  E N D  2016/11/10
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '#6213 2010/05/19
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'フリーハンドビットマップが選択されていた場合には選択を解除する
        If SelectedType = mCommentInfo.EnumSelectedClipPicType.MM_Bitmap Then '13:1つの画像部品 15:1つのフリーハンド線

            Call mCommentInfo.SelectOneClipPic(SelectedIndex)
            Call DrawAutoShape(Nothing)
        End If

        ' Shown with this form as owner. The handler ends when the dialog closes.
        Call frmBlur.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shared convolution engine. It returns True only after the effect has been applied and
    ''' installed. Exit Function returns the Boolean default, so every early exit yields False. The
    ''' working copy lives in the form field PicViewSubhBitmap, and FlagBusy and FlagInterrupt
    ''' coordinate with ProgressCount during the effect.
    ''' </summary>
    Private Function Convolution( _
                                    ByVal EnumType As cPublicVar.CONVOLUTION_TYPE, _
                                    ByVal tmpHandle As Integer, _
                                    ByVal SelectedClipPicType As mCommentInfo.EnumSelectedClipPicType _
                                  ) As Boolean
        Dim Result As Integer
        Dim pPoint() As Point '調整中の部分に対する座標
        Dim dCount As Integer '調整中の部分に対する座標の数
        Dim TrimRect As cAPIFunctions.RECTEx '切り抜き枠の位置
        Dim Width As Integer
        Dim Longers As Integer

        ' MM_None works on the main photo with optional trim. Any other type works on the part
        ' bitmap given by tmpHandle, without trim.
        If SelectedClipPicType = mCommentInfo.EnumSelectedClipPicType.MM_None Then
            ' Returns False silently when no main bitmap exists.
            If hBitmap = Nothing Then
                Exit Function
            End If

            '画像の切り抜き枠が表示されていたら内部変数に格納し、切り抜き枠を非表示にする
            VerifyTrimRectEmpty()

            ' The copy is kept in a form-level field rather than a local, so it can be replaced
            ' and deleted along each exit path below.
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(hBitmap)
            If PicViewSubhBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Function
            End If

            ' Reset before the effect. FlagBusy = True marks an operation as in progress, and the
            ' -1 branch below checks it to decide whether to clean up.
            FlagInterrupt = False
            FlagResize = False
            FlagBusy = True

            '2006/08/08
            '//=========================================================================================================
            '//プログレスバーのステータス変更
            With ProgressBar1
                ' Progress is reported on a 0 to 100 scale, starting at 0.
                .Maximum = 100 '全てのツールボタンの最大時間
                .Minimum = 0
                .Value = 0
                ' Stretches the bar across BackPanel's client width at a height of 18.
                Call .SetBounds(0, 0, BackPanel.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                ' Places the progress panel exactly over the status strip and brings it to the
                ' front while the effect runs.
                Call .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                Call .BringToFront()
                .Visible = True
            End With
            '//=========================================================================================================
            ReDim pPoint(0)
            ' Starts with zero region points. pPoint(0) exists only so it can be passed by
            ' reference.
            dCount = 0
            ' Any visible rectangle, polygon or lasso frame limits the effect. Otherwise TrimRect
            ' is emptied so the whole image is processed.
            If (FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown) Then
                TrimRect = cAlbum1.GetDrawFormTrimArea(dCount, pPoint, hBitmap, Me, False) '画像の切り抜き枠を描画する 2006/08/07 5 --> dcount
                '// 画像での現在の切り抜き枠の位置を取得する
            Else
                cAPIFunctions.SetRectEmpty(TrimRect)
            End If

            ' ProgressCount is passed as a callback so the progress bar can update during the
            ' effect. The return value selects the outcome: 0 for failure, -1 for interruption,
            ' anything else for success.
            Result = cDrawPicture.EffectByConvolution( _
                                                      PicViewSubhBitmap, _
                                                      EnumType, _
                                                      TrimRect, _
                                                      dCount, _
                                                      pPoint(0), _
                                                      AddressOf ProgressCount _
                                                      )

            ' On failure the copy is deleted and the field cleared, the panel is hidden, busy is
            ' reset and the trim cleared. hBitmap is unchanged.
            If Result = 0 Then
                If PicViewSubhBitmap <> Nothing Then
                    cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = Nothing
                End If

                '2006/08/08 ↓(PanelProgressBar.Visible = False の移動) 
                PanelProgressBar.Visible = False
                FlagBusy = False
                SetTrimEmpty()
                Exit Function
            ElseIf Result = -1 Then 'FlagInterruptが立っている場合
                ' Cleanup happens only while FlagBusy is still True. If it was already False, the
                ' function returns without touching the copy or the panel.
                If FlagBusy = True Then
                    If PicViewSubhBitmap <> Nothing Then
                        cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                        PicViewSubhBitmap = Nothing
                    End If
                    PanelProgressBar.Visible = False

                    FlagBusy = False
                    Exit Function
                Else
                    Exit Function
                End If
            Else
            End If


            ' Polygon and lasso frames need the effect masked to the shape. A plain rectangle
            ' frame skips this step.
            If FlagTrimPolygonShown = True Or FlagTrimLassoShown = True Then
                If cAPIFunctions.IsRectEmpty(TrimRect) = 0 Then
                    '2006/08/08
                    '領域外をTorimaskの状態にする
                    PicViewSubhBitmap = cAlbum1.MakeBitmapByClipping(PicViewSubhBitmap, hBitmap)

                    ' A failed clip restores the cursor, hides the panel, clears busy and trim,
                    ' and returns False before hBitmap changes.
                    If PicViewSubhBitmap = Nothing Then
                        Me.Cursor = System.Windows.Forms.Cursors.Default

                        '2006/08/08 ↓(PanelProgressBar.Visible = False の移動) 
                        PanelProgressBar.Visible = False
                        FlagBusy = False
                        SetTrimEmpty()
                        ' Explicit False, matching the value the other early exits return by
                        ' default.
                        Return False
                    End If
                End If
            End If

            ' Records the undo pair under a label chosen by EnumType. For example, CONVO_SHARPEx
            ' is recorded as シャープ強. This runs before hBitmap is replaced so the old handle is
            ' still available.
            Select Case EnumType
                Case cPublicVar.CONVOLUTION_TYPE.CONV_SHARP04     'シャープ
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "シャープ")
                Case cPublicVar.CONVOLUTION_TYPE.CONVO_SHARPEx 'シャープ強
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "シャープ強")
                Case cPublicVar.CONVOLUTION_TYPE.CONV_SOFT04      'ぼかし
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "ぼかし")
                Case cPublicVar.CONVOLUTION_TYPE.CONV_SOFT06     'ぼかし強
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "ぼかし強")
            End Select
            ' The convolved copy becomes the current photo.
            hBitmap = PicViewSubhBitmap

            'メイン画面に表示されている写真を書き換える
            GetPicSizeLong(Width, Longers)
            ' Redraws the main view with sizes from GetPicSizeLong.
            PicturePaint(hBitmap, Width, Longers)

            cPublicVar.m_FlagGasituChange = True '画像を変更した場合はTrue
        Else '1つの部品が選択されている場合

            ' Any shown trim frame is stored and hidden here too, although the part path always
            ' uses an empty TrimRect.
            VerifyTrimRectEmpty()


            ' Copies the selected part's bitmap given as tmpHandle. A Nothing result returns False
            ' with a memory message.
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(tmpHandle)
            If PicViewSubhBitmap = Nothing Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Function
            End If

            ' Same busy and interrupt reset as the main-photo path, so ProgressCount and
            ' interruption behave the same.
            FlagInterrupt = False
            FlagResize = False
            FlagBusy = True

            '2006/08/08
            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            'プログレスバーの表示
            '2006/08/08
            With ProgressBar1
                .Maximum = 100 '全てのツールボタンの最大時間
                .Minimum = 0
                .Value = 0
                Call .SetBounds(0, 0, BackPanel.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                Call .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                Call .BringToFront()
                .Visible = True
            End With
            '''''''''''''''''''''''''''''''''''''''''''''''''''''
            ReDim pPoint(0)
            dCount = 0
            ' The whole part bitmap is processed: empty rectangle, zero points.
            cAPIFunctions.SetRectEmpty(TrimRect)
            ' Same call and result codes as the main-photo path, applied to the part's copy.
            Result = cDrawPicture.EffectByConvolution( _
                                                      PicViewSubhBitmap, _
                                                      EnumType, _
                                                      TrimRect, _
                                                      dCount, _
                                                      pPoint(0), _
                                                      AddressOf ProgressCount _
                                                      )
            ' Failure deletes the part copy and resets the panel and busy state. The part is left
            ' as drawn.
            If Result = 0 Then
                If PicViewSubhBitmap <> Nothing Then
                    cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = Nothing
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False
                SetTrimEmpty()
                Exit Function
            ElseIf Result = -1 Then 'FlagInterruptが立っている場合
                ' Interruption cleanup runs only while FlagBusy is still set.
                If FlagBusy = True Then
                    If PicViewSubhBitmap <> Nothing Then
                        cAPIFunctions.DeleteObject(PicViewSubhBitmap)
                        PicViewSubhBitmap = Nothing
                    End If
                    PanelProgressBar.Visible = False

                    FlagBusy = False
                    Exit Function
                Else
                    Exit Function
                End If
            Else
            End If

            'ビットマップからフリーハンドビットマップを作成する
            DrawGasituChangedClipPic(PicViewSubhBitmap)
        End If

        ' Reached only on success from either path. The panel is hidden and busy cleared before
        ' returning.
        PanelProgressBar.Visible = False
        FlagBusy = False

        ' Callers use True to decide whether to show the completion message.
        Return True
    End Function

End Class
End Namespace
