' Defines the private enums and structures this part of the drawing form uses, plus its form
' events, context-menu handlers and ToolStrip2 handlers. Menu commands read FlagMenuWhereFrom to
' decide whether they act on the selected shapes through CommentInfo or on the inline YokoText
' edit box. Handlers share the selection table SelectedObjectClass, where row 0 holds each
' selected object's kind and row 1 its number, and most of them finish by calling DrawAutoShape to
' repaint. Resize redraws only after Shown has set FlagFormShown, so the form's first drawing
' happens once it is actually visible.
Imports FreePhotomasterPro.NET.mPublicFunctions
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.mObjectCommon
Imports FreePhotomasterPro.NET.CommentInfo
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.mYokoTextBoxObject
Imports FreePhotomasterPro.NET.mFontName
Imports FreePhotomasterPro.NET.mMeasureObject
Imports FreePhotomasterPro.NET.mYokoTextBoxDraw
Imports FreePhotomasterPro.NET.cPublicVar

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form


#Region "Where From"
    ''' <summary>
    ''' Tells the shared context menu which surface opened it. The cut, copy and paste handlers
    ''' below act only for mm_FromPicView and mm_FromYokoText; for mm_FromExMamezu they do nothing.
    ''' </summary>
    Private Enum MenuWhereFrom

        mm_FromPicView = 0

        mm_FromYokoText = 1
        mm_FromExMamezu = 2
    End Enum
#End Region

    ''' <summary>
    ''' MM_None is -1, so it lies outside the 0-based range of the real font settings.
    ''' </summary>
    Private Enum CommentInfoFontSetting
        MM_None = -1
        mm_FontColor = 0
        MM_FontBold = 1
        MM_FontULine = 2
    End Enum

    Private Enum EnumBrushSelect
        mm_BrushColor = 0
        mm_LineColor = 1
        mm_FontColor = 2
    End Enum
    Private Enum EnumFontSizeChange
        MM_Smaller = 0
        MM_Larger = 1
    End Enum

    ''' <summary>
    ''' Colours, font name and line weight are held as indices into lookup arrays, not as values;
    ''' font size is in points.
    ''' </summary>
    Private Structure FormatInfo
        Public RectAlignH As nAlignH    '//横方向配置
        Public RectAlignV As nAlignV    '// 縦方向配置
        Public RectULine As Boolean
        Public RectFontBold As Boolean
        Public RectFontName As Integer      '// index of FontName
        Public RectFontSize As Integer      '//points
        Public BackColorIndex As Integer  'index of Array
        Public LineColorIndex As Integer  'index of Array
        Public RectFontColorIndex As Integer    'index
        Public LineWeightIndex As Integer         '//線幅
        Public PenStyle As cPenStyle     '//ペンのスタイル（直線、縦線、横線　をEnumPenStyleで）
        Public PoleBackColorIndex As Integer
        Public PoleForeColorIndex As Integer
        Public PoleWidth As Single
        Public PoleInterval As Single
    End Structure

    ''' <summary>
    ''' Same layout as FormatInfo, except that underline, bold and font name are kept as Integer
    ''' indices rather than Booleans and a name.
    ''' </summary>
    Private Structure FormatInfoEx
        Public RectAlignH As nAlignH    '//横方向配置
        Public RectAlignV As nAlignV    '// 縦方向配置
        Public RectULineIndex As Integer
        Public RectFontBoldIndex As Integer
        Public RectFontNameIndex As Integer      '// index of FontName
        Public RectFontSize As Integer      '//points
        Public BackColorIndex As Integer  'index of Array
        Public LineColorIndex As Integer  'index of Array
        Public RectFontColorIndex As Integer    'index
        Public LineWeightIndex As Integer         '//線幅
        Public PenStyle As cPenStyle     '//ペンのスタイル（直線、縦線、横線　をEnumPenStyleで）
        Public PoleBackColorIndex As Integer
        Public PoleForeColorIndex As Integer
        Public PoleWidth As Single
        Public PoleInterval As Single
    End Structure

    Private Enum EnumMeasureTool
        MM_None = 0
        MM_Pole = 1
        MM_PoleLink = 2
        MM_Measure = 3
        MM_Lead = 4
        MM_LeadString = 5
    End Enum

    '半透明イメージと，それ以外のアイコン
    Private Structure IconInfo
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

#Region "Form Event"

    ''' <summary>
    ''' Applies the chosen font-name index to every selected object that shows text, handling each
    ''' kind differently; for arrows tied to a measurement it also updates the owning cMeasure, at
    ''' most once per measurement.
    ''' </summary>
    Private Sub ComboFontName2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboFontName2.SelectedIndexChanged

        Dim i, j, PageNum As Integer
        Dim FlagMeasureSelected() As Boolean
        Dim MeasureObjClass As cMeasure
        Dim EnumSelect As EnumObjectSelect
        Dim obj As Object

        PageNum = GetPicPageNum(CommentInfo.emPicNum)

        i = GetSelectedIndex()

        ' One flag per measurement number, indexed directly by MeasureObjNum. For example,
        ' MeasureNum = 2 gives flags 0..2, so a measurement whose several arrows are all selected
        ' is updated only on the first of them.
        FlagMeasureSelected = Nothing
        If MeasureNum(GetSelectedIndex()) >= 0 Then
            ReDim FlagMeasureSelected(MeasureNum(GetSelectedIndex()))
        End If

        For j = 0 To GetUbound(FlagMeasureSelected, 0)
            FlagMeasureSelected(j) = False
        Next


        ' While FlagCombo is True the handler returns before it hides any panel or changes any
        ' object.
        If FlagCombo = True Then
            Exit Sub
        End If

        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()

        If FlagCombo = True Then
            Exit Sub
        End If

        ' Row 0 of SelectedObjectClass gives the kind; the object itself comes back as Object, so
        ' its members are resolved late-bound.
        For j = 0 To GetUbound(SelectedObjectClass, 1)
            EnumSelect = SelectedObjectClass(0, j)
            obj = GetSelectedObjectClass(i, j)

            '//テキストボックス
            If _
             EnumSelect = EnumObjectSelect.mm_YokoTextBox Or _
             EnumSelect = EnumObjectSelect.mm_TateTextBox Or _
             EnumSelect = EnumObjectSelect.mm_LineBalloon Then

                obj.RectFontName = ComboFontName2.SelectedIndex

                ' In Move mode the whole picture is redrawn. In Input mode only the live YokoText
                ' font is swapped, keeping its size and style, and the text is re-aligned
                ' vertically, so the edit in progress is not disturbed.
                If TextBoxSelectedMode = SelectedMode.mm_Move Then
                    Call DrawAutoShape(Nothing)
                ElseIf TextBoxSelectedMode = SelectedMode.mm_Input Then
                    YokoText.Font = New Font(GetFontNameArray(ComboFontName2.SelectedIndex), YokoText.Font.Size, YokoText.Font.Style)
                    YokoTextBoxVerticalAlignment(obj.strText, YokoText, obj.RectAlignV)
                End If
                '//引出線
            ElseIf _
             EnumSelect = EnumObjectSelect.mm_Lead Then

                obj.RectFontName = ComboFontName2.SelectedIndex
                Call DrawAutoShape(Nothing)

            ElseIf EnumSelect = EnumObjectSelect.mm_Arrow Then
                '//計測値の場合
                If obj.FlagMeasured Then

                    ' The measurement is looked up by its number as a string key. If it is
                    ' missing, the jump to NextNum skips the group update, but the arrow still
                    ' gets the new font.
                    MeasureObjClass = colMeasure(GetSelectedIndex())(obj.MeasureObjNum.ToString)
                    If MeasureObjClass Is Nothing Then
                        GoTo NextNum
                    End If

                    If FlagMeasureSelected(obj.MeasureObjNum) = False Then
                        ' The whole measurement takes the font only when all of its members are
                        ' grouped; otherwise only this arrow changes.
                        If IsAllMeasureMemberGrouped(GetSelectedIndex(), MeasureObjClass) Then
                            MeasureObjClass.RectFontName = ComboFontName2.SelectedIndex

                            FlagMeasureSelected(obj.MeasureObjNum) = True
                        End If
                    End If
                    MeasureObjClass = Nothing
NextNum:
                    obj.RectFontName = ComboFontName2.SelectedIndex
                    Call DrawAutoShape(Nothing)
                End If


                '//四角または楕円など
                '//テキストの配置を反映させるため
            ElseIf _
                EnumSelect = EnumObjectSelect.mm_Rect Or _
                EnumSelect = EnumObjectSelect.mm_Ellipse Or _
                EnumSelect = EnumObjectSelect.mm_Brackets Or _
                EnumSelect = EnumObjectSelect.mm_CurlyBrace Or _
                EnumSelect = EnumObjectSelect.mm_LeftBracket Then

                ' Shapes whose text box is hidden keep their old font index.
                If obj.FlagTextBoxShow Then
                    obj.RectFontName = ComboFontName2.SelectedIndex
                    '//現在選択されているのが文字入力ならば，
                    '//選択文字の背景を消去せずに書き込む
                    If TextBoxSelectedMode = SelectedMode.mm_Move Then
                        Call DrawAutoShape(Nothing)
                    ElseIf TextBoxSelectedMode = SelectedMode.mm_Input Then
                        YokoText.Font = New Font(GetFontNameArray(ComboFontName2.SelectedIndex), YokoText.Font.Size, YokoText.Font.Style)
                        YokoTextBoxVerticalAlignment(obj.strText, YokoText, obj.RectAlignV)
                    End If
                End If
            End If
            obj = Nothing
        Next

        Me.btnOK.Select()

    End Sub

    Private Sub frmBKBoardAutoShapeDraw_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        Call PanelPenBrushVisibleFalse()
        Call PanelFontColorVisibleFalse()

    End Sub

    ''' <summary>
    ''' Re-lays out PicView and redraws on each resize. It skips work before the first Shown and
    ''' while minimized, when the client area has no usable size.
    ''' </summary>
    Private Sub frmBKBoardAutoShapeDraw_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If FlagFormShown = False Then
            Exit Sub
        End If

        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        Call PicViewArrange(InValidSizeF, False)
        Call DrawAutoShape(Nothing)


    End Sub

    ''' <summary>
    ''' ResizeEnd fires once the user finishes the move or resize, so the stored bounds are the
    ''' final ones rather than every intermediate size.
    ''' </summary>
    Private Sub frmBKBoardAutoShapeDraw_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

        m_frmBKBoardAutoShapeWidth = Me.Width
        m_frmBKBoardAutoShapeHeight = Me.Height
        m_frmBKBoardAutoShapeLeft = Me.Left
        m_frmBKBoardAutoShapeTop = Me.Top

    End Sub

    ''' <summary>
    ''' Refresh paints the controls first. Setting FlagFormShown before drawing enables the redraws
    ''' in the Resize handler from then on.
    ''' </summary>
    Private Sub frmBKBoardAutoShapeDraw_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Me.Refresh()

        FlagFormShown = True

        Call DrawAutoShape(Nothing)


    End Sub

#End Region

#Region "Menu"

    Private Sub mnuObjectCut_Click(sender As Object, e As EventArgs) Handles mnuObjectCut.Click

        ' DoEvents processes pending messages, such as the menu closing, before the cut runs.
        Application.DoEvents()

        If FlagMenuWhereFrom = MenuWhereFrom.mm_FromPicView Then
            CommentInfo.ObjectCut(PicView, GetSelectedIndex(), 0.0F, 0.0F)
        ElseIf FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText Then
            Call YokoTextCut()
        End If

    End Sub

    Private Sub mnuObjectCopy_Click(sender As Object, e As EventArgs) Handles mnuObjectCopy.Click

        Application.DoEvents()

        If FlagMenuWhereFrom = MenuWhereFrom.mm_FromPicView Then
            CommentInfo.ObjectCopy()
        ElseIf FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText Then
            Call YokoTextCopy()
        End If

    End Sub

    Private Sub mnuMeasureCopy_Click(sender As Object, e As EventArgs) Handles mnuMeasureCopy.Click

    End Sub

    Private Sub mnuObjectPaste_Click(sender As Object, e As EventArgs) Handles mnuObjectPaste.Click

        Application.DoEvents()

        If FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText Then
            Call YokoTextPaste()
        End If

    End Sub

    ''' <summary>
    ''' Toggles polygon editing between moving all points and moving one vertex, then redraws so the
    ''' handles match the new mode.
    ''' </summary>
    Private Sub mnuVertex_Click(sender As Object, e As EventArgs) Handles mnuVertex.Click

        Application.DoEvents()

        If mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint Then
            mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveOnePoint
        Else
            mPolygonObject.m_PolygonMove = mPolygonObject.EnumPolygonMoveMode.mm_MoveAllPoint
        End If

        Call DrawAutoShape(Nothing)

    End Sub

    ''' <summary>
    ''' Copies only a non-empty selection. Any clipboard exception is swallowed, so the copy simply
    ''' does not happen.
    ''' </summary>
    Private Sub YokoTextCopy()

        With YokoText
            .Focus()
            If .SelectedText <> "" Then
                Try
                    My.Computer.Clipboard.Clear()
                    My.Computer.Clipboard.SetText(.SelectedText)
                Catch ex As Exception
                End Try
            End If
        End With

    End Sub

    ''' <summary>
    ''' If the clipboard write fails, the method returns before clearing the selection, so the text
    ''' is not removed without a copy.
    ''' </summary>
    Private Sub YokoTextCut()

        With YokoText
            .Focus()
            If .SelectedText <> "" Then
                Try
                    My.Computer.Clipboard.Clear()
                    My.Computer.Clipboard.SetText(.SelectedText)
                Catch ex As Exception
                    Exit Sub
                End Try
                .SelectedText = String.Empty
                ' The stored selection end is reset after the selected text is deleted.
                emSelectedEnd = 0
            End If
        End With

    End Sub

    ''' <summary>
    ''' The box is enabled before the clipboard text replaces the current selection, or is inserted
    ''' at the caret.
    ''' </summary>
    Private Sub YokoTextPaste()

        With YokoText
            .Focus()
            .Enabled = True
            .SelectedText = My.Computer.Clipboard.GetText()
        End With
        emSelectedEnd = 0

    End Sub

    Private Sub mnuObjectDelete_Click(sender As Object, e As EventArgs) Handles mnuObjectDelete.Click

        CommentInfo.DeleteSelectedObject(GetSelectedIndex(), 0.0F, 0.0F, True)

    End Sub

    ''' <summary>
    ''' The action is chosen by the menu item's current caption. Adding text works on the first
    ''' selected object only, and the selection is then reduced to that single object.
    ''' </summary>
    Private Sub mnuAddTextBox_Click(sender As Object, e As EventArgs) Handles mnuAddTextBox.Click

        Dim i As Integer = GetSelectedIndex()

        If mnuAddTextBox.Text = "テキストの追加" Then
            Dim ObjNum As Integer
            Dim obj As Object
            ' Kind, number and object are captured before EraseSelectedObjectClass, which clears
            ' the selection they come from.
            Dim EnumSelect As EnumObjectSelect = SelectedObjectClass(0, 0)

            ObjNum = SelectedObjectClass(1, 0)
            obj = GetSelectedObjectClass(i, 0)

            CommentInfo.EraseSelectedObjectClass()
            Call DrawAutoShape(Nothing)

            ReDim SelectedObjectClass(1, 0)
            SelectedObjectClass(0, 0) = EnumSelect
            SelectedObjectClass(1, 0) = ObjNum

            Call ToolBarFormatButtonsEnabledChange()

            obj.FlagTextBoxShow = True
            TextBoxSelectedMode = SelectedMode.mm_Input

            ' Ellipses need their text rectangle computed from the ellipse before the redraw with
            ' a text box.
            If EnumSelect = EnumObjectSelect.mm_Ellipse Then
                mEllipseObject.GetTextBoxRectFromEllipse(CType(obj, cEllipse))
            End If

            Call ReDrawObjectWithTextBox(False)
            obj = Nothing

        ElseIf mnuAddTextBox.Text = "テキストの編集" Then
            TextBoxSelectedMode = SelectedMode.mm_Input
            Call DrawAutoShape(Nothing)

        ElseIf mnuAddTextBox.Text = "テキスト編集の終了" Then
            TextBoxSelectedMode = SelectedMode.mm_Move
            Call DrawAutoShape(Nothing)
        End If

    End Sub

    Private Sub mnuAutoShapeGrouping_Click(sender As Object, e As EventArgs) Handles mnuAutoShapeGrouping.Click

        Call Grouping()

    End Sub

    Private Sub mnuAutoShapeUnGrouping_Click(sender As Object, e As EventArgs) Handles mnuAutoShapeUnGrouping.Click

        Call UnGrouping()

    End Sub

    Private Sub mnuAutoShapeReGrouping_Click(sender As Object, e As EventArgs) Handles mnuAutoShapeReGrouping.Click

        Call ReGrouping()

    End Sub

    Private Sub mnuMoveToTopMostZorder_Click(sender As Object, e As EventArgs) Handles mnuMoveToTopMostZorder.Click

        Call CommentInfo.MoveToMostTop()

    End Sub

    Private Sub mnuMoveToBottomMostZorder_Click(sender As Object, e As EventArgs) Handles mnuMoveToBottomMostZorder.Click

        Call CommentInfo.MoveToMostBottom()

    End Sub

    Private Sub mnuMoveToTopZorder_Click(sender As Object, e As EventArgs) Handles mnuMoveToTopZorder.Click

        Call CommentInfo.MoveToTop()

    End Sub

    Private Sub mnuMoveToBottomZorder_Click(sender As Object, e As EventArgs) Handles mnuMoveToBottomZorder.Click

        Call CommentInfo.MoveToBottom()

    End Sub

    Private Sub mnuObjectFormat_Click(sender As Object, e As EventArgs) Handles mnuObjectFormat.Click

        Call ObjectFormatSetting()

    End Sub

    ''' <summary>
    ''' After regrouping, finds the first selected arrow that is both grouped and measured, makes
    ''' its cMeasure the selected measurement, flags it and opens the measurement editor; without
    ''' such an arrow nothing opens.
    ''' </summary>
    Private Sub mnuMeasureRegrouping_Click(sender As Object, e As EventArgs) Handles mnuMeasureRegrouping.Click

        Call ReGrouping()

        Dim LineObj As cLine = Nothing
        Dim FlagFound As Boolean = False
        Dim EnumSelect As EnumObjectSelect
        Dim j As Integer
        Dim MeasureObjClass As cMeasure
        Dim MeasureObjNum As Integer

        For j = 0 To GetUbound(SelectedObjectClass, 1)
            EnumSelect = SelectedObjectClass(0, j)
            If EnumSelect = EnumObjectSelect.mm_Arrow Then
                LineObj = GetSelectedObjectClass(GetSelectedIndex(), j)
                If LineObj IsNot Nothing AndAlso (LineObj.FlagGrouped And LineObj.FlagMeasured) Then
                    MeasureObjNum = LineObj.MeasureObjNum
                    MeasureObjClass = colMeasure(GetSelectedIndex())(MeasureObjNum.ToString)
                    If MeasureObjClass Is Nothing Then
                        Continue For
                    End If

                    SelectedMeasureClass = Nothing
                    SelectedMeasureClass = MeasureObjClass

                    ' An empty flag array is first sized to the page's MeasureNum.
                    If GetUbound(m_FlagMeasureSelected, 0) = -1 Then
                        ReDim m_FlagMeasureSelected(MeasureNum(GetSelectedIndex()))
                    End If
                    ' Flags here are 0-based by MeasureObjNum - 1. For example, MeasureObjNum 3
                    ' uses index 2; if the array ends at 1, ReDim Preserve grows it to 2 and keeps
                    ' the existing flags.
                    If MeasureObjNum - 1 > GetUbound(m_FlagMeasureSelected, 0) Then
                        ReDim Preserve m_FlagMeasureSelected(MeasureObjNum - 1)
                    End If
                    m_FlagMeasureSelected(MeasureObjNum - 1) = True

                    TargetMeasureClass = EnumTargetMeasureClass.MM_SelectedMeasureClass

                    LineObj = Nothing
                    FlagFound = True
                    Exit For
                End If
                LineObj = Nothing
            End If
        Next

        If FlagFound = False Then
            Exit Sub
        End If

        Call ShowMeasureDraw()

    End Sub

    Private Sub mnuPicturePaste_Click(sender As Object, e As EventArgs) Handles mnuPicturePaste.Click

        Application.DoEvents()
        ' Runs the picture-paste button's own click handler, so both routes share one code path.
        btnPicPaste.PerformClick()

    End Sub

    Private Sub mnuPicObjectPaste_Click(sender As Object, e As EventArgs) Handles mnuPicObjectPaste.Click

        Application.DoEvents()

        ' After pasting, the grouping button and the format buttons are refreshed, because both
        ' depend on the new selection.
        CommentInfo.ObjectPaste(PicView, GetSelectedIndex(), PageScale, 0.0F, 0.0F, False)

        Call SetGroupingButton()
        Call ToolBarFormatButtonsEnabledChange()

    End Sub

#End Region

#Region "ToolStrip2"

    ''' <summary>
    ''' The z-order and grouping buttons pass the strip and the button to a shared handler. The last
    ''' two buttons pass only their caption text, so that handler's behaviour depends on those
    ''' captions.
    ''' </summary>
    Private Sub 前面に移動ToolStripButton2_Click(sender As Object, e As EventArgs) Handles 前面に移動ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, CType(sender, ToolStripButton))

    End Sub

    Private Sub 背面に移動ToolStripButton2_Click(sender As Object, e As EventArgs) Handles 背面に移動ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, CType(sender, ToolStripButton))

    End Sub

    Private Sub グループ化ToolStripButton2_Click(sender As Object, e As EventArgs) Handles グループ化ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, CType(sender, ToolStripButton))

    End Sub

    Private Sub グループ解除ToolStripButton2_Click(sender As Object, e As EventArgs) Handles グループ解除ToolStripButton2.Click

        Call ToolStripCommonButtonClick(ToolStrip2, CType(sender, ToolStripButton))

    End Sub

    Private Sub オブジェクトを選択ToolStripButton2_Click(sender As Object, e As EventArgs) Handles オブジェクトを選択ToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

    Private Sub 画像白色変換ToolStripButton2_Click(sender As Object, e As EventArgs) Handles 画像白色変換ToolStripButton2.Click

        Call ToolStrip2ButtonClick(CType(sender, ToolStripButton).Text)

    End Sub

#End Region

    ''' <summary>
    ''' Draws two grey separator lines, inset 5 pixels from each side: one 5 pixels below ToolStrip2
    ''' and one 5 pixels above btnOK.
    ''' </summary>
    Private Sub frmBKBoardAutoShapeDraw_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        Dim LinePen As New Pen(cAlbum2.ToColor(RGB(195, 195, 195)))

        e.Graphics.DrawLine(LinePen, Me.ClientRectangle.Left + 5, ToolStrip2.Top + ToolStrip2.Height + 5, Me.ClientRectangle.Width - 5, ToolStrip2.Top + ToolStrip2.Height + 5)
        e.Graphics.DrawLine(LinePen, Me.ClientRectangle.Left + 5, btnOK.Top - 5, Me.ClientRectangle.Width - 5, btnOK.Top - 5)

    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click

        ' The abort button only sets the cancel flag; closing the form is not done in this
        ' handler.
        emFlagCancel = True

    End Sub

End Class
End Namespace
