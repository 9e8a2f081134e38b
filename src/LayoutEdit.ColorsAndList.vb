' Lets the user pick colours from a pop-up grid and keeps a multi-select list in step with a title
' option. Three combo buttons toggle the shared colour panel and record in ColorKind which setting
' is being edited, and a click on a colour square stores the matching album index for that
' setting. The list handlers share FlagCheck, FlagItemCheck and ListViewMouseDownIndex: the flags
' silence the check handlers while code changes check marks, and the mouse-down index decides
' whether selecting items also checks them. The item whose text is "写真番号" and Option1(3) exclude
' each other: when one is on, the other is unchecked or greyed out.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' A second press while the panel is showing closes it instead of reopening it, so the same
    ''' button works as a toggle.
    ''' </summary>
    Private Sub FFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles FFontColor.ComboLButtonDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        Else
            ' ColorKind must be set before the panel opens, because LabelColor_Click uses it to
            ' decide which setting gets the chosen colour.
            ColorKind = EnumColorKind.mm_FFontColor
            PanelColorShow()
        End If
    End Sub

    Private Sub FStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles FStyleColor.ComboLButtonDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        Else
            ColorKind = EnumColorKind.mm_FStyleColor
            PanelColorShow()
        End If
    End Sub

    Private Sub MStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles MStyleColor.ComboLButtonDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        Else
            ColorKind = EnumColorKind.mm_MStyleColor
            PanelColorShow()
        End If
    End Sub

    '=================================================================================
    '   機能      : 色ラベルの配置処理
    '   返り値    : 無し
    '=================================================================================
    Private Sub ArrangeLabelColor()
        ' Builds a 5-row by 8-column grid of 40 colour squares, numbered row by row as j * 8 + i.
        ' It must run before the panel is shown, and LabelColor must already hold at least 40
        ' slots.
        Dim i As Integer
        Dim j As Integer

        For j = 0 To 4
            For i = 0 To 7
                LabelColor(j * 8 + i) = New System.Windows.Forms.Label()
                LabelColor(j * 8 + i).BorderStyle = BorderStyle.Fixed3D
                Me.PanelColor.Controls.Add(LabelColor(j * 8 + i))
                ' The Tag stores the grid index, so one shared click handler can tell which square
                ' was clicked.
                LabelColor(j * 8 + i).Tag = j * 8 + i
                AddHandler LabelColor(j * 8 + i).Click, AddressOf LabelColor_Click
            Next i
        Next j

        For j = 0 To 4
            For i = 0 To 7
                With LabelColor(j * 8 + i)
                    ' Squares are 15 px with a 20 px pitch. For example, index 13 is j = 1, i = 5,
                    ' which gives Left 110 and Top 35.
                    .Left = 10 + i * 20
                    .Top = 15 + j * 20
                    .Width = 15
                    .Height = 15
                    ' The colour for each square comes from its grid index through
                    ' mObjectDraw.retColor, so tooltip order has to match the order of that table.
                    .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(j * 8 + i))
                    .Visible = True
                End With
            Next i
        Next j

        ' The width runs from the first square to the right edge of the last one in row 0, plus a
        ' margin: 150 + 15 - 10 + 20 = 175.
        Me.PanelColor.Width = LabelColor(7).Left + LabelColor(7).Width - LabelColor(0).Left + 20
        ' The height reaches the bottom of square 39, the last one, plus 10: 95 + 15 + 10 = 120.
        Me.PanelColor.Height = LabelColor(39).Top + LabelColor(39).Height + 10

        ToolTip1.SetToolTip(LabelColor(0), "黒")
        ToolTip1.SetToolTip(LabelColor(1), "茶")
        ToolTip1.SetToolTip(LabelColor(2), "オリーブ")
        ToolTip1.SetToolTip(LabelColor(3), "濃い緑")
        ToolTip1.SetToolTip(LabelColor(4), "濃い青緑")
        ToolTip1.SetToolTip(LabelColor(5), "濃い青")
        ToolTip1.SetToolTip(LabelColor(6), "インディゴ")
        ToolTip1.SetToolTip(LabelColor(7), "80%灰色")

        ToolTip1.SetToolTip(LabelColor(8), "濃い赤")
        ToolTip1.SetToolTip(LabelColor(9), "オレンジ")
        ToolTip1.SetToolTip(LabelColor(10), "濃い黄")
        ToolTip1.SetToolTip(LabelColor(11), "緑")
        ToolTip1.SetToolTip(LabelColor(12), "青緑")
        ToolTip1.SetToolTip(LabelColor(13), "青")
        ToolTip1.SetToolTip(LabelColor(14), "ブルーグレー")
        ToolTip1.SetToolTip(LabelColor(15), "50%灰色")

        ToolTip1.SetToolTip(LabelColor(16), "赤")
        ToolTip1.SetToolTip(LabelColor(17), "薄いオレンジ")
        ToolTip1.SetToolTip(LabelColor(18), "ライム")
        ToolTip1.SetToolTip(LabelColor(19), "シーグリーン")
        ToolTip1.SetToolTip(LabelColor(20), "アクア")
        ToolTip1.SetToolTip(LabelColor(21), "薄い青")
        ToolTip1.SetToolTip(LabelColor(22), "紫")
        ToolTip1.SetToolTip(LabelColor(23), "40%灰色")

        ToolTip1.SetToolTip(LabelColor(24), "ピンク")
        ToolTip1.SetToolTip(LabelColor(25), "ゴールド")
        ToolTip1.SetToolTip(LabelColor(26), "黄")
        ToolTip1.SetToolTip(LabelColor(27), "明るい緑")
        ToolTip1.SetToolTip(LabelColor(28), "水色")
        ToolTip1.SetToolTip(LabelColor(29), "スカイブルー")
        ToolTip1.SetToolTip(LabelColor(30), "プラム")
        ToolTip1.SetToolTip(LabelColor(31), "25%灰色")

        ToolTip1.SetToolTip(LabelColor(32), "ローズ")
        ToolTip1.SetToolTip(LabelColor(33), "ベージュ")
        ToolTip1.SetToolTip(LabelColor(34), "薄い黄")
        ToolTip1.SetToolTip(LabelColor(35), "薄い緑")
        ToolTip1.SetToolTip(LabelColor(36), "薄い水色")
        ToolTip1.SetToolTip(LabelColor(37), "ペールブルー")
        ToolTip1.SetToolTip(LabelColor(38), "ラベンダー")
        ToolTip1.SetToolTip(LabelColor(39), "白")
    End Sub

    Private Sub LabelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer

        ' Reads back the grid index stored in Tag by ArrangeLabelColor.
        i = CInt(CType(sender, System.Windows.Forms.Label).Tag)

        ' The panel closes and the toggle flag is cleared for every click, even if ColorKind
        ' matches none of the cases below and nothing is stored.
        PanelColor.Visible = False
        FlagPanelColorShow = False
        Select Case ColorKind
            Case EnumColorKind.mm_PStyleColor
                PanelPStyleColor.BackColor = System.Drawing.Color.White
                ' The grid index is converted to an album index before it is stored. Refresh then
                ' repaints the swatch panel at once.
                PStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelPStyleColor.Refresh()
            Case EnumColorKind.mm_TStyleColor
                PanelTStyleColor.BackColor = System.Drawing.Color.White
                TStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelTStyleColor.Refresh()
            Case EnumColorKind.mm_TFontColor
                PanelTFontColor.BackColor = System.Drawing.Color.White
                TFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelTFontColor.Refresh()
            Case EnumColorKind.mm_CStyleColor
                PanelCStyleColor.BackColor = System.Drawing.Color.White
                CStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelCStyleColor.Refresh()
            Case EnumColorKind.mm_CFontColor
                PanelCFontColor.BackColor = System.Drawing.Color.White
                CFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelCFontColor.Refresh()
            Case EnumColorKind.mm_HStyleColor
                PanelHStyleColor.BackColor = System.Drawing.Color.White
                HStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelHStyleColor.Refresh()
            Case EnumColorKind.mm_HFontColor
                PanelHFontColor.BackColor = System.Drawing.Color.White
                HFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelHFontColor.Refresh()
            Case EnumColorKind.mm_FStyleColor
                PanelFStyleColor.BackColor = System.Drawing.Color.White
                FStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelFStyleColor.Refresh()
            Case EnumColorKind.mm_FFontColor
                PanelFFontColor.BackColor = System.Drawing.Color.White
                FFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelFFontColor.Refresh()
            Case EnumColorKind.mm_MStyleColor
                PanelMStyleColor.BackColor = System.Drawing.Color.White
                MStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(i)
                PanelMStyleColor.Refresh()
        End Select
    End Sub

    Private Sub ListView1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.EnabledChanged
        ' Both flags are raised so the ItemCheck and ItemChecked handlers ignore the check changes
        ' that the helper makes while it resets the list.
        FlagCheck = True
        FlagItemCheck = True
        mPicNumListView.SetListViewEnabledChange(CType(sender, System.Windows.Forms.ListView), tmMultiSelect)
        FlagCheck = False
        FlagItemCheck = False
    End Sub

    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        Dim idx As Integer

        ' FlagItemCheck is set while code changes check marks, so only changes made by the user
        ' are checked against the title option.
        If FlagItemCheck Then Exit Sub

        If Option1(3).Checked = True Then
            idx = GetListViewPicNumIndex()
            If idx = -1 Then Exit Sub

            ' ItemCheck fires before the state changes, so setting NewValue back to Unchecked
            ' cancels checking the photo-number item while Option1(3) is on. Unchecking is always
            ' allowed.
            If e.NewValue = CheckState.Unchecked Then Exit Sub
            If e.Index = idx Then
                System.Windows.Forms.MessageBox.Show("タイトル欄との重複設定はできません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                e.NewValue = CheckState.Unchecked
            End If
        End If
    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        ' Skips the rebuild while code is changing checks under FlagCheck. Otherwise the selection
        ' value is built again from the current check marks and copied into tmMultiSelect.
        If FlagCheck Then Exit Sub

        mPicNumListView.SetCommentShowMultiSelect(ListView1, tmCommentShowMultiSelect)
        tmMultiSelect = tmCommentShowMultiSelect

        ' After every user check change, Option1(3) is enabled or disabled again according to
        ' whether the photo-number item is now checked.
        TitlePicNumEnabledChange()
    End Sub

    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        Dim selectItem As System.Windows.Forms.ListViewItem = ListView1.GetItemAt(e.X, e.Y)

        If Not selectItem Is Nothing Then
            ' Records whether the press landed on an item. -1 means empty space, and then
            ' SelectedIndexChanged does not check anything.
            ListViewMouseDownIndex = selectItem.Index
        Else
            ListViewMouseDownIndex = -1
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim n As Integer
        If ListViewMouseDownIndex <> -1 Then
            For n = 0 To ListView1.SelectedIndices.Count - 1
                ' Each selected item is checked. Every one of these raises ItemCheck and
                ' ItemChecked, so the title-option guard and the rebuild still apply.
                ListView1.Items(ListView1.SelectedIndices(n)).Checked = True
            Next n
        End If
    End Sub

    Private Sub btnShowOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowOrder.Click
        ' The dialog's outcome is read from cDrawPicture.m_ReturnDialog, not from the return value
        ' of ShowDialog.
        frmShowSelectOrderSetting.ShowDialog()

        If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' Lets pending window messages run after the modal dialog closes, before the list is
        ' rebuilt.
        System.Windows.Forms.Application.DoEvents()

        ' Keeps ItemChecked from rebuilding the selection value while ShowMultiSelectListView
        ' fills in the check marks from tmCommentShowMultiSelect.
        FlagCheck = True
        mPicNumListView.ShowMultiSelectListView(ListView1, tmCommentShowMultiSelect)

        CommentPicNumEnabledChange()

        FlagCheck = False

        ' Resets the shared result to Cancel, so the next run exits early unless the dialog sets a
        ' new result.
        cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OptShowMultiSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptShowMultiSelect.CheckedChanged
        ' Ignored before the form is shown and while cPublicVar.m_FlagOpt is set, so setting the
        ' radio buttons in code does not change the list.
        If Not FlagfrmShown Then Exit Sub
        If cPublicVar.m_FlagOpt Then Exit Sub

        If (CType(sender, System.Windows.Forms.RadioButton)).Checked Then
            ListView1.Enabled = True
            btnShowOrder.Enabled = True

            FlagCheck = True
            ' FlagCheck keeps ItemChecked quiet while the selection value is read from the list.
            mPicNumListView.SetCommentShowMultiSelect(ListView1, tmCommentShowMultiSelect)
            FlagCheck = False

            ' Option1(3) is disabled if the current selection already includes the photo number,
            ' because the two cannot both be on.
            If cAlbumMultiShow.CommentIncludePicNum(tmCommentShowMultiSelect) Then
                Option1(3).Enabled = False
            Else
                Option1(3).Enabled = True
            End If

        End If

        ' Runs on both check and uncheck, so the photo-number item's look is updated whichever
        ' radio button is turning on or off.
        CommentPicNumEnabledChange()
    End Sub

    Private Sub OptUserInput_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptUserInput.CheckedChanged
        If Not FlagfrmShown Then Exit Sub
        If cPublicVar.m_FlagOpt Then Exit Sub

        If (CType(sender, System.Windows.Forms.RadioButton)).Checked Then
            ListView1.Enabled = False
            btnShowOrder.Enabled = False
            ' Clearing the selection value to 0 leaves no list choices in force while the user
            ' types the text, so Option1(3) can be offered again.
            tmCommentShowMultiSelect = 0
            Option1(3).Enabled = True
        End If
    End Sub

    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' There is no Handles clause, so this runs only if it is attached with AddHandler.
        CommentPicNumEnabledChange()
    End Sub

    Private Sub CommentPicNumEnabledChange()
        Dim idx As Integer

        idx = GetListViewPicNumIndex()
        ' Does nothing if the list has no item whose text is "写真番号".
        If idx = -1 Then Exit Sub

        If Option1(3).Checked Then
            If Me.OptShowMultiSelect.Checked Then
                If ListView1.Enabled Then
                    If ListView1.Items.Count >= 3 Then
                        If ListView1.Items(idx) IsNot Nothing Then
                            ' While Option1(3) is checked in multi-select mode, the photo-number
                            ' item is unchecked and greyed out. This unchecking still raises the
                            ' list's check events unless the caller has set the flags.
                            If ListView1.Items(idx).Checked Then ListView1.Items(idx).Checked = False
                            ListView1.Items(idx).ForeColor = System.Drawing.Color.DarkGray
                            ListView1.Items(idx).BackColor = System.Drawing.SystemColors.Control
                        End If
                    End If
                End If
            End If
        Else
            If OptShowMultiSelect.Checked Then
                If ListView1.Enabled Then
                    If ListView1.Items.Count >= 3 Then
                        If ListView1.Items(idx) IsNot Nothing Then
                            ' When Option1(3) is off, the item goes back to black text. Its check
                            ' state is left as it is.
                            ListView1.Items(idx).ForeColor = System.Drawing.Color.Black
                            ListView1.Items(idx).BackColor = System.Drawing.SystemColors.Control
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the position of the first item whose text is exactly "写真番号". It returns -1 if there
    ''' is no such item or if reading the list throws.
    ''' </summary>
    Private Function GetListViewPicNumIndex() As Integer
        Dim i As Integer

        Try
            For i = 0 To ListView1.Items.Count - 1
                If ListView1.Items(i) IsNot Nothing Then
                    If ListView1.Items(i).Text = "写真番号" Then
                        Return i
                    End If
                End If
            Next
        Catch ex As System.Exception

        End Try

        Return -1
    End Function

    Private Sub TitlePicNumEnabledChange()
        Dim idx As Integer

        Try
            idx = GetListViewPicNumIndex()
            If idx = -1 Then Exit Sub

            ' Option1(3) starts out enabled and is disabled below only when every condition holds
            ' and the photo-number item is checked.
            Option1(3).Enabled = True

            If Me.OptShowMultiSelect.Checked Then
                If ListView1.Enabled Then
                    If ListView1.Items.Count >= 3 Then
                        If ListView1.Items(idx) IsNot Nothing Then
                            If ListView1.Items(idx).Checked Then
                                ' Option1(3) is unchecked before it is disabled, so a checked but
                                ' unusable title option cannot stay in force alongside the
                                ' photo-number item.
                                If Option1(3).Checked Then Option1(3).Checked = False
                                Option1(3).Enabled = False
                            Else
                                Option1(3).Enabled = True
                            End If

                        End If
                    End If
                End If
            End If

        Catch ex As System.Exception
        End Try

    End Sub

End Class
End Namespace
