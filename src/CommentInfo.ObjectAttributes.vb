' Keeps the title text box's toolbar (bold, underline, colour and alignment buttons) in step with
' its caret or selection, and works out which formatting values the currently selected drawing
' objects share, writing them into a FormatInfoEx. SetSelectedObjectFontAttri and
' SetSelectedObjectRectAttri each reset the result with InitProc, then walk the selection and fold
' in each object through small Set* helpers. Each helper keeps a value while every object seen so
' far agrees, and switches it to InValidSetting at the first disagreement. Option Strict Off is
' what allows objClass, declared As Object, to be read late-bound as objClass.FlagBKBoard,
' objClass.BackColorIndex and so on.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
#End Region

    ''' <summary>
    ''' Records that the title box has focus and picks the bold/underline state to report. With text
    ''' selected, the state comes from the selection's font. With only a caret, it comes from the
    ''' stored emTitleFontAttri values.
    ''' </summary>
    Private Sub TextTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextTitle.GotFocus

        FlagTCGetFocus = True
        If TextTitle.SelectionLength > 0 Then
            ' SelectionFont is Nothing when the selection mixes fonts, and the AndAlso guard then
            ' yields False rather than throwing.
            CommentInfoFontBold = TextTitle.SelectionFont IsNot Nothing AndAlso TextTitle.SelectionFont.Bold  '追加 -----
            CommentInfoFontULine = TextTitle.SelectionFont IsNot Nothing AndAlso TextTitle.SelectionFont.Underline  '追加 -----
        Else
            CommentInfoFontBold = emTitleFontAttri.FontBold  '追加 -----
            CommentInfoFontULine = emTitleFontAttri.FontULine  '追加 -----
        End If
    End Sub
    ''' <summary>
    ''' F3 clicks the back-to-title button only when the selected text box type is the title type.
    ''' The context-menu key sets up the title edit menu. Arrow keys are swallowed once after
    ''' FlagPicChange was raised. Any exception is discarded, so a key press never fails out of the
    ''' handler.
    ''' </summary>
    Private Sub TextTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextTitle.KeyDown

        Dim KeyCodenWk As System.Windows.Forms.Keys = e.KeyCode
        Dim ShiftKey As System.Windows.Forms.Keys = System.Windows.Forms.Control.ModifierKeys

        Try
            ' Raised on every key press and cleared on MouseUp, so it shows whether the last
            ' interaction with the title box came from the keyboard.
            m_FlagKeyDown = True
            Select Case KeyCodenWk
                Case System.Windows.Forms.Keys.F3   'タイトルへ戻る
                    If FlagCTSelected = cPublicVar.TextBoxType.TitleType Then
                        btnForBeforeTitle.PerformClick()
                    End If
                Case System.Windows.Forms.Keys.Apps  'コンテキストメニューを開く
                    SetTitleMenuTextEdit()
                Case System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                    ' Only the first arrow key after FlagPicChange is suppressed. The flag is
                    ' cleared on the next line whether or not it was set, so later arrow keys move
                    ' the caret normally.
                    If FlagPicChange = True Then e.Handled = True
                    FlagPicChange = False
            End Select
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' A mouse click or drag ends keyboard mode and refreshes the toolbar from the new caret or
    ''' selection.
    ''' </summary>
    Private Sub TextTitle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextTitle.MouseUp

        m_FlagKeyDown = False
        SetTextTitleSel()
    End Sub
    ''' <summary>
    ''' Reads the selection into emSelectedStart and emSelectedEnd; the latter holds the selection
    ''' length, not an end position. It then paints the colour button and sets the bold and
    ''' underline checks. Finally it chooses between caret mode, where every format button is
    ''' enabled, and selection mode, where font name, size and alignment are disabled and their
    ''' checks cleared. Errors are swallowed, leaving the toolbar as far as it got.
    ''' </summary>
    Private Sub SetTextTitleSel()

        'Title
        Try
            With TextTitle
                emSelectedStart = .SelectionStart
                emSelectedEnd = .SelectionLength
            End With
            ' Round trip from colour to palette index and back, so the button shows the album
            ' palette entry matched to the selection's colour rather than its raw RGB value.
            CommentInfoFontColorIndex = cAlbum1.GetAlbumColorIndexFromRTFRGB(cAlbum2.FromColor(TextTitle.SelectionColor))
            PicFontButton2.BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CommentInfoFontColorIndex))
            PicFontButton2.Enabled = True
            下線ToolStripButton2.Enabled = True
            文字太さToolStripButton2.Enabled = True
            フォントの色ToolStripSplitButton2.Enabled = True
            ' SelectionFont is Nothing when the selection spans more than one font. Bold and
            ' underline then read as off.
            CommentInfoFontBold = Me.TextTitle.SelectionFont IsNot Nothing AndAlso Me.TextTitle.SelectionFont.Bold
            CommentInfoFontULine = Me.TextTitle.SelectionFont IsNot Nothing AndAlso Me.TextTitle.SelectionFont.Underline
            ' Writes the recorded length back to the box after its font properties have been read.
            TextTitle.SelectionLength = emSelectedEnd
            If CommentInfoFontBold = True Then
                文字太さToolStripButton2.Checked = True
            Else
                文字太さToolStripButton2.Checked = False
            End If
            If CommentInfoFontULine = True Then
                下線ToolStripButton2.Checked = True
            Else
                下線ToolStripButton2.Checked = False
            End If
            ' Example: a caret with nothing selected (length 0) enables everything and leaves the
            ' alignment checks as they were. Selecting 5 characters disables the font name, size
            ' and alignment controls and unchecks all six alignment buttons.
            If emSelectedEnd = 0 Then
                TitleTextFormatButtonEnabledChange(True)
                Exit Sub
            Else
                TitleTextFormatButtonEnabledChange(False)
            End If
            左寄せToolStripButton2.Checked = False
            左右中央揃えToolStripButton2.Checked = False
            右寄せToolStripButton2.Checked = False
            上詰めToolStripButton2.Checked = False
            上下中央揃えToolStripButton2.Checked = False
            下詰めToolStripButton2.Checked = False
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The flag governs only the font name and size combos and the six alignment buttons. Colour,
    ''' underline and bold stay enabled in both modes, because those can apply to a partial
    ''' selection.
    ''' </summary>
    Private Sub TitleTextFormatButtonEnabledChange(ByVal blnWk As Boolean)

        PicFontButton2.Enabled = True
        ComboFontSize2.Enabled = blnWk
        ComboFontName2.Enabled = blnWk
        左寄せToolStripButton2.Enabled = blnWk
        左右中央揃えToolStripButton2.Enabled = blnWk
        右寄せToolStripButton2.Enabled = blnWk
        下線ToolStripButton2.Enabled = True
        文字太さToolStripButton2.Enabled = True
        フォントの色ToolStripSplitButton2.Enabled = True
        上詰めToolStripButton2.Enabled = blnWk
        上下中央揃えToolStripButton2.Enabled = blnWk
        下詰めToolStripButton2.Enabled = blnWk
    End Sub

    ''' <summary>
    ''' While FlagScroll is True the change is ignored; otherwise ScrollChange handles it.
    ''' </summary>
    Private Sub VScroll1_Change(ByVal newScrollValue As Integer)

        If FlagScroll = True Then Exit Sub
        ScrollChange()
    End Sub
    ''' <summary>
    ''' Stores the new position and redraws, and only then copies it to OldVScrollValue. During
    ''' CommentInfoPictureShow, OldVScrollValue therefore still holds the previous position.
    ''' </summary>
    Private Sub VScroll1_Scroll_Renamed(ByVal newScrollValue As Integer)

        If FlagScroll = True Then Exit Sub
        VScrollvalue = newScrollValue
        CommentInfoPictureShow()
        OldVScrollValue = VScrollvalue
    End Sub

    ''' <summary>
    ''' Merges the font attributes of every selected object into tmpFormatInfo. Column nPage of
    ''' SelectedObjectClass holds the object type in row 0, and the object itself comes from
    ''' GetSelectedObjectClass. Passing FlagInitialize = False accumulates onto values already in
    ''' tmpFormatInfo instead of starting from InitProc.
    ''' </summary>
    Private Sub SetSelectedObjectFontAttri(ByRef tmpFormatInfo As FormatInfoEx, Optional ByVal FlagInitialize As Boolean = True)
        '選択オブジェクトを持ってくる
        Dim objClass As Object
        Dim MinPage As Integer = GetSelectedIndex()
        Dim nPage As Integer
        Try
            ' A failure while resetting is ignored, and the merge then runs on whatever
            ' tmpFormatInfo already holds.
            If FlagInitialize = True Then InitProc(tmpFormatInfo)
        Catch
        End Try
        Dim emObjectType As EnumObjectSelect
        Dim cMeasureWk As cMeasure
        ' Walks the second dimension, one column per selected object.
        For nPage = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Try
                emObjectType = SelectedObjectClass(0, nPage)
                objClass = GetSelectedObjectClass(MinPage, nPage)
                If IsNothing(objClass) = False Then
                    ' Background-board objects contribute nothing to the merged result.
                    If objClass.FlagBKBoard = True Then
                        objClass = Nothing
                        Continue For
                    End If
                    Select Case emObjectType
                        Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon
                            SetFontAttri(objClass, tmpFormatInfo)
                        Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                            ' Closed shapes count toward font attributes only when their text box
                            ' is shown.
                            If objClass.FlagTextBoxShow = True Then
                                SetFontAttri(objClass, tmpFormatInfo)
                            End If
                        Case EnumObjectSelect.mm_Lead
                            SetFontAttri(objClass, tmpFormatInfo)
                            ' A lead's font values are merged, but alignment and underline are set
                            ' back to InitSetting afterwards, even if earlier objects had set
                            ' them. So those three fields depend on order: a later text box starts
                            ' them afresh from its own values.
                            tmpFormatInfo.RectAlignH = InitSetting
                            tmpFormatInfo.RectAlignV = InitSetting
                            tmpFormatInfo.RectULineIndex = InitSetting
                        Case EnumObjectSelect.mm_Arrow
                            If objClass.FlagMeasured = True Then
                                If objClass.FlagGrouped = True Then
                                    ' A grouped measured arrow takes its font values from the
                                    ' cMeasure in colMeasure(0) whose key is its MeasureObjNum as
                                    ' text. Underline and alignment are left at InitSetting.
                                    cMeasureWk = colMeasure(0).Item(objClass.MeasureObjNum.ToString)
                                    If IsNothing(cMeasureWk) = False Then
                                        SetFontColor(cMeasureWk, tmpFormatInfo)
                                        SetFontName(cMeasureWk, tmpFormatInfo)
                                        SetFontSize(cMeasureWk, tmpFormatInfo)
                                        SetFontBold(cMeasureWk, tmpFormatInfo)
                                        tmpFormatInfo.RectAlignH = InitSetting
                                        tmpFormatInfo.RectAlignV = InitSetting
                                        tmpFormatInfo.RectULineIndex = InitSetting
                                        cMeasureWk = Nothing
                                    End If
                                Else
                                    SetFontColor(objClass, tmpFormatInfo)
                                    SetFontName(objClass, tmpFormatInfo)
                                    SetFontSize(objClass, tmpFormatInfo)
                                    SetFontBold(objClass, tmpFormatInfo)
                                    tmpFormatInfo.RectAlignH = InitSetting
                                    tmpFormatInfo.RectAlignV = InitSetting
                                    tmpFormatInfo.RectULineIndex = InitSetting
                                End If
                            End If
                    End Select
                    objClass = Nothing
                End If
            Catch
                objClass = Nothing
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Merges fill, line and pole attributes across the selection in the same way. Text boxes,
    ''' balloons, leads, closed shapes and polygons merge back colour, line colour, line weight and
    ''' pen style. Lines, arrows, clip pictures, poles and added lines merge only the three line
    ''' values. Poles also merge their pole settings, and measured arrows also merge a back colour.
    ''' </summary>
    Private Sub SetSelectedObjectRectAttri(ByRef tmpFormatInfo As FormatInfoEx, Optional ByVal FlagInitialize As Boolean = True)
        '選択オブジェクトを持ってくる
        Dim objClass As Object
        Dim MinPage As Integer = GetSelectedIndex()
        Dim nPage As Integer
        Try
            If FlagInitialize = True Then InitProc(tmpFormatInfo)
        Catch
        End Try
        Dim emObjectType As EnumObjectSelect
        Dim cMeasureWk As cMeasure
        For nPage = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Try
                emObjectType = SelectedObjectClass(0, nPage)
                objClass = GetSelectedObjectClass(MinPage, nPage)
                If IsNothing(objClass) = False Then
                    If objClass.FlagBKBoard = True Then
                        objClass = Nothing
                        Continue For
                    End If
                    Select Case emObjectType
                        Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox, EnumObjectSelect.mm_LineBalloon, EnumObjectSelect.mm_Lead
                            SetRectAttri(objClass, tmpFormatInfo)
                        Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
                            SetRectAttri(objClass, tmpFormatInfo)
                        Case EnumObjectSelect.mm_Polygon
                            SetRectAttri(objClass, tmpFormatInfo)
                        Case EnumObjectSelect.mm_Line, EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_ClipPic, EnumObjectSelect.mm_Pole, EnumObjectSelect.mm_AddLine
                            SetLineAttri(objClass, tmpFormatInfo)
                            Select Case emObjectType
                                Case EnumObjectSelect.mm_Pole
                                    SetPoleAttri(objClass, tmpFormatInfo)
                                Case EnumObjectSelect.mm_Arrow
                                    If objClass.FlagMeasured = True Then
                                        If objClass.FlagGrouped = True Then
                                            cMeasureWk = colMeasure(0).Item(objClass.MeasureObjNum.ToString)
                                            If IsNothing(cMeasureWk) = False Then
                                                ' Same agree/disagree rule as SetBackColor, written
                                                ' inline because the colour is read from the
                                                ' cMeasure rather than from the arrow.
                                                If tmpFormatInfo.BackColorIndex = InitSetting Then
                                                    tmpFormatInfo.BackColorIndex = cMeasureWk.BackColorIndex
                                                Else
                                                    If tmpFormatInfo.BackColorIndex <> InValidSetting Then
                                                        If tmpFormatInfo.BackColorIndex <> cMeasureWk.BackColorIndex Then
                                                            tmpFormatInfo.BackColorIndex = InValidSetting
                                                        End If
                                                    End If
                                                End If
                                                cMeasureWk = Nothing
                                            End If
                                        Else
                                            ' An ungrouped measured arrow supplies its own
                                            ' BackColorIndex.
                                            If tmpFormatInfo.BackColorIndex = InitSetting Then
                                                tmpFormatInfo.BackColorIndex = objClass.BackColorIndex
                                            Else
                                                If tmpFormatInfo.BackColorIndex <> InValidSetting Then
                                                    If tmpFormatInfo.BackColorIndex <> objClass.BackColorIndex Then
                                                        tmpFormatInfo.BackColorIndex = InValidSetting
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                            End Select
                    End Select
                    objClass = Nothing
                End If
            Catch
                objClass = Nothing
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Puts every tracked field into the "no object seen yet" state. The Integer-style fields use
    ''' InitSetting. Pole width and interval use 1000 for "unseen", and SetPoleAttri uses -1000 for
    ''' "objects differ".
    ''' </summary>
    Private Sub InitProc(ByRef tmpFormatInfo As FormatInfoEx)
        tmpFormatInfo.RectAlignH = (InitSetting)
        tmpFormatInfo.RectAlignV = (InitSetting)
        tmpFormatInfo.RectULineIndex = (InitSetting)
        tmpFormatInfo.RectFontBoldIndex = (InitSetting)
        tmpFormatInfo.RectFontNameIndex = (InitSetting)
        tmpFormatInfo.RectFontSize = (InitSetting)
        tmpFormatInfo.BackColorIndex = (InitSetting)
        tmpFormatInfo.LineColorIndex = (InitSetting)
        tmpFormatInfo.RectFontColorIndex = (InitSetting)
        tmpFormatInfo.LineWeightIndex = (InitSetting)
        tmpFormatInfo.PenStyle = (InitSetting)
        tmpFormatInfo.PoleBackColorIndex = (InitSetting)
        tmpFormatInfo.PoleForeColorIndex = (InitSetting)
        tmpFormatInfo.PoleWidth = (1000)
        tmpFormatInfo.PoleInterval = (1000)
    End Sub
    ''' <summary>
    ''' Differs from SetLineAttri only by also merging back colour, which line-like objects do not
    ''' have.
    ''' </summary>
    Private Sub SetRectAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        SetBackColor(objClass, tmpFormatInfo)
        SetLineColor(objClass, tmpFormatInfo)
        SetLineWeight(objClass, tmpFormatInfo)
        SetPenStyle(objClass, tmpFormatInfo)
    End Sub
    Private Sub SetLineAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        SetLineColor(objClass, tmpFormatInfo)
        SetLineWeight(objClass, tmpFormatInfo)
        SetPenStyle(objClass, tmpFormatInfo)
    End Sub
    ''' <summary>
    ''' The parameter is an early-bound cPole. The caller passes it only for mm_Pole entries, and a
    ''' failed conversion would be caught by the caller's Catch.
    ''' </summary>
    Private Sub SetPoleAttri(ByVal objClass As cPole, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.PoleBackColorIndex = InitSetting Then
            tmpFormatInfo.PoleBackColorIndex = objClass.PoleBackColorIndex
        Else
            If tmpFormatInfo.PoleBackColorIndex <> InValidSetting Then
                If tmpFormatInfo.PoleBackColorIndex <> objClass.PoleBackColorIndex Then
                    tmpFormatInfo.PoleBackColorIndex = InValidSetting
                End If
            End If
        End If
        If tmpFormatInfo.PoleForeColorIndex = InitSetting Then
            tmpFormatInfo.PoleForeColorIndex = objClass.PoleForeColorIndex
        Else
            If tmpFormatInfo.PoleForeColorIndex <> InValidSetting Then
                If tmpFormatInfo.PoleForeColorIndex <> objClass.PoleForeColorIndex Then
                    tmpFormatInfo.PoleForeColorIndex = InValidSetting
                End If
            End If
        End If
        ' Example: intervals of 2.5, then 2.5, leave 2.5; a third pole with 4.0 turns it into
        ' -1000, where it stays. A pole whose interval is exactly 1000 leaves the field at the
        ' unseen marker, so the next pole's value replaces it.
        If tmpFormatInfo.PoleInterval = 1000.0F Then
            tmpFormatInfo.PoleInterval = objClass.PoleInterval
        Else
            If tmpFormatInfo.PoleInterval <> -1000.0F Then
                If tmpFormatInfo.PoleInterval <> objClass.PoleInterval Then
                    tmpFormatInfo.PoleInterval = -1000.0F
                End If
            End If
        End If
        ' Same 1000/-1000 scheme as the interval, applied to pole width.
        If tmpFormatInfo.PoleWidth = 1000.0F Then
            tmpFormatInfo.PoleWidth = objClass.PoleWidth
        Else
            If tmpFormatInfo.PoleWidth <> -1000.0F Then
                If tmpFormatInfo.PoleWidth <> objClass.PoleWidth Then
                    tmpFormatInfo.PoleWidth = -1000.0F
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Three states: InitSetting means no object seen yet, a real index means all objects so far
    ''' agree, and InValidSetting means they differ. Example: indexes 5, 5, 7 give 5, then 5, then
    ''' InValidSetting. Once the field is InValidSetting, later objects never change it.
    ''' </summary>
    Private Sub SetBackColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.BackColorIndex = InitSetting Then
            ' Read late-bound, so an object without BackColorIndex throws, and the calling loop
            ' skips that object.
            tmpFormatInfo.BackColorIndex = objClass.BackColorIndex
        Else
            If tmpFormatInfo.BackColorIndex <> InValidSetting Then
                If tmpFormatInfo.BackColorIndex <> objClass.BackColorIndex Then
                    tmpFormatInfo.BackColorIndex = InValidSetting
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same three-state merge, for the outline colour index.
    ''' </summary>
    Private Sub SetLineColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.LineColorIndex = InitSetting Then
            tmpFormatInfo.LineColorIndex = objClass.LineColorIndex
        Else
            If tmpFormatInfo.LineColorIndex <> InValidSetting Then
                If tmpFormatInfo.LineColorIndex <> objClass.LineColorIndex Then
                    tmpFormatInfo.LineColorIndex = InValidSetting
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same three-state merge, for the line weight index.
    ''' </summary>
    Private Sub SetLineWeight(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.LineWeightIndex = InitSetting Then
            tmpFormatInfo.LineWeightIndex = objClass.LineWeightIndex
        Else
            If tmpFormatInfo.LineWeightIndex <> InValidSetting Then
                If tmpFormatInfo.LineWeightIndex <> objClass.LineWeightIndex Then
                    tmpFormatInfo.LineWeightIndex = InValidSetting
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same three-state merge, for the pen style.
    ''' </summary>
    Private Sub SetPenStyle(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.PenStyle = InitSetting Then
            tmpFormatInfo.PenStyle = objClass.PenStyle
        Else
            If tmpFormatInfo.PenStyle <> InValidSetting Then
                If tmpFormatInfo.PenStyle <> objClass.PenStyle Then
                    tmpFormatInfo.PenStyle = InValidSetting
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Merges the seven text attributes, so a mixed selection shows only the values that every
    ''' text-bearing object shares.
    ''' </summary>
    Private Sub SetFontAttri(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        SetFontColor(objClass, tmpFormatInfo)
        SetFontName(objClass, tmpFormatInfo)
        SetFontSize(objClass, tmpFormatInfo)
        SetFontULine(objClass, tmpFormatInfo)
        SetFontBold(objClass, tmpFormatInfo)
        SetAlignH(objClass, tmpFormatInfo)
        SetAlignV(objClass, tmpFormatInfo)
    End Sub
    ''' <summary>
    ''' Same three-state merge, for the text colour index.
    ''' </summary>
    Private Sub SetFontColor(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectFontColorIndex = InitSetting Then
            tmpFormatInfo.RectFontColorIndex = objClass.RectFontColorIndex
        Else
            If tmpFormatInfo.RectFontColorIndex <> InValidSetting Then
                If tmpFormatInfo.RectFontColorIndex <> objClass.RectFontColorIndex Then
                    tmpFormatInfo.RectFontColorIndex = InValidSetting
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The merged field takes whatever RectFontName holds. Under Option Strict Off, the assignment
    ''' and the &lt;&gt; comparison convert between the two types at run time.
    ''' </summary>
    Private Sub SetFontName(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectFontNameIndex = InitSetting Then
            tmpFormatInfo.RectFontNameIndex = objClass.RectFontName
        Else
            If tmpFormatInfo.RectFontNameIndex <> InValidSetting Then
                If tmpFormatInfo.RectFontNameIndex <> objClass.RectFontName Then tmpFormatInfo.RectFontNameIndex = InValidSetting
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same three-state merge, for font size.
    ''' </summary>
    Private Sub SetFontSize(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectFontSize = InitSetting Then
            tmpFormatInfo.RectFontSize = objClass.RectFontSize
        Else
            If tmpFormatInfo.RectFontSize <> InValidSetting Then
                If tmpFormatInfo.RectFontSize <> objClass.RectFontSize Then tmpFormatInfo.RectFontSize = InValidSetting
            End If
        End If
    End Sub
    ''' <summary>
    ''' The object's RectULine value is merged into RectULineIndex by the same three-state rule.
    ''' </summary>
    Private Sub SetFontULine(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectULineIndex = InitSetting Then
            tmpFormatInfo.RectULineIndex = objClass.RectULine
        Else
            If tmpFormatInfo.RectULineIndex <> InValidSetting Then
                If tmpFormatInfo.RectULineIndex <> objClass.RectULine Then
                    tmpFormatInfo.RectULineIndex = InValidSetting
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The object's RectFontBold value is merged into RectFontBoldIndex. Example: bold, then bold,
    ''' then not bold ends in InValidSetting.
    ''' </summary>
    Private Sub SetFontBold(ByVal objClass As Object, ByRef tmpFormatInfo As FormatInfoEx)
        If tmpFormatInfo.RectFontBoldIndex = InitSetting Then
            tmpFormatInfo.RectFontBoldIndex = objClass.RectFontBold
        Else
            If tmpFormatInfo.RectFontBoldIndex <> InValidSetting Then
                If tmpFormatInfo.RectFontBoldIndex <> objClass.RectFontBold Then
                    tmpFormatInfo.RectFontBoldIndex = InValidSetting
                End If
            End If
        End If
    End Sub
End Class
End Namespace
