' Handles the picture-correction toolbar buttons on this form. Almost every handler follows the
' same gate: read the selected clip's type, call PreSet, stop if no clip is selected and no photo
' is shown, and refuse enhanced metafiles. After the gate a handler does one of three things:
' opens a settings dialog, calls Convolution, or runs a one-step correction on a copy made by
' CopyDIBSection. A one-step correction on the main picture hands the old and new handles to
' SetPrePoshBitmap, repaints with the new one and sets m_FlagGasituChange. For a selected bitmap
' clip it redraws the clip and draws the result over it instead. The handlers share the form
' fields hBitmap, OrghBitmap, the trim flags and m_FlagGasituChange, which the reset handler
' returns to the original picture.
Imports VB = Microsoft.VisualBasic
Imports CustomTabControl
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form


    '写真リセット処理の追加
    Private Sub リセットToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リセットToolStripButton4.Click
        ' Puts the displayed picture back to the original handle OrghBitmap after a Yes/No
        ' confirmation, then clears the change flag and disables its own button.
        Dim retval As DialogResult

        ' PreSet(True) and InterruptProc run before the question, so they have taken effect even
        ' when the user answers No.
        PreSet(True)
        InterruptProc() '中断チェック
        Dim dummyH As Integer
        Dim dummyW As Integer
        ' With a Yes/No box only No aborts; any other answer goes on to the reset.
        retval = MessageBox.Show("現在表示中の画像をリセットします。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If retval = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' Lets pending window messages be handled once the message box has closed and before the
        ' picture is swapped.
        System.Windows.Forms.Application.DoEvents()
        'プレビュー後の画像を退避
        SetPrePoshBitmap(hBitmap, OrghBitmap, "原画像")

        ' Only the Integer handle is copied, so after this line hBitmap and OrghBitmap hold the
        ' same handle value.
        hBitmap = OrghBitmap

        'hBitmapにビットマップハンドルが設定されている時に描画する
        GetPicSizeLong(dummyW, dummyH)
        PicturePaint(hBitmap, dummyW, dummyH)

        ' Back on the original picture, so the flag that the one-step corrections set to True is
        ' cleared.
        m_FlagGasituChange = False
        リセットToolStripButton4.Enabled = False

    End Sub
    ''' <summary>
    ''' When no rectangular trim frame is shown, m_TrimRect is emptied so an old rectangle does not
    ''' stay in it. Only FlagTrimShown is tested; the polygon and lasso flags are not.
    ''' </summary>
    Private Sub VerifyTrimRectEmpty()
        If FlagTrimShown = False Then
            SetRectEmpty(m_TrimRect) '空白矩形
        End If
    End Sub

    ''' <summary>
    ''' Opens the brightness/contrast/gamma dialog frmArrange after the shared gate. A bitmap clip
    ''' is selected and shapes are redrawn before the dialog opens; with no clip selected the dialog
    ''' opens directly.
    ''' </summary>
    Private Sub 明るさコントラストガンマ補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 明るさコントラストガンマ補正ToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        ' The returned clip type picks the branch below; the two variables passed in are later
        ' used as the clip index.
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        ' The photo check applies only when no clip is selected; with any clip selected the
        ' PicArray entry is not consulted.
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        ' The metafile clip is still selected and shapes are redrawn before the warning, so it
        ' stays selected after the handler exits.
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'フォームを表示する
        frmArrange.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Same gate and clip handling as the brightness handler, ending in the
    ''' hue/saturation/lightness dialog frmHLSSetting.
    ''' </summary>
    Private Sub 色相彩度明度補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色相彩度明度補正ToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'フォームを表示する
        frmHLSSetting.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Same gate and clip handling, ending in the colour balance dialog frmColorBalanceSetting.
    ''' </summary>
    Private Sub カラーバランス調整ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles カラーバランス調整ToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'フォームを表示する
        frmColorBalanceSetting.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Same gate and clip handling, ending in the level/histogram dialog frmHist.
    ''' </summary>
    Private Sub レベル補正ヒストグラムToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レベル補正ヒストグラムToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'フォームを表示する
        frmHist.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Runs automatic level correction at once with no dialog. It copies the clip or main bitmap,
    ''' works out the trim area, corrects the copy and, for polygon or lasso trims, clips it. It
    ''' then either replaces hBitmap or redraws the clip.
    ''' </summary>
    Private Sub 自動レベル補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動レベル補正ToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        Dim iDDB As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)

            'ビットマップのコピー(ダミーの透明があればそれも織り込む)
            iDDB = CopyDIBSection(iemPicNum)
            ' A zero handle means the copy failed; nothing has been created yet, so the handler
            ' only reports it and exits.
            If iDDB = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            ' With no clip selected and no picture handle there is nothing to copy, so the handler
            ' exits without a message.
            If hBitmap = 0 Then Exit Sub

            'ビットマップのコピー(ダミーの透明があればそれも織り込む)
            iDDB = CopyDIBSection(hBitmap)
            ' Same failure rule as the clip branch: a zero copy stops the handler before the
            ' cursor or trim state is touched.
            If iDDB = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        ' The wait cursor is set only after both copy checks, so the early exits above never leave
        ' it showing.
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        ' PointArray has one element and dwih starts at 0. Both are filled by GetDrawFormTrimArea
        ' only when a trim is shown, and only PointArray(0) is passed to the correction.
        Dim PointArray(0 To 0) As System.Drawing.Point
        Dim dwih As Integer = 0
        Dim DestTotalR As RECTEx
        ' Only the main picture takes its area from the trim shapes; a selected clip always uses
        ' an empty rectangle.
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None Then
            If FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown Then
                '修正2004.06.28
                DestTotalR = GetDrawFormTrimArea(dwih, PointArray, hBitmap, Me, False)
                'トリミングされていない場合は空の矩形が返される
            Else
                ' No trim of any kind is shown, so the correction receives an empty rectangle.
                SetRectEmpty(DestTotalR) '空白矩形
            End If
        Else
            'トリミングされていない場合は空の矩形が返される
            SetRectEmpty(DestTotalR) '空白矩形
        End If
        '自動レベル補正の実行
        If AutoLevelCorrect(iDDB, DestTotalR, dwih, PointArray(0)) = 0 Then
            ' A zero result means the correction failed: the copy is deleted, the cursor restored
            ' and the trim cleared. hBitmap and the history are left untouched.
            If iDDB <> 0 Then DeleteObject((iDDB))
            Me.Cursor = Windows.Forms.Cursors.Default
            SetTrimEmpty()
            Exit Sub
        End If
        ' From here the corrected copy iDDB is known to be valid, and the branch decides whether
        ' it becomes the main picture or is drawn over the clip.
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None Then
            ' Clipping runs only for polygon or lasso trims with a non-empty area; IsRectEmpty
            ' returns 0 for a non-empty rectangle. Rectangular trims skip this and keep iDDB as
            ' corrected.
            If (FlagTrimPolygonShown Or FlagTrimLassoShown) AndAlso (IsRectEmpty(DestTotalR) = 0) Then
                '切り出し領域がトリミング矩形と交わらないときは切り出し結果が空の矩形になる
                iDDB = MakeBitmapByClipping(iDDB, hBitmap)
                ' A zero handle from MakeBitmapByClipping ends the operation with the trim cleared
                ' and without touching hBitmap.
                If iDDB = 0 Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    SetTrimEmpty()
                    Exit Sub
                End If
            End If

            'プレビュー後の画像を退避
            SetPrePoshBitmap(hBitmap, iDDB, "自動レベル補正")

            ' The old handle has already gone to SetPrePoshBitmap on the line above, so
            ' overwriting hBitmap here does not lose it from the history.
            hBitmap = iDDB
            Dim dummyW As Integer
            Dim dummyH As Integer
            GetPicSizeLong(dummyW, dummyH)
            PicturePaint(hBitmap, dummyW, dummyH)

            ' Marks the picture as changed; only the reset handler clears this flag.
            m_FlagGasituChange = True
        Else
            'クリップ画像を再表示  2004.06.23
            DrawGasituClipPic(iemPicNum, False) 'iemPicNumには画像イメージのあるクリップインデックスが入っている

            'クリップの上に描画
            DrawGasituChangedClipPic(iDDB)
        End If
        ' The cursor is restored before the completion message so the user is not left with a wait
        ' cursor while the box is open.
        Me.Cursor = Windows.Forms.Cursors.Default
        MessageBox.Show("「自動レベル補正」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Same flow as automatic level correction, with AutoContrastCorrect as the correction step and
    ''' its own label for SetPrePoshBitmap.
    ''' </summary>
    Private Sub 自動コントラスト補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 自動コントラスト補正ToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        Dim iDDB As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        ' As in the other handlers, only the no-clip case checks for a displayed photo.
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            'ビットマップのコピー(ダミーの透明があればそれも織り込む)
            iDDB = CopyDIBSection(iemPicNum)
            If iDDB = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            ' No clip selected and no main picture handle means a silent exit.
            If hBitmap = 0 Then Exit Sub
            'ビットマップのコピー(ダミーの透明があればそれも織り込む)
            iDDB = CopyDIBSection(hBitmap)
            If iDDB = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Dim PointArray(0 To 0) As System.Drawing.Point
        Dim dwih As Integer = 0
        Dim DestTotalR As RECTEx
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None Then
            If FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown Then
                '修正2004.06.28
                DestTotalR = GetDrawFormTrimArea(dwih, PointArray, hBitmap, Me, False)
                'トリミングされていない場合は空の矩形が返される
            Else
                SetRectEmpty(DestTotalR) '空白矩形
            End If
        Else
            'トリミングされていない場合は空の矩形が返される
            SetRectEmpty(DestTotalR) '空白矩形
        End If
        ' Here the correction is called both with and without a selected clip. The clip branch
        ' below draws the corrected iDDB.
        '自動コントラスト補正の実行
        If AutoContrastCorrect(iDDB, DestTotalR, dwih, PointArray(0)) = 0 Then
            ' Failure of AutoContrastCorrect frees the copy and clears the trim; the displayed
            ' picture stays as it was.
            If iDDB <> 0 Then DeleteObject((iDDB))
            Me.Cursor = Windows.Forms.Cursors.Default
            SetTrimEmpty()
            Exit Sub
        End If
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None Then

            ' Polygon and lasso trims are cut out of the corrected copy only when the trim area is
            ' not empty.
            If (FlagTrimPolygonShown Or FlagTrimLassoShown) AndAlso (IsRectEmpty(DestTotalR) = 0) Then
                '切り出し領域がトリミング矩形と交わらないときは切り出し結果が空の矩形になる
                iDDB = MakeBitmapByClipping(iDDB, hBitmap)
                If iDDB = 0 Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    SetTrimEmpty()
                    Exit Sub
                End If
            End If

            'プレビュー後の画像を退避
            SetPrePoshBitmap(hBitmap, iDDB, "自動コントラスト補正")

            ' hBitmap now points to the corrected or clipped copy, and the previous handle is held
            ' by SetPrePoshBitmap.
            hBitmap = iDDB
            Dim dummyW As Integer
            Dim dummyH As Integer
            GetPicSizeLong(dummyW, dummyH)
            PicturePaint(hBitmap, dummyW, dummyH)

            ' Marks the picture as changed, as the other one-step corrections do.
            m_FlagGasituChange = True
        Else
            'クリップ画像を再表示  2004.06.23
            DrawGasituClipPic(iemPicNum, False) 'iemPicNumには画像イメージのあるクリップインデックスが入っている

            'クリップの上に描画
            DrawGasituChangedClipPic(iDDB)
        End If
        Me.Cursor = Windows.Forms.Cursors.Default
        MessageBox.Show("「自動コントラスト補正」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Brightens shadows with ManualGammaCorrect and fixed parameters, following the same flow as
    ''' the automatic corrections. Unlike them, it asks for confirmation once a bitmap clip or main
    ''' picture is known to exist, and on failure it may also zero hBitmap.
    ''' </summary>
    Private Sub 黒つぶれ暗部補正ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mcaption As String
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        Dim iDDB As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' The question text is set once here and shown in whichever of the two branches below
        ' runs.
        mcaption = "写真の暗部のみを明るくして黒つぶれを改善します。よろしいですか。"
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            '2021/09/30 add start
            Dim AnswerYes As DialogResult
            ' For a clip, answering No exits before the clip is selected or anything is copied.
            AnswerYes = MessageBox.Show(mcaption, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If AnswerYes = Windows.Forms.DialogResult.No Then Exit Sub
            '2021/09/30 add end
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            'ビットマップのコピー(ダミーの透明があればそれも織り込む)
            iDDB = CopyDIBSection(iemPicNum)
            If iDDB = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        Else
            ' The handle check comes before the question, so with no picture the user is not
            ' asked.
            If hBitmap = 0 Then Exit Sub
            '2021/09/30 add start
            Dim AnswerYes As DialogResult
            ' For the main picture, answering No exits before any copy is made.
            AnswerYes = MessageBox.Show(mcaption, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If AnswerYes = Windows.Forms.DialogResult.No Then Exit Sub
            '2021/09/30 add end
            'ビットマップのコピー(ダミーの透明があればそれも織り込む)
            iDDB = CopyDIBSection(hBitmap)
            If iDDB = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If

        ' pbr starts at 0 and is passed as the last argument of ManualGammaCorrect.
        Dim pbr As Int32 = 0
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Dim PointArray(0 To 0) As System.Drawing.Point
        Dim dwih As Integer = 0
        Dim DestTotalR As RECTEx
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None Then
            If FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown Then
                '修正2004.06.28
                DestTotalR = GetDrawFormTrimArea(dwih, PointArray, hBitmap, Me, False)
                'トリミングされていない場合は空の矩形が返される
            Else
                SetRectEmpty(DestTotalR) '空白矩形
            End If
        Else
            'トリミングされていない場合は空の矩形が返される
            SetRectEmpty(DestTotalR) '空白矩形
        End If

        'かなり昔に実装した黒つぶれ補正（今の暗部補正に毛が生えたような）の補正関数
        '2ページ目のパラメータを参考として コーディングしたのかもしれないが おそらく使用されていたはずはないので
        '今回7ページ(暗部)のデフォルトパラメータに置き換え
        If ManualGammaCorrect(iDDB, DestTotalR, dwih, PointArray(0), 50, 100, 1.5, 2.0, 1.2, 1.2, 1.2, 50, 40, 30, Nmax, Nmax, pbr) = 0 Then

            If iDDB <> 0 Then
                DeleteObject((iDDB))
                ' Zeroing hBitmap makes later handlers stop at their "If hBitmap = 0 Then Exit
                ' Sub" check. This happens only when the deleted handle is hBitmap itself.
                If iDDB = hBitmap Then hBitmap = 0 '2004.08.18 [S_MODE]でビットマップを削除するため 0にする　これ無しで下部がfalseにならないバグが発生
            End If
            ' Cursor and trim are reset the same way as in the other failure paths.
            Me.Cursor = Windows.Forms.Cursors.Default
            SetTrimEmpty()
            Exit Sub
        End If
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None Then
            ' Clipping follows the same rule as the automatic corrections: only polygon or lasso
            ' trims with a non-empty area.
            If (FlagTrimPolygonShown Or FlagTrimLassoShown) AndAlso (IsRectEmpty(DestTotalR) = 0) Then
                '切り出し領域がトリミング矩形と交わらないときは切り出し結果が空の矩形になる
                iDDB = MakeBitmapByClipping(iDDB, hBitmap)
                If iDDB = 0 Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    SetTrimEmpty()
                    Exit Sub
                End If
            End If

            'プレビュー後の画像を退避
            SetPrePoshBitmap(hBitmap, iDDB, "黒つぶれ暗部補正")

            ' The corrected or clipped copy becomes the displayed picture after the old handle has
            ' been passed to SetPrePoshBitmap.
            hBitmap = iDDB
            Dim dummyW As Integer
            Dim dummyH As Integer
            GetPicSizeLong(dummyW, dummyH)
            PicturePaint(hBitmap, dummyW, dummyH)

            ' Marks the picture as changed after a successful shadow correction.
            m_FlagGasituChange = True
        Else
            'クリップ画像を再表示  2004.06.23
            DrawGasituClipPic(iemPicNum, False) 'iemPicNumには画像イメージのあるクリップインデックスが入っている

            'クリップの上に描画
            DrawGasituChangedClipPic(iDDB)
        End If
        Me.Cursor = Windows.Forms.Cursors.Default
        MessageBox.Show("「黒つぶれ(暗部)補正」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Same gate and clip handling as the other dialog handlers, ending in the unsharp mask dialog
    ''' frmUnSharpMaskSetting.
    ''' </summary>
    Private Sub アンシャープマスクToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アンシャープマスクToolStripButton4.Click
        '2021/09/03 add start
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        InterruptProc() '中断チェック
        System.Windows.Forms.Application.DoEvents()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'フォームを表示する
        frmUnSharpMaskSetting.ShowDialog(Me)
        '2021/09/03 add end
    End Sub

    ''' <summary>
    ''' Applies a sharpen kernel through Convolution with no dialog. Unlike the dialog handlers, it
    ''' does not call InterruptProc or DoEvents.
    ''' </summary>
    Private Sub シャープToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles シャープToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' The trim rectangle is emptied here as in the other handlers, before Convolution runs.
        VerifyTrimRectEmpty()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'シャープ
        If Convolution(CONVOLUTION_TYPE.CONV_SHARP04, iemPicNum, EnmSlctdCPT) Then
            MessageBox.Show("「シャープ」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Same as the sharpen handler but passes the stronger kernel type CONVO_SHARPEx.
    ''' </summary>
    Private Sub シャープ強ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles シャープ強ToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        VerifyTrimRectEmpty()
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'シャープ(強)
        If Convolution(CONVOLUTION_TYPE.CONVO_SHARPEx, iemPicNum, EnmSlctdCPT) Then
            MessageBox.Show("「シャープ(強)」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Opens the Gaussian blur dialog frmBlur after the photo and metafile checks. This handler
    ''' calls neither VerifyTrimRectEmpty nor InterruptProc, so an existing m_TrimRect is left as it
    ''' is.
    ''' </summary>
    Private Sub ぼかしガウスToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ぼかしガウスToolStripButton4.Click
        Dim index As Integer
        Dim EnmSlctdCPT As EnumSelectedClipPicType
        Dim iemPicNum As Integer
        EnmSlctdCPT = GetSelectedAlbumOneClipPicType(iemPicNum, index)
        PreSet(False)
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_None AndAlso PicArray(emPicNum) = String.Empty Then
            MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' Metafile clips are refused here just as in the other handlers, after being selected and
        ' redrawn.
        If EnmSlctdCPT = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
            MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        ElseIf EnmSlctdCPT = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(index)
            DrawAutoShape(Nothing)
        End If
        'フォームを表示する
        frmBlur.ShowDialog(Me)

    End Sub
End Class

End Namespace
