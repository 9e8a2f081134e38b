' Loads a board's row settings into the settings form, keeps the free-section rich text box
' formatted, and writes user edits back to the board. ControlFormatting fills seven rows of combo
' boxes and description boxes from emBKBoardClipPicObject.m_cBKBoard and enables each row's
' controls by its row code. While it runs, FlagText and FlagCombo are raised so the change
' handlers below ignore these programmatic edits. After that, user edits flow through the handlers
' into the board (and, for combo rows, also into the style entry at m_BKBoardStyleIndex), and each
' edit is followed by BKBoardRefresh. Focus is tracked in FlagFocusArray. The free-section helpers
' apply alignment, font, indent and line spacing by selecting all text, formatting it and
' restoring the caller's selection.
#Region "Imports"
Imports System.Runtime.InteropServices

#End Region

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

#Region "コントロールの初期化"
    'コントロールのフォーマッティング
    Private Sub ControlFormatting()
        ' Populates every row control from the board in three passes: the enable state from each
        ' row code, then the combo items and texts, then the free section and the layout combos.
        ' Rows are indexed 0 to 6, and Rowindex always equals ArrIndex because it starts at -1 and
        ' is increased before each use.
        Dim i As Integer
        Dim ArrIndex As Integer
        Dim ArrUbound As Integer = 0
        Dim j As Integer
        Dim mBox1 As cBKBoard
        Dim Rowindex As Integer
        Dim mStr As String
        Dim EnableFlag As Boolean = False

        'how many items to paste in the box
        For j = GetUbound(m_RowItemList, 0) To 0 Step -1
            If m_RowItemList(j) <> String.Empty Then
                ArrUbound = j
                Exit For
            End If
        Next

        mBox1 = emBKBoardClipPicObject.m_cBKBoard
        Rowindex = -1
        EnableFlag = False

        SetFreeSectionArea(mBox1)

        ' Raising both flags makes the TextChanged and SelectedIndexChanged handlers exit early,
        ' so filling the controls below does not write back into the board or trigger redraws;
        ' both are lowered again at the end.
        FlagText = True
        FlagCombo = True

        ' Each row code decides which of the row's four controls are editable; any code not listed
        ' leaves that row's controls as they were. Any B, C or D code sets EnableFlag, which opens
        ' the free section further down.
        For ArrIndex = 0 To 6
            mStr = mBox1(ArrIndex)
            Rowindex += 1

            Select Case mStr
                Case "A1"
                    ComboItem1(Rowindex).Enabled = False
                    TextItem1(Rowindex).Enabled = True
                    ComboItem2(Rowindex).Enabled = False
                    TextItem2(Rowindex).Enabled = False

                Case "A2"
                    ComboItem1(Rowindex).Enabled = True
                    TextItem1(Rowindex).Enabled = True
                    ComboItem2(Rowindex).Enabled = False
                    TextItem2(Rowindex).Enabled = False

                Case "A3"
                    ComboItem1(Rowindex).Enabled = True
                    TextItem1(Rowindex).Enabled = True
                    ComboItem2(Rowindex).Enabled = True
                    TextItem2(Rowindex).Enabled = True

                Case "C1", "C2", "C3"
                    ComboItem1(Rowindex).Enabled = True
                    TextItem1(Rowindex).Enabled = True
                    ComboItem2(Rowindex).Enabled = False
                    TextItem2(Rowindex).Enabled = False
                    EnableFlag = True

                Case "B1", "B2", "B3"
                    ComboItem1(Rowindex).Enabled = False
                    TextItem1(Rowindex).Enabled = False
                    ComboItem2(Rowindex).Enabled = False
                    TextItem2(Rowindex).Enabled = False
                    EnableFlag = True

                Case "D1", "D2", "D3"
                    ComboItem1(Rowindex).Enabled = True
                    TextItem1(Rowindex).Enabled = False
                    ComboItem2(Rowindex).Enabled = False
                    TextItem2(Rowindex).Enabled = False
                    EnableFlag = True

            End Select

        Next

        '行情報のコントロール初期化
        For i = 0 To GetUbound(ComboItem1, 0)
            With ComboItem1(i)
                .Items.Clear()
                ' BeginUpdate is paired with the EndUpdate calls in the following loop, which runs
                ' only after every combo has been filled.
                .BeginUpdate()
                For j = 0 To ArrUbound
                    .Items.Add(m_RowItemList(j))
                Next
                If .Enabled = True Then
                    .Text = mBox1.RowItem1ListString(i)
                Else
                    .Text = String.Empty
                End If
            End With

            With ComboItem2(i)
                .Items.Clear()
                .BeginUpdate()
                For j = 0 To ArrUbound
                    .Items.Add(m_RowItemList(j))
                Next
                If .Enabled = True Then
                    .Text = mBox1.RowItem2ListString(i)
                Else
                    .Text = String.Empty
                End If
            End With

            '説明情報のコントロール初期化
            If TextItem1(i).Enabled = True Then
                TextItem1(i).Text = mBox1.RowContents1(i)
            Else
                TextItem1(i).Text = String.Empty
            End If

            If TextItem2(i).Enabled = True Then
                TextItem2(i).Text = mBox1.RowContents2(i)
            Else
                TextItem2(i).Text = String.Empty
            End If

        Next

        For i = 0 To GetUbound(ComboItem1, 0)
            ComboItem1(i).EndUpdate()
            ComboItem2(i).EndUpdate()
        Next

        ' When any row uses a B, C or D code, the free section is arranged, enabled, filled with
        ' the stored text and formatted; otherwise it is cleared and disabled. FreeTextFormatting
        ' must run after the text is set, because it formats by selecting all existing text.
        If EnableFlag Then
            FreeTextArrange()
            EnableChangeFreeSection(True)
            If mBox1.FreeSectionText <> String.Empty Then
                CType(FreeText, RichTextBox).Text = mBox1.FreeSectionText
            Else
                CType(FreeText, RichTextBox).Text = String.Empty
            End If
            FreeTextFormatting(mBox1)
        Else
            CType(FreeText, RichTextBox).Text = String.Empty
            EnableChangeFreeSection(False)
        End If

        ' Index 0 takes width, location and offset from the board itself; any other index takes
        ' them from the style entry at m_BKBoardStyleIndex. These values are used directly as
        ' SelectedIndex, so they must lie within each combo's item range.
        If emBKBoardClipPicObject.Index = 0 Then
            ComboBKWidth.SelectedIndex = mBox1.WidthIndex
            ComboBKLocation.SelectedIndex = mBox1.LocationIndex
            ComboBKOffset.SelectedIndex = mBox1.LocationOffset
        Else
            Dim tmBK As New BKBoardStyleInfo
            tmBK.Initialize()
            tmBK = m_BKBoardStyleInfo(m_BKBoardStyleIndex)
            ComboBKWidth.SelectedIndex = tmBK.tmBKBoardStyle.tmWidthIndex
            ComboBKLocation.SelectedIndex = tmBK.tmBKBoardStyle.tmLocationIndex
            ComboBKOffset.SelectedIndex = tmBK.tmBKBoardStyle.tmLocationOffset
        End If

        ' With OptPic checked, location index 4 disables the offset combo and its two labels, and
        ' any other location enables them.
        If Me.OptPic.Checked Then
            If ComboBKLocation.SelectedIndex = 4 Then
                Me.Label18.Enabled = False
                Me.Label20.Enabled = False
                Me.ComboBKOffset.Enabled = False
            Else
                Me.Label18.Enabled = True
                Me.Label20.Enabled = True
                Me.ComboBKOffset.Enabled = True
            End If
        End If

        FlagText = False
        FlagCombo = False
    End Sub

    'フリーセクションのフォントフォーマッティング
    Private Function GetFreeTextFont(ByVal mObj As cBKBoard) As Font
        ' Builds the free-section font from the board: the size comes from the size index, the
        ' family from ContentFontName, and the style is Regular combined with Underline and Bold
        ' as flagged. Any exception, such as an unusable family name, returns Nothing, which
        ' SetFreeTextFont treats as "leave the font unchanged".
        Try
            Dim SetFontName As String
            Dim SetFontSize As Single
            Dim SetFontStyle As FontStyle
            Dim mFont As Font = Nothing

            SetFontSize = GetFreeSectionSTFontSize(mObj, mObj.FreeSectionFontSizeIndex)
            SetFontStyle = FontStyle.Regular

            SetFontName = GetFontNameArray(mObj.ContentFontName)

            SetFontStyle = FontStyle.Regular
            If mObj.FreeSectionULine Then
                SetFontStyle = SetFontStyle Or FontStyle.Underline
            End If
            If mObj.FreeSectionFontBold Then
                SetFontStyle = SetFontStyle Or FontStyle.Bold
            End If

            mFont = New Font(SetFontName, SetFontSize, SetFontStyle)
            Return mFont

        Catch
            Return Nothing
        End Try
    End Function

    'フリーセクションの状態フォーマッティング
    Private Sub FreeTextFormatting(ByVal mObj As cBKBoard)
        Dim start As Integer
        Dim tmIndent As Integer
        Dim mLen As Integer

        ' Each alignment case saves the caret selection, applies the alignment to all the text,
        ' and then restores the selection so the user's cursor position survives. Values outside
        ' the three cases leave the alignment untouched.
        Select Case mObj.FreeSectionAlignH
            Case nAlignH.mm_hLeft
                start = FreeText.SelectionStart
                mLen = FreeText.SelectionLength
                FreeText.SelectAll()
                FreeText.SelectionAlignment = HorizontalAlignment.Left
                FreeText.Refresh()
                FreeText.SelectionStart = start
                FreeText.SelectionLength = mLen

            Case nAlignH.mm_hRight
                start = FreeText.SelectionStart
                mLen = FreeText.SelectionLength
                FreeText.SelectAll()
                FreeText.SelectionAlignment = HorizontalAlignment.Right
                FreeText.Refresh()
                FreeText.SelectionStart = start
                FreeText.SelectionLength = mLen

            Case nAlignH.mm_Center
                start = FreeText.SelectionStart
                mLen = FreeText.SelectionLength
                FreeText.SelectAll()
                FreeText.SelectionAlignment = HorizontalAlignment.Center
                FreeText.Refresh()
                FreeText.SelectionStart = start
                FreeText.SelectionLength = mLen

        End Select

        ' Order matters here. The font is set first because SetIndent measures with FreeText.Font
        ' and SetLineSpace measures with the selection font; vertical alignment is applied last.
        Call SetFreeTextFont(mObj)

        tmIndent = mObj.FreeSectionIndent
        SetIndent(mObj, FreeText)

        SetLineSpace(FreeText)

        YokoTextBoxVerticalAlignment(FreeText.Text, FreeText, mObj.FreeSectionAlignV)

    End Sub

    'フリーセクションのフォント作成
    Private Sub SetFreeTextFont(ByVal mObj As cBKBoard)

        ' Applies the font to all the text and as the control's default, then restores the
        ' selection. SelectionFont is Nothing when the selected text mixes fonts; in that case the
        ' per-selection assignment is skipped, but the control font is still set. Errors are
        ' swallowed.
        Try
            Dim mFont As Font = GetFreeTextFont(mObj)
            Dim start As Integer
            Dim mLen As Integer

            If mFont Is Nothing Then Exit Sub
            start = FreeText.SelectionStart
            mLen = FreeText.SelectionLength
            FreeText.SelectAll()
            If FreeText.SelectionFont Is Nothing = False Then
                FreeText.SelectionFont = mFont
            End If
            FreeText.Font = mFont
            FreeText.Refresh()
            FreeText.SelectionStart = start
            FreeText.SelectionLength = mLen

        Catch
        End Try

    End Sub

    '行間隔の設定
    Private Sub SetLineSpace(ByVal myText As RichTextBoxEx)

        ' Sets an exact line spacing for all paragraphs, equal to the measured height of "A" in
        ' the current font plus 2 pixels, converted to twips with CPixelToTwipY. For example, a
        ' measured height of 16 gives 18 pixels, which is then multiplied by that factor. Exits
        ' before changing anything when there is no selection font, and swallows any error.
        Dim hEdit As Integer
        Dim pFont As Font
        Dim pGrh As Graphics
        Dim CWidth As Single
        Dim start As Integer
        Dim mLen As Integer
        Dim NowPara As Integer

        Dim pf2 As New cAlbumLayout.PARAFORMAT2

        Try

            hEdit = myText.Handle.ToInt32
            If myText.SelectionFont Is Nothing Then Exit Sub

            start = myText.SelectionStart
            mLen = myText.SelectionLength

            ' Moves the caret to the start so the font is read from the beginning of the text; the
            ' saved selection is restored at the end.
            myText.SelectionStart = 0
            pFont = New Font(myText.SelectionFont.Name, _
                             myText.SelectionFont.Size, _
                             myText.SelectionFont.Style)


            pGrh = myText.CreateGraphics
            CWidth = TextRenderer.MeasureText(pGrh, "A", pFont).Height + 2
            pFont.Dispose()
            pGrh.Dispose()

            ' cbSize must hold the structure's marshalled size for the control to accept it. The
            ' mask limits the change to line spacing, so alignment and indent set elsewhere are
            ' kept.
            pf2.cbSize = Marshal.SizeOf(pf2)
            pf2.dwMask = _
                256                                  'PFM_LINESPACING
            pf2.bLineSpacingRule = 4                 'MSLN_LINESPACINGEXACTLY 
            pf2.dyLineSpacing = CWidth * cPublicVar.CPixelToTwipY

            '全選択
            Call cAlbumLayout.SendMessageLong(hEdit, 177, 0, -1)

            ' The paragraph format is applied to the whole selection made by the preceding
            ' message; afterwards the selection is cleared and the saved one restored.
            NowPara = cAlbumLayout.SendMessagePARAFORMAT2(hEdit, _
                                    1095 _
                                    , 0 _
                                    , pf2)

            '選択解除
            Call cAlbumLayout.SendMessageLong(hEdit, 177, -1, -1)
            myText.SelectionStart = start
            myText.SelectionLength = mLen
            myText.Refresh()
        Catch
        End Try
    End Sub

    'フリーセクションの中身を編集可能に設定
    Private Sub EnableChangeFreeSection(ByVal blnWk As Boolean)
        ' Enables or disables the free-section editor together with its group box and two labels.
        Me.GroupBox3.Enabled = blnWk
        Me.FreeText.Enabled = blnWk
        Me.Label2.Enabled = blnWk
        Me.Label14.Enabled = blnWk
    End Sub

    '行リストデータのイベントハンドラ消去
    Private Sub ControlHandlerDispose()
        ' Detaches the same fourteen per-row subscriptions from rows 0 to 6. Each RemoveHandler
        ' must name the exact handler method it was subscribed with to match it.
        Dim i As Integer

        For i = 0 To 6
            RemoveHandler ComboItem1(i).SelectedIndexChanged, AddressOf ComboItem1_SelectedIndexChanged
            RemoveHandler ComboItem1(i).TextChanged, AddressOf ComboItem1_TextChanged
            RemoveHandler ComboItem2(i).SelectedIndexChanged, AddressOf ComboItem2_SelectedIndexChanged
            RemoveHandler ComboItem2(i).TextChanged, AddressOf ComboItem2_TextChanged
            RemoveHandler TextItem1(i).TextChanged, AddressOf TextItem1_TextChanged
            RemoveHandler TextItem1(i).GotFocus, AddressOf TextItem1_GotFocus
            RemoveHandler TextItem1(i).LostFocus, AddressOf TextItem1_LostFocus
            RemoveHandler TextItem1(i).KeyDown, AddressOf TextItem1_KeyDown
            RemoveHandler TextItem1(i).KeyPress, AddressOf TextItem1_KeyPress
            RemoveHandler TextItem2(i).TextChanged, AddressOf TextItem2_TextChanged
            RemoveHandler TextItem2(i).GotFocus, AddressOf TextItem2_GotFocus
            RemoveHandler TextItem2(i).LostFocus, AddressOf TextItem2_LostFocus
            RemoveHandler TextItem2(i).KeyDown, AddressOf TextItem2_KeyDown
            RemoveHandler TextItem2(i).KeyPress, AddressOf TextItem2_KeyPress
        Next i
    End Sub
#End Region

#Region "イベントハンドラ"
    '行リスト1用コンボボックスの選択項目変更イベントハンドラ
    Private Sub ComboItem1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Ignored while ControlFormatting fills the combos. Tag holds the row index 0 to 6, and
        ' the chosen text is written both to the board and to the current style entry so the two
        ' stay in step. btnOK.Select moves focus off the combo before the redraw.
        If FlagCombo Then Exit Sub

        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, ComboBox).Tag)

        '白板情報再描画ファンクションランプON
        SetlblBKRefresh()
        btnOK.Select()

        '行リストの設定
        emBKBoardClipPicObject.m_cBKBoard.RowItem1ListString(ArrIndex) = CType(sender, ComboBox).Text
        m_BKBoardStyleInfo(m_BKBoardStyleIndex).tmRowItem1ListString(ArrIndex) = CType(sender, ComboBox).Text
        '白板情報の再描画 
        BKBoardRefresh()
    End Sub

    '行リスト2用コンボボックスの選択項目変更イベントハンドラ
    Private Sub ComboItem2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same as the first-list handler, but for the second list of each row.
        If FlagCombo Then Exit Sub

        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, ComboBox).Tag)

        '白板情報再描画ファンクションランプON
        SetlblBKRefresh()
        btnOK.Select()

        '行リストの設定
        emBKBoardClipPicObject.m_cBKBoard.RowItem2ListString(ArrIndex) = CType(sender, ComboBox).Text
        m_BKBoardStyleInfo(m_BKBoardStyleIndex).tmRowItem2ListString(ArrIndex) = CType(sender, ComboBox).Text
        '白板情報の再描画 
        BKBoardRefresh()
    End Sub

    '行リスト1のコンボボックスからテキストボックスへのデータ設定
    Private Sub ComboItem1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Typed text is guarded by FlagText rather than FlagCombo. It writes to the same two
        ' places as a selection change, but without moving focus.
        If FlagText Then Exit Sub

        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, ComboBox).Tag)

        '白板情報再描画ファンクションランプON
        SetlblBKRefresh()

        '行リストの設定
        emBKBoardClipPicObject.m_cBKBoard.RowItem1ListString(ArrIndex) = CType(sender, ComboBox).Text
        m_BKBoardStyleInfo(m_BKBoardStyleIndex).tmRowItem1ListString(ArrIndex) = CType(sender, ComboBox).Text

        '白板情報の再描画 
        BKBoardRefresh()
    End Sub

    '行リスト2のコンボボックスからテキストボックスへのデータ設定
    Private Sub ComboItem2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Typed-text counterpart for the second list, writing the same two places.
        If FlagText Then Exit Sub

        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, ComboBox).Tag)

        '白板情報再描画ファンクションランプON
        SetlblBKRefresh()

        '行リストの設定
        emBKBoardClipPicObject.m_cBKBoard.RowItem2ListString(ArrIndex) = CType(sender, ComboBox).Text
        m_BKBoardStyleInfo(m_BKBoardStyleIndex).tmRowItem2ListString(ArrIndex) = CType(sender, ComboBox).Text

        '白板情報の再描画 
        BKBoardRefresh()

    End Sub


    '説明情報コントロール1のテキスト変更イベントハンドラ
    Private Sub TextItem1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stores the description text for the row given by Tag, recomputes the free-section area
        ' from the updated board before redrawing, and marks the form dirty.
        If FlagText Then Exit Sub

        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, TextBox).Tag)

        '白板情報再描画ファンクションランプON
        SetlblBKRefresh()

        '行リストの設定
        emBKBoardClipPicObject.m_cBKBoard.RowContents1(ArrIndex) = CType(sender, TextBox).Text

        SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)

        '白板情報の再描画 
        BKBoardRefresh()

        FlagDirty = True
    End Sub

    '説明情報コントロール2のテキスト変更イベントハンドラ
    Private Sub TextItem2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same as the first description handler, but stores RowContents2.
        If FlagText Then Exit Sub

        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, TextBox).Tag)

        '白板情報再描画ファンクションランプON
        SetlblBKRefresh()

        '行リストの設定
        emBKBoardClipPicObject.m_cBKBoard.RowContents2(ArrIndex) = CType(sender, TextBox).Text
        SetFreeSectionArea(emBKBoardClipPicObject.m_cBKBoard)

        '白板情報の再描画 
        BKBoardRefresh()

        FlagDirty = True
    End Sub


    '説明情報コントロール1のフォーカスをゲットしたときのイベントハンドラ
    Private Sub TextItem1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Focus slots 0 to 6 belong to the first description boxes; SetFlagFocusArray clears all
        ' other slots and redraws.
        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, TextBox).Tag)
        SetFlagFocusArray(ArrIndex)
    End Sub

    '説明情報コントロール1のフォーカスをロストしたときのイベントハンドラ
    Private Sub TextItem1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Passing -1 leaves no slot set.
        SetFlagFocusArray(-1)
    End Sub

    '説明情報コントロール2のフォーカスをゲットしたときのイベントハンドラ
    Private Sub TextItem2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The second description boxes use slots 7 to 13, offset by the seven rows, so both
        ' columns share one flag array; for example, row 2 maps to slot 9.
        Dim ArrIndex As Integer
        ArrIndex = CInt(CType(sender, TextBox).Tag)
        SetFlagFocusArray(ArrIndex + 7)
    End Sub

    '説明情報コントロール2のフォーカスをロストしたときのイベントハンドラ
    Private Sub TextItem2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        SetFlagFocusArray(-1)
    End Sub

    '説明情報コントロール1のキープレスイベントハンドラー
    Private Sub TextItem1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Marking Enter as handled stops the character from reaching the text box; line breaks and
        ' focus moves are done in KeyDown instead.
        Dim index As Integer
        index = CInt(CType(sender, TextBox).Tag)

        Select Case e.KeyChar
            Case Chr(Keys.Enter)
                e.Handled = True
        End Select
    End Sub

    '説明情報コントロール2のキープレスイベントハンドラー
    Private Sub TextItem2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Same Enter suppression as the first description boxes.
        Dim index As Integer
        index = CInt(CType(sender, TextBox).Tag)

        Select Case e.KeyChar
            Case Chr(Keys.Enter)
                e.Handled = True
        End Select
    End Sub

    '説明情報コントロール1のキーダウンイベントハンドラー
    Private Sub TextItem1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Alt+Enter in row 0 inserts a line break at the caret only when the text has none yet, so
        ' that row holds at most two lines; a further Alt+Enter is swallowed. Plain Enter, or
        ' Alt+Enter in any other row, moves focus to the next enabled description box.
        Dim index As Integer
        index = CInt(CType(sender, TextBox).Tag)

        Select Case e.KeyCode
            Case Keys.Enter
                If index = 0 AndAlso e.Alt Then
                    Dim mText As String = CType(sender, TextBox).Text
                    If mText.IndexOf(vbCrLf) = -1 Then
                        ' SelectedText replaces any selected text with the line break.
                        CType(sender, TextBox).SelectedText = vbCrLf
                        e.SuppressKeyPress = True
                    Else
                        e.SuppressKeyPress = True
                    End If
                Else
                    SeekNextTextItem(index, True)
                    e.SuppressKeyPress = True
                End If
        End Select

    End Sub

    '次の有効なテキストボックスへフォーカスを移動
    Private Sub SeekNextTextItem(ByVal Index As Integer, ByVal CP As Boolean)
        ' Finds the next enabled description box in row order, visiting a row's first box before
        ' its second. CP is True when starting from a first box, so the second box of the same row
        ' is still a candidate; from a second box, both searches start at the next row. The value
        ' 10000 marks "not found".
        Dim i As Integer
        Dim SetIndex1 As Integer = 10000
        Dim SetIndex2 As Integer = 10000
        Dim startindex1 As Integer
        Dim startindex2 As Integer

        ' For example, starting from the first box of row 2, with the first box of row 3 and the
        ' second box of row 2 enabled, SetIndex1 is 3 and SetIndex2 is 2, so the second box of row
        ' 2 is chosen.
        If CP Then
            startindex1 = Index + 1
            startindex2 = Index
        Else
            startindex1 = Index + 1
            startindex2 = Index + 1
        End If

        For i = startindex1 To GetUbound(TextItem1, 0)
            If TextItem1(i).Enabled = True Then
                SetIndex1 = i
                Exit For
            End If
        Next

        For i = startindex2 To GetUbound(TextItem2, 0)
            If TextItem2(i).Enabled = True Then
                SetIndex2 = i
                Exit For
            End If
        Next


        ' The lower row wins, and on a tie the first box wins. When both values stay 10000, the
        ' tie branch fails its range check and focus does not move.
        Try
            If SetIndex1 < SetIndex2 Then
                If SetIndex1 >= 0 And SetIndex1 <= GetUbound(TextItem1, 0) Then
                    TextItem1(SetIndex1).Select()
                    Exit Sub
                End If
            ElseIf SetIndex1 > SetIndex2 Then
                If SetIndex2 >= 0 And SetIndex2 <= GetUbound(TextItem2, 0) Then
                    TextItem2(SetIndex2).Select()
                    Exit Sub
                End If
            Else
                If SetIndex1 >= 0 And SetIndex1 <= GetUbound(TextItem1, 0) Then
                    TextItem1(SetIndex1).Select()
                    Exit Sub
                End If
            End If
        Catch
        End Try

    End Sub

    '説明情報コントロール2のキーダウンイベントハンドラー
    Private Sub TextItem2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Same key handling as the first description boxes, except that the search starts at the
        ' next row.
        Dim index As Integer
        index = CInt(CType(sender, TextBox).Tag)

        Select Case e.KeyCode
            Case Keys.Enter

                If index = 0 AndAlso e.Alt Then
                    Dim mText As String = CType(sender, TextBox).Text
                    If mText.IndexOf(vbCrLf) = -1 Then
                        CType(sender, TextBox).SelectedText = vbCrLf
                        e.SuppressKeyPress = True
                    Else
                        e.SuppressKeyPress = True
                    End If
                Else
                    SeekNextTextItem(index, False)
                    e.SuppressKeyPress = True
                End If
        End Select

    End Sub
#End Region

#Region "ツールバーコントロールのフォーカス設定イベントハンドラー"
    'ツールバーの項目をチェックモードに設定
    Private Sub ToolStripButtonCheckedTrue()
        ' Syncs the toolbar buttons to the board's free-section settings. Alignment values outside
        ' the listed cases leave those buttons unchanged.
        If emBKBoardClipPicObject Is Nothing Then Exit Sub

        Dim mObj As cBKBoard = emBKBoardClipPicObject.m_cBKBoard

        Select Case mObj.FreeSectionAlignH
            Case nAlignH.mm_hLeft
                左寄せToolStripButton2.Checked = True
                左右中央揃えToolStripButton2.Checked = False
                右寄せToolStripButton2.Checked = False
            Case nAlignH.mm_hRight
                左寄せToolStripButton2.Checked = False
                左右中央揃えToolStripButton2.Checked = False
                右寄せToolStripButton2.Checked = True
            Case nAlignH.mm_Center
                左寄せToolStripButton2.Checked = False
                左右中央揃えToolStripButton2.Checked = True
                右寄せToolStripButton2.Checked = False
        End Select

        Select Case mObj.FreeSectionAlignV
            Case nAlignV.mm_vUp
                上詰めToolStripButton2.Checked = True
                上下中央揃えToolStripButton2.Checked = False
                下詰めToolStripButton2.Checked = False
            Case nAlignV.mm_vDown
                上詰めToolStripButton2.Checked = False
                上下中央揃えToolStripButton2.Checked = False
                下詰めToolStripButton2.Checked = True
            Case nAlignV.mm_vCenter
                上詰めToolStripButton2.Checked = False
                上下中央揃えToolStripButton2.Checked = True
                下詰めToolStripButton2.Checked = False
        End Select

        If mObj.FreeSectionULine Then
            下線ToolStripButton2.Checked = True
        Else
            下線ToolStripButton2.Checked = False
        End If
        If mObj.FreeSectionFontBold Then
            文字太さToolStripButton2.Checked = True
        Else
            文字太さToolStripButton2.Checked = False
        End If
        ' The size index is bounded at 5 and -5: at 5 or above only the 縮小 button stays enabled,
        ' at -5 or below only the 拡大 button, and otherwise both.
        If mObj.FreeSectionFontSizeIndex >= 5 Then
            文字サイズ縮小ToolStripButton2.Enabled = True
            文字サイズ拡大ToolStripButton2.Enabled = False
        ElseIf mObj.FreeSectionFontSizeIndex <= -5 Then
            文字サイズ縮小ToolStripButton2.Enabled = False
            文字サイズ拡大ToolStripButton2.Enabled = True
        Else
            文字サイズ縮小ToolStripButton2.Enabled = True
            文字サイズ拡大ToolStripButton2.Enabled = True
        End If
    End Sub

    'ツールバーの項目をアンチェックにする
    Private Sub ToolStripButtonCheckedFalse()
        左寄せToolStripButton2.Checked = False
        左右中央揃えToolStripButton2.Checked = False
        右寄せToolStripButton2.Checked = False
        上詰めToolStripButton2.Checked = False
        上下中央揃えToolStripButton2.Checked = False
        下詰めToolStripButton2.Checked = False
        下線ToolStripButton2.Checked = False
        文字太さToolStripButton2.Checked = False
    End Sub
#End Region

#Region "フリーセクション内テキストボックスのイベントハンドラー"
    'フォーカスフラグの設定
    Private Sub SetFlagFocusArray(ByVal Index As Integer)
        ' Clears every slot, then sets only the given one when it is in range, so -1 or any
        ' out-of-range index leaves all slots cleared. Every call redraws the board.
        For i As Integer = 0 To GetUbound(FlagFocusArray, 0)
            FlagFocusArray(i) = False
        Next

        If Index >= 0 And GetUbound(FlagFocusArray, 0) >= Index Then
            FlagFocusArray(Index) = True
        End If

        BKBoardRefresh()
    End Sub

    'フリーセクション内テキストボックスのフォーカスをゲットしたときのイベントハンドラー
    Private Sub FreeText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreeText.GotFocus
        '項目のチェック
        ToolStripButtonCheckedTrue()
        ' The free section takes the last slot of FlagFocusArray, after the two description
        ' columns.
        ToolStrip2.Enabled = True
        SetFlagFocusArray(GetUbound(FlagFocusArray, 0))
    End Sub

    'フリーセクション内テキストボックスのフォーカスをロストしたときのイベントハンドラー
    Private Sub FreeText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreeText.LostFocus
        'チェックを外す
        ToolStripButtonCheckedFalse()
        ' The toolbar is usable only while the free section has focus, and its buttons are
        ' unchecked on leaving.
        ToolStrip2.Enabled = False
        SetFlagFocusArray(-1)
    End Sub

    'フリーセクション内テキストボックスのマウスクリックイベントハンドラー
    Private Sub FreeText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FreeText.MouseDown
        ' On a right click, cut and copy are enabled only when the selection is non-empty, and
        ' paste only when the clipboard holds text; then the context menu is attached so it opens
        ' with these states.
        Select Case e.Button
            Case MouseButtons.Right
                Dim obj As IDataObject
                If CType(sender, RichTextBoxEx).SelectionLength > 0 Then
                    mnuTextCut.Enabled = True
                    mnuTextCopy.Enabled = True
                Else
                    mnuTextCut.Enabled = False
                    mnuTextCopy.Enabled = False
                End If
                obj = Clipboard.GetDataObject()
                If Not obj Is Nothing AndAlso obj.GetDataPresent(DataFormats.Text) Then
                    mnuTextPaste.Enabled = True
                Else
                    mnuTextPaste.Enabled = False
                End If

                FreeText.ContextMenuStrip = mnuFreeText
        End Select
    End Sub

    'フリーセクション内テキストボックスのテキストがかわった時のイベントハンドラー
    Private Sub FreeText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FreeText.TextChanged
        ' Skipped while the form fills its controls or while cAlbum1.m_FlagText is set. Each edit
        ' reapplies exact line spacing and vertical alignment, then stores the text in the board,
        ' redraws and marks the form dirty.
        If FlagText Then Exit Sub
        If cAlbum1.m_FlagText Then Exit Sub

        Dim myText As RichTextBoxEx
        Dim myObject As cBKBoard

        '白板情報再描画ファンクションランプON
        SetlblBKRefresh()

        myObject = emBKBoardClipPicObject.m_cBKBoard
        myText = CType(sender, RichTextBoxEx)

        SetLineSpace(myText)

        Call YokoTextBoxVerticalAlignment(FreeText.Text _
                                          , myText _
                                          , myObject.FreeSectionAlignV _
                                          )


        myObject.FreeSectionText = myText.Text

        '再描画 
        Call BKBoardRefresh()

        FlagDirty = True
    End Sub

#End Region

#Region "テキストボックスインデント設定"
    Private Sub SetIndent(ByVal mObj As cBKBoard, ByVal tb As RichTextBoxEx)
        Dim tmIndent As Integer
        Dim pGrh As Graphics
        Dim fSize As SizeF
        Dim tmStr As String
        Dim start As Integer
        Dim mLen As Integer

        ' Indents all text by FreeSectionIndent character widths, where one width is the measured
        ' width of "あ" in the free-section font. For example, a width of 12 and an indent of 2
        ' give 24 pixels. The selection is saved and restored around the select-all.
        start = tb.SelectionStart
        mLen = tb.SelectionLength

        pGrh = tb.CreateGraphics
        tmStr = "あ"
        fSize = pGrh.MeasureString(tmStr, FreeText.Font)
        pGrh.Dispose()

        tmIndent = CInt(fSize.Width * mObj.FreeSectionIndent)

        tb.SelectAll()
        tb.SelectionIndent = tmIndent
        tb.Refresh()

        tb.SelectionStart = start
        tb.SelectionLength = mLen

    End Sub
#End Region

#Region "ツールバーボタンチェック"
    'ツールバーチェック H方向
    Private Sub ToolStrip2HAlignChecked(ByVal ButtonName As String)
        ' Checks only the named horizontal button and unchecks its two siblings, so at most one is
        ' checked; any other name changes nothing.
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

    'ツールバーチェック V方向
    Private Sub ToolStrip2VAlignChecked(ByVal ButtonName As String)
        ' Same exclusive check for the three vertical buttons; any other name changes nothing.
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
#End Region

End Class
End Namespace
