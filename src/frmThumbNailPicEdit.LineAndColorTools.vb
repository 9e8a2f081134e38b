' Handles this form's drawing-toolbar commands and keeps the drawing state shared with the form's
' other members. ToolStrip5ButtonClick first clears any half-finished drawing state. It then
' matches the button caption and either opens a modal setting dialog and arms a draw mode
' (DrawObjectClass, FlagObjectDraw, NewDrawClass) or edits the page-0 auxiliary-line Hashtable.
' Each dialog's result is read from the shared m_ReturnDialog field, not from ShowDialog's return
' value. ToolStripCommonButtonClick toggles the dropdown panels and places them under the clicked
' button. The colour commands pick a style record with GetDrawStyle, apply it through
' SetFormatInfo, repaint, and then record an undo point.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    'オブジェクト描画用

    'ポール描画用変数

    '引き出し線文字描画用

    Private Sub ToolStrip5ButtonClick(ByVal ButtonName As String)


        ' Any open frmFillBorderOption window is closed before the tool changes, whatever button
        ' was pressed.
        If IsFormShown("frmFillBorderOption") = True Then
            frmFillBorderOption.Close()
        End If

        ' SetTrimPicPasted runs before SetTrimEmpty and ResetEdgeTrim below, so it still sees the
        ' trim state from before this click.
        Call SetTrimPicPasted()

        ' Only an armed auxiliary-line mode is cancelled here; other armed modes are replaced or
        ' left by the matching case below.
        If DrawObjectClass = EnumObjectSelect.mm_AddLine Then
            DrawObjectClass = EnumObjectSelect.mm_NonObject
        End If

        'オブジェクトでないボタンの場合'2018/12/04
        Call ShowStatusAddLineMsg()

        Call SetTrimEmpty()
        Call ResetEdgeTrim()

        'ドラッグでオブジェクトを移動するときのモード設定
        m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint

        'ポリゴンで描かれた折れ線描画時の完了判断
        m_FlagPolyLineType = EnumPolyLineType.mm_None

        'ツールバーにPenBrushパネルを非表示
        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

        オブジェクトを選択ToolStripButton2.Checked = False
        ' Both drag-select flags are cleared together, so a drag begun under the previous tool
        ' does not carry into the new one.
        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False

        ' The measure, lead, pole and angle drawings are all reset before the Select Case runs, so
        ' every case starts with no partly built object of those kinds.
        Call ResetMeasureDraw()
        Call ResetLeadDraw()
        Call ResetPoleDraw()
        Call ResetAngleDraw()

        ' ButtonName must equal a caption exactly; any other text leaves only the resets above in
        ' effect.
        Select Case ButtonName
            Case "寸法作図"

                ' The current selection is dropped and the canvas repainted before the modal
                ' dialog opens, so the dialog never works against an old selection.
                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)

                ' The target is set before the dialog opens, so it is in place for the whole time
                ' the dialog runs.
                TargetMeasureClass = EnumTargetMeasureClass.MM_NewMeasureClass

                ' On Cancel the measure state and sub-line angle are reset and the selection is
                ' dropped again, leaving nothing armed.
                frmMeasureDraw.ShowDialog(Me)
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                    Call ResetMeasureDraw()

                    Call ResetSubLineAngle(True)

                    Call EraseSelectedObjectClass()
                End If

                ' The status prompt is skipped while emFlagMeasureSubLineAngleMode is True,
                ' whether the dialog was confirmed or cancelled.
                If emFlagMeasureSubLineAngleMode = False Then Call ShowStatusMeasureMsg()

            Case "測量ポール"

                Call EraseSelectedObjectClass()

                Call DrawAutoShape(Nothing)

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                ' Cancel returns before m_PoleKind, DrawObjectClass and FlagObjectDraw are set, so
                ' no pole mode is armed.
                frmPoleSelect.ShowDialog(Me)
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                    Call EraseSelectedObjectClass()
                    Exit Sub
                End If

                Call ShowStatusMeasurePoleMsg()

                ' Here the pole kind is set only after the dialog is confirmed; the "赤白帯(距離スケール)"
                ' case sets its kind before its dialog opens.
                cPublicVar.m_PoleKind = EnumPoleKind.MM_MeasurePole
                DrawObjectClass = EnumObjectSelect.mm_Pole
                FlagObjectDraw = True

            Case "引き出し線"

                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)

                ' The same three flags are also cleared in the "文字入力(傾斜文字対応)" case, so neither
                ' lead case starts with flags left from an earlier lead.
                m_FlagLead1 = False
                m_FlagLead2 = False
                m_FlagLead3 = False

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                TargetLeadClass = EnumTargetLeadClass.MM_NewLeadClass

                ' InitialSettingForObjectDraw is expected to fill NewDrawClass; if it stays
                ' Nothing, the case returns without opening the dialog or arming a mode.
                InitialSettingForObjectDraw(0, EnumObjectSelect.mm_Lead, 0, 0)

                If NewDrawClass Is Nothing Then Exit Sub
                ' A drawn lead starts with a solid pen, while the text-only case below starts with
                ' mm_PS_NULL.
                NewDrawClass.PenStyle = cPenStyle.mm_PS_SOLID

                frmLeadSetting.ShowDialog(Me)
                ' Only OK arms lead drawing; every other result discards NewDrawClass and clears
                ' the draw mode.
                If m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                    Call ShowStatusLeadMsg()
                    DrawObjectClass = EnumObjectSelect.mm_Lead
                    FlagObjectDraw = True
                Else
                    Call EraseSelectedObjectClass()
                    FlagObjectDraw = False
                    DrawObjectClass = EnumObjectSelect.mm_NonObject
                    NewDrawClass = Nothing
                End If

            Case "赤白帯(距離スケール)"

                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)

                ' The link-pole kind is in place before frmPoleLinkSelect opens, and it stays set
                ' even if that dialog is cancelled.
                cPublicVar.m_PoleKind = EnumPoleKind.MM_LinkPole

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                frmPoleLinkSelect.ShowDialog(Me)
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                    Call EraseSelectedObjectClass()
                    Exit Sub
                End If

                ' A single link pole arms drawing straight away. A multiple link pole instead
                ' restarts point collection at zero, with PoleLinkPointF emptied.
                Select Case cPublicVar.m_PoleLinkSelect
                    Case EnumPoleLinkSelect.MM_SingleLinkPole
                        DrawObjectClass = EnumObjectSelect.mm_Pole
                        FlagObjectDraw = True
                        Call ShowStatusPoleMsg()

                    Case EnumPoleLinkSelect.MM_MultipleLinkPole
                        FlagPoleLinkDrawMode = True
                        FlagPoleLinkPointFCompleted = False
                        PoleLinkPointNum = 0
                        PoleLinkPointF = Nothing
                        Call ShowStatusPoleLinkMsg()
                End Select

                ' This runs for every value of m_PoleLinkSelect, so the multiple-point mode also
                ' runs with pole drawing armed and FlagObjectDraw True.
                DrawObjectClass = EnumObjectSelect.mm_Pole
                FlagObjectDraw = True

            Case "文字入力(傾斜文字対応)"

                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)

                m_FlagLead1 = False
                m_FlagLead2 = False
                m_FlagLead3 = False

                ' Any frmLeadStringSetting left from before is closed before it is shown again as
                ' a dialog.
                Call ClosefrmLeadStringSetting()

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                TargetLeadClass = EnumTargetLeadClass.MM_NewLeadClass

                InitialSettingForObjectDraw(0, EnumObjectSelect.mm_Lead, 0, 0)
                If NewDrawClass Is Nothing Then Exit Sub
                NewDrawClass.PenStyle = cPenStyle.mm_PS_NULL

                frmLeadStringSetting.ShowDialog(Me)    '引き出し線に用いる線の色を決定

                ' When the text is set to show no leader line, emFlagLeadStringPointMode is
                ' switched on. A result other than OK or Cancel leaves NewDrawClass and the draw
                ' state as they are.
                If m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                    If NewDrawClass.FlagLineShow = False Then
                        emFlagLeadStringPointMode = True
                    End If

                    Call ShowStatusLeadStringMsg()
                    DrawObjectClass = EnumObjectSelect.mm_Lead
                    FlagObjectDraw = True

                    If NewDrawClass.FlagLineShow = False Then
                        emFlagLeadStringPointMode = True
                    End If
                ElseIf m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                    Call EraseSelectedObjectClass()
                    FlagObjectDraw = False
                    DrawObjectClass = EnumObjectSelect.mm_NonObject
                    NewDrawClass = Nothing
                    ' The angle-mode flag is cleared only on Cancel.
                    emFlagLeadStringAngleMode = False
                End If
                ' Focus goes back to the form after the dialog, whatever its result.
                Me.Select()

            Case "補助線(水平)"

                ' Adding a line turns line display on first, and repaints only when display was
                ' off, so the new line is not hidden.
                If m_FlagAddLineShow = False Then
                    m_FlagAddLineShow = True
                    Call DrawAutoShape(Nothing)
                End If

                Call AddLineShowToolStripSetting()

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                ' SetNewAddLine arms the mode itself; the status text and direction are set only
                ' when it produced an object.
                Call SetNewAddLine()
                If NewDrawClass Is Nothing = False Then
                    Call ShowStatusAddLineMsg()

                    'VRUE(TRUE)かFALSEかを判断する
                    FlagAddLineDirection = True
                End If

            Case "補助線(垂直)"

                If m_FlagAddLineShow = False Then
                    m_FlagAddLineShow = True
                    Call DrawAutoShape(Nothing)
                End If

                Call AddLineShowToolStripSetting()

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                Call SetNewAddLine()
                If NewDrawClass Is Nothing = False Then
                    Call ShowStatusAddLineMsg()

                    'VRUE(TRUE)かFALSEかを判断する
                    FlagAddLineDirection = False

                End If

            Case "補助線全消去"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                Dim m_Page As Integer = 0   '0ページを指定とする。

                ' Only page 0 is handled; with no lines there, the method returns without asking
                ' the user.
                If AddLineNum(m_Page) = 0 Then Exit Sub

                Dim msg As String = "補助線をすべて消去します。よろしいですか。"
                Dim ret As DialogResult = MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If ret = DialogResult.No Then Exit Sub

                ' The old table is cleared and then replaced by a new Hashtable, and AddLineNum is
                ' reset to zero so the count matches the empty table.
                If colAddLine(m_Page) Is Nothing = False Then
                    colAddLine(m_Page).Clear()
                End If

                'コレクションの宣言
                colAddLine(m_Page) = New Hashtable
                AddLineNum(m_Page) = 0
                Call DrawAutoShape(Nothing)

                ' The undo point is recorded after the repaint, and only when lines were actually
                ' removed.
                Call ReserveReDoUnDoCommentInfoAutoShape()


            Case "補助線の設定"

                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                '2016/06/01
                frmAddLineSetting.ShowDialog(Me)

                ' Only OK repaints and records an undo point; any other result leaves the lines as
                ' they were.
                If m_ReturnDialog = Windows.Forms.DialogResult.OK Then

                    Call DrawAutoShape(Nothing)

                    Call ReserveReDoUnDoCommentInfoAutoShape()

                End If

            Case "補助線の非表示"

                m_FlagAddLineShow = False
                Call AddLineShowToolStripSetting()

                ' A selected auxiliary line is deselected when lines are hidden, so no hidden line
                ' stays selected.
                If SelectedObjectClassIncludeClass(EnumObjectSelect.mm_AddLine) Then
                    Call EraseSelectedObjectClass()
                End If

                Call DrawAutoShape(Nothing)

            Case "補助線の表示"

                m_FlagAddLineShow = True
                Call AddLineShowToolStripSetting()

                Call DrawAutoShape(Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' Creates the auxiliary-line object and arms line drawing. If InitialSettingForObjectDraw
    ''' leaves NewDrawClass as Nothing, it warns and returns with nothing armed, and callers check
    ''' NewDrawClass afterwards.
    ''' </summary>
    Private Sub SetNewAddLine()

        InitialSettingForObjectDraw(0, EnumObjectSelect.mm_AddLine, 0, 0)

        If NewDrawClass Is Nothing Then
            MessageBox.Show("オブジェクトが作成されませんでした。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Call AddLineInitialSetting()

        DrawObjectClass = EnumObjectSelect.mm_AddLine
        FlagObjectDraw = True

    End Sub

    ''' <summary>
    ''' The caption is also a command name matched in ToolStripSelect5ButtonClick's cases: while
    ''' lines are shown it reads "補助線の非表示", and that case hides them.
    ''' </summary>
    Private Sub AddLineShowToolStripSetting()

        If m_FlagAddLineShow = True Then
            補助線の表示非表示ToolStripButton5.Text = "補助線の非表示"
            補助線の表示非表示ToolStripButton5.Image = My.Resources.表示.ToBitmap
        Else
            補助線の表示非表示ToolStripButton5.Text = "補助線の表示"
            補助線の表示非表示ToolStripButton5.Image = My.Resources.非表示.ToBitmap
        End If

    End Sub
    ''' <summary>
    ''' The button handlers pass sender as a ToolStripButton; under Option Strict Off the conversion
    ''' happens at run time. The pole-width button passes ToolStrip5 and the others pass ToolStrip2.
    ''' </summary>
    Private Sub 線の太さToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線の太さToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, sender)

    End Sub

    Private Sub 支柱幅ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 支柱の幅ToolStripButton5.Click

        Call ToolStripCommonButtonClick(ToolStrip5, sender)

    End Sub

    Private Sub 線のスタイルToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線のスタイルToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, sender)

    End Sub

    Private Sub 前面に移動ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 前面に移動ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, sender)

    End Sub

    Private Sub 背面に移動ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 背面に移動ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, sender)

    End Sub

    Private Sub グループ化ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles グループ化ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, sender)

    End Sub

    Private Sub グループ解除ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles グループ解除ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, sender)

    End Sub

    ''' <summary>
    ''' Checks row 0 of SelectedObjectClass across its second dimension and returns False at the
    ''' first kind that is not mm_Pole. For example, {Pole, Line} returns False at ix = 1. If
    ''' GetUbound returns -1, the loop runs zero times and the result is True.
    ''' </summary>
    Private Function IsSelectedObjectOnlyPole() As Boolean

        Dim emSelectedObjectClass As EnumObjectSelect
        For ix As Integer = 0 To GetUbound(SelectedObjectClass, 1)
            emSelectedObjectClass = SelectedObjectClass(0, ix)
            If emSelectedObjectClass <> EnumObjectSelect.mm_Pole Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Dispatches on the button's Text. The three panel cases share one pattern: hide the other
    ''' panels, close this panel if it is already open, set its enabled state from the selection,
    ''' then place it under the button.
    ''' </summary>
    Private Sub ToolStripCommonButtonClick(ByVal emToolStrip As Windows.Forms.ToolStrip, ByVal emToolStripButton As Windows.Forms.ToolStripButton)

        Call PanelFontColorVisibleFalse()

        Call SetTrimEmpty()

        Dim emButtonText As String = emToolStripButton.Text

        Select Case emButtonText

            Case "線の太さ"
                PanelBrush.Visible = False
                PanelPenStyle.Visible = False
                PanelPoleWidth.Visible = False

                ' A second click on the same button closes its open panel and stops there.
                If PanelLineWeight.Visible = True Then
                    PanelLineWeight.Visible = False
                    Exit Sub
                End If

                '画像がない状態の場合PenBrushパネルはMoveにする
                If GetUbound(SelectedObjectClass, 1) = -1 Then
                    Call PanelLineWeightEnabledChange(False)
                Else
                    Call PanelLineWeightEnabledChange(True)
                End If

                ' Position is toolstrip offset plus button bounds. For example, strip Left 10 and
                ' button Left 50 give panel Left 60; strip Top 25, button Top 2 and Height 20 give
                ' Top 47, which is the button's bottom edge.
                With PanelLineWeight
                    .Left = emToolStrip.Left + emToolStripButton.Bounds.Left
                    .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height
                    .BringToFront()
                    .Visible = True
                End With

            Case "線のスタイル"
                PanelBrush.Visible = False
                PanelLineWeight.Visible = False
                PanelPoleWidth.Visible = False

                If PanelPenStyle.Visible = True Then
                    PanelPenStyle.Visible = False
                    Exit Sub
                End If


                '画像がない状態 または　選択されているオブジェクトがポールのみの場合 PenBrushパネルをFalseにする
                If GetUbound(SelectedObjectClass, 1) = -1 Or IsSelectedObjectOnlyPole() = True Then
                    Call PanelPenStyleEnabledChange(False)
                Else
                    Call PanelPenStyleEnabledChange(True)
                End If

                With PanelPenStyle
                    .Left = emToolStrip.Left + emToolStripButton.Bounds.Left
                    .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height
                    .BringToFront()
                    .Visible = True
                End With

            Case "赤白帯(ポール)幅設定"
                PanelBrush.Visible = False
                PanelLineWeight.Visible = False
                PanelPenStyle.Visible = False

                If PanelPoleWidth.Visible = True Then
                    PanelPoleWidth.Visible = False
                    Exit Sub
                End If

                ' Making the form the panel's parent means the Left and Top set below are taken
                ' relative to the form.
                PanelPoleWidth.Parent = Me

                '画像がない状態 または　ポールが選択されていない場合 PoleWidthパネルはMoveにする
                If GetUbound(SelectedObjectClass, 1) = -1 Or SelectedObjectClassNotIncludeClass(EnumObjectSelect.mm_Pole) = True Then
                    Call PanelPoleWidthEnabledChange(False)
                Else
                    Call PanelPoleWidthEnabledChange(True)
                End If

                With PanelPoleWidth
                    .Left = emToolStrip.Left + emToolStripButton.Bounds.Left
                    .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height
                    .BringToFront()
                    .Visible = True
                End With

            Case "前面に移動"
                Call PanelPenBrushVisibleFalse()

                ' Moving to the front or back needs a selection; the grouping cases below call
                ' their routines without this check.
                If GetUbound(SelectedObjectClass, 1) = -1 Then Exit Sub
                Call MoveToTop()

            Case "背面に移動"
                Call PanelPenBrushVisibleFalse()

                If GetUbound(SelectedObjectClass, 1) = -1 Then Exit Sub
                Call MoveToBottom()


            Case "グループ化"
                Call PanelPenBrushVisibleFalse()

                Call Grouping()

            Case "グループ解除"
                Call PanelPenBrushVisibleFalse()

                Call UnGrouping()

        End Select

    End Sub

    Private Sub 線の色ToolStripSplitButton2_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線の色ToolStripSplitButton2.ButtonClick

        Call ToolStripCommonSplitButtonClick(sender)

    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton2_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles 塗りつぶしの色ToolStripSplitButton2.ButtonClick

        Call ToolStripCommonSplitButtonClick(sender)

    End Sub


    Private Sub フォントの色ToolStripSplitButton2_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.ButtonClick

        Call ToolStripCommonSplitButtonClick(sender)

    End Sub


    Private Sub 線の色ToolStripSplitButton3_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Call ToolStripCommonSplitButtonClick(sender)

    End Sub


    Private Sub 塗りつぶしの色ToolStripSplitButton3_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Call ToolStripCommonSplitButtonClick(sender)

    End Sub


    Private Sub フォントの色ToolStripSplitButton3_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)


        Call ToolStripCommonSplitButtonClick(sender)


    End Sub


    ''' <summary>
    ''' Dispatches colour commands on the split button's Text. Brush and line colour always apply
    ''' and record an undo point; font colour applies only when m_PHFTCSelect is mm_ExPic.
    ''' </summary>
    Private Sub ToolStripCommonSplitButtonClick(ByVal emToolStripSplitButton As Windows.Forms.ToolStripSplitButton)

        Call PanelFontColorVisibleFalse()

        Call SetTrimEmpty()

        With emToolStripSplitButton
            Dim emName As String = .Text

            Select Case emName

                Case "塗りつぶしの色"
                    Call DoBrushColor()
                    ReserveReDoUnDoCommentInfoAutoShape()

                Case "線の色"
                    Call DoLineColor()
                    ReserveReDoUnDoCommentInfoAutoShape()

                Case "フォントの色"
                    'PHExcelまたはPHTitleCommentの場合'2016/12/03
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic Then
                        Call DoFontColor()
                        ReserveReDoUnDoCommentInfoAutoShape()

                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Or cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        ' For title or comment mode, focus moves to ToolStrip2 and no colour is
                        ' applied; any other m_PHFTCSelect value does nothing.
                        Call ToolStrip2.Select()
                    End If

            End Select
        End With
    End Sub

    Private Sub DoBrushColor()

        Call PanelPenBrushVisibleFalse()

        ' FormatInfo is filled field by field without New, and only BackColorIndex is set before
        ' being passed with the key "塗りつぶしの色".
        Dim emFormatInfo As FormatInfo
        emFormatInfo.BackColorIndex = GetDrawStyle(cPublicVar.EnumDrawStyle.MM_BrushColor)
        Call SetFormatInfo(0, "塗りつぶしの色", emFormatInfo)

        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub


    Private Sub DoLineColor()

        Call PanelPenBrushVisibleFalse()

        Dim emPenColor As Integer = GetDrawStyle(cPublicVar.EnumDrawStyle.MM_LineColor)
        Dim emFormatInfo As FormatInfo

        ' A line colour of -1 is applied as pen style mm_PS_NULL under "線のスタイル" instead of as a
        ' colour. For example, 5 sets line colour 5, while -1 removes the line.
        If emPenColor <> -1 Then
            emFormatInfo.LineColorIndex = emPenColor
            Call SetFormatInfo(0, "線の色", emFormatInfo)
        Else
            emFormatInfo.PenStyle = cPenStyle.mm_PS_NULL
            Call SetFormatInfo(0, "線のスタイル", emFormatInfo)
        End If

        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub

    Private Sub DoFontColor()

        Call PanelPenBrushVisibleFalse()

        Dim emFormatInfo As FormatInfo
        ' Only RectFontColorIndex is set, and it is passed with the key "フォントの色"; repaint and
        ' textbox redraw follow as in the other colour routines.
        emFormatInfo.RectFontColorIndex = GetDrawStyle(cPublicVar.EnumDrawStyle.MM_FontColor)
        Call SetFormatInfo(0, "フォントの色", emFormatInfo)

        Call DrawAutoShape(Nothing)
        Call ReDrawObjectWithTextBox(True)
    End Sub


    ''' <summary>
    ''' Picks the style record by the first kind found in the selection, in this order: line,
    ''' bracket, rect, polygon, textbox. A selection holding both a rect and a line therefore uses
    ''' LineDrawStyle.
    ''' </summary>
    Private Function GetDrawStyle(ByVal tmpDrawStyleType As EnumDrawStyle) As Integer

        If SelectedObjectClassIncludeLine() Then
            Return GetDrawStyleValue(LineDrawStyle, tmpDrawStyleType)

        ElseIf SelectedObjectClassIncludeBracket() Then
            Return GetDrawStyleValue(BracketDrawStyle, tmpDrawStyleType)

        ElseIf SelectedObjectClassIncludeRect() Then
            Return GetDrawStyleValue(RectDrawStyle, tmpDrawStyleType)

        ElseIf SelectedObjectClassIncludePolygon() Then
            Return GetDrawStyleValue(PolygonDrawStyle, tmpDrawStyleType)

        ElseIf SelectedObjectClassIncludeTextBox() Then
            Return GetDrawStyleValue(TextBoxDrawStyle, tmpDrawStyleType)

        Else
            ' When none of the checked kinds is selected, TextBoxDrawStyle is used as well.
            Return GetDrawStyleValue(TextBoxDrawStyle, tmpDrawStyleType)    'Excel表の場合

        End If

    End Function

    ''' <summary>
    ''' Maps a style type to one field of the record. An enum value not listed here reaches End
    ''' Function and returns Integer's default, 0.
    ''' </summary>
    Private Function GetDrawStyleValue(ByVal tmpDrawStyle As DrawStyle, ByVal tmpDrawStyleType As EnumDrawStyle) As Integer

        Select Case tmpDrawStyleType
            Case EnumDrawStyle.MM_BrushColor    'パネル作図用
                Return tmpDrawStyle.PanelBrushColorIndex

            Case EnumDrawStyle.MM_LineColor    'パネル作図用
                Return tmpDrawStyle.PicLineColorIndex

            Case EnumDrawStyle.MM_LineStyle    'パネル作図用
                Return tmpDrawStyle.PicLineStyle

            Case EnumDrawStyle.MM_LineWeight    'パネル作図用
                Return tmpDrawStyle.PicLineWeightIndex

            Case EnumDrawStyle.MM_FontColor   'パネル作図用
                Return tmpDrawStyle.PicFontColorIndex

        End Select

    End Function

    ''' <summary>
    ''' Colours the three preview buttons from the current styles. A brush or line index of -1 shows
    ''' the control colour with a single border instead of a colour; the font index goes to retColor
    ''' without that -1 check.
    ''' </summary>
    Private Sub SetPicButtonColor()

        ' This exit tests dimension 0 of SelectedObjectClass, while the other routines here test
        ' dimension 1.
        If GetUbound(SelectedObjectClass, 0) = -1 Then Exit Sub

        Dim emBrushColor As Integer = GetDrawStyle(EnumDrawStyle.MM_BrushColor)
        If emBrushColor <> -1 Then
            Me.PicBrushButton2.BackColor = ToColor(retColor(emBrushColor))
            Me.PicBrushButton2.BorderStyle = BorderStyle.None
        Else
            Me.PicBrushButton2.BackColor = SystemColors.Control
            Me.PicBrushButton2.BorderStyle = BorderStyle.FixedSingle
        End If

        emBrushColor = GetDrawStyle(EnumDrawStyle.MM_LineColor)
        If emBrushColor <> -1 Then
            Me.PicLineButton2.BackColor = ToColor(retColor(emBrushColor))
            Me.PicLineButton2.BorderStyle = BorderStyle.None
        Else
            Me.PicLineButton2.BackColor = SystemColors.Control
            Me.PicLineButton2.BorderStyle = BorderStyle.FixedSingle
        End If

        emBrushColor = GetDrawStyle(EnumDrawStyle.MM_FontColor)
        Me.PicFontButton2.BackColor = ToColor(retColor(emBrushColor))

        Me.PicLineButton2.Refresh()
        Me.PicBrushButton2.Refresh()
        Me.PicFontButton2.Refresh()

    End Sub


    ''' <summary>
    ''' Each dropdown handler forwards sender to ToolStripButtonDropDownOpening, and every one of
    ''' them, the ToolStripSplitButton3 variants included, passes ToolStrip2.
    ''' </summary>
    Private Sub 線の色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線の色ToolStripSplitButton2.DropDownOpening

        Call ToolStripButtonDropDownOpening(ToolStrip2, sender)

    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 塗りつぶしの色ToolStripSplitButton2.DropDownOpening

        Call ToolStripButtonDropDownOpening(ToolStrip2, sender)
    End Sub

    Private Sub フォントの色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.DropDownOpening
        Call ToolStripButtonDropDownOpening(ToolStrip2, sender)
    End Sub

    Private Sub 線の色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)

        Call ToolStripButtonDropDownOpening(ToolStrip2, sender)

    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)

        Call ToolStripButtonDropDownOpening(ToolStrip2, sender)

    End Sub

    Private Sub フォントの色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)

        Call ToolStripButtonDropDownOpening(ToolStrip2, sender)

    End Sub


End Class
End Namespace
