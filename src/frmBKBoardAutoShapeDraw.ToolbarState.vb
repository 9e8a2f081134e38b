' Keeps the form's second toolbar in step with the current selection, tracks the measure-drawing
' state, and steps the font size of selected shapes up or down. ToolBarFormatButtonsEnabledChange
' reads one combined format record for the selection. For each attribute it disables the controls,
' enables them with nothing checked, or shows the actual value. SetMeasureDraw arms measure
' drawing, and ResetMeasureDraw and ResetSubLineAngle clear it again. ReShowfrmMeasureDraw
' branches on the dialog result left in cDrawPicture.m_ReturnDialog. SetBKBoardFontSize walks
' every selected object, scales its font through GetBKBoardFontSize and redraws through
' DrawAutoShape.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form


    '//ダイアゴナルメジャーの幅の変更を行う場合の角度

    Public Sub ToolBarFormatButtonsEnabledChange()
        ' d is passed to SetSelectedObjectFontAttri with True and then read, attribute by
        ' attribute, to set the buttons below.
        Dim d As FormatInfoEx

        SetSelectedObjectFontAttri(d, True)
        ' FlagCombo stays True until the end of this method, spanning the SelectedIndex
        ' assignments below, which raise the combo's selection-change event.
        FlagCombo = True

        ' Each attribute follows a three-way pattern: InitSetting disables the group and unchecks
        ' it, InValidSetting enables the group with nothing checked, and any other value enables
        ' it and checks the one matching button.
        If d.RectAlignH = InitSetting Then
            左寄せToolStripButton2.Enabled = False
            左右中央揃えToolStripButton2.Enabled = False
            右寄せToolStripButton2.Enabled = False
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
        ElseIf d.RectAlignH = InValidSetting Then
            左寄せToolStripButton2.Enabled = True
            左右中央揃えToolStripButton2.Enabled = True
            右寄せToolStripButton2.Enabled = True
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
        Else
            左寄せToolStripButton2.Enabled = True
            左右中央揃えToolStripButton2.Enabled = True
            右寄せToolStripButton2.Enabled = True
            ' A value that matches none of the three cases leaves the buttons' Checked states as
            ' they were.
            Select Case d.RectAlignH
                Case nAlignH.mm_hLeft
                    左寄せToolStripButton2.Checked = True
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = False
                Case nAlignH.mm_Center
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = True
                    右寄せToolStripButton2.Checked = False
                Case nAlignH.mm_hRight
                    左寄せToolStripButton2.Checked = False
                    左右中央揃えToolStripButton2.Checked = False
                    右寄せToolStripButton2.Checked = True
            End Select
        End If

        ' Vertical alignment uses the same three-way pattern as the horizontal group above.
        If d.RectAlignV = InitSetting Then
            上詰めToolStripButton2.Enabled = False
            上下中央揃えToolStripButton2.Enabled = False
            下詰めToolStripButton2.Enabled = False
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        ElseIf d.RectAlignV = InValidSetting Then
            上詰めToolStripButton2.Enabled = True
            上下中央揃えToolStripButton2.Enabled = True
            下詰めToolStripButton2.Enabled = True
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        Else
            上詰めToolStripButton2.Enabled = True
            上下中央揃えToolStripButton2.Enabled = True
            下詰めToolStripButton2.Enabled = True
            Select Case d.RectAlignV
                Case nAlignV.mm_vUp
                    上詰めToolStripButton2.Checked = True
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = False
                Case nAlignV.mm_vCenter
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = True
                    下詰めToolStripButton2.Checked = False
                Case nAlignV.mm_vDown
                    上詰めToolStripButton2.Checked = False
                    上下中央揃えToolStripButton2.Checked = False
                    下詰めToolStripButton2.Checked = True
            End Select
        End If

        ' For underline, any nonzero index counts as on, so only 0 leaves the button unchecked.
        If d.RectULineIndex = InitSetting Then
            下線ToolStripButton2.Enabled = False
            下線ToolStripButton2.Checked = False
        ElseIf d.RectULineIndex = InValidSetting Then
            下線ToolStripButton2.Enabled = True
            下線ToolStripButton2.Checked = False
        Else
            下線ToolStripButton2.Enabled = True
            If d.RectULineIndex <> 0 Then
                下線ToolStripButton2.Checked = True
            Else
                下線ToolStripButton2.Checked = False
            End If
        End If

        ' Bold is handled like underline: any nonzero index checks the button.
        If d.RectFontBoldIndex = InitSetting Then
            文字太さToolStripButton2.Enabled = False
            文字太さToolStripButton2.Checked = False
        ElseIf d.RectFontBoldIndex = InValidSetting Then
            文字太さToolStripButton2.Enabled = True
            文字太さToolStripButton2.Checked = False
        Else
            文字太さToolStripButton2.Enabled = True
            If d.RectFontBoldIndex <> 0 Then
                文字太さToolStripButton2.Checked = True
            Else
                文字太さToolStripButton2.Checked = False
            End If
        End If

        ' InitSetting disables the font combo, both size buttons and the label, while
        ' InValidSetting enables only the combo and clears its selection.
        If d.RectFontNameIndex = InitSetting Then
            ComboFontName2.Enabled = False
            ComboFontName2.SelectedIndex = -1
            文字サイズ縮小ToolStripButton2.Enabled = False
            文字サイズ拡大ToolStripButton2.Enabled = False
            ToolStripLabel1.Enabled = False
        ElseIf d.RectFontNameIndex = InValidSetting Then
            ComboFontName2.Enabled = True
            ComboFontName2.SelectedIndex = -1
            文字サイズ縮小ToolStripButton2.Enabled = False
            文字サイズ拡大ToolStripButton2.Enabled = False
            ToolStripLabel1.Enabled = False
        Else
            ComboFontName2.Enabled = True
            ' The index is assigned directly, so d.RectFontNameIndex must be a valid position in
            ' the combo's item list.
            ComboFontName2.SelectedIndex = d.RectFontNameIndex
            文字サイズ縮小ToolStripButton2.Enabled = True
            文字サイズ拡大ToolStripButton2.Enabled = True
            ToolStripLabel1.Enabled = True
        End If

        ' This check runs after the attribute checks and overrides them. When exactly one object
        ' is selected (upper bound 0) and it is a mm_YokoTextBox, underline is unchecked and
        ' disabled. The nested If guarantees column 0 exists before the non-short-circuit And
        ' reads SelectedObjectClass(0, 0).
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) >= 0 Then
            If cDrawPicture.GetUbound(SelectedObjectClass, 1) = 0 And SelectedObjectClass(0, 0) = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                下線ToolStripButton2.Checked = False
                下線ToolStripButton2.Enabled = False
            End If
        End If

        FlagCombo = False
    End Sub


    ''' <summary>
    ''' An upper bound of -1 means an empty selection, which disables both Z-order buttons; any
    ''' selected object enables them.
    ''' </summary>
    Private Sub ToolbarZorderButtonEnabledChange()
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then
            前面に移動ToolStripButton2.Enabled = False
            背面に移動ToolStripButton2.Enabled = False
        Else
            前面に移動ToolStripButton2.Enabled = True
            背面に移動ToolStripButton2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Arms measure drawing: MeasurePointNum starts at -1 and both MeasureHeightF coordinates at
    ''' -1, and the point array is cleared before FlagMeasureDrawMode is raised.
    ''' </summary>
    Public Sub SetMeasureDraw()
        MeasurePointNum = -1
        MeasurePointF = Nothing
        MeasureHeightF.X = -1
        MeasureHeightF.Y = -1
        FlagMeasureDrawMode = True
        FlagMeasurePointFCompleted = False
    End Sub


    ''' <summary>
    ''' Leaves measure mode and drops any half-built object in NewDrawClass. The refresh removes
    ''' partial graphics from PicView. MeasurePointNum goes to 0 here, not to the -1 that
    ''' SetMeasureDraw uses.
    ''' </summary>
    Public Sub ResetMeasureDraw()
        FlagMeasureDrawMode = False
        FlagObjectDraw = False
        MeasurePointNum = 0
        MeasurePointF = Nothing
        FlagObjectMoveReady = False
        NewDrawClass = Nothing
        PicView.Refresh()
        StatusStrip1.Items(0).Text = ""
    End Sub

    ''' <summary>
    ''' Clears the sub-line and diagonal angle flags. Passing blnReset = False keeps
    ''' emDiagonalTheta, which ReShowfrmMeasureDraw does on OK for a new measure.
    ''' </summary>
    Public Sub ResetSubLineAngle(Optional ByVal blnReset As Boolean = True)
        m_FlagSubLineAngle1 = False
        m_FlagSubLineAngle2 = False
        emFlagMeasureSubLineAngleMode = False

        m_FlagDiagonalAngle1 = False
        m_FlagDiagonalAngle2 = False
        If blnReset Then
            emDiagonalTheta = InValidSetting
        End If
        StatusStrip1.Items(0).Text = ""
    End Sub

    Private Sub ReShowfrmMeasureDraw()
        Dim FlagSelect As Boolean
        Dim lngReturn As Integer

        ' The dialog opens only when cPublicVar.m_frmMeasureDrawLoad is set. m_ReturnDialog is
        ' read either way, so without the dialog the previous result drives the branches below.
        If cPublicVar.m_frmMeasureDrawLoad Then
            frmMeasureDraw.ShowDialog(Me)
        End If
        ' Cancel discards all measure state, empties the selection and drops the object being
        ' drawn.
        If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
            ResetSubLineAngle()
            ResetMeasureDraw()
            CommentInfo.EraseSelectedObjectClass()
            NewDrawClass = Nothing
        ElseIf cDrawPicture.m_ReturnDialog = DialogResult.OK Or cDrawPicture.m_ReturnDialog = DialogResult.Ignore Then
            ' For a new measure, OK keeps the diagonal angle and Ignore resets it; both then
            ' redraw and show the measure status message.
            If TargetMeasureClass = EnumTargetMeasureClass.MM_NewMeasureClass Then
                If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                    ResetSubLineAngle(False)
                Else
                    ResetSubLineAngle()
                End If

                PicView.Refresh()
                ShowStatusMeasureMsg()
            Else
                ResetSubLineAngle()

                ' Finds the first True entry in m_FlagMeasureSelected. The renewal calls get
                ' lngReturn + 1, so they take one-based numbers: with flags (False, True) the loop
                ' exits at 1 and 2 is passed. If no entry is True, nothing is renewed.
                FlagSelect = False
                For lngReturn = 0 To cDrawPicture.GetUbound(m_FlagMeasureSelected, 0)
                    If m_FlagMeasureSelected(lngReturn) Then
                        FlagSelect = True
                        Exit For
                    End If
                Next

                If FlagSelect Then
                    ' OK and Ignore run the same four renewal steps in the same order. Only OK
                    ' goes on to open frmMeasureValue, and only when
                    ' SelectedMeasureClass.FlagDrawMeasure is set.
                    If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                        RenewalMeasureMemberClass(lngReturn + 1)
                        SetMeasureMemberAttri(lngReturn + 1)
                        RenewalMeasureGroup(lngReturn + 1)
                        RenewalGroupClass(lngReturn + 1)

                        If SelectedMeasureClass.FlagDrawMeasure Then
                            frmMeasureValue.ShowDialog(Me)
                        End If
                    ElseIf cDrawPicture.m_ReturnDialog = DialogResult.Ignore Then
                        RenewalMeasureMemberClass(lngReturn + 1)
                        SetMeasureMemberAttri(lngReturn + 1)
                        RenewalMeasureGroup(lngReturn + 1)
                        RenewalGroupClass(lngReturn + 1)
                    End If
                End If

                ' The redraw runs whether or not a selected measure was found.
                DrawAutoShape()
            End If
        ElseIf cDrawPicture.m_ReturnDialog = DialogResult.Retry Then
            ' Retry only repaints; the status message is skipped while sub-line angle mode is
            ' active.
            PicView.Refresh()
            If Not emFlagMeasureSubLineAngleMode Then
                ShowStatusMeasureMsg()
            End If
        End If

        ' Gives focus back to this form after any of the dialogs above.
        Me.Select()

    End Sub

    ''' <summary>
    ''' Hides the brush, line-weight and pen-style panels, unchecks the two buttons that open them
    ''' and clears FlagPanelBrushShow.
    ''' </summary>
    Private Sub PanelPenBrushVisibleFalse()
        PanelBrush.Visible = False
        PanelLineWeight.Visible = False
        PanelPenStyle.Visible = False
        線の太さToolStripButton2.Checked = False
        線のスタイルToolStripButton2.Checked = False
        FlagPanelBrushShow = False
    End Sub

    Private Sub PanelFontColorVisibleFalse()
        PanelFontColor.Visible = False
        FlagPanelFontColorShow = False
    End Sub

    ''' <summary>
    ''' Renders the objects for the current index into PicView at offset (0, 0), passing gPaint
    ''' through, then refreshes the control.
    ''' </summary>
    Public Sub DrawAutoShape(Optional ByVal gPaint As Graphics = Nothing)
        DrawPicObject(PicView, GetSelectedIndex, 0, 0, gPaint)
        PicView.Refresh()
    End Sub
    ''' <summary>
    ''' ButtonName is the label that starts each button's name. Any other string leaves all three
    ''' buttons unchanged.
    ''' </summary>
    Private Sub ToolStrip2HAlignChecked(ByVal ButtonName As String)
        Select Case ButtonName
            Case "左寄せ"
                左寄せToolStripButton2.Checked = True
                左右中央揃えToolStripButton2.Checked = False
                右寄せToolStripButton2.Checked = False
            Case "左右中央揃え"
                左寄せToolStripButton2.Checked = False
                左右中央揃えToolStripButton2.Checked = True
                右寄せToolStripButton2.Checked = False
            Case "右寄せ"
                左寄せToolStripButton2.Checked = False
                左右中央揃えToolStripButton2.Checked = False
                右寄せToolStripButton2.Checked = True
        End Select
    End Sub


    Private Sub ToolStrip2VAlignChecked(ByVal ButtonName As String)
        Select Case ButtonName
            Case "上詰め"
                上詰めToolStripButton2.Checked = True
                上下中央揃えToolStripButton2.Checked = False
                下詰めToolStripButton2.Checked = False
            Case "上下中央揃え"
                上詰めToolStripButton2.Checked = False
                上下中央揃えToolStripButton2.Checked = True
                下詰めToolStripButton2.Checked = False
            Case "下詰め"
                上詰めToolStripButton2.Checked = False
                上下中央揃えToolStripButton2.Checked = False
                下詰めToolStripButton2.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' objClass is late-bound, so RectFontSize is resolved at run time. Larger multiplies by 1.2
    ''' and any other Factor by 0.8, and the result is clamped to 1..40. For example, 10 gives 12 or
    ''' 8, 38 * 1.2 = 45.6 becomes 40, and 1 * 0.8 = 0.8 becomes 1.
    ''' </summary>
    Private Function GetBKBoardFontSize(ByVal objClass As Object, ByVal Factor As EnumFontSizeChange) As Single
        Dim FontSize As Single

        FontSize = objClass.RectFontSize
        If Factor = EnumFontSizeChange.MM_Larger Then
            FontSize = FontSize * 1.2F
        Else
            FontSize = FontSize * 0.8F
        End If
        If FontSize < 1 Then FontSize = 1
        If FontSize > 40 Then FontSize = 40
        GetBKBoardFontSize = FontSize
    End Function


    Private Sub SetBKBoardFontSize(ByVal Factor As EnumFontSizeChange)
        Dim objClass As Object = Nothing
        Dim Ind As Integer
        Dim m As Integer
        Dim FontSize As Single
        Dim FlagSel As EnumObjectSelect
        Dim i As Integer
        Dim FlagMeasureMemberFontSizeConverted() As Boolean
        Dim objMeasure As cMeasure

        Ind = GetSelectedIndex()
        ' The array has MeasureNum + 1 entries indexed by MeasureObjNum. It marks which shared
        ' measure records have already had their font changed in this call, and stays Nothing when
        ' MeasureNum is negative.
        FlagMeasureMemberFontSizeConverted = Nothing
        If MeasureNum(GetSelectedIndex()) >= 0 Then
            ReDim FlagMeasureMemberFontSizeConverted(MeasureNum(GetSelectedIndex()))
        End If

        For m = 0 To cDrawPicture.GetUbound(FlagMeasureMemberFontSizeConverted, 0)
            FlagMeasureMemberFontSizeConverted(m) = False
        Next m

        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)  '//選択されている複数の図形クラスに対して処理を行う
            ' Row 0 of SelectedObjectClass holds the object kind for selected column i.
            FlagSel = SelectedObjectClass(0, i)
            objClass = mObjectCommon.GetSelectedObjectClass(Ind, i)
            ' Text boxes and line balloons always get the new size. With AutoSize on, the box is
            ' refitted by AdjustTextBoxSize before the redraw.
            If FlagSel = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Or FlagSel = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or FlagSel = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then
                objClass.RectFontSize = GetBKBoardFontSize(objClass, Factor)
                If objClass.AutoSize = False Then
                    DrawAutoShape()
                Else
                    AdjustTextBoxSize(Me.PicView)
                    DrawAutoShape()
                End If
            ElseIf FlagSel = EnumObjectSelect.mm_Arrow Then
                '//寸法線の場合
                If objClass.FlagMeasured Then
                    '//計測値を表示する図形の場合
                    objMeasure = colMeasure(GetSelectedIndex)(objClass.MeasureObjNum.ToString())
                    ' Only arrows that show a measured value change size. Their cMeasure record,
                    ' looked up by MeasureObjNum, is updated at most once per call and only if
                    ' IsAllMeasureMemberGrouped holds. That record gets CInt of the size (9.6
                    ' becomes 10), while the arrow itself keeps the unrounded value.
                    FontSize = GetBKBoardFontSize(objClass, Factor)
                    If Not objMeasure Is Nothing Then
                        '//計測値クラス内の図形のフォントの設定もいっしょに行う
                        If FlagMeasureMemberFontSizeConverted(CInt(objClass.MeasureObjNum)) = False Then
                            If IsAllMeasureMemberGrouped(GetSelectedIndex(), objMeasure) Then
                                objMeasure.RectFontSize = CInt(FontSize)
                                FlagMeasureMemberFontSizeConverted(CInt(objClass.MeasureObjNum)) = True
                            End If
                        End If
                        objMeasure = Nothing
                    End If
                    objClass.RectFontSize = FontSize
                    DrawAutoShape()
                End If
            ElseIf FlagSel = mObjectCommon.EnumObjectSelect.mm_Rect Or FlagSel = mObjectCommon.EnumObjectSelect.mm_Ellipse _
              Or FlagSel = mObjectCommon.EnumObjectSelect.mm_Brackets Or _
              FlagSel = mObjectCommon.EnumObjectSelect.mm_CurlyBrace Or FlagSel = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                ' Rectangles, ellipses and bracket shapes change size only when their text box is
                ' shown; other kinds are skipped.
                If objClass.FlagTextBoxShow Then
                    objClass.RectFontSize = GetBKBoardFontSize(objClass, Factor)
                    If objClass.AutoSize = False Then
                        DrawAutoShape()
                    Else
                        AdjustTextBoxSize(Me.PicView)
                        DrawAutoShape()
                    End If
                End If
            End If
            ' The late-bound reference is dropped before the next selected object is fetched.
            objClass = Nothing
        Next i
    End Sub

End Class
End Namespace
