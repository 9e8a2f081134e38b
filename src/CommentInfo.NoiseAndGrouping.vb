' Applies image filters (sharpen or blur by convolution, and a median noise filter) to either the
' main picture or the selected album clip bitmap, and also drives the grouping menu for drawn
' shape objects. Each filter works on a copy made with CopyDIBSection while a progress panel is
' shown over the status strip. On success the copy replaces hBitmap, with an undo entry, or is
' drawn back as the changed clip. The grouping code shares m_FlagGroupSelected,
' SelectedObjectClass, colGroup, GroupNum and emUnGroupObjectArray, and uses them to enable menu
' items, remove groups and renumber their string keys, close z-order gaps, and check whether an
' ungrouped set can be regrouped.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices.Marshal
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cPublicConst
Imports FreePhotomasterPro.NET.cGasituNaviPublicConst
Imports FreePhotomasterPro.NET.cGasituNaviPublicVar

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ' 変数: グループを解除時に、未解除グループオブジェクトを記録するメンバ変数

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能　：　コンボリューション関数
    '引数　：　EnumType  コンボリューション形状 CONVOLUTION_TYPE型
    '　　　：　tmpHandle　選択クリップ画像の場合　画像ハンドル
    '　　　：　その他    0
    'データ：　PicArrayオブジェクトの画像を処理
    '説明　：　バックグラウンドで処理をし、ピクチャーウィンドウにプレビュ表示
    '　　　：　ウィンドウ移動にも対応
    '戻り値：　実施：True　中止または失敗:False
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function Convolution(ByVal EnumType As CONVOLUTION_TYPE,
    ByVal tmpHandle As Integer,
      ByVal SelectedClipPicType As EnumSelectedClipPicType) As Boolean

        ' PicTrim, SubPicTrimNum and SubPicTrim describe the selection frame on the main picture;
        ' the "2" variables are used only by the clip branch, which always passes an empty frame.
        Dim PicTrim As RECTEx
        Dim SubPicTrimNum As Integer
        Dim SubPicTrim() As Point
        Dim ret As Integer
        Dim PicTrim2 As RECTEx
        Dim SubPicTrim2Num As Integer
        Dim SubPicTrim2() As Point
        Dim PicWidth As Integer
        Dim PicHeight As Integer

        ' MM_None means no album clip is selected, so the main picture in hBitmap is filtered; any
        ' other type filters the bitmap passed in tmpHandle instead.
        If SelectedClipPicType = EnumSelectedClipPicType.MM_None Then
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'アルバムのクリップアートが選択されていない場合の処理
            If hBitmap = 0 Then
                ' The return value is never assigned on this path, so the function returns the
                ' Boolean default False, which callers read as "not done".
                Exit Function
            End If

            '枠がはみ出している場合、この段階で、長方形に整形する
            VerifyTrimRectEmpty()

            ' The filter runs on a copy so hBitmap stays untouched until the whole operation
            ' succeeds; every failure path deletes the copy and leaves hBitmap as it was.
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(hBitmap)
            If PicViewSubhBitmap = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Function
            End If

            ' Interrupt and resize flags are reset before each run, and FlagBusy marks the start
            ' of the busy period that every exit path below clears again.
            FlagInterrupt = False
            FlagResize = False ' イメージリサイズ関連に使う
            FlagBusy = True 'ビジー状態開始

            ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
            '進行状況バー設定
            With ProgressBar1
                .Maximum = 100
                .Minimum = 0
                .Value = 0
                ' The bar spans the width of Split1's first panel at 18 pixels tall, and its host
                ' panel is laid exactly over StatusStrip1 and brought to the front so it covers
                ' the status text.
                .SetBounds(0, 0, Split1.Panel1.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                .BringToFront()
                .Visible = True
            End With
            ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

            '処理対象DIB配列の作成
            ReDim SubPicTrim(0)
            ' SubPicTrim always holds at least one element so SubPicTrim(0) can be passed by
            ' reference even when there is no polygon; when no rectangle, polygon or lasso frame
            ' is shown, an empty rectangle with zero points is passed instead.
            SubPicTrimNum = 0
            If FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown Then PicTrim = cAlbum1.GetDrawFormTrimArea(SubPicTrimNum, SubPicTrim, hBitmap, Me, False) Else SetRectEmpty(PicTrim)
            'コンボリューション
            ret = cDrawPicture.EffectByConvolution(PicViewSubhBitmap, EnumType, PicTrim, SubPicTrimNum, SubPicTrim(0), AddressOf ProgressCount)
            ' EffectByConvolution returns 0 on failure and -1 when interrupted; any other value is
            ' taken as success and falls through to the result handling.
            If ret = 0 Then '失敗時の処理
                ' The handle is tested as a number, so any non-zero handle counts as True and is
                ' deleted with the GDI call before being reset to 0.
                If PicViewSubhBitmap Then
                    DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False 'ビジー状態終了
                ' On failure the selection frame is also cleared, whereas the interrupt branch
                ' below leaves the frame in place.
                SetTrimEmpty()
                Exit Function
            ElseIf ret = -1 Then  '中断
                ' Cleanup runs only while FlagBusy is still set; if it has already been cleared,
                ' the function returns at once without deleting the copy.
                If FlagBusy Then
                    If PicViewSubhBitmap Then
                        DeleteObject(PicViewSubhBitmap)
                        PicViewSubhBitmap = 0
                    End If
                    PanelProgressBar.Visible = False
                    FlagBusy = False 'ビジー状態終了
                    Exit Function
                End If
                Exit Function
            End If

            '投げ縄、多角形選択部切り出し
            '背面画像ブラシ描画で背景を抜き出すため、DIB切り出し
            If FlagTrimPolygonShown Or FlagTrimLassoShown Then
                ' IsRectEmpty returns 0 for a non-empty rectangle, so the polygon or lasso cut-out
                ' is built only when a real frame area exists; MakeBitmapByClipping gets both the
                ' filtered copy and the original hBitmap.
                If IsRectEmpty(PicTrim) = 0 Then
                    PicViewSubhBitmap = cAlbum1.MakeBitmapByClipping(PicViewSubhBitmap, hBitmap)
                    If PicViewSubhBitmap = 0 Then
                        ' Failure here restores the cursor, hides the progress panel, ends the
                        ' busy state and clears the frame, with hBitmap still unchanged.
                        Me.Cursor = Cursors.Default
                        PanelProgressBar.Visible = False
                        FlagBusy = False 'ビジー状態終了
                        SetTrimEmpty()
                        Exit Function
                    End If
                End If
            End If

            ' Each of the four handled kernels stores the old and new bitmaps with its own undo
            ' label; any other CONVOLUTION_TYPE value is still applied but gets no undo entry.
            Select Case EnumType
                Case CONVOLUTION_TYPE.CONV_SHARP04
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "シャープ")
                Case CONVOLUTION_TYPE.CONVO_SHARPEx
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "シャープ強")
                Case CONVOLUTION_TYPE.CONV_SOFT04
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "ぼかし")
                Case CONVOLUTION_TYPE.CONV_SOFT06
                    SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "ぼかし強")
            End Select

            ' The filtered copy becomes the current picture only after the undo entry has been
            ' recorded, so the previous handle stays reachable through that entry.
            hBitmap = PicViewSubhBitmap

            ' The size is read again after the swap and the picture is repainted with the new
            ' handle; m_FlagGasituChange records that an image adjustment was made.
            GetPicSizeLong(PicWidth, PicHeight)
            PicturePaint(hBitmap, PicWidth, PicHeight)
            m_FlagGasituChange = True
        Else
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'アルバムのクリップアートが選択されている場合の処理
            '枠
            VerifyTrimRectEmpty()

            ' In the clip branch the copy is taken from tmpHandle, so the main picture and its
            ' frame are never involved.
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(tmpHandle)
            If PicViewSubhBitmap = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Function
            End If
            ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
            FlagInterrupt = False
            FlagResize = False ' イメージリサイズ関連に使う
            FlagBusy = True 'ビジー状態開始
            ': 進行状況バー設定
            With ProgressBar1
                .Maximum = 100
                .Minimum = 0
                .Value = 0
                .SetBounds(0, 0, Split1.Panel1.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                .BringToFront()
                .Visible = True
            End With
            ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

            ': 処理対象DIB配列の作成
            ReDim SubPicTrim2(0)
            ' The clip is always filtered as a whole: an empty rectangle and zero polygon points
            ' are passed whatever frame is on screen.
            SubPicTrim2Num = 0
            '枠がダイアログ表示中なら枠を消す
            SetRectEmpty(PicTrim2)
            'コンボリューション
            ret = cDrawPicture.EffectByConvolution(PicViewSubhBitmap, EnumType, PicTrim2, SubPicTrim2Num, SubPicTrim2(0), AddressOf ProgressCount)
            ' The same return code rules apply as in the main-picture branch: 0 is failure, -1 is
            ' interrupt.
            If ret = 0 Then '失敗時の処理
                If PicViewSubhBitmap Then
                    DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False 'ビジー状態終了
                SetTrimEmpty()
                Exit Function
            ElseIf ret = -1 Then  '中断
                If FlagBusy Then
                    If PicViewSubhBitmap Then
                        DeleteObject(PicViewSubhBitmap)
                        PicViewSubhBitmap = 0
                    End If
                    PanelProgressBar.Visible = False
                    FlagBusy = False 'ビジー状態終了
                    Exit Function
                End If
                ' Reached when the filter was interrupted after FlagBusy had already been cleared;
                ' nothing else is released here.
                Exit Function
            End If
            '変更後のクリップ画像を表面に描画する
            DrawGasituChangedClipPic(PicViewSubhBitmap)

            ': 正常終了
        End If
        ' This is the shared success exit for both branches and the only place that returns True.
        PanelProgressBar.Visible = False
        FlagBusy = False 'ビジー状態終了
        Return True

    End Function

    ''' <summary>
    ''' Runs the median filter with the same flow as Convolution, but chooses the target itself.
    ''' Enhanced-metafile clips are refused, bitmap clips are selected and filtered as a whole, and
    ''' otherwise the main picture is filtered inside any shown frame. Only a full success shows the
    ''' completion message.
    ''' </summary>
    Private Sub ノイズ除去ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ノイズ除去ToolStripButton4.Click
        '目的　: クリップされたイメージにメディアンフィルタを適用し、ノイズを除去する
        '      : 処理の際は中央値を採用
        Dim PicTrim As RECTEx
        Dim SubPicTrimNum As Integer
        Dim SubPicTrim() As Point
        Dim ret As Integer
        Dim PicTrim2 As RECTEx
        Dim SubPicTrim2Num As Integer
        Dim SubPicTrim2() As Point
        Dim emFileData_Renamed As Integer
        Dim SelectedClipAlbumIndex As Integer
        Dim tmpHandle As Integer
        Dim PicWidth As Integer
        Dim PicHeight As Integer

        Dim SelectedClipPicType As EnumSelectedClipPicType

        ' Besides the type, this call fills emFileData_Renamed with the clip's bitmap handle and
        ' SelectedClipAlbumIndex with its album position; both are used further down.
        SelectedClipPicType = GetSelectedAlbumOneClipPicType(emFileData_Renamed, SelectedClipAlbumIndex)

        '画像がなければ、返る
        PreSet(False)
        If SelectedClipPicType = EnumSelectedClipPicType.MM_None Then
            ' With no clip selected, there must be a picture entry at emPicNum, otherwise a
            ' warning is shown and nothing is processed.
            If PicArray(emPicNum) = String.Empty Then
                System.Windows.Forms.MessageBox.Show("表示されている写真がありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If

        '枠がはみ出している場合、この段階で、長方形に整形する
        VerifyTrimRectEmpty()

        ' Metafile clips are first selected and the shapes redrawn so the user can see which clip
        ' was meant, and then they are refused with a warning.
        If SelectedClipPicType = EnumSelectedClipPicType.MM_EnhanceMetaFile Then
            SelectOneClipPic(SelectedClipAlbumIndex)
            DrawAutoShape(Nothing)
            System.Windows.Forms.MessageBox.Show("拡張メタファイルは画質調整できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ' A bitmap clip is selected and redrawn first, and then falls into the clip branch below.
        If SelectedClipPicType = EnumSelectedClipPicType.MM_Bitmap Then
            SelectOneClipPic(SelectedClipAlbumIndex)
            DrawAutoShape(Nothing)
        End If
        If SelectedClipPicType = EnumSelectedClipPicType.MM_None Then
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'アルバムのクリップアートが選択されていない場合の処理
            '枠
            If hBitmap = 0 Then
                Exit Sub
            End If
            ' Same copy-then-replace pattern as Convolution: hBitmap is only swapped after the
            ' median filter and any cut-out have succeeded.
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(hBitmap)
            If PicViewSubhBitmap = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
            FlagInterrupt = False
            FlagResize = False ' イメージリサイズ関連に使う
            FlagBusy = True 'ビジー状態開始
            ': 進行状況バー設定
            With ProgressBar1
                .Maximum = 100
                .Minimum = 0
                .Value = 0
                .SetBounds(0, 0, Split1.Panel1.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                .BringToFront()
                .Visible = True
            End With

            ': 処理対象DIB配列の作成
            ReDim SubPicTrim(0)
            ' When no frame is shown, an empty rectangle and zero points are passed so
            ' SubPicTrim(0) still has an element to pass by reference.
            SubPicTrimNum = 0
            '枠がダイアログ表示中なら枠を消す
            If FlagTrimShown Or FlagTrimPolygonShown Or FlagTrimLassoShown Then PicTrim = cAlbum1.GetDrawFormTrimArea(SubPicTrimNum, SubPicTrim, hBitmap, Me, False) Else SetRectEmpty(PicTrim)
            'メディアンフィルタ
            ret = cDrawPicture.MedianFilter(PicViewSubhBitmap, PicTrim, SubPicTrimNum, SubPicTrim(0), AddressOf ProgressCount)

            ' MedianFilter uses the same codes as the convolution call: 0 means failure and -1
            ' means interrupted.
            If ret = 0 Then '失敗時の処理
                If PicViewSubhBitmap Then
                    DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False 'ビジー状態終了
                SetTrimEmpty()
                Exit Sub
            ElseIf ret = -1 Then  '中断
                If FlagBusy Then
                    If PicViewSubhBitmap Then
                        DeleteObject(PicViewSubhBitmap)
                        PicViewSubhBitmap = 0
                    End If
                    PanelProgressBar.Visible = False
                    FlagBusy = False 'ビジー状態終了
                    Exit Sub
                End If
                Exit Sub
            End If

            '投げ縄、多角形選択部切り出し
            '背面画像ブラシ描画で背景を抜き出すため、DIB切り出し
            If FlagTrimPolygonShown Or FlagTrimLassoShown Then
                ' A non-empty polygon or lasso frame causes the filtered copy to be cut out
                ' against the original before it is accepted.
                If IsRectEmpty(PicTrim) = 0 Then
                    PicViewSubhBitmap = cAlbum1.MakeBitmapByClipping(PicViewSubhBitmap, hBitmap)
                    If PicViewSubhBitmap = 0 Then
                        Me.Cursor = Cursors.Default
                        PanelProgressBar.Visible = False
                        FlagBusy = False 'ビジー状態終了
                        SetTrimEmpty()
                        Exit Sub
                    End If
                End If
            End If


            ' The undo entry is recorded with the old and new handles before hBitmap is replaced.
            SetPrePoshBitmap(hBitmap, PicViewSubhBitmap, "ノイズ除去")
            hBitmap = PicViewSubhBitmap

            GetPicSizeLong(PicWidth, PicHeight)
            PicturePaint(hBitmap, PicWidth, PicHeight)
            m_FlagGasituChange = True
        Else
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'アルバムのクリップアートが選択されている場合の処理
            '枠
            tmpHandle = emFileData_Renamed
            ' The clip's handle comes from the emFileData_Renamed output of
            ' GetSelectedAlbumOneClipPicType, and the copy is filtered instead of that handle.
            PicViewSubhBitmap = cDrawPicture.CopyDIBSection(tmpHandle)
            If PicViewSubhBitmap = 0 Then
                MessageBox.Show("メモリ不足により、ビットマップのコピーができないため、操作を続行できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK)
                Exit Sub
            End If
            FlagInterrupt = False
            FlagResize = False ' イメージリサイズ関連に使う
            FlagBusy = True 'ビジー状態開始
            ': 進行状況バー設定
            With ProgressBar1
                .Maximum = 100
                .Minimum = 0
                .Value = 0
                .SetBounds(0, 0, Split1.Panel1.ClientRectangle.Width, 18)
                .Visible = True
            End With
            With PanelProgressBar
                .BackColor = System.Drawing.SystemColors.ButtonFace
                .SetBounds(0, StatusStrip1.Top, StatusStrip1.Width, StatusStrip1.Height)
                .BringToFront()
                .Visible = True
            End With

            ': 処理対象DIB配列の作成
            ReDim SubPicTrim2(0)
            ' As in Convolution's clip branch, the whole clip is filtered with an empty frame.
            SubPicTrim2Num = 0
            '枠がダイアログ表示中なら枠を消す
            SetRectEmpty(PicTrim2)
            'メディアンフィルタ
            ret = cDrawPicture.MedianFilter(PicViewSubhBitmap, PicTrim2, SubPicTrim2Num, SubPicTrim2(0), AddressOf ProgressCount)
            If ret = 0 Then '失敗時の処理
                If PicViewSubhBitmap Then
                    DeleteObject(PicViewSubhBitmap)
                    PicViewSubhBitmap = 0
                End If
                PanelProgressBar.Visible = False
                FlagBusy = False 'ビジー状態終了
                SetTrimEmpty()
                Exit Sub
            ElseIf ret = -1 Then  '中断
                If FlagBusy Then
                    If PicViewSubhBitmap Then
                        DeleteObject(PicViewSubhBitmap)
                        PicViewSubhBitmap = 0
                    End If
                    PanelProgressBar.Visible = False
                    FlagBusy = False 'ビジー状態終了
                    Exit Sub
                End If
                Exit Sub
            End If
            '変更後のクリップ画像を表面に描画する
            DrawGasituChangedClipPic(PicViewSubhBitmap)
            ': 正常終了
        End If
        ' This is the common success tail: every failure or interrupt path above has already
        ' hidden the panel and returned.
        PanelProgressBar.Visible = False
        FlagBusy = False 'ビジー状態終了

        ' The message is reached only after a completed filter in either branch, so interrupted or
        ' failed runs show no confirmation.
        System.Windows.Forms.MessageBox.Show("「ノイズ除去」を実施しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '機能　：　タブページに区切り線を描画
    '引数　：　なし
    'データ：　なし
    '説明　：　なし
    '戻り値：　なし
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub TabPage1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TabPage1.Paint
        ' Each separator is a sunken 3D border with only its top edge drawn, placed nset pixels
        ' below the control; for example, TextTitle.Top = 10 and Height = 20 puts the line at y =
        ' 31.
        Dim nset As Integer = 1 '描画サイズ
        ControlPaint.DrawBorder3D(e.Graphics, TextTitle.Left,
      TextTitle.Top + TextTitle.Height + nset, TextTitle.Width, 5,
      Border3DStyle.Sunken, Border3DSide.Top)
        ControlPaint.DrawBorder3D(e.Graphics, PanelComment.Left,
      PanelComment.Top + PanelComment.Height + nset, PanelComment.Width, 5,
      Border3DStyle.Sunken, Border3DSide.Top)
    End Sub

    Private Sub mnuAllObjectSelect2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAllObjectSelect2.Click
        ' The context-menu entry simply delegates to the shared select-all routine.
        ObjectAllSelect()
    End Sub

    Private Sub 任意形範囲設定ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 任意形範囲設定ToolStripButton1.Click
        ' The button's caption text is the value ToolStrip1ButtonClick receives, so the handler
        ' and the caption must stay in step.
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 投げ縄ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 投げ縄ToolStripButton1.Click
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub オブジェクトを選択ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オブジェクトを選択ToolStripButton2.Click
        ' This works like the ToolStrip1 buttons, but dispatches through ToolStrip2ButtonClick
        ' using the caption.
        ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub

    Private Sub 選択範囲枠非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択範囲枠非表示ToolStripMenuItem.Click
        '各機能共通　ClsDrawFunctions.bas
        '目的　: 選択range枠非表示

        '枠を非表示に設定
        SetTrimPolygonEmpty()
        ' Only the polygon and lasso frames are cleared here; the rectangular frame is left as it
        ' is.
        SetTrimLassoEmpty()

    End Sub

    Private Sub RegWordListToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegWordListToolStripButton1.Click
        ' Dispatches through ToolStrip1ButtonClick by caption, like the other ToolStrip1 buttons.
        ToolStrip1ButtonClick(CType(sender, ToolStripButton).Text)
    End Sub


    ' 関数: 選択された各グループオブジェクトに対して、グループ解除関数を実行
    ' 変数: ・Index - 選択されたオブジェクトのメンバのインデックス
    '       ・GroupObjNum - グループオブジェクトの番号
    Private Sub UnGroupSelectedGroupObject(ByVal Index As Integer)

        Dim GroupObject As cGroup
        Dim AddObject As Object

        Dim I As Integer
        Dim TempInt As Integer
        Dim J As Integer
        ' Walking from the highest flag down keeps pending keys valid. For example, with groups 1
        ' to 4 and flags at 1 and 3, key 4 is removed first with nothing to shift, then key 2 is
        ' removed and key 3 moves to 2. An ascending walk would have renumbered key 4 to 3 before
        ' it was processed.
        For I = cDrawPicture.GetUbound(m_FlagGroupSelected, 0) To 0 Step -1
            If m_FlagGroupSelected(I) Then
                '選択されたグループオブジェクト
                TempInt = I + 1
                ' Flags beyond the current group count are ignored, so a flag array longer than
                ' GroupNum does no harm.
                If TempInt <= GroupNum(Index) Then
                    GroupObject = CType(colGroup(Index).Item(TempInt.ToString), cGroup) 'グループオブジェクト生成
                    If GroupObject IsNot Nothing Then
                        For J = 0 To CInt(GroupObject.MemberNum - 1) Step +1
                            ' Each member is looked up by its object type, GroupObject(J), and its
                            ' number, MemberObjNum(J), and members that no longer resolve to an
                            ' object are skipped.
                            AddObject = GetObjectClass(Index, GroupObject(J), GroupObject.MemberObjNum(J))
                            If AddObject IsNot Nothing Then
                                AddObject.FlagGrouped = False
                            End If
                            AddObject = Nothing
                        Next J

                        '***削除する選択オブジェクト以間の全てのグループオブジェクトを１行上に上げる
                        colGroup(Index).Remove(TempInt.ToString)
                        ' Every later group is re-added one key lower, and SetGroupObjNum is told
                        ' the old and new numbers so that member objects referring to group J now
                        ' refer to J - 1.
                        For J = (TempInt + 1) To GroupNum(Index) Step +1
                            AddObject = colGroup(Index).Item(J.ToString)
                            If AddObject IsNot Nothing Then
                                Call colGroup(Index).Remove(J.ToString)
                                Call colGroup(Index).Add((J - 1).ToString, AddObject)
                                AddObject = Nothing
                                Call SetGroupObjNum(Index, J, J - 1)
                            End If

                        Next J

                        ' The count drops only after the shift, because the loop above reads the
                        ' old GroupNum as its upper bound.
                        GroupNum(Index) = GroupNum(Index) - 1

                        GroupObject = Nothing
                    End If

                End If
            End If
        Next I
        ' The selection flags are discarded once all selected groups are ungrouped, so they must
        ' be rebuilt before another group operation reads them.
        m_FlagGroupSelected = Nothing

    End Sub

    ''' <summary>
    ''' Decides whether the Group command is available. Any selected line shape blocks it. If
    ''' exactly one group is selected, at least one selected object must be ungrouped. Finally at
    ''' least two selected objects must resolve. For example, one group plus one loose shape passes,
    ''' while one group on its own fails.
    ''' </summary>
    Private Function CanGrouping() As Boolean
        'グループ化条件
        '  1. 選択状態のオブジェクトの数が複数ある事
        '     ※オートシェイプの線は選択対象外
        '  2. または、選択オブジェクトがグループ化されていないオブジェクトを
        '     含んでいれば可能。
        Dim Index As Integer
        Dim M As EnumObjectSelect
        Dim ObjSelectNum As Integer
        Dim ObjSelected As Integer
        Index = GetSelectedIndex()
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer

        Dim SelObj As Object
        ObjSelectNum = 0
        ObjSelected = 0
        Dim c As Boolean = False
        'オートシェイプの線が選択されている場合
        If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_AddLine) = True Then
            Return False
        End If

        '選択ジェクとを示すフラグ配列数をカウントし、２以上ならtrue
        For I = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0) Step +1
            If m_FlagGroupSelected(I) Then
                ObjSelected = ObjSelected + 1
            End If
        Next I
        If ObjSelected = 1 Then
            'もし、選択オブジェクトがグループ化されていないオブジェクト
            '１つのみならファンクションの戻り値は　False
            For J = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) Step +1
                M = CType(SelectedObjectClass(0, J), EnumObjectSelect)
                SelObj = GetSelectedObjectClass(Index, J)
                If SelObj IsNot Nothing Then
                    If SelObj.FlagGrouped = False Then
                        c = True
                        SelObj = Nothing
                        Exit For
                    End If
                    SelObj = Nothing
                End If
            Next
            If c = False Then
                Return False
            End If
        End If


        ' The selected objects that resolve to an object are counted, and True is returned as soon
        ' as a second one is found; zero or one resolved object gives False.
        For K = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) Step +1
            M = CType(SelectedObjectClass(0, K), EnumObjectSelect)
            SelObj = GetSelectedObjectClass(Index, K)
            If SelObj IsNot Nothing Then
                ObjSelectNum = ObjSelectNum + 1
                If ObjSelectNum >= 2 Then
                    Return True
                End If
                SelObj = Nothing
            End If
        Next K

        Return False
    End Function

    ''' <summary>
    ''' Menu states are worked out each time the dropdown opens. Ungroup is enabled when any group
    ''' flag is set, Group follows CanGrouping, and Regroup needs the first selected object to
    ''' belong to a valid saved set of ungrouped objects.
    ''' </summary>
    Private Sub mnuGrouping_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGrouping.DropDownOpening
        '目的　: 選択された図形群のグループ化機能
        '各機能共通　ClsDrawFunctions.bas
        Dim I As Integer
        Dim GroupIndex As Integer

        'グループ解除可能判断
        mnuAutoShapeUnGrouping.Enabled = False
        For I = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0) Step +1
            If m_FlagGroupSelected(I) Then
                mnuAutoShapeUnGrouping.Enabled = True
            End If
        Next I
        If CanGrouping() = True Then
            mnuAutoShapeGrouping.Enabled = True
        Else
            mnuAutoShapeGrouping.Enabled = False
        End If

        'グループ解除されたオブジェクトの再グループが可能か？
        GroupIndex = GetUnGroupedObjectArrayIndex(CType(SelectedObjectClass(0, 0), EnumObjectSelect), SelectedObjectClass(1, 0))
        If GroupIndex >= 0 Then
            If IsemUnGroupedObjectArrayMemberValid(GroupIndex) Then
                mnuAutoShapeReGrouping.Enabled = True
            Else
                mnuAutoShapeReGrouping.Enabled = False
            End If
        Else
            mnuAutoShapeReGrouping.Enabled = False
        End If
    End Sub

    Private Sub mnuAutoShapeGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoShapeGrouping.Click
        Grouping()
    End Sub

    ''' <summary>
    ''' Closes the z-order gaps between the selected objects by moving lower selected objects up
    ''' toward the highest one. For example, selected z-orders 3 and 5 give slots [3, empty, 5]; the
    ''' empty slot calls ExchangeZorder(Index, 4, 3), then the object at 3 becomes 4, so the
    ''' selection ends at 4 and 5.
    ''' </summary>
    Function ArrangeZorder(ByVal Index As Integer) As Boolean
        ' 関数: ZOrderの間が空いているところを前頭へ詰める
        '      :これは、選択されたオブジェクトが不連続番号の場合にその空間を埋めるために行われる
        ' 変数: Index - 選択されたオブジェクトのメンバのインデックス
        Dim TempMinInt As Integer
        Dim TempInt, TempInt2 As Integer
        Dim TempMaxInt As Integer
        Dim ObjectClass As Object

        '最小ZOrderと最大ZOrderの取得
        TempMinInt = GetMinZOrderFromSelectedObjectClass(Index)
        TempMaxInt = GetMaxZOrderFromSelectedObjectClass(Index)

        ' With one selected object min equals max, and with none the sentinels give 10000 against
        ' -1, so in both cases there is nothing to close and False is returned.
        If TempMinInt >= TempMaxInt Then
            Return False
        End If

        Dim TempMinSave As Integer = TempMinInt
        '選択されたオブジェクトのZOrderの間隔を空ける
        Dim ZOrderSetArray(TempMaxInt - TempMinInt) As Object
        Dim TempI As Integer
        For TempI = 0 To cDrawPicture.GetUbound(ZOrderSetArray, 0) Step +1
            ZOrderSetArray(TempI) = Nothing
        Next TempI

        For TempI = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) Step +1
            ObjectClass = GetSelectedObjectClass(Index, TempI)
            If ObjectClass IsNot Nothing Then
                '空いている配列のインデックスを計算し、值を設定
                TempInt2 = CType(ObjectClass.ZOrder, Integer)
                ZOrderSetArray(TempInt2 - TempMinInt) = ObjectClass
                ObjectClass = Nothing
            End If
        Next TempI

        For TempInt2 = 0 To cDrawPicture.GetUbound(ZOrderSetArray, 0) Step +1
            '新しく割り付けたZOrderが空いている位置のオブジェクトであれば
            If ZOrderSetArray(TempInt2) Is Nothing Then
                TempInt = TempInt2

                '次のオブジェクトのZOrderへ割り付け
                Call ExchangeZorder(Index, TempInt + TempMinSave, TempMinInt)

                '後部から前面へ　定数０ベースの場合は　TempInt >= 0
                For TempInt = TempInt2 - 1 To 0 Step -1
                    ObjectClass = ZOrderSetArray(TempInt)
                    If ObjectClass IsNot Nothing Then
                        ObjectClass.ZOrder = ObjectClass.ZOrder + 1
                        ObjectClass = Nothing
                    End If
                Next TempInt
                TempMinInt = TempMinInt + 1
            End If
        Next TempInt2
        Return True
    End Function

    Private Function GetMaxZOrderFromSelectedObjectClass(ByVal Index As Integer) As Integer
        '選択されたオブジェクトクラスから最大のZOrderを検索し、返す
        Dim TempMaxInt As Integer
        Dim TempInt As Integer
        Dim ObjectClass As Object
        ' -1 is returned when no selected object resolves, which ArrangeZorder turns into a False
        ' result.
        TempMaxInt = -1

        For TempInt = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) Step +1
            ObjectClass = GetSelectedObjectClass(Index, TempInt)
            If ObjectClass IsNot Nothing Then
                '大きければ
                If TempMaxInt < ObjectClass.ZOrder Then
                    TempMaxInt = CType(ObjectClass.ZOrder, Integer)
                End If
            End If
        Next TempInt

        GetMaxZOrderFromSelectedObjectClass = TempMaxInt
    End Function

    Private Function GetMinZOrderFromSelectedObjectClass(ByVal Index As Integer) As Integer
        '選択されたオブジェクトクラスから最小のZOrderを検索し、返す
        Dim TempMaxInt As Integer
        Dim TempInt As Integer
        Dim ObjectClass As Object
        ' 10000 is the starting value, and it is returned unchanged when no selected object
        ' resolves.
        TempMaxInt = 10000

        For TempInt = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1) Step +1
            ObjectClass = GetSelectedObjectClass(Index, TempInt)
            If ObjectClass IsNot Nothing Then
                '小さければ
                If TempMaxInt > ObjectClass.ZOrder Then
                    TempMaxInt = CType(ObjectClass.ZOrder, Integer)
                End If
            End If
        Next TempInt

        GetMinZOrderFromSelectedObjectClass = TempMaxInt
    End Function
    Private Sub mnuAutoShapeUnGrpouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoShapeUnGrouping.Click
        ' The Ungroup menu item delegates to UnGrouping.
        UnGrouping()
    End Sub

    Private Sub mnuAutoShapeReGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoShapeReGrouping.Click
        ' The Regroup menu item delegates to ReGrouping; the same menu is enabled only when the
        ' saved-set check in DropDownOpening succeeds.
        ReGrouping()
    End Sub

    ''' <summary>
    ''' Saved ungrouped sets are searched from the last entry to the first, so the newest set
    ''' containing the same type and number pair wins; the result stays -1 when no member matches.
    ''' </summary>
    Private Function GetUnGroupedObjectArrayIndex(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer) As Integer
        ' 説明: 未解除グループオブジェクト配列からObjType, ObjNumと同じ組み合わせの要素のインデックスを返す
        Dim TempGroupObject As cGroup
        Dim TempInt As Integer
        Dim Index As Integer

        ' 初期化 
        GetUnGroupedObjectArrayIndex = -1

        Index = GetSelectedIndex()
        For TempInt = cDrawPicture.GetUbound(emUnGroupObjectArray, 0) To 0 Step -1
            TempGroupObject = emUnGroupObjectArray(TempInt)
            If TempGroupObject IsNot Nothing Then
                Dim DummyInt As Integer
                With TempGroupObject
                    For DummyInt = 0 To CInt(.MemberNum - 1) Step +1
                        If .Item(DummyInt) = ObjType And _
                           .MemberObjNum(DummyInt) = ObjNum Then
                            GetUnGroupedObjectArrayIndex = TempInt
                            Exit Function
                        End If
                    Next DummyInt
                End With
                TempGroupObject = Nothing
            End If
        Next TempInt

    End Function

    ''' <summary>
    ''' Allows regrouping into TargetGroupObject unless the first selected object lies in a selected
    ''' group that has a member outside the target. For example, a found group {A, B} with target
    ''' {A, B, C} passes, while target {A, C} fails because B is missing.
    ''' </summary>
    Private Function IsReGroupingValid(ByVal Index As Integer, ByVal TargetGroupObject As cGroup) As Boolean

        Dim SlctObjGroupNumArray() As Integer
        Dim TempInt As Integer
        Dim TempInt2 As Integer
        Dim TempGroupObject As cGroup
        Dim DeleteJgr As Integer
        Dim Cnjntn As EnumObjectSelect
        Dim CnjntnObjNum As Integer
        Dim BolFlagOK As Boolean

        SlctObjGroupNumArray = Nothing
        GetSelectedGroupNumArray(Index, SlctObjGroupNumArray)
        ' With no selected groups there is nothing that could conflict, so regrouping is allowed.
        If cDrawPicture.GetUbound(SlctObjGroupNumArray, 0) = -1 Then
            Return True
        End If
        DeleteJgr = -1
        ' 選択されているオブジェクトが含まれている選択されているグループを一つ取得
        For TempInt = 0 To cDrawPicture.GetUbound(SlctObjGroupNumArray, 0) Step +1
            TempGroupObject = CType(colGroup(Index).Item(SlctObjGroupNumArray(TempInt).ToString), cGroup)

            If TempGroupObject IsNot Nothing Then
                With TempGroupObject
                    For TempInt2 = 0 To CInt(.MemberNum - 1) Step +1
                        ' The group containing the first selected object is found by matching both
                        ' its type and its number against each member.
                        If SelectedObjectClass(0, 0) = .Item(TempInt2) And _
                           SelectedObjectClass(1, 0) = .MemberObjNum(TempInt2) Then
                            DeleteJgr = SlctObjGroupNumArray(TempInt)
                            ' The jump skips the not-found check, so DeleteJgr always holds a real
                            ' group key at the label.
                            GoTo GetSelectGroup
                        End If
                    Next TempInt2
                End With
                TempGroupObject = Nothing
            End If
        Next TempInt
        ' Selected groups exist, but none of them contains the first selected object, so there is
        ' no conflict.
        If DeleteJgr = -1 Then
            Return True
        End If
GetSelectGroup:

        ' The group is fetched again by key because the loop variable was not kept after the jump.
        TempGroupObject = CType(colGroup(Index).Item(DeleteJgr.ToString), cGroup)

        With TempGroupObject
            For TempInt = 0 To CInt(.MemberNum - 1) Step +1
                Cnjntn = .Item(TempInt)
                CnjntnObjNum = .MemberObjNum(TempInt)
                BolFlagOK = False

                ' Membership means an equal type and an equal number; a single member of the found
                ' group that is missing from the target makes the check fail.
                For TempInt2 = 0 To CInt(TargetGroupObject.MemberNum - 1) Step +1
                    If Cnjntn = TargetGroupObject.Item(TempInt2) And _
                       CnjntnObjNum = TargetGroupObject.MemberObjNum(TempInt2) Then
                        BolFlagOK = True
                        Exit For
                    End If
                Next TempInt2
                If BolFlagOK = False Then
                    Return False
                End If
            Next TempInt
        End With

        Return True

    End Function

End Class
End Namespace
