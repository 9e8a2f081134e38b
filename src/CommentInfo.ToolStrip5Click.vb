' Turns toolbar clicks on the CommentInfo form into drawing-mode changes and popup panels for the
' annotation objects. ToolStrip5ButtonClick resets any partly finished drawing state, then by
' button name clears or sets the shared flags in mObjectCommon, mLeadObject, mPolygonObject,
' mAddLineObject and cPublicVar. The CommentInfo mouse code reads those flags for the next click
' on the picture. Settings dialogs report back through cDrawPicture.m_ReturnDialog, not through
' the ShowDialog return value. The line-weight, pen-style and pole-width panels are placed under
' the button that opened them, and each click of that button shows or hides its panel. Their
' buttons are enabled or greyed to match the current selection.
Option Strict Off
Option Explicit On


Imports stdole
Imports System.Runtime.CompilerServices

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form


	''' <summary>
	''' Each case is chosen by matching ButtonName exactly against a literal string, so a name with
	''' different text falls through and only the shared reset below runs. The reset runs on every
	''' call, so a half-finished measure, lead, pole, angle, trim or polygon operation is dropped
	''' before the new tool starts.
	''' </summary>
	Private Sub ToolStrip5ButtonClick(ByVal ButtonName As String)
        ' A fill-border option window left open would still act on the old state, so it is closed
        ' before any mode changes.
        If cAlbum1.IsFormShown("frmFillBorderOption") Then
            frmFillBorderOption.Close()
        End If

        SetTrimPicPasted()
        ' Auxiliary-line drawing mode is cleared here. The two auxiliary-line cases turn it back
        ' on through SetNewAddLine, so clicking one of them again starts a fresh line rather than
        ' going on with the old one.
        If mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_AddLine Then
            mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
        End If
        Call ShowStatusAddLineMsg()
        Call SetTrimEmpty()
        Call ResetEdgeTrim()
        ' Polygon editing goes back to moving all points with no polyline type. This happens for
        ' every button, even those that never touch polygons.
        mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        mPolygonObject.m_FlagPolyLineType = mPolygonObject.EnumPolyLineType.mm_None
        Call PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
        オブジェクトを選択ToolStripButton2.Checked = False
        ' Both drag-select flags are cleared, so a drag that began before the click cannot finish
        ' as a selection under the new tool.
        FlagDragUpSelectDrawStart = False
        FlagDragUpSelectDraw = False

        Call ResetMeasureDraw()
        Call ResetLeadDraw()
        Call ResetPoleDraw()
        Call ResetAngleDraw()
        ' Cnt is always 0. It is the first index into the mAddLineObject AddLineNum and colAddLine
        ' arrays and is used only by the clear-all case.
        Dim Cnt As Integer
        Dim ret As System.Windows.Forms.DialogResult

        Select Case ButtonName
            ' Any selection is dropped and the picture redrawn before the measure dialog opens, so
            ' a selected object does not stay highlighted while the new measure is defined.
            Case "寸法作図"
                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)
                mObjectCommon.TargetMeasureClass = mObjectCommon.EnumTargetMeasureClass.MM_NewMeasureClass
                frmMeasureDraw.ShowDialog(Me)
                ' The dialog stores its result in cDrawPicture.m_ReturnDialog. On Cancel the
                ' measure state and sub-line angle are reset and any selection is erased.
                If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Call ResetMeasureDraw()
                    Call ResetSubLineAngle(True)
                    Call EraseSelectedObjectClass()
                End If
                ' The measure status message is shown only outside sub-line angle mode. Shown
                ' there, it would replace the status text meant for that mode.
                If Not emFlagMeasureSubLineAngleMode Then
                    Call ShowStatusMeasureMsg()
                End If

            Case "測量ポール"
                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                ' The pole-selection dialog is modal. On Cancel the handler returns at once, so
                ' neither the pole kind nor pole drawing mode is set.
                Call frmPoleSelect.ShowDialog(Me)
                If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Call EraseSelectedObjectClass()
                    Exit Sub
                End If
                '測量ポールの場合
                Call ShowStatusMeasurePoleMsg()
                ' The measure-pole kind is stored in cPublicVar before drawing mode is turned on,
                ' so the later mouse handling can tell a measure pole from a linked pole.
                cPublicVar.m_PoleKind = cPublicVar.EnumPoleKind.MM_MeasurePole
                mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole
                mObjectCommon.FlagObjectDraw = True

            Case "引き出し線"
                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)
                ' The three lead flags are cleared so the new lead starts again from its first
                ' point instead of going on from a lead drawn earlier.
                mLeadObject.m_FlagLead1 = False
                mLeadObject.m_FlagLead2 = False
                mLeadObject.m_FlagLead3 = False
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_NewLeadClass
                ' A new lead object is built for the current selected index with a zero starting
                ' point. If none was created, NewDrawClass stays Nothing and the case stops before
                ' the dialog opens.
                mObjectCommon.InitialSettingForObjectDraw(GetSelectedIndex, mObjectCommon.EnumObjectSelect.mm_Lead, 0.0F, 0.0F)

                If mObjectCommon.NewDrawClass Is Nothing Then
                    Exit Sub
                End If

                ' A plain lead gets a solid pen. The text case below gives the same object type a
                ' null pen.
                mObjectCommon.NewDrawClass.PenStyle = mObjectCommon.cPenStyle.mm_PS_SOLID
                frmLeadSetting.ShowDialog(Me)
                ' Only OK turns on lead drawing. Any other result erases the selection and drops
                ' the new object, so nothing half-made is left in NewDrawClass.
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                    Call ShowStatusLeadMsg()
                    mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead
                    mObjectCommon.FlagObjectDraw = True
                Else
                    Call EraseSelectedObjectClass()
                    mObjectCommon.FlagObjectDraw = False
                    mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
                    mObjectCommon.NewDrawClass = Nothing
                End If

            Case "赤白帯(距離スケール)"
                'ポール
                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)
                ' The linked-pole kind is set before the dialog opens, so the dialog runs with
                ' that kind already in place.
                cPublicVar.m_PoleKind = cPublicVar.EnumPoleKind.MM_LinkPole
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                Call frmPoleLinkSelect.ShowDialog(Me)
                If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                    Call EraseSelectedObjectClass()
                    Exit Sub
                End If
                ' A single linked pole goes straight into pole drawing mode. A multiple linked
                ' pole first resets the point collection: no points yet, the point array cleared,
                ' and the completion flag false.
                Select Case cPublicVar.m_PoleLinkSelect
                    Case cPublicVar.EnumPoleLinkSelect.MM_SingleLinkPole
                        mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole
                        mObjectCommon.FlagObjectDraw = True
                        Call ShowStatusPoleMsg()
                    Case cPublicVar.EnumPoleLinkSelect.MM_MultipleLinkPole
                        FlagPoleLinkDrawMode = True
                        FlagPoleLinkPointFCompleted = False
                        PoleLinkPointNum = 0
                        PoleLinkPointF = Nothing
                        Call ShowStatusPoleLinkMsg()
                    Case Else
                End Select
                ' Pole drawing mode and FlagObjectDraw are set after the inner Select whatever
                ' branch ran, including the multiple-link branch and an unmatched value.
                mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Pole
                mObjectCommon.FlagObjectDraw = True

            Case "文字入力(傾斜文字対応)"
                Call EraseSelectedObjectClass()
                Call DrawAutoShape(Nothing)
                mLeadObject.m_FlagLead1 = False
                mLeadObject.m_FlagLead2 = False
                mLeadObject.m_FlagLead3 = False
                ' An open lead-string settings window is closed before a new text lead is created,
                ' so it does not go on editing a different object.
                Call ClosefrmLeadStringSetting()
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                mLeadObject.TargetLeadClass = mLeadObject.EnumTargetLeadClass.MM_NewLeadClass
                mObjectCommon.InitialSettingForObjectDraw(GetSelectedIndex, mObjectCommon.EnumObjectSelect.mm_Lead, 0.0F, 0.0F)

                If mObjectCommon.NewDrawClass Is Nothing Then
                    Exit Sub
                End If

                ' This lead type carries text, so its pen is null and no outline is drawn unless
                ' the dialog changes it.
                mObjectCommon.NewDrawClass.PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL

                frmLeadStringSetting.ShowDialog(Me)

                ' When the dialog leaves the lead line hidden, point mode is set so the next click
                ' sets the text position and no line is drawn.
                If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
                    If mObjectCommon.NewDrawClass.FlagLineShow = False Then
                        emFlagLeadStringPointMode = True
                    End If
                    Call ShowStatusLeadStringMsg()
                    mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_Lead
                    mObjectCommon.FlagObjectDraw = True
                    If mObjectCommon.NewDrawClass.FlagLineShow = False Then
                        emFlagLeadStringPointMode = True
                    End If
                ElseIf cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
                    ' Cancel drops the new object and also clears angle mode. A dialog result
                    ' other than OK or Cancel leaves the object in NewDrawClass with drawing mode
                    ' unchanged.
                    Call EraseSelectedObjectClass()
                    mObjectCommon.FlagObjectDraw = False
                    mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_NonObject
                    mObjectCommon.NewDrawClass = Nothing
                    emFlagLeadStringAngleMode = False
                End If
                ' Focus goes back to the form after the modal dialog, so the form's own keyboard
                ' and mouse handling work again.
                Me.Select()
            Case "補助線(水平)"
                ' Auxiliary lines are made visible and the picture redrawn before a new line is
                ' placed, so the user can see the new line and the ones already there.
                If cPublicVar.m_FlagAddLineShow = False Then
                    cPublicVar.m_FlagAddLineShow = True
                    Call DrawAutoShape(Nothing)
                End If
                Call AddLineShowToolStripSetting()
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                ' SetNewAddLine turns on auxiliary-line mode only when an object was created. The
                ' NewDrawClass check below follows that same test.
                Call SetNewAddLine()

                If Not mObjectCommon.NewDrawClass Is Nothing Then
                    Call ShowStatusAddLineMsg()
                    ' The direction flag is True in the "補助線(水平)" case and False in the "補助線(垂直)"
                    ' case.
                    FlagAddLineDirection = True
                End If
            Case "補助線(垂直)"
                If cPublicVar.m_FlagAddLineShow = False Then
                    cPublicVar.m_FlagAddLineShow = True
                    Call DrawAutoShape(Nothing)
                End If
                Call AddLineShowToolStripSetting()
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()

                Call SetNewAddLine()

                If Not mObjectCommon.NewDrawClass Is Nothing Then
                    Call ShowStatusAddLineMsg()
                    FlagAddLineDirection = False
                End If
            Case "補助線全消去"
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                Cnt = 0
                ' When the count at index 0 is zero, the handler returns before the confirmation
                ' prompt, so the user is never asked to erase nothing.
                If mAddLineObject.AddLineNum(Cnt) = 0 Then Exit Sub
                ret = System.Windows.Forms.MessageBox.Show("補助線をすべて消去します。よろしいですか。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Information)
                If ret = System.Windows.Forms.DialogResult.No Then Exit Sub

                ' The old table is cleared and then replaced with a new Hashtable, so any other
                ' reference to the old table also sees it emptied.
                If Not mAddLineObject.colAddLine(Cnt) Is Nothing Then
                    Call mAddLineObject.colAddLine(Cnt).Clear()
                End If

                mAddLineObject.colAddLine(Cnt) = New Hashtable
                ' The count is reset along with the table so the two stay in step. After the
                ' redraw, the cleared state is saved as an undo point.
                mAddLineObject.AddLineNum(Cnt) = 0

                Call DrawAutoShape(Nothing)
                Call ReserveReDoUnDoCommentInfoAutoShape()
            Case "補助線の設定"
                Call PanelPenBrushVisibleFalse()
                Call TextBoxSelectedModeChangeToMove()
                frmAddLineSetting.ShowDialog(Me)
                ' Redraw and an undo point happen only when the settings dialog returns OK. Cancel
                ' leaves the picture and the undo history unchanged.
                If cDrawPicture.m_ReturnDialog = Windows.Forms.DialogResult.OK Then
                    Call DrawAutoShape(Nothing)
                    Call ReserveReDoUnDoCommentInfoAutoShape()
                End If
            Case "補助線の非表示"
                cPublicVar.m_FlagAddLineShow = False
                Call AddLineShowToolStripSetting()
                ' Auxiliary lines in the selection are deselected when the lines are hidden, so no
                ' hidden object stays selected.
                If mObjectCommon.SelectedObjectClassIncludeClass(mObjectCommon.EnumObjectSelect.mm_AddLine) Then
                    Call EraseSelectedObjectClass()
                End If
                Call DrawAutoShape(Nothing)
            ' Showing the lines changes only the flag, the button and the picture. The selection
            ' and drawing mode are left as they are.
            Case "補助線の表示"
                cPublicVar.m_FlagAddLineShow = True
                Call AddLineShowToolStripSetting()
                Call DrawAutoShape(Nothing)
        End Select

    End Sub

	''' <summary>
	''' Creates a new auxiliary-line object for the current selected index and turns on
	''' auxiliary-line drawing mode. When no object is made, a message is shown and the earlier mode
	''' is left as it was. Callers test NewDrawClass to know which happened.
	''' </summary>
	Private Sub SetNewAddLine()
        mObjectCommon.InitialSettingForObjectDraw(GetSelectedIndex, mObjectCommon.EnumObjectSelect.mm_AddLine, 0.0F, 0.0F)

        If mObjectCommon.NewDrawClass Is Nothing Then
            System.Windows.Forms.MessageBox.Show("オブジェクトが作成されませんでした。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Auxiliary-line settings are set up only after the object is known to exist, and before
        ' drawing mode is turned on.
        Call mAddLineObject.AddLineInitialSetting()
        mObjectCommon.DrawObjectClass = mObjectCommon.EnumObjectSelect.mm_AddLine
        mObjectCommon.FlagObjectDraw = True
    End Sub

    ''' <summary>
    ''' The button's text is set to the name of the action its next click performs, and that text
    ''' matches the Select Case strings in ToolStrip5ButtonClick. The text and the dispatch strings
    ''' must change together.
    ''' </summary>
    Private Sub AddLineShowToolStripSetting()
        If cPublicVar.m_FlagAddLineShow Then
            補助線の表示非表示ToolStripButton5.Text = "補助線の非表示"
            補助線の表示非表示ToolStripButton5.Image = CType(My.Resources.表示.ToBitmap, Global.System.Drawing.Image)
        Else
            補助線の表示非表示ToolStripButton5.Text = "補助線の表示"
            補助線の表示非表示ToolStripButton5.Image = CType(My.Resources.非表示.ToBitmap, Global.System.Drawing.Image)
        End If

    End Sub

    ''' <summary>
    ''' Each of these handlers passes its sender and owning tool strip to
    ''' ToolStripCommonButtonClick. That method decides the action from the button's text and places
    ''' any panel relative to the strip.
    ''' </summary>
    Private Sub 線の太さToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線の太さToolStripButton2.Click
        Call ToolStripCommonButtonClick(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripButton))
    End Sub

    Private Sub 支柱幅ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 支柱の幅ToolStripButton5.Click
        Call ToolStripCommonButtonClick(Me.ToolStrip5, CType(sender, System.Windows.Forms.ToolStripButton))
    End Sub

    Private Sub 線のスタイルToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線のスタイルToolStripButton2.Click
        Call ToolStripCommonButtonClick(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripButton))
    End Sub

    Private Sub 前面に移動ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前面に移動ToolStripButton2.Click
        Call ToolStripCommonButtonClick(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripButton))
    End Sub

    Private Sub 背面に移動ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 背面に移動ToolStripButton2.Click
        Call ToolStripCommonButtonClick(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripButton))
    End Sub

    Private Sub グループ化ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles グループ化ToolStripButton2.Click
        Call ToolStripCommonButtonClick(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripButton))
    End Sub

    Private Sub グループ解除ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles グループ解除ToolStripButton2.Click
        Call ToolStripCommonButtonClick(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripButton))
    End Sub

    ''' <summary>
    ''' Returns True when every object in the selection is a pole. Because the loop does not run
    ''' when dimension 1 has upper bound -1, an empty selection also returns True.
    ''' </summary>
    Private Function IsSelectedObjectOnlyPole() As Boolean
        Dim n As Integer
        Dim ObjectClass As mObjectCommon.EnumObjectSelect

        For n = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            ' The first index is the current GetSelectedIndex and the second runs through the
            ' selected objects, so only the current index's selection is checked.
            ObjectClass = mObjectCommon.SelectedObjectClass(GetSelectedIndex, n)
            If ObjectClass <> mObjectCommon.EnumObjectSelect.mm_Pole Then
                Return False
            End If
        Next n
        Return True
    End Function

    ''' <summary>
    ''' Handles the format and order buttons. It dispatches on the button's text, so a relabelled
    ''' button stops working until its case string matches.
    ''' </summary>
    Private Sub ToolStripCommonButtonClick(ByVal emToolStrip As System.Windows.Forms.ToolStrip, ByVal emToolStripButton As System.Windows.Forms.ToolStripButton)
        Call PanelFontColorVisibleFalse()
        Call SetTrimEmpty()
        Dim Str As String
        Str = emToolStripButton.Text
        Select Case Str
            Case "線の太さ"
                ' The other two popup panels are hidden first so at most one of the three is
                ' visible. Clicking the button of the visible panel hides that panel and returns.
                Me.PanelBrush.Visible = False
                Me.PanelPenStyle.Visible = False
                Me.PanelPoleWidth.Visible = False
                If PanelLineWeight.Visible Then
                    Me.PanelLineWeight.Visible = False
                    Exit Sub
                End If
                ' An upper bound of -1 means nothing is selected. The panel still opens, but its
                ' buttons are greyed.
                If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
                    PanelLineWeightEnabledChange(False)
                Else
                    PanelLineWeightEnabledChange(True)
                End If
                With Me.PanelLineWeight
                    ' The panel goes just below the clicked button. For example, a strip at Left
                    ' 0, Top 25 with button bounds Left 40, Top 2, Height 22 puts the panel at
                    ' Left 40, Top 49.
                    .Left = emToolStrip.Left + emToolStripButton.Bounds.Left
                    .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height
                    .BringToFront()
                    .Visible = True
                End With

            Case "線のスタイル"
                Me.PanelBrush.Visible = False
                Me.PanelLineWeight.Visible = False
                Me.PanelPoleWidth.Visible = False
                If PanelPenStyle.Visible Then
                    Me.PanelPenStyle.Visible = False
                    Exit Sub
                End If
                ' Pen style is greyed when nothing is selected and also when the selection holds
                ' only poles.
                If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Or IsSelectedObjectOnlyPole() Then
                    PanelPenStyleEnabledChange(False)
                Else
                    PanelPenStyleEnabledChange(True)
                End If
                With Me.PanelPenStyle
                    .Left = emToolStrip.Left + emToolStripButton.Bounds.Left
                    .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height
                    .BringToFront()
                    .Visible = True
                End With
            Case "赤白帯(ポール)幅設定"
                Me.PanelBrush.Visible = False
                Me.PanelLineWeight.Visible = False
                Me.PanelPenStyle.Visible = False
                If Me.PanelPoleWidth.Visible Then
                    Me.PanelPoleWidth.Visible = False
                    Exit Sub
                End If
                ' The pole-width panel is moved onto the form before it is placed, so its Left and
                ' Top are form coordinates like the strip's.
                Me.PanelPoleWidth.Parent = Me

                ' Pole width is greyed unless the selection contains at least one pole.
                If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Or mObjectCommon.SelectedObjectClassNotIncludeClass(mObjectCommon.EnumObjectSelect.mm_Pole) Then
                    PanelPoleWidthEnabledChange(False)
                Else
                    PanelPoleWidthEnabledChange(True)
                End If
                With Me.PanelPoleWidth
                    .Left = emToolStrip.Left + emToolStripButton.Bounds.Left
                    .Top = emToolStrip.Top + emToolStripButton.Bounds.Top + emToolStripButton.Bounds.Height
                    .BringToFront()
                    .Visible = True
                End With
            ' The move-to-front and move-to-back actions do nothing with an empty selection.
            ' Grouping and ungrouping are called without that check.
            Case "前面に移動"
                PanelPenBrushVisibleFalse()
                If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
                    '図形が選択されていない場合
                    Exit Sub
                End If
                MoveToTop()
            Case "背面に移動"
                PanelPenBrushVisibleFalse()
                If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then
                    '図形が選択されていない場合
                    Exit Sub
                End If
                MoveToBottom()
            Case "グループ化"
                PanelPenBrushVisibleFalse()
                Grouping()
            Case "グループ解除"
                PanelPenBrushVisibleFalse()
                UnGrouping()
        End Select

    End Sub

    ''' <summary>
    ''' Split-button clicks go to ToolStripCommonSplitButtonClick, which also dispatches on the
    ''' button's text. The drop-down part is handled separately by the DropDownOpening handlers.
    ''' </summary>
    Private Sub 線の色ToolStripSplitButton2_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線の色ToolStripSplitButton2.ButtonClick
        Call ToolStripCommonSplitButtonClick(CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton2_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 塗りつぶしの色ToolStripSplitButton2.ButtonClick
        Call ToolStripCommonSplitButtonClick(CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton2_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.ButtonClick
        Call ToolStripCommonSplitButtonClick(CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    ''' <summary>
    ''' Has the same body as the ToolStrip2 handler but no Handles clause, so it runs only for
    ''' events bound to it elsewhere.
    ''' </summary>
    Private Sub 線の色ToolStripSplitButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ToolStripCommonSplitButtonClick(CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ToolStripCommonSplitButtonClick(CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton3_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ToolStripCommonSplitButtonClick(CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    ''' <summary>
    ''' After a colour change to the drawn objects, an undo point is saved so the change can be
    ''' undone.
    ''' </summary>
    Private Sub ToolStripCommonSplitButtonClick(ByVal emToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton)
        Call PanelFontColorVisibleFalse()
        Call SetTrimEmpty()
        Dim Str As String
        Str = emToolStripSplitButton.Text

        Select Case Str
            Case "塗りつぶしの色"
                Call DoBrushColor()
                Call ReserveReDoUnDoCommentInfoAutoShape()
            Case "線の色"
                Call DoLineColor()
                Call ReserveReDoUnDoCommentInfoAutoShape()
            Case "フォントの色"
                ' Font colour is applied and saved for undo only when m_PHFTCSelect is mm_ExPic.
                ' For title or comment it only moves focus to ToolStrip2, and for any other value
                ' nothing happens.
                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic Then
                    Call DoFontColor()
                    Call ReserveReDoUnDoCommentInfoAutoShape()
                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Or cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                    Me.ToolStrip2.Select()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The drop-down of each split button goes to ToolStripButtonDropDownOpening with ToolStrip2.
    ''' The ToolStrip3-named handlers below pass ToolStrip2 as well.
    ''' </summary>
    Private Sub 線の色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 線の色ToolStripSplitButton2.DropDownOpening
        Call ToolStripButtonDropDownOpening(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles 塗りつぶしの色ToolStripSplitButton2.DropDownOpening
        Call ToolStripButtonDropDownOpening(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton2_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles フォントの色ToolStripSplitButton2.DropDownOpening
        Call ToolStripButtonDropDownOpening(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub 線の色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ToolStripButtonDropDownOpening(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub 塗りつぶしの色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ToolStripButtonDropDownOpening(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    Private Sub フォントの色ToolStripSplitButton3_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ToolStripButtonDropDownOpening(Me.ToolStrip2, CType(sender, System.Windows.Forms.ToolStripSplitButton))
    End Sub

    ''' <summary>
    ''' Sets up the ten line-weight buttons. When enabled, the current weight is marked with the
    ''' selected colour and the rest get the control colour. When disabled, all are greyed. The
    ''' disabled image for each button is its enabled image index plus 7.
    ''' </summary>
    Private Sub PanelLineWeightEnabledChange(ByVal blnWk As Boolean)

        Dim SelectedIndex As Integer
        Dim SelectedLineWeightIndex As Integer
        ' A value of -1 means no weight is marked, so the reset loop below gives every button the
        ' control colour.
        SelectedLineWeightIndex = -1

        Dim fi As mCommentInfo.FormatInfoEx
        Dim i As Integer
        Try
            ' fi holds the format attributes read from the current selection. Its LineWeightIndex
            ' is used only when it is neither InValidSetting nor InitSetting.
            Call SetSelectedObjectRectAttri(fi, True)
            If blnWk Then
                If Not fi.LineWeightIndex = InValidSetting And Not fi.LineWeightIndex = InitSetting Then
                    SelectedLineWeightIndex = fi.LineWeightIndex
                    LineWeight(SelectedLineWeightIndex).BackColor = cAlbum2.ToColor(PenSelectedColor)
                End If
                ' Every button except the marked one is reset, so the previous highlight is
                ' cleared.
                For SelectedIndex = 0 To 9
                    If SelectedIndex <> SelectedLineWeightIndex Then
                        LineWeight(SelectedIndex).BackColor = System.Drawing.SystemColors.Control
                    End If
                Next
                ' Enabled image indices: 0 for buttons 0 to 2, 1 for buttons 3 and 4, and i - 3
                ' for buttons 5 to 9, giving 2 to 6.
                For i = 0 To 2
                    lblName(i).Enabled = blnWk
                    LineWeight(i).Enabled = blnWk
                    LineWeight(i).Image = ImageListLineWeight.Images.Item(0)
                Next
                For i = 3 To 4
                    lblName(i).Enabled = blnWk
                    LineWeight(i).Enabled = blnWk
                    LineWeight(i).Image = ImageListLineWeight.Images.Item(1)
                Next
                ' Button 5 uses image 2 and button 9 uses image 6.
                For i = 5 To 9
                    lblName(i).Enabled = blnWk
                    LineWeight(i).Enabled = blnWk
                    LineWeight(i).Image = ImageListLineWeight.Images.Item(i - 3)
                Next
            Else
                ' Disabled image indices are the enabled ones plus 7: 7 for buttons 0 to 2, 8 for
                ' 3 and 4, and i + 4 (9 to 13) for 5 to 9. The list must hold 14 images.
                lblName(0).Enabled = blnWk
                LineWeight(0).BackColor = System.Drawing.SystemColors.Control
                LineWeight(0).Enabled = blnWk
                LineWeight(0).Image = ImageListLineWeight.Images.Item(0 + 7)

                lblName(1).Enabled = blnWk
                LineWeight(1).BackColor = System.Drawing.SystemColors.Control
                LineWeight(1).Enabled = blnWk
                LineWeight(1).Image = ImageListLineWeight.Images.Item(0 + 7)

                lblName(2).Enabled = blnWk
                LineWeight(2).BackColor = System.Drawing.SystemColors.Control
                LineWeight(2).Enabled = blnWk
                LineWeight(2).Image = ImageListLineWeight.Images.Item(0 + 7)

                lblName(3).Enabled = blnWk
                LineWeight(3).BackColor = System.Drawing.SystemColors.Control
                LineWeight(3).Enabled = blnWk
                LineWeight(3).Image = ImageListLineWeight.Images.Item(1 + 7)

                lblName(4).Enabled = blnWk
                LineWeight(4).BackColor = System.Drawing.SystemColors.Control
                LineWeight(4).Enabled = blnWk
                LineWeight(4).Image = ImageListLineWeight.Images.Item(1 + 7)

                ' Button 5 uses image 9 and button 9 uses image 13.
                For i = 5 To 9
                    lblName(i).Enabled = blnWk
                    LineWeight(i).BackColor = System.Drawing.SystemColors.Control
                    LineWeight(i).Enabled = blnWk
                    LineWeight(i).Image = ImageListLineWeight.Images.Item(i + 4)
                Next
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the five pen-style buttons in the same way. Button i uses image i when enabled and
    ''' image i + 5 when disabled, so the list needs 10 images.
    ''' </summary>
    Private Sub PanelPenStyleEnabledChange(ByVal blnWk As Boolean)

        Dim SelectedIndex As Integer
        Dim SelectedPenStyleIndex As Integer = -1
        Dim i As Integer
        Dim fi As mCommentInfo.FormatInfoEx

        Try
            Call SetSelectedObjectRectAttri(fi, True)
            If blnWk Then
                If Not fi.PenStyle = InValidSetting And Not fi.PenStyle = InitSetting Then
                    ' The stored pen style is a style value, not a button position.
                    ' GetPenStyleIndex maps it to the button index that is marked.
                    SelectedPenStyleIndex = mObjectCommon.GetPenStyleIndex(fi.PenStyle)
                    PenStyle(SelectedPenStyleIndex).BackColor = cAlbum2.ToColor(PenSelectedColor)
                End If

                For SelectedIndex = 0 To 4
                    If SelectedIndex <> SelectedPenStyleIndex Then
                        PenStyle(SelectedIndex).BackColor = System.Drawing.SystemColors.Control
                    End If
                    PenStyle(SelectedIndex).Enabled = blnWk
                    ' Each image is set again on every call, so the buttons move back from the
                    ' disabled images 5 to 9 to the enabled images 0 to 4.
                    PenStyle(SelectedIndex).Image = ImageListPenStyle.Images.Item(SelectedIndex)
                Next
            Else
                For i = 0 To 4
                    PenStyle(i).BackColor = System.Drawing.SystemColors.Control
                    PenStyle(i).Enabled = blnWk
                    PenStyle(i).Image = ImageListPenStyle.Images.Item(i + 5)
                Next
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the pole-width buttons, whose count is taken from the PoleWidth array rather than
    ''' fixed. Any exception in the Try ends the setup and is swallowed, leaving later buttons as
    ''' they were.
    ''' </summary>
    Private Sub PanelPoleWidthEnabledChange(ByVal blnWk As Boolean)
        Dim SelectedIndex As Integer
        Dim SelectedPoleWidthIndex As Integer
        SelectedPoleWidthIndex = -1


        Dim Ws As Single
        Dim fi As mCommentInfo.FormatInfoEx
        Dim i As Integer
        Try
            Call SetSelectedObjectRectAttri(fi, True)

            If blnWk Then
                ' The values -1000 and 1000 are skipped and no width is marked for them.
                If Not fi.PoleWidth = -1000.0F And Not fi.PoleWidth = 1000.0F Then
                    Ws = fi.PoleWidth
                    ' Only exact widths 0.5, 1, 1.5, 2, 2.5, 3 and 5 map to button indices 0 to 6.
                    ' Any other width leaves the index at -1.
                    Select Case Ws
                        Case 0.5
                            SelectedPoleWidthIndex = 0
                        Case 1.0
                            SelectedPoleWidthIndex = 1
                        Case 1.5
                            SelectedPoleWidthIndex = 2
                        Case 2.0
                            SelectedPoleWidthIndex = 3
                        Case 2.5
                            SelectedPoleWidthIndex = 4
                        Case 3.0
                            SelectedPoleWidthIndex = 5
                        Case 5.0
                            SelectedPoleWidthIndex = 6
                    End Select
                    ' The marked button gets the selected colour before the loop, which skips it,
                    ' so the highlight is not overwritten.
                    PoleWidth(SelectedPoleWidthIndex).BackColor = cAlbum2.ToColor(PenSelectedColor)

                End If
                ' With n buttons the upper bound is n - 1. Enabled button i uses image i.
                For SelectedIndex = 0 To cDrawPicture.GetUbound(Me.PoleWidth, 0)
                    If SelectedIndex <> SelectedPoleWidthIndex Then
                        PoleWidth(SelectedIndex).BackColor = System.Drawing.SystemColors.Control
                    End If
                    lblPoleWidthName(SelectedIndex).Enabled = blnWk
                    PoleWidth(SelectedIndex).Enabled = blnWk
                    PoleWidth(SelectedIndex).Image = ImageListPoleWidth.Images.Item(SelectedIndex)
                Next
            Else
                For i = 0 To cDrawPicture.GetUbound(Me.PoleWidth, 0)
                    lblPoleWidthName(i).Enabled = blnWk
                    PoleWidth(i).BackColor = System.Drawing.SystemColors.Control
                    PoleWidth(i).Enabled = blnWk
                    ' Disabled images follow the enabled ones. With 7 buttons the upper bound is
                    ' 6, so button 0 uses image 7 and button 6 uses image 13.
                    PoleWidth(i).Image = ImageListPoleWidth.Images.Item(i + cDrawPicture.GetUbound(Me.PoleWidth, 0) + 1)
                Next
            End If
        Catch
        End Try
    End Sub

End Class
End Namespace
