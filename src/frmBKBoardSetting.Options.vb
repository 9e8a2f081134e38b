' Handles the option controls of the board settings dialog: two radio buttons that switch the
' layout between picture and Mamezu mode, the width combo box, the shade check box and a help
' button. Each mode or width change writes a width index into both
' emBKBoardClipPicObject.m_cBKBoard and the current style entry of mBKBoard. It then recomputes
' the free section area and moves placed objects by the ratio of the new area to the old one. The
' flags FlagOpt, FlagFormShown, FlagOptPicBusy and FlagOptMamezuBusy are shared across the
' handlers. FlagOpt stops a handler from running again when the code itself checks a button, and
' the busy flags refuse a mode change while the other mode is still being applied.
Imports FreePhotomasterPro.NET.cEnumulation

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    Private Enum EnumAdaptOrCancel
        MM_Adapt = 0
        MM_Cancel = 1
    End Enum

    Private Enum EnumPictureMove
        MM_Forward = 0
        MM_Backward = 1
        MM_First = 2
        MM_Last = 3
    End Enum

    Private Sub OptPic_CheckedChanged(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles OptPic.CheckedChanged
        '****************************************************************
        ' 機能      : 画像をオプションボタンがチェックされた時
        ' 返り値    : 無し
        ' 機能説明  : 1 外部要員での入力は無視
        '             2 ボタンが押されたとき
        '****************************************************************
        If FlagOpt = True Then Exit Sub     '外部要因対策

        ' i is never assigned, so it keeps its default of 0 and is only passed to
        ' GetBKBoardClipPicNum.
        Dim i As Integer

        'FormShown前、または豆図処理中ならば元に戻す
        If FlagFormShown = False Or FlagOptMamezuBusy = True Then
            ' Only a button that has just become checked is reverted: it is unchecked and
            ' OptMamezu is checked again. FlagOpt is raised first, so the CheckedChanged events
            ' this raises on both buttons return at once. When sender is being unchecked, control
            ' falls through, and the next If does nothing.
            If DirectCast(sender, System.Windows.Forms.RadioButton).Checked = True Then
                FlagOpt = True

                DirectCast(sender, System.Windows.Forms.RadioButton).Checked = False
                OptMamezu.Checked = True

                FlagOpt = False
                Exit Sub
            End If
        End If

        If DirectCast(sender, System.Windows.Forms.RadioButton).Checked = True Then
            ' Marks picture mode as in progress, so OptMamezu_CheckedChanged undoes any switch
            ' back until this flag is cleared at the end.
            FlagOptPicBusy = True

            ' The width index goes to both the clip object's board and the active style entry
            ' before SetFreeSectionArea, which recomputes the area from the clip object's board.
            emBKBoardClipPicObject.m_cBKBoard.WidthIndex = Me.ComboBKWidth.SelectedIndex
            mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmWidthIndex = Me.ComboBKWidth.SelectedIndex
            ' The old area is copied before SetFreeSectionArea replaces it, because the rescale
            ' ratios below compare the old and new sizes.
            Dim tmpFreeSectionArea As System.Drawing.RectangleF = mBKBoard.m_FreeSectionArea
            mBKBoard.SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)
            Dim sPictureCountByBKBoard As Integer = mBKBoard.GetBKBoardClipPicNum(i)

            '写真モード変更時に対象項目自動入換(2011.05.26)
            Me.ExchangeAutoShape(EnumBKBoardLayoutType.MM_Mamezu, EnumBKBoardLayoutType.MM_Picture)

            '配置済み部品の再配置(2012.03.03)
            If tmpFreeSectionArea <> Nothing Then
                ' Reached only when the previous area is not the default RectangleF. Each ratio is
                ' new size over old: for example, a width of 200 growing to 300 gives ratioX 1.5,
                ' so placed picture objects move in proportion.
                Dim preX As Single = tmpFreeSectionArea.Width
                Dim serfX As Single = mBKBoard.m_FreeSectionArea.Width
                Dim preY As Single = tmpFreeSectionArea.Height
                Dim serfY As Single = mBKBoard.m_FreeSectionArea.Height

                Dim ratioX As Single = serfX / preX
                Dim ratioY As Single = serfY / preY

                Me.RenewalBKObjectXYZahyou(EnumBKBoardLayoutType.MM_Picture, ratioX, ratioY)
            End If

            ' AddBKBoard runs only when GetBKBoardClipPicNum reports at least one picture.
            If sPictureCountByBKBoard > 0 Then
                Me.AddBKBoard(EnumBKBoardLayoutType.MM_Picture)
            End If

            ' The layout type is recorded on the clip object, then the controls are enabled for
            ' picture mode and the board is redrawn.
            emBKBoardClipPicObject.Index = EnumBKBoardLayoutType.MM_Picture

            Me.ControlEnabledChange(True)
            Me.BKBoardRefresh()

            FlagOptPicBusy = False
        End If
    End Sub

    Private Sub OptMamezu_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles OptMamezu.CheckedChanged
        '****************************************************************
        ' 機能      : 豆図のオプションボタンがチェックされた時
        ' 返り値    : 無し
        ' 機能説明  : 1 外部要員での入力は無視
        '             2 ボタンが押されたとき
        '****************************************************************
        If FlagOpt = True Then Exit Sub     '外部要因対策

        ' As in OptPic_CheckedChanged, i stays 0.
        Dim i As Integer

        'FormShown前、または写真処理中ならば元に戻す
        If FlagFormShown = False Or FlagOptPicBusy = True Then
            ' Mirrors the picture handler: a Mamezu check made before Shown, or while picture mode
            ' is busy, is undone and OptPic is restored, with FlagOpt raised.
            If DirectCast(sender, System.Windows.Forms.RadioButton).Checked = True Then
                FlagOpt = True

                DirectCast(sender, System.Windows.Forms.RadioButton).Checked = False
                OptPic.Checked = True

                FlagOpt = False
                Exit Sub
            End If
        End If

        If DirectCast(sender, System.Windows.Forms.RadioButton).Checked = True Then
            ' Blocks any switch to picture mode until this handler finishes.
            FlagOptMamezuBusy = True

            ' Mamezu mode ignores the combo box and always uses width index 6, written to the same
            ' two places that the picture path fills from ComboBKWidth.
            emBKBoardClipPicObject.m_cBKBoard.WidthIndex = 6
            mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmWidthIndex = 6
            Dim tmpFreeSectionArea As System.Drawing.RectangleF = mBKBoard.m_FreeSectionArea
            mBKBoard.SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)
            Dim sPictureCountByBKBoard As Integer = mBKBoard.GetBKBoardClipPicNum(i)

            '写真モード変更時に対象項目自動入換(2011.05.26)
            Me.ExchangeAutoShape(EnumBKBoardLayoutType.MM_Picture, EnumBKBoardLayoutType.MM_Mamezu)

            '配置済み部品の再配置(2012.03.03)
            If tmpFreeSectionArea <> Nothing Then
                ' Uses the same new-over-old ratio rescale as picture mode, here applied to
                ' objects of the Mamezu layout type.
                Dim preX As Single = tmpFreeSectionArea.Width
                Dim serfX As Single = mBKBoard.m_FreeSectionArea.Width
                Dim preY As Single = tmpFreeSectionArea.Height
                Dim serfY As Single = mBKBoard.m_FreeSectionArea.Height

                Dim ratioX As Single = serfX / preX
                Dim ratioY As Single = serfY / preY

                Me.RenewalBKObjectXYZahyou(EnumBKBoardLayoutType.MM_Mamezu, ratioX, ratioY)
            End If

            If sPictureCountByBKBoard > 0 Then
                Me.AddBKBoard(EnumBKBoardLayoutType.MM_Mamezu)
            End If

            emBKBoardClipPicObject.Index = EnumBKBoardLayoutType.MM_Mamezu

            ' Picture mode passes True here. The combo's selection is left untouched, so switching
            ' back to picture mode restores its width.
            Me.ControlEnabledChange(False)
            Me.BKBoardRefresh()

            FlagOptMamezuBusy = False
        End If
    End Sub

    Private Sub ComboBKWidth_SelectedIndexChanged(ByVal sender As Object, _
                                                  ByVal e As System.EventArgs) _
                                                  Handles ComboBKWidth.SelectedIndexChanged
        '****************************************************************
        ' 機能      : ComboBoxのIndexChangeを処理する
        ' 返り値    : 無し
        '****************************************************************

        'まず、Flagを判断
        If FlagCombo = True Then Exit Sub

        'Lable1(要更新)を変更するとともに、Flagを立てる
        Call SetlblBKRefresh()

        ' After the FlagCombo gate and the dirty marking, the new selection is stored in both the
        ' clip object's board and the active style entry, and the free section area is then
        ' recomputed from it.
        emBKBoardClipPicObject.m_cBKBoard.WidthIndex = DirectCast(sender, System.Windows.Forms.ComboBox).SelectedIndex 'tabindexは写真または芽図 (2007.09.17)
        mBKBoard.m_BKBoardStyleInfo(mBKBoard.m_BKBoardStyleIndex).tmBKBoardStyle.tmWidthIndex = DirectCast(sender, System.Windows.Forms.ComboBox).SelectedIndex

        ' The old area is captured first so the ratio can be taken; for example, a height of 150
        ' becoming 100 gives ratioY of about 0.667.
        Dim tmpFreeSectionArea As System.Drawing.RectangleF = mBKBoard.m_FreeSectionArea
        mBKBoard.SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)

        '配置済み部品の再配置(2012.03.03)
        If tmpFreeSectionArea <> Nothing Then
            Dim preX As Single = tmpFreeSectionArea.Width
            Dim serfX As Single = mBKBoard.m_FreeSectionArea.Width
            Dim preY As Single = tmpFreeSectionArea.Height
            Dim serfY As Single = mBKBoard.m_FreeSectionArea.Height

            Dim ratioX As Single = serfX / preX
            Dim ratioY As Single = serfY / preY

            ' Rescales only objects of the picture layout type, whichever mode is current.
            Me.RenewalBKObjectXYZahyou(EnumBKBoardLayoutType.MM_Picture, ratioX, ratioY)
        End If

        ' Focus moves to btnOK before the preview and the free text are rearranged and reformatted
        ' for the new width.
        Me.btnOK.Select()
        Me.PicPreViewArrange(InValidSizeF, True)            'PicPreviewの再描画
        Me.FreeTextArrange()                                'FreeTextの再描画
        Me.FreeTextFormatting(emBKBoardClipPicObject.m_cBKBoard)    'FreeTextの整理

    End Sub

    Private Sub btnNavi_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles btnNavi.Click
        '****************************************************************
        ' 機能      : 操作説明動画のページを開く
        ' 返り値    : 無し
        '****************************************************************
        Try
            ' Starting a process with a web page address as its file name lets the shell open it
            ' with the default handler. The empty Catch discards any failure, so the click then
            ' simply does nothing.
            Dim mProcess As New System.Diagnostics.Process
            mProcess.StartInfo.FileName = "http://www.software-vendor.example/software/photomaster2/Board_movie/Board_movie.html"
            mProcess.Start()
        Catch

        End Try
    End Sub

    Private Sub CheckAddShade_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles CheckAddShade.CheckedChanged
        '****************************************************************
        ' 機能      : 影付けのチェックが切り替わったときに
        '           : 影付けの設定を更新する
        ' 返り値    : 無し
        ' 機能説明  : 1 Form表示前の変更は無視
        '****************************************************************
        If FlagFormShown = False Then Exit Sub
        ' The check state is copied straight into the board's AddShade setting.
        If DirectCast(sender, System.Windows.Forms.CheckBox).Checked = True Then
            emBKBoardClipPicObject.m_cBKBoard.AddShade = True
        Else
            emBKBoardClipPicObject.m_cBKBoard.AddShade = False
        End If
        ' Marks the settings dirty and shows DirtyText in red. Refresh repaints the label at once,
        ' before BKBoardRefresh redraws the board.
        FlagDirty = True
        lblBKRefresh.ForeColor = System.Drawing.Color.Red
        lblBKRefresh.Text = DirtyText
        lblBKRefresh.Refresh()
        BKBoardRefresh()
    End Sub
End Class
End Namespace
