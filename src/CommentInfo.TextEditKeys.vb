' Handles mouse, context-menu and keyboard input on the CommentInfo form, covering its title and
' comment rich text boxes and the picture view. A mouse-down on either box does three things: it
' records which box was hit in FlagCTSelected and m_PHFTCSelect, saves that box's selection in
' emSelectedStart and emSelectedEnd, and on a right click builds the shared text-edit context
' menu. The menu handlers run later and read those shared fields to pick the target box and
' restore its selection. Handlers that change text also set m_FlagKeyDown around the change and
' then queue an undo entry. The form's KeyDown handler sends Delete, Enter, F4 and Escape to
' whichever drawing, trimming, measuring or slideshow mode is active.
#Region "Option 宣言"

Option Explicit On
#End Region

Imports System.Windows.Forms
Imports System.Drawing
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.cUndoReDo
Imports FreePhotomasterPro.NET.cThumbnail
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAlbum2
Imports FreePhotomasterPro.NET.mClipBoard
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.mYokoTextBoxObject
Imports FreePhotomasterPro.NET.mPolygonObject
Imports FreePhotomasterPro.NET.mPoleObject
Imports FreePhotomasterPro.NET.mLeadObject
Imports FreePhotomasterPro.NET.cAPIFunctions

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs before any title menu item, because the menu handlers rely on the box choice and
    ''' selection saved here; exceptions, including a bad cast or menu index, are swallowed by the
    ''' empty Catch.
    ''' </summary>
    Private Sub TextTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextTitle.MouseDown
        Dim button As MouseButtons = e.Button
        Dim KeyCode As Keys = Control.ModifierKeys

        Try
            ' SetSelectionLength casts sender to RichTextBoxEx, so a sender of another type throws
            ' into the Catch and skips everything below.
            SetSelectionLength(sender)

            'パネルのカラーパレットの表示
            PanelPenBrushVisibleFalse()
            'パネルのフォントカラーパレットの表示
            PanelFontColorVisibleFalse()
            ResetObjectDrawMode(False)

            'タイトルを押していたかを表す
            FlagCTSelected = TextBoxType.TitleType
            '状況変数にタイトルを選択を保存
            m_PHFTCSelect = EnumPHFTC.mm_ExTitle

            With TextTitle
                ' emSelectedEnd holds the selection length, not an end offset; for a selection
                ' from 3 to 7 it stores 4.
                emSelectedStart = .SelectionStart
                emSelectedEnd = .SelectionLength
            End With

            ' The selection is saved before Focus and the menu setup and written back afterward,
            ' so the menu actions act on the selection the user saw at click time.
            If button = MouseButtons.Right Then
                With TextTitle
                    .Enabled = True
                    .Focus()
                    SetTitleMenuTextEdit()
                    .SelectionStart = emSelectedStart
                    .SelectionLength = emSelectedEnd
                    .Focus()
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the text-edit menu items for the title box, then attaches the menu
    ''' to that box.
    ''' </summary>
    Private Sub SetTitleMenuTextEdit()
        With TextTitle
            mnuBeforeTC.Text = "前タイトルを入力(F3キー)"

            ' The previous-title entry is disabled only when emPicNum is 1 and enabled for any
            ' other value.
            If emPicNum = 1 Then
                mnuBeforeTC.Enabled = False
            Else
                mnuBeforeTC.Enabled = True
            End If
            mnuAllPictureForPresentTitle.Visible = True
            ' Exactly one of the six group entries ends up checked; m_RegWordTabTC must lie in 0
            ' to 5 or the indexer throws.
            For I As Integer = 0 To 5
                mnuGroupe(I).Checked = False
            Next
            mnuGroupe(m_RegWordTabTC).Checked = True

            If .Text = String.Empty Then
                mnuTextDelete.Enabled = False

                mnuAllTextSelect.Enabled = False

                mnuTextCut.Enabled = False
                mnuTextCopy.Enabled = False
            Else
                mnuTextDelete.Enabled = True

                mnuAllTextSelect.Enabled = True

                mnuTextCut.Enabled = True
                mnuTextCopy.Enabled = True
            End If

            If My.Computer.Clipboard.ContainsText = True Then
                mnuTextPaste.Enabled = True
            Else
                mnuTextPaste.Enabled = False
            End If

            ' This block overrides the cut and copy states set above, so cut and copy end up
            ' enabled only when some text is selected, while delete and select-all depend only on
            ' the box being non-empty.
            If .SelectedText = String.Empty Then
                mnuTextCut.Enabled = False
                mnuTextCopy.Enabled = False
                mnuSelReg.Enabled = False
            Else
                mnuTextCut.Enabled = True
                mnuTextCopy.Enabled = True
                mnuSelReg.Enabled = True
            End If

            ' Restricts the registered-word groups and fills the registered-word menu for the
            ' title type before the menu is attached.
            RegWordMenuGroupLimit(Me, TextBoxType.TitleType)
            SetmnuRegWord(Me)
            .ContextMenuStrip = mnuTextEdit
        End With
    End Sub

    ''' <summary>
    ''' On an empty, center-aligned box the selection length is forced to 0; in every other case the
    ''' selection is left as it is.
    ''' </summary>
    Private Sub SetSelectionLength(ByVal sender As Object)
        If CType(sender, RichTextBoxEx).Text = String.Empty Then
            If CType(sender, RichTextBoxEx).SelectionAlignment = HorizontalAlignment.Center Then
                CType(sender, RichTextBoxEx).SelectionLength = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The comment-box counterpart of TextTitle_MouseDown; it also clears the font-setting state
    ''' and can seed an empty comment in step-by-step mode.
    ''' </summary>
    Private Sub TextComment_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextComment.MouseDown
        Dim button As MouseButtons = e.Button
        Dim KeyCode As Keys = Control.ModifierKeys

        Try
            SetSelectionLength(sender)

            'パネルのカラーパレットの表示
            PanelPenBrushVisibleFalse()
            'パネルのフォントカラーパレットの表示
            PanelFontColorVisibleFalse()
            ResetObjectDrawMode(False)

            emCommentInfoFontSetting = CommentInfoFontSetting.MM_None

            ' In step-by-step input an empty comment gets a single line feed, and EM_SETSEL with
            ' start and end both 1 places the caret after it, so typing begins on the second line.
            If m_FlagStepByStepInput = True Then
                If TextComment.Text = String.Empty Then
                    TextComment.Text = String.Empty & vbLf
                    SendMessageInt(TextComment.Handle.ToInt32, cAPIFunctions.EM_SETSEL, 1, 1)
                    TextComment.SelectionLength = 0
                End If
            End If

            TextComment.Refresh()
            'コメントを押していたかを表す
            FlagCTSelected = TextBoxType.CommentType

            'コメントを押していた
            m_PHFTCSelect = EnumPHFTC.mm_ExComment
            With TextComment
                emSelectedStart = .SelectionStart
                emSelectedEnd = .SelectionLength
                ' Same save, focus and restore sequence as the title handler, so the comment menu
                ' acts on the selection that was visible at click time.
                If button = MouseButtons.Right Then
                    With TextComment
                        .Enabled = True
                        .Focus()
                        SetCommentMenuTextEdit()
                        .SelectionStart = emSelectedStart
                        .SelectionLength = emSelectedEnd
                        .Focus()
                    End With
                End If
            End With
            TextComment.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Comment version of the menu setup; it differs only in the label, the hidden all-pictures
    ''' entry and in treating a lone line feed as empty.
    ''' </summary>
    Private Sub SetCommentMenuTextEdit()
        With TextComment
            mnuBeforeTC.Text = "前コメントを入力(F3キー)"
            If emPicNum = 1 Then
                mnuBeforeTC.Enabled = False
            Else
                mnuBeforeTC.Enabled = True
            End If

            ' The all-pictures entry applies only to titles, so it is hidden for comments.
            mnuAllPictureForPresentTitle.Visible = False
            For I As Integer = 0 To 5
                mnuGroupe(I).Checked = False
            Next
            mnuGroupe(m_RegWordTabTC).Checked = True

            ' A comment holding only vbLf counts as empty; this matches the single line feed that
            ' step-by-step mode inserts, so delete, select-all, cut and copy stay disabled in that
            ' state.
            If (.Text = String.Empty) Or (.Text = vbLf) Then
                mnuTextDelete.Enabled = False
                mnuAllTextSelect.Enabled = False

                mnuTextCut.Enabled = False
                mnuTextCopy.Enabled = False
            Else
                mnuTextDelete.Enabled = True
                mnuAllTextSelect.Enabled = True
                mnuTextCut.Enabled = True
                mnuTextCopy.Enabled = True
            End If

            If My.Computer.Clipboard.ContainsText = True Then
                mnuTextPaste.Enabled = True
            Else
                mnuTextPaste.Enabled = False
            End If

            If .SelectedText = String.Empty Then
                mnuTextCut.Enabled = False
                mnuTextCopy.Enabled = False
                mnuSelReg.Enabled = False
            Else
                mnuTextCut.Enabled = True
                mnuTextCopy.Enabled = True
                mnuSelReg.Enabled = True
            End If

            RegWordMenuGroupLimit(Me, TextBoxType.CommentType)
            SetmnuRegWord(Me)
            .ContextMenuStrip = mnuTextEdit
        End With
    End Sub

    ''' <summary>
    ''' Besides selecting all text, it updates the stored selection, because the later delete, cut,
    ''' copy, paste and register handlers restore from those fields rather than from the box.
    ''' </summary>
    Public Sub mnuAllTextSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAllTextSelect.Click
        If FlagCTSelected = TextBoxType.TitleType Then
            With TextTitle
                .SelectionStart = 0
                .SelectionLength = .Text.Length
                emSelectedStart = 0
                emSelectedEnd = .Text.Length
                .Select()
            End With
        ElseIf FlagCTSelected = TextBoxType.CommentType Then
            With TextComment
                .SelectionStart = 0
                .SelectionLength = .Text.Length
                emSelectedStart = 0
                emSelectedEnd = .Text.Length
                .Select()
            End With
        End If
    End Sub

    ''' <summary>
    ''' The dialog does not open while cAlbumLayout reports drawing or pre-print in progress;
    ''' pending messages are processed before the modal dialog is shown.
    ''' </summary>
    Public Sub mnuRegEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRegEdit.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()
        frmRegWord.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Saves the restored selection as a registered word in the first empty slot, searching from 1
    ''' to Nmax of the current group m_RegWordTabTC.
    ''' </summary>
    Public Sub mnuSelReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSelReg.Click
        Dim NumReg As Integer
        If FlagCTSelected = TextBoxType.TitleType Then
            With TextTitle
                .SelectionStart = emSelectedStart
                .SelectionLength = emSelectedEnd
                .Focus()
                ' When no empty slot is found, the loop finishes with NumReg at Nmax + 1; the
                ' warning below appears when NumReg is 11.
                For NumReg = 1 To Nmax
                    If RegWordArray(NumReg, m_RegWordTabTC) = String.Empty Then
                        RegWordArray(NumReg, m_RegWordTabTC) = .SelectedText : Exit For
                    End If
                Next

                If NumReg = 11 Then
                    Application.DoEvents()
                    MessageBox.Show("これ以上登録できません。", "フリー版フォトマスターII Pro",
MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End With
        ElseIf FlagCTSelected = TextBoxType.CommentType Then
            With TextComment
                .SelectionStart = emSelectedStart
                .SelectionLength = emSelectedEnd
                .Focus()
                For NumReg = 1 To Nmax
                    If RegWordArray(NumReg, m_RegWordTabTC) = String.Empty Then
                        RegWordArray(NumReg, m_RegWordTabTC) = .SelectedText : Exit For
                    End If
                Next

                If NumReg = 11 Then
                    Application.DoEvents()
                    MessageBox.Show("これ以上登録できません。", "フリー版フォトマスターII Pro",
MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selection from the recorded box. If the box has no current selection, the one
    ''' saved at mouse-down is restored first, and an undo entry is queued after the change.
    ''' </summary>
    Public Sub mnuTextDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles mnuTextDelete.Click

        m_FlagKeyDown = True
        'KeyDown:=Trueでは文字の削除状態が保存されない
        If FlagCTSelected = TextBoxType.TitleType Then
            ' The undo toolbar state is set before the text changes and ReserveReDoUnDo runs after
            ' it, so this order must be kept for the undo to record the deletion.
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
            With TextTitle
                .Enabled = True
                If .SelectionLength = 0 Then
                    .SelectionStart = emSelectedStart
                    .SelectionLength = emSelectedEnd
                    .Select()
                End If
                .SelectedText = String.Empty
                ' The stored length is cleared after deleting, so a later action does not restore
                ' a range that no longer exists.
                emSelectedEnd = 0
            End With

            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
        ElseIf FlagCTSelected = TextBoxType.CommentType Then
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)

            With TextComment
                .Enabled = True
                If .SelectionLength = 0 Then
                    .SelectionStart = emSelectedStart
                    .SelectionLength = emSelectedEnd
                    .Select()
                End If
                .SelectedText = String.Empty
                emSelectedEnd = 0
            End With

            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")
        End If
        m_FlagKeyDown = False
    End Sub

    ''' <summary>
    ''' Does nothing unless FlagTCGetFocus is set; otherwise it restores the saved selection, cuts
    ''' it to the clipboard, re-enables the formatting buttons and queues an undo entry for the
    ''' edited box.
    ''' </summary>
    Public Sub mnuTextCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextCut.Click
        If Not FlagTCGetFocus Then Exit Sub
        m_FlagKeyDown = True
        'KeyDown:=Trueでは文字の削除状態が保存されない
        If FlagCTSelected = TextBoxType.TitleType Then
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
            RichTextBoxReSelect(TextTitle, emSelectedStart, emSelectedEnd)
            Call CutClipBoard(TextTitle)
            TitleTextFormatButtonEnabledChange(True)
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
        ElseIf FlagCTSelected = TextBoxType.CommentType Then
            ' Only the comment path records where the cut began, in CommentCopyCutSelectionStart.
            CommentCopyCutSelectionStart = emSelectedStart
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)
            RichTextBoxReSelect(TextComment, emSelectedStart, emSelectedEnd)
            Call CutClipBoard(TextComment)
            CommentTextFormatButtonEnabledChange(True)
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")
        End If
        m_FlagKeyDown = False
        ' The stored length is reset for both boxes once the cut is done.
        emSelectedEnd = 0
    End Sub

    ''' <summary>
    ''' Copy changes no text, so unlike cut and paste it touches neither m_FlagKeyDown nor undo; it
    ''' only restores the saved selection and copies it.
    ''' </summary>
    Public Sub mnuTextCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextCopy.Click
        If Not FlagTCGetFocus Then Exit Sub

        If FlagCTSelected = TextBoxType.TitleType Then '書き込むウィンドウがTextTitleのとき
            RichTextBoxReSelect(TextTitle, Me.emSelectedStart, Me.emSelectedEnd)
            Call CopyClipBoard(Me.TextTitle)
        ElseIf FlagCTSelected = TextBoxType.CommentType Then '書き込むウィンドウがTextCommentのとき
            CommentCopyCutSelectionStart = emSelectedStart
            RichTextBoxReSelect(TextComment, Me.emSelectedStart, Me.emSelectedEnd)
            Call CopyClipBoard(Me.TextComment)
        End If
    End Sub

    ''' <summary>
    ''' Paste replaces the restored selection with the clipboard text, follows the same undo order
    ''' as cut, and clears the stored length afterward.
    ''' </summary>
    Public Sub mnuTextPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextPaste.Click
        If Not FlagTCGetFocus Then Exit Sub
        m_FlagKeyDown = True
        If FlagCTSelected = TextBoxType.TitleType Then '書き込むウィンドウがTextTitleのとき
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExTitle)
            RichTextBoxReSelect(TextTitle, Me.emSelectedStart, Me.emSelectedEnd)
            Call PasteClipBoard(Me.TextTitle)
            TitleTextFormatButtonEnabledChange(True)
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Title, 0, "")
        ElseIf FlagCTSelected = TextBoxType.CommentType Then '書き込むウィンドウがTextCommentのとき
            SetUnDoToolStripButton4Text(EnumPHFTC.mm_ExComment)
            RichTextBoxReSelect(TextComment, Me.emSelectedStart, Me.emSelectedEnd)
            Call PasteClipBoard(Me.TextComment)
            CommentTextFormatButtonEnabledChange(True)
            Call ReserveReDoUnDo(EnumReDoUnDoKind.MM_Comment, 0, "")
        End If
        m_FlagKeyDown = False
        emSelectedEnd = 0
    End Sub

    ''' <summary>
    ''' The four handlers below only forward the menu shortcuts to the picture rotation, flip and
    ''' delete routines.
    ''' </summary>
    Public Sub mnuUDInvertShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles mnuUDInvertShortCut.Click
        UDInvert()
    End Sub

    Public Sub mnuR90RotateShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles mnuR90RotateShortCut.Click
        R90Rotate()
    End Sub

    Public Sub mnu180RotateShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles mnu180RotateShortCut.Click
        LR180Rotate()
    End Sub

    Public Sub mnuRotateAngleInputShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles mnuRotateAngleInputShortCut.Click
        RotateAnyAngle()
    End Sub

    Public Sub mnuPicDeleteShortCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles mnuPicDeleteShortCut.Click
        CommentInfoPictureDelete()
    End Sub

    ''' <summary>
    ''' Switches the text-box state from input to move when exactly one object is selected; CP
    ''' chooses whether the shapes are redrawn afterward.
    ''' </summary>
    Private Sub ChangeTextBoxSelectedModeToMove(Optional ByVal CP As Boolean = True)
        Dim FlagSet As Boolean
        ' An upper bound of -1 means nothing is selected and one above 0 means several are
        ' selected; only a bound of 0, a single object, passes.
        If GetUbound(SelectedObjectClass, 1) = -1 Or _
GetUbound(SelectedObjectClass, 1) > 0 Then
            Exit Sub
        End If

        Dim MPSelect As EnumObjectSelect = CType(SelectedObjectClass(0, 0), EnumObjectSelect)
        ' Text boxes and line balloons switch mode without further checks.
        If MPSelect = EnumObjectSelect.mm_YokoTextBox Or MPSelect = EnumObjectSelect.mm_TateTextBox Or MPSelect = EnumObjectSelect.mm_LineBalloon Then
            If TextBoxSelectedMode = SelectedMode.mm_Input Then
                TextBoxSelectedMode = SelectedMode.mm_Move
                If CP = True Then
                    DrawAutoShape(Nothing)
                End If
            End If
        ElseIf MPSelect = EnumObjectSelect.mm_Brackets Or _
               MPSelect = EnumObjectSelect.mm_CurlyBrace Or _
               MPSelect = EnumObjectSelect.mm_Ellipse Or _
               MPSelect = EnumObjectSelect.mm_Rect Or _
               MPSelect = EnumObjectSelect.mm_LeftBracket Then
            ' For brackets, braces, ellipses and rectangles the mode changes only when the
            ' object's text box is shown; FlagTextBoxShow is read late-bound, so an object without
            ' that member throws at run time.
            Dim TxtObj As Object = GetSelectedObjectClass(GetSelectedIndex(), 0)
            If TxtObj Is Nothing = True Then Exit Sub
            FlagSet = TxtObj.FlagTextBoxShow
            If FlagSet = True Then
                If TextBoxSelectedMode = SelectedMode.mm_Input Then
                    TextBoxSelectedMode = SelectedMode.mm_Move
                    If CP = True Then
                        DrawAutoShape(Nothing)
                    End If
                End If
            End If
            TxtObj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The menu's origin chooses the target: from the picture view, the scroll offsets are passed
    ''' as negative origins with first argument 0; from ExMamezu, argument 1 is passed with no
    ''' offset.
    ''' </summary>
    Public Sub mnuObjectDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuObjectDelete.Click
        If FlagMenuWhereFrom = MenuWhereFrom.mm_FromPicView Then
            Call DeleteSelectedObject(0, -HScrollValue, -VScrollvalue, True)
        ElseIf FlagMenuWhereFrom = MenuWhereFrom.mm_FromExMamezu Then
            Call DeleteSelectedObject(1, 0, 0, True)
        End If
    End Sub

    Private Sub CommentInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Keys = e.KeyCode

        ' This first Escape check runs before the focus guards, so these edge-trim, lead and angle
        ' cancels work even while a text box has focus; the second Escape case further down can
        ' act on the same key press.
        Select Case KeyCode
            Case Keys.Escape
                If emFlagEdgeTrimMode = True Then
                    Call ResetEdgeTrim()
                ElseIf emFlagLeadStringAngleMode = True Then
                    Call ClosefrmLeadStringSetting()
                    Call ResetLeadDraw()
                    PicView.Refresh()
                ElseIf emFlagLeadStringPointMode = True Then
                    Call ResetLeadDraw()
                    PicView.Refresh()
                ElseIf emFlagAngleMode = True Then
                    Call ResetAngleDraw()
                End If
        End Select

        ' Outside a slideshow, keys are left to a focused title, comment or text box, so for
        ' example Delete edits the text instead of deleting picture objects; during a slideshow
        ' these guards are skipped.
        If Not FlagSlideShow Then
            If FlagTGetFocus Then Exit Sub
            If FlagCGetFocus Then Exit Sub
            If FlagTextBoxFocused Then Exit Sub
        End If

        Dim ObjectSelect As EnumObjectSelect
        Dim numPoint As Integer
        Dim FlagSet As Boolean
        Dim grD2 As Graphics

        Dim z As Point = Cursor.Position
        ' The cursor position is converted to PicView client coordinates so a polygon border line
        ' can be redrawn toward the cursor after a point is removed.
        Dim ptm2 As Point = PicView.PointToClient(z)
        Select Case KeyCode
            Case Keys.Delete
                ' In measure mode Delete removes the last point; for example 3 points become 2 and
                ' the array is trimmed to indexes 0 and 1, 1 point empties the array, and 0 points
                ' resets measuring.
                If FlagMeasureDrawMode Then
                    If FlagMeasurePointFCompleted = False Then
                        If MeasurePointNum > 1 Then
                            MeasurePointNum = MeasurePointNum - 1
                            ReDim Preserve MeasurePointF(MeasurePointNum - 1)
                        ElseIf MeasurePointNum = 1 Then
                            MeasurePointNum = 0
                            MeasurePointF = Nothing
                        Else
                            ResetMeasureDraw()
                        End If
                        PicView.Refresh()
                    End If
                ElseIf FlagPoleLinkDrawMode Then
                    If FlagPoleLinkPointFCompleted = False Then
                        If PoleLinkPointNum > 1 Then
                            PoleLinkPointNum = PoleLinkPointNum - 1
                            ReDim Preserve PoleLinkPointF(PoleLinkPointNum - 1)
                        ElseIf PoleLinkPointNum = 1 Then
                            PoleLinkPointNum = 0
                            PoleLinkPointF = Nothing
                        Else
                            ResetPoleLinkDraw()
                        End If
                        PicView.Refresh()
                    End If
                Else
                    If FlagObjectDraw = True Then
                        ' While a polygon is being drawn, the last vertex is removed only when at
                        ' least two exist, so the first vertex is never removed this way.
                        If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                            If NewDrawClass IsNot Nothing Then
                                numPoint = NewDrawClass.NumPoint
                                If numPoint >= 2 Then
                                    m_PolygonIndex = m_PolygonIndex - 1
                                    NewDrawClass.RemoveAtPoint(numPoint - 1)
                                    Call DrawAutoShape(Nothing)
                                    If m_PolygonIndex >= 0 Then
                                        FlagSet = DrawPolygonBorderLine(PicView, Keys.None, _
ptm2.X, ptm2.Y, -HScrollValue, -VScrollvalue)
                                        FlagAddPointToPolygon = FlagSet
                                    End If
                                End If
                            End If
                        End If
                    ElseIf FlagTrimPolygonDraw = True Then
                        If NewDrawClass IsNot Nothing Then
                            numPoint = NewDrawClass.NumPoint
                            If numPoint >= 2 Then
                                m_PolygonIndex = m_PolygonIndex - 1
                                NewDrawClass.RemoveAtPoint(numPoint - 1)
                                ' When drawing a trim polygon, the picture is redrawn first and
                                ' the polyline is then painted onto PicView.Image through a
                                ' Graphics object that is disposed straight after.
                                DrawPicObject(Me.PicView, 0, -HScrollValue, -VScrollvalue, Nothing)
                                grD2 = Graphics.FromImage(PicView.Image)
                                DrawPolyLine(grD2)
                                grD2.Dispose()
                                If m_PolygonIndex >= 0 Then
                                    FlagSet = DrawPolygonBorderLine(PicView, Keys.None, _
ptm2.X, ptm2.Y, -HScrollValue, -VScrollvalue)
                                    FlagAddPointToPolygon = FlagSet
                                End If
                            End If
                        End If
                    ElseIf FlagTrimShown = True Or FlagTrimPolygonShown = True Or FlagTrimLassoShown = True Then
                        Call DeleteSelectedAreaByWhiteColor()
                    Else
                        ' With no object selected, Delete removes the picture on tab index 0 or
                        ' the current CommentInfoDeleteThisMamezu item otherwise; with objects
                        ' selected it deletes them, using the same tab-to-argument mapping as
                        ' mnuObjectDelete_Click.
                        If GetUbound(SelectedObjectClass, 1) = -1 Then
                            If GetSelectedIndex() = 0 Then
                                Call CommentInfoPictureDelete()
                            Else
                                Call CommentInfoDeleteThisMamezu()
                            End If
                        Else
                            If GetSelectedIndex() = 0 Then
                                Call DeleteSelectedObject(0, -HScrollValue, -VScrollvalue, True)
                            Else
                                Call DeleteSelectedObject(1, 0, 0, True)
                            End If
                        End If
                    End If
                End If
            Case Keys.Enter
                If Me.FlagTrimShown = True Then SetTrimPicPasted()
            Case Keys.F4
                If GetSelectedIndex() = 1 Then
                    btnForBeforeMamezu.PerformClick()
                End If
            Case Keys.Escape
                If FlagObjectMove = True Then
                    FlagObjectMove = False
                    PicView.Cursor = Cursors.Default
                    ExMamezu.Cursor = Cursors.Default
                    PicView.Refresh() : ExMamezu.Refresh()
                    Exit Sub
                ElseIf FlagSlideShow = True Then
                    ' Escape during a slideshow flips the timer's Enabled state, pausing a running
                    ' show or resuming a paused one.
                    SlideShowTimer.Enabled = (SlideShowTimer.Enabled = False)
                ElseIf emFlagMeasureSubLineAngleMode Then
                    PicView.Cursor = Cursors.Default
                    ResetSubLineAngle(True)
                    StatusBarPicInfoShow()
                    PicView.Refresh()
                    If m_frmMeasureDrawLoad = True Then
                        frmMeasureDraw.Close()
                        m_frmMeasureDrawLoad = False
                    End If
                Else
                    ' Finishing measuring needs at least two points: with two or more the points
                    ' are marked complete and sorted, with fewer the measurement is discarded.
                    If FlagMeasureDrawMode Then
                        If FlagMeasurePointFCompleted = False Then
                            PicView.Cursor = Cursors.Default
                            If MeasurePointNum >= 2 Then
                                FlagMeasurePointFCompleted = True
                                MeasurePointFSort()
                                PicView.Refresh()
                            ElseIf MeasurePointNum <= 1 Then
                                ResetMeasureDraw()
                                PicView.Refresh()
                            End If
                        End If
                    ElseIf FlagPoleLinkDrawMode Then
                        If FlagPoleLinkPointFCompleted = False Then
                            ' With two or more points the link is marked complete and the settings
                            ' dialog opens modally; the temporary link drawing is reset whatever
                            ' the outcome, and shapes are redrawn only when m_ReturnDialog is OK.
                            If PoleLinkPointNum >= 2 Then
                                FlagPoleLinkPointFCompleted = True
                                PicView.Refresh()
                                TargetPoleClass = EnumTargetPoleClass.MM_NewPoleClass
                                frmPoleLinkSetting.ShowDialog(Me)
                                Application.DoEvents()
                                Call ResetPoleLinkDraw()
                                If m_ReturnDialog = DialogResult.OK Then
                                    Call DrawAutoShape(Nothing)
                                Else
                                    PicView.Refresh()
                                End If
                            ElseIf PoleLinkPointNum <= 1 Then
                                ResetPoleLinkDraw()
                                PicView.Refresh()
                            End If
                        End If
                    Else
                        If FlagObjectDraw = True Then
                            If DrawObjectClass = EnumObjectSelect.mm_Polygon Then
                                PolygonEnd()
                            ElseIf DrawObjectClass = EnumObjectSelect.mm_Pole Then
                                ' Both conditions amount to m_FlagPole2 being False; for example
                                ' (True, False) resets the pole drawing, while (False, True)
                                ' leaves it in place.
                                If (m_FlagPole1 = False And m_FlagPole2 = False) Or _
                                        (m_FlagPole1 = True And m_FlagPole2 = False) Then
                                    Call ResetPoleDraw()
                                    PicView.Refresh()
                                End If
                            ElseIf DrawObjectClass = EnumObjectSelect.mm_Lead Then
                                ' A lead is discarded unless all three of its flags are set.
                                If m_FlagLead1 = False Or m_FlagLead2 = False Or m_FlagLead3 = False Then
                                    Call ResetLeadDraw()
                                    PicView.Refresh()
                                End If
                            ElseIf DrawObjectClass = EnumObjectSelect.mm_AddLine Then
                                DrawObjectClass = EnumObjectSelect.mm_NonObject
                                FlagObjectDraw = False
                                ShowStatusAddLineMsg()
                            End If
                        ElseIf FlagTrimPolygonDraw Then
                            TrimPolygonEnd()
                        ElseIf FlagTrimPolygonShown Then
                            ' In a shown trim polygon, Escape first steps back from single-point
                            ' editing to moving all points; a second Escape empties the polygon.
                            If m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveOnePoint Then
                                m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
                                PicView.Refresh()
                                TrimPolygonDrawSelectedLine(m_TrimPolygon)
                            Else
                                SetTrimPolygonEmpty()
                            End If
                        ElseIf FlagTrimLassoDraw = True Then
                            TrimLassoEnd()
                        ElseIf FlagTrimLassoShown = True Then
                            SetTrimLassoEmpty()
                        ElseIf FlagTrimDrawStart = True Or Me.FlagTrimShown = True Then
                            DeleteTrimPicPasted()
                            SetTrimRectEmpty()
                        ElseIf emFlagEdgeTrimMode = True Then
                            ResetEdgeTrim()
                        End If
                        ' The status bar is refreshed after any branch of this non-measure,
                        ' non-pole-link chain, including when no branch matched.
                        StatusBarPicInfoShow()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Fills the current selected area with solid white and no border, with the other option fields
    ''' left at their default values, by passing the options to DrawFillBorder.
    ''' </summary>
    Private Sub DeleteSelectedAreaByWhiteColor()
        Dim fIllSt As cPublicVar.FillBorderOption
        fIllSt.FlagDrawBorder = False
        fIllSt.FlagFill = True
        fIllSt.FillStyle = cPublicVar.EnumFillStyle.MM_SOLID
        fIllSt.FillColor = cAlbum2.FromColor(Color.White)
        Call DrawFillBorder(fIllSt)
    End Sub

End Class
End Namespace
