' Fills and enables the controls of one tab page of the format dialog, drawing each value from
' per-page getters keyed by emPageNum and from shared m_ fields. FormatSetting takes the tab
' index, and FlagTab makes each tab's work run only on the first call for that tab. FlagCombo is
' held True for the whole fill, while SelectedIndex assignments raise change events. Each tab
' follows the same order: set Enabled states from the current selection, rebuild the combo lists,
' and only then select entries and place the colour panels. Tabs 3 and 4 also show the logo
' registration state and the logo size and alignment settings.
Option Explicit On

Namespace FreePhotomasterPro.NET

Partial Public Class frmFormat
    Inherits System.Windows.Forms.Form

#Region "Form Events"
    ''' <summary>
    ''' 各タブページの設定項目を画面上に表示する
    ''' </summary>
    ''' <param name="NN">タブコントロールのインデックス</param>
    Private Sub FormatSetting(ByVal NN As Integer)
        ' NN picks the tab: 0 picture, 1 title, 2 comment (with its sub-figure and ruled-line
        ' settings), 3 header, 4 footer. A tab's body runs only while its FlagTab entry is False,
        ' so later calls for the same tab leave the user's edits in place.
        Dim X_Chr As Integer
        Dim strBuff As String
        ' strTemp starts as Nothing and is only read after SetstrItems has been given it, as the
        ' item array for the logo height combos on tabs 3 and 4.
        Dim strTemp() As String = Nothing
        ' FlagCombo stays True from here to the last line, so every SelectedIndex and Checked
        ' change made below happens while it is set. It is reset only at the end, after whichever
        ' case ran.
        FlagCombo = True
        ' X_Chr is the inset used to place each colour panel inside its control. For a control at
        ' Left 100, Top 50, Width 120, Height 21 the panel lands at Left 103, Top 53, Width
        ' 120-6-17 = 97, Height 15.
        X_Chr = 3
        ' Any NN outside 0 to 4 matches no case, so only FlagCombo is set and cleared.
        Select Case NN
            Case 0
                ' The first call for this tab fills it. Later calls skip to setting FlagTab(0)
                ' again.
                If FlagTab(0) = False Then
                    ' m_FlagYohakuShow sets the checkbox and the Enabled state of the frame, font
                    ' combos and labels together, so these controls start out matching the box.
                    If m_FlagYohakuShow = True Then
                        chkYohaku.CheckState = CheckState.Checked
                        Frame40.Enabled = True
                        PFontName.Enabled = True
                        PFontSize.Enabled = True
                        Label68.Enabled = True
                        Label70.Enabled = True
                    Else
                        chkYohaku.CheckState = CheckState.Unchecked
                        Frame40.Enabled = False
                        PFontName.Enabled = False
                        PFontSize.Enabled = False
                        Label68.Enabled = False
                        Label70.Enabled = False
                    End If
                    ' The font lists must be filled before the SelectedIndex assignments further
                    ' down. Selecting an index past the end of a ComboBox list throws
                    ' ArgumentOutOfRangeException.
                    Call ComboFontNameSetting(PFontName)
                    Call ComboFontSizeSetting(PFontSize)
                    ' The combo is hidden while its items are cleared and re-added, then shown and
                    ' refreshed, so the rebuilt list is painted at once. Clearing first means
                    ' repeated fills do not pile up duplicates.
                    With PStyle1
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("枠なし")
                        .Items.Add("外枠あり")
                        .Visible = True
                        .Refresh()
                    End With
                    ' Only this style list is also wrapped in BeginUpdate/EndUpdate. The effect on
                    ' screen is the same as the other lists, with redrawing held off until the
                    ' four items are in.
                    With PStyle2
                        .Visible = False
                        .BeginUpdate()
                        .Items.Clear()
                        .Items.Add("実線(細)")
                        .Items.Add("実線(太)")
                        .Items.Add("点線(細)")
                        .Items.Add("破線(細)")
                        .EndUpdate()
                        .Visible = True
                        .Refresh()
                    End With

                    '表示状態のセット
                    PFontName.SelectedIndex = GetPicFontName(emPageNum)
                    ' retFontListIndex turns a stored point size into that size's position in the
                    ' list filled by ComboFontSizeSetting. The raw size cannot be used as an
                    ' index.
                    PFontSize.SelectedIndex = retFontListIndex(GetPicFontSize(emPageNum))
                    ' PStyle1 has two entries and PStyle2 four, so GetPicStyle1 must return 0 or 1
                    ' and GetPicStyle2 0 to 3, or the assignment throws.
                    PStyle1.SelectedIndex = GetPicStyle1(emPageNum)
                    PStyle2.SelectedIndex = GetPicStyle2(emPageNum)
                    ' The colour index is kept in PStyleColorIndex, but the panel below is painted
                    ' white rather than with that colour.
                    PStyleColorIndex = GetPicStyleColor(emPageNum)
                    ' The panel is laid over PStyleColor, inset X_Chr on every side and 17 more on
                    ' the right, and brought to the front so it sits on top of the control.
                    With PanelPStyleColor
                        .Left = PStyleColor.Left + X_Chr
                        .Top = PStyleColor.Top + X_Chr
                        .Width = PStyleColor.Width - 2 * X_Chr - 17
                        .Height = PStyleColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With
                End If
                ' This line is outside the If, so the flag is set on every call for the tab,
                ' including calls that skipped the fill.
                FlagTab(0) = True
            Case 1
                If FlagTab(1) = False Then
                    ' The enable rules depend on whether the current selection is a title. If it
                    ' is, what is enabled depends on m_HFTCSelLength. If not, the per-character
                    ' controls are switched off.
                    If m_PHFTCSelect = EnumPHFTC.mm_ExTitle Then
                        ' A selection length of zero means no text range is picked, so every title
                        ' format control is enabled.
                        If m_HFTCSelLength = 0 Then
                            TFontName.Enabled = True
                            TFontBold.Enabled = True
                            TFontSize.Enabled = True
                            TAlignH.Enabled = True
                            TAlignV.Enabled = True
                            TULine.Enabled = True
                            TStyle1.Enabled = True
                            TStyle2.Enabled = True
                            TStyleColor.Enabled = True
                            TFontColor.Enabled = True
                            chkTitleAutoSize.Enabled = True
                        Else
                            ' While a text range is selected, only bold, underline and font colour
                            ' stay enabled. These are the settings that can differ within the
                            ' text. Font, size, alignment, frame and auto-size are locked.
                            TFontName.Enabled = False
                            TFontBold.Enabled = True
                            TFontSize.Enabled = False
                            TAlignH.Enabled = False
                            TAlignV.Enabled = False
                            TULine.Enabled = True
                            TStyle1.Enabled = False
                            TStyle2.Enabled = False
                            TStyleColor.Enabled = False
                            TFontColor.Enabled = True
                            chkTitleAutoSize.Enabled = False
                        End If
                    Else
                        ' When the selection is not a title, the reverse holds: bold, underline
                        ' and font colour are disabled and the whole-area settings are enabled.
                        TFontName.Enabled = True
                        TFontBold.Enabled = False
                        TFontSize.Enabled = True
                        TAlignH.Enabled = True
                        TAlignV.Enabled = True
                        TULine.Enabled = False
                        TStyle1.Enabled = True
                        TStyle2.Enabled = True
                        TStyleColor.Enabled = True
                        TFontColor.Enabled = False
                        chkTitleAutoSize.Enabled = True
                    End If
                    ' The lists are filled after the Enabled states are set. Filling does not
                    ' change Enabled, so this order does not matter.
                    Call ComboFontNameSetting(TFontName)
                    With TFontBold
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("標準")
                        .Items.Add("太字")
                        .Visible = True
                        .Refresh()
                    End With
                    Call ComboFontSizeSetting(TFontSize)
                    With TAlignH
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("左詰め")
                        .Items.Add("右詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With TAlignV
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("上詰め")
                        .Items.Add("下詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With TULine
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("なし")
                        .Items.Add("下線")
                        .Visible = True
                        .Refresh()
                    End With
                    ' The title frame list has a third entry that the picture frame list lacks, so
                    ' GetTitleStyle1 may return 0 to 2.
                    With TStyle1
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("枠なし")
                        .Items.Add("外枠あり")
                        .Items.Add("欄の下線")
                        .Visible = True
                        .Refresh()
                    End With
                    With TStyle2
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("実線(細)")
                        .Items.Add("実線(太)")
                        .Items.Add("点線(細)")
                        .Items.Add("破線(細)")
                        .Visible = True
                        .Refresh()
                    End With

                    '表示状態のセット
                    TFontName.SelectedIndex = GetTitleFontName(emPageNum)
                    ' Bold, underline and font colour come from the shared m_FontBold, m_FontULine
                    ' and m_FontColorIndex, not from a per-page getter. Tabs 1 to 4 all read these
                    ' same fields. Index 1 is 太字 and 0 is 標準.
                    If m_FontBold = True Then
                        TFontBold.SelectedIndex = 1
                    Else
                        TFontBold.SelectedIndex = 0
                    End If
                    TFontSize.SelectedIndex = retFontListIndex(GetTitleFontSize(emPageNum))
                    ' The raw title size is also kept in emTitleFontSize, apart from the list
                    ' index selected on the line above.
                    emTitleFontSize = GetTitleFontSize(emPageNum)
                    TAlignH.SelectedIndex = GetTitleAlignH(emPageNum)
                    TAlignV.SelectedIndex = GetTitleAlignV(emPageNum)
                    If m_FontULine = True Then
                        TULine.SelectedIndex = 1
                    Else
                        TULine.SelectedIndex = 0
                    End If
                    TStyle1.SelectedIndex = GetTitleStyle1(emPageNum)
                    TStyle2.SelectedIndex = GetTitleStyle2(emPageNum)
                    ' The font colour index is copied from the shared field, while the frame
                    ' colour index below comes from the page's title getter. Both panels are still
                    ' painted white.
                    TFontColorIndex = m_FontColorIndex
                    With PanelTFontColor
                        .Left = TFontColor.Left + X_Chr
                        .Top = TFontColor.Top + X_Chr
                        .Width = TFontColor.Width - 2 * X_Chr - 17
                        .Height = TFontColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With
                    ' The frame colour index is read per page. The panel below is placed over
                    ' TStyleColor in the same way as the font colour panel.
                    TStyleColorIndex = GetTitleStyleColor(emPageNum)
                    With PanelTStyleColor
                        .Left = TStyleColor.Left + X_Chr
                        .Top = TStyleColor.Top + X_Chr
                        .Width = TStyleColor.Width - 2 * X_Chr - 17
                        .Height = TStyleColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With
                    ' Auto-size is set after all the lists are filled, so its Checked change also
                    ' happens while FlagCombo is True.
                    chkTitleAutoSize.Checked = GetTitleAutoSize(emPageNum)

                End If
                ' Set on every call for tab 1, whether or not the fill ran.
                FlagTab(1) = True
            Case 2
                If FlagTab(2) = False Then
                    '文字関係
                    If m_PHFTCSelect = EnumPHFTC.mm_ExComment Then
                        ' With a comment selected and no text range, every control on this tab is
                        ' enabled. This includes the sub-figure (M) frame controls, the ruled-line
                        ' checkbox and style, and the line-spacing option pair.
                        If m_HFTCSelLength = 0 Then
                            CFontName.Enabled = True
                            CFontBold.Enabled = True
                            CFontSize.Enabled = True
                            CAlignH.Enabled = True
                            CULine.Enabled = True
                            CStyle1.Enabled = True
                            CStyle2.Enabled = True
                            CStyleColor.Enabled = True
                            MStyle1.Enabled = True
                            MStyle2.Enabled = True
                            MStyleColor.Enabled = True
                            CFontColor.Enabled = True
                            chkKeisen.Enabled = True
                            Label20.Enabled = True
                            ' OptGyokan is indexed as a pair of option buttons. Both share the
                            ' Enabled state of the other comment-area controls.
                            OptGyokan(0).Enabled = True
                            OptGyokan(1).Enabled = True
                            KStyle2.Enabled = True
                            Label14.Enabled = True
                        Else
                            ' With a text range picked inside the comment, only bold, underline
                            ' and font colour remain usable. Every area-wide setting, including
                            ' the sub-figure and ruled-line controls, is disabled.
                            CFontName.Enabled = False
                            CFontBold.Enabled = True
                            CFontSize.Enabled = False
                            CAlignH.Enabled = False
                            CULine.Enabled = True
                            CStyle1.Enabled = False
                            CStyle2.Enabled = False
                            CStyleColor.Enabled = False
                            MStyle1.Enabled = False
                            MStyle2.Enabled = False
                            MStyleColor.Enabled = False
                            CFontColor.Enabled = True
                            chkKeisen.Enabled = False
                            Label20.Enabled = False
                            OptGyokan(0).Enabled = False
                            OptGyokan(1).Enabled = False
                            KStyle2.Enabled = False
                            Label14.Enabled = False
                        End If
                    Else
                        ' When the selection is not a comment, the per-character controls are off
                        ' and all area-wide controls are on, matching the rule used on the title
                        ' tab.
                        CFontName.Enabled = True
                        CFontBold.Enabled = False
                        CFontSize.Enabled = True
                        CAlignH.Enabled = True
                        CULine.Enabled = False
                        CStyle1.Enabled = True
                        CStyle2.Enabled = True
                        CStyleColor.Enabled = True
                        MStyle1.Enabled = True
                        MStyle2.Enabled = True
                        MStyleColor.Enabled = True
                        CFontColor.Enabled = False
                        chkKeisen.Enabled = True
                        Label20.Enabled = True
                        OptGyokan(0).Enabled = True
                        OptGyokan(1).Enabled = True
                        KStyle2.Enabled = True
                        Label14.Enabled = True
                    End If

                    '罫線
                    If m_FlagKeisenShow = True Then
                        ' The checkbox is set from m_FlagKeisenShow whether or not it is enabled.
                        chkKeisen.Checked = True
                    Else
                        chkKeisen.Checked = False
                    End If

                    ' Only when the checkbox itself is usable do the line-style label and combo
                    ' follow its checked state. When it was disabled above, they stay disabled
                    ' even if it is checked.
                    If chkKeisen.Enabled = True Then
                        Label14.Enabled = chkKeisen.Checked
                        KStyle2.Enabled = chkKeisen.Checked
                    End If

                    With KStyle2
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("実線(細)")
                        .Items.Add("実線(太)")
                        .Items.Add("点線(細)")
                        .Items.Add("破線(細)")
                        ' The selection is made inside the With, after the four items are added.
                        ' GetKeisenStyle2 must therefore return 0 to 3.
                        .SelectedIndex = GetKeisenStyle2(emPageNum)
                        .Visible = True
                        .Refresh()
                    End With

                    ' The two option buttons are set as a complementary pair from
                    ' m_FlagStepByStepInput: True checks index 1, False checks index 0.
                    If m_FlagStepByStepInput = True Then
                        OptGyokan(0).Checked = False
                        OptGyokan(1).Checked = True
                    Else
                        OptGyokan(0).Checked = True
                        OptGyokan(1).Checked = False
                    End If

                    ' The comment font and size lists are filled after the ruled-line and spacing
                    ' controls, but still before any comment SelectedIndex is assigned.
                    Call ComboFontNameSetting(CFontName)
                    With CFontBold
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("標準")
                        .Items.Add("太字")
                        .Visible = True
                        .Refresh()
                    End With
                    Call ComboFontSizeSetting(CFontSize)
                    With CAlignH
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("左詰め")
                        .Items.Add("右詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With CAlignV
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("上詰め")
                        .Items.Add("下詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With CULine
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("なし")
                        .Items.Add("下線")
                        .Visible = True
                        .Refresh()
                    End With
                    With CStyle1
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("枠なし")
                        .Items.Add("外枠あり")
                        .Visible = True
                        .Refresh()
                    End With
                    With CStyle2
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("実線(細)")
                        .Items.Add("実線(太)")
                        .Items.Add("点線(細)")
                        .Items.Add("破線(細)")
                        .Visible = True
                        .Refresh()
                    End With

                    '表示状態のセット
                    '文字関係
                    CFontName.SelectedIndex = GetCommentFontName(emPageNum)
                    If m_FontBold = True Then
                        CFontBold.SelectedIndex = 1
                    Else
                        CFontBold.SelectedIndex = 0
                    End If
                    ' The stored comment size is mapped to a list position. The raw value is kept
                    ' in emCommentFontSize.
                    CFontSize.SelectedIndex = retFontListIndex(GetCommentFontSize(emPageNum))
                    emCommentFontSize = GetCommentFontSize(emPageNum)
                    CAlignH.SelectedIndex = GetCommentAlignH(emPageNum)
                    ' Vertical alignment for comments is not read from the page. It is fixed at
                    ' the first entry, and its combo and Label2 are disabled on every path.
                    ' CAlignV is not in any of the enable lists above.
                    CAlignV.SelectedIndex = 0
                    CAlignV.Enabled = False
                    Label2.Enabled = False
                    If m_FontULine = True Then
                        CULine.SelectedIndex = 1
                    Else
                        CULine.SelectedIndex = 0
                    End If
                    ' Comment frame style has only two entries, so GetCommentStyle1 must return 0
                    ' or 1.
                    CStyle1.SelectedIndex = GetCommentStyle1(emPageNum)
                    CStyle2.SelectedIndex = GetCommentStyle2(emPageNum)
                    CFontColorIndex = m_FontColorIndex
                    With PanelCFontColor
                        .Left = CFontColor.Left + X_Chr
                        .Top = CFontColor.Top + X_Chr
                        .Width = CFontColor.Width - 2 * X_Chr - 17
                        .Height = CFontColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With
                    ' The comment frame colour comes from the page getter, while the font colour
                    ' above comes from the shared field. Both panels are painted white.
                    CStyleColorIndex = GetCommentStyleColor(emPageNum)
                    With PanelCStyleColor
                        .Left = CStyleColor.Left + X_Chr
                        .Top = CStyleColor.Top + X_Chr
                        .Width = CStyleColor.Width - 2 * X_Chr - 17
                        .Height = CStyleColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With

                    '目図
                    With MStyle1
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("枠なし")
                        .Items.Add("外枠あり")
                        .Visible = True
                        .Refresh()
                    End With
                    With MStyle2
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("実線(細)")
                        .Items.Add("実線(太)")
                        .Items.Add("点線(細)")
                        .Items.Add("破線(細)")
                        .Visible = True
                        .Refresh()
                    End With

                    ' The sub-figure frame settings are selected only after both of their lists
                    ' have been rebuilt. This keeps the style indices within two and four entries.
                    MStyle1.SelectedIndex = GetMamezuStyle1(emPageNum)
                    MStyle2.SelectedIndex = GetMamezuStyle2(emPageNum)
                    MStyleColorIndex = GetMamezuStyleColor(emPageNum)
                    With PanelMStyleColor
                        .Left = MStyleColor.Left + X_Chr
                        .Top = MStyleColor.Top + X_Chr
                        .Width = MStyleColor.Width - 2 * X_Chr - 17
                        .Height = MStyleColor.Height - 2 * X_Chr
                        ' Unlike the other colour panels, this one shows the actual stored colour.
                        ' The index goes through GetAlbumRGBColor to an RGB value and ToColor
                        ' makes that a Color.
                        .BackColor = ToColor(GetAlbumRGBColor(MStyleColorIndex))
                        .BringToFront()
                        .Refresh()
                    End With
                End If
                ' Set on every call for tab 2.
                FlagTab(2) = True
            Case 3
                If FlagTab(3) = False Then
                    ' The header tab uses the same enable rule as the title tab, with the header
                    ' selection kind and auto-size checkbox in place of the title ones.
                    If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                        If m_HFTCSelLength = 0 Then
                            HFontName.Enabled = True
                            HFontBold.Enabled = True
                            HFontSize.Enabled = True
                            HAlignH.Enabled = True
                            HAlignV.Enabled = True
                            HULine.Enabled = True
                            HStyle1.Enabled = True
                            HStyle2.Enabled = True
                            HStyleColor.Enabled = True
                            HFontColor.Enabled = True
                            chkHeaderAutoSize.Enabled = True
                        Else
                            ' A picked text range in the header leaves only bold, underline and
                            ' font colour enabled.
                            HFontName.Enabled = False
                            HFontBold.Enabled = True
                            HFontSize.Enabled = False
                            HAlignH.Enabled = False
                            HAlignV.Enabled = False
                            HULine.Enabled = True
                            HStyle1.Enabled = False
                            HStyle2.Enabled = False
                            HStyleColor.Enabled = False
                            HFontColor.Enabled = True
                            chkHeaderAutoSize.Enabled = False
                        End If
                    Else
                        ' A non-header selection disables the per-character header controls and
                        ' enables the rest.
                        HFontName.Enabled = True
                        HFontBold.Enabled = False
                        HFontSize.Enabled = True
                        HAlignH.Enabled = True
                        HAlignV.Enabled = True
                        HULine.Enabled = False
                        HStyle1.Enabled = True
                        HStyle2.Enabled = True
                        HStyleColor.Enabled = True
                        HFontColor.Enabled = False
                        chkHeaderAutoSize.Enabled = True
                    End If

                    Call ComboFontNameSetting(HFontName)

                    With HFontBold
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("標準")
                        .Items.Add("太字")
                        .Visible = True
                        .Refresh()
                    End With

                    Call ComboFontSizeSetting(HFontSize)

                    With HAlignH
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("左詰め")
                        .Items.Add("右詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With HAlignV
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("上詰め")
                        .Items.Add("下詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With HULine
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("なし")
                        .Items.Add("下線")
                        .Visible = True
                        .Refresh()
                    End With
                    With HStyle1
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("枠なし")
                        .Items.Add("外枠あり")
                        .Items.Add("欄の下線")
                        .Visible = True
                        .Refresh()
                    End With
                    With HStyle2
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("実線(細)")
                        .Items.Add("実線(太)")
                        .Items.Add("点線(細)")
                        .Items.Add("破線(細)")
                        .Visible = True
                        .Refresh()
                    End With

                    '表示状態のセット
                    HFontName.SelectedIndex = GetHeaderFontName(emPageNum)
                    If m_FontBold = True Then
                        HFontBold.SelectedIndex = 1
                    Else
                        HFontBold.SelectedIndex = 0
                    End If
                    ' The header size is mapped to a list position and also kept raw in
                    ' emHeaderFontSize. The same pattern is used on the title, comment and footer
                    ' tabs.
                    HFontSize.SelectedIndex = retFontListIndex(GetHeaderFontSize(emPageNum))
                    emHeaderFontSize = GetHeaderFontSize(emPageNum)
                    HAlignH.SelectedIndex = GetHeaderAlignH(emPageNum)
                    HAlignV.SelectedIndex = GetHeaderAlignV(emPageNum)
                    If m_FontULine = True Then
                        HULine.SelectedIndex = 1
                    Else
                        HULine.SelectedIndex = 0
                    End If
                    HStyle1.SelectedIndex = GetHeaderStyle1(emPageNum)
                    HStyle2.SelectedIndex = GetHeaderStyle2(emPageNum)
                    HFontColorIndex = m_FontColorIndex
                    With PanelHFontColor
                        .Left = HFontColor.Left + X_Chr
                        .Top = HFontColor.Top + X_Chr
                        .Width = HFontColor.Width - 2 * X_Chr - 17
                        .Height = HFontColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With
                    HStyleColorIndex = GetHeaderStyleColor(emPageNum)
                    With PanelHStyleColor
                        .Left = HStyleColor.Left + X_Chr
                        .Top = HStyleColor.Top + X_Chr
                        .Width = HStyleColor.Width - 2 * X_Chr - 17
                        .Height = HStyleColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With

                    ' The label starts as unregistered and changes only when a logo file name is
                    ' returned for the header. An empty string counts as no logo.
                    lblHeaderLogoRegged.Text = "登録状況： 未登録"
                    strBuff = GetRegHeaderFooterLogoFileName(EnumPHFTC.mm_TextHeader)
                    If strBuff <> String.Empty Then
                        lblHeaderLogoRegged.Text = "登録状況： 登録済"
                    End If
                    lblHeaderLogoRegged.Refresh()
                    ' The two option buttons always take opposite values from the same getter, so
                    ' exactly one of them is checked.
                    OptHeaderLogoShow.Checked = GetHeaderLogoFlagShow(emPageNum)
                    OptHeaderLogoNotShow.Checked = Not GetHeaderLogoFlagShow(emPageNum)
                    ' SetstrItems is given strTemp with the value 2. The array it leaves is loaded
                    ' into the logo height list in one AddRange call.
                    Call SetstrItems(strTemp, 2)
                    With ComboHeaderLogoHeight
                        .Visible = False
                        .Items.Clear()
                        .BeginUpdate()
                        .Items.AddRange(strTemp)
                        .EndUpdate()
                        ' The height list is offset by 2: a stored logo height of 5 selects index
                        ' 3, and 2 selects index 0. A stored height below 2 or beyond the list
                        ' gives an out-of-range index.
                        .SelectedIndex = GetHeaderLogoHeight(emPageNum) - 2
                        .Visible = True
                        .Refresh()
                    End With
                    ' These two calls run after the logo height list is filled, and both are
                    ' passed the header kind.
                    SetComboHF(EnumPHFTC.mm_TextHeader)
                    SetComboHFHeight(EnumPHFTC.mm_TextHeader)

                    With ComboHeaderLogoAlignH
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("左詰め")
                        .Items.Add("右詰め")
                        .Items.Add("中央")
                        ' The stored alignment is an enum, not a list index, so each value is
                        ' mapped to its entry. If no case matches, nothing is selected, because
                        ' the list was just cleared.
                        Select Case GetHeaderLogoAlignH(emPageNum)
                            Case nAlignH.mm_hLeft : .SelectedIndex = 0
                            Case nAlignH.mm_hRight : .SelectedIndex = 1
                            Case nAlignH.mm_Center : .SelectedIndex = 2
                        End Select
                        .Visible = True
                        .Refresh()
                    End With
                    With ComboHeaderLogoAlignV
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("上詰め")
                        .Items.Add("下詰め")
                        .Items.Add("中央")
                        ' Vertical logo alignment maps 上詰め, 下詰め and 中央 to indices 0, 1 and 2 in
                        ' the same way.
                        Select Case GetHeaderLogoAlignV(emPageNum)
                            Case nAlignV.mm_vUp : .SelectedIndex = 0
                            Case nAlignV.mm_vDown : .SelectedIndex = 1
                            Case nAlignV.mm_vCenter : .SelectedIndex = 2
                        End Select
                        .Visible = True
                        .Refresh()
                    End With

                    ' Centring runs after SetComboHF, SetComboHFHeight and the logo height fill,
                    ' so it works on lists that are already rebuilt.
                    CenterComboText(ComboHHeight)
                    CenterComboText(ComboHeaderLogoHeight)
                    ' Auto-size is set last on this tab, while FlagCombo is still True.
                    chkHeaderAutoSize.Checked = GetHeaderAutoSize(emPageNum)
                End If
                ' Set on every call for tab 3.
                FlagTab(3) = True
            Case 4
                If FlagTab(4) = False Then
                    ' The footer tab follows the header's enable rule, keyed on the footer
                    ' selection kind.
                    If m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                        If m_HFTCSelLength = 0 Then
                            FFontName.Enabled = True
                            FFontBold.Enabled = True
                            FFontSize.Enabled = True
                            FAlignH.Enabled = True
                            FAlignV.Enabled = True
                            FULine.Enabled = True
                            FStyle1.Enabled = True
                            FStyle2.Enabled = True
                            FStyleColor.Enabled = True
                            FFontColor.Enabled = True
                            chkFooterAutoSize.Enabled = True
                        Else
                            ' A picked footer text range leaves only bold, underline and font
                            ' colour enabled.
                            FFontName.Enabled = False
                            FFontBold.Enabled = True
                            FFontSize.Enabled = False
                            FAlignH.Enabled = False
                            FAlignV.Enabled = False
                            FULine.Enabled = True
                            FStyle1.Enabled = False
                            FStyle2.Enabled = False
                            FStyleColor.Enabled = False
                            FFontColor.Enabled = True
                            chkFooterAutoSize.Enabled = False
                        End If
                    Else
                        ' A non-footer selection disables the per-character footer controls and
                        ' enables the rest.
                        FFontName.Enabled = True
                        FFontBold.Enabled = False
                        FFontSize.Enabled = True
                        FAlignH.Enabled = True
                        FAlignV.Enabled = True
                        FULine.Enabled = False
                        FStyle1.Enabled = True
                        FStyle2.Enabled = True
                        FStyleColor.Enabled = True
                        FFontColor.Enabled = False
                        chkFooterAutoSize.Enabled = True
                    End If
                    ' The footer lists are rebuilt in the same order and with the same entries as
                    ' the header lists, including the third frame entry.
                    Call ComboFontNameSetting(FFontName)
                    With FFontBold
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("標準")
                        .Items.Add("太字")
                        .Visible = True
                        .Refresh()
                    End With
                    Call ComboFontSizeSetting(FFontSize)
                    With FAlignH
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("左詰め")
                        .Items.Add("右詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With FAlignV
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("上詰め")
                        .Items.Add("下詰め")
                        .Items.Add("中央")
                        .Visible = True
                        .Refresh()
                    End With
                    With FULine
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("なし")
                        .Items.Add("下線")
                        .Visible = True
                        .Refresh()
                    End With
                    With FStyle1
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("枠なし")
                        .Items.Add("外枠あり")
                        .Items.Add("欄の下線")
                        .Visible = True
                        .Refresh()
                    End With
                    With FStyle2
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("実線(細)")
                        .Items.Add("実線(太)")
                        .Items.Add("点線(細)")
                        .Items.Add("破線(細)")
                        .Visible = True
                        .Refresh()
                    End With

                    '表示状態のセット
                    FFontName.SelectedIndex = GetFooterFontName(emPageNum)
                    If m_FontBold = True Then
                        FFontBold.SelectedIndex = 1
                    Else
                        FFontBold.SelectedIndex = 0
                    End If
                    ' The footer size is mapped to a list position, with the raw size kept in
                    ' emFooterFontSize.
                    FFontSize.SelectedIndex = retFontListIndex(GetFooterFontSize(emPageNum))
                    emFooterFontSize = GetFooterFontSize(emPageNum)
                    FAlignH.SelectedIndex = GetFooterAlignH(emPageNum)
                    FAlignV.SelectedIndex = GetFooterAlignV(emPageNum)
                    If m_FontULine = True Then
                        FULine.SelectedIndex = 1
                    Else
                        FULine.SelectedIndex = 0
                    End If
                    FStyle1.SelectedIndex = GetFooterStyle1(emPageNum)
                    FStyle2.SelectedIndex = GetFooterStyle2(emPageNum)
                    ' The footer font colour comes from the shared m_FontColorIndex and the frame
                    ' colour from the page getter. Both panels are painted white.
                    FFontColorIndex = m_FontColorIndex
                    With PanelFFontColor
                        .Left = FFontColor.Left + X_Chr
                        .Top = FFontColor.Top + X_Chr
                        .Width = FFontColor.Width - 2 * X_Chr - 17
                        .Height = FFontColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With
                    FStyleColorIndex = GetFooterStyleColor(emPageNum)
                    With PanelFStyleColor
                        .Left = FStyleColor.Left + X_Chr
                        .Top = FStyleColor.Top + X_Chr
                        .Width = FStyleColor.Width - 2 * X_Chr - 17
                        .Height = FStyleColor.Height - 2 * X_Chr
                        .BackColor = Color.White
                        .BringToFront()
                        .Refresh()
                    End With

                    ' On this tab the two combos are centred before the footer logo height list is
                    ' rebuilt and before SetComboHF and SetComboHFHeight run. This is the reverse
                    ' of the header tab's order.
                    Call CenterComboText(ComboFHeight)
                    Call CenterComboText(ComboFooterLogoHeight)
                    chkFooterAutoSize.Checked = GetFooterAutoSize(emPageNum)
                    lblFooterLogoRegged.Text = "登録状況： 未登録"
                    ' The footer logo shows as registered only when a non-empty file name comes
                    ' back for the footer kind.
                    strBuff = GetRegHeaderFooterLogoFileName(EnumPHFTC.mm_TextFooter)
                    If strBuff <> String.Empty Then
                        lblFooterLogoRegged.Text = "登録状況： 登録済"
                    End If
                    lblFooterLogoRegged.Refresh()
                    OptFooterLogoShow.Checked = GetFooterLogoFlagShow(emPageNum)
                    OptFooterLogoNotShow.Checked = Not GetFooterLogoFlagShow(emPageNum)
                    ' The same SetstrItems call as on the header tab fills the footer logo height
                    ' list.
                    SetstrItems(strTemp, 2)
                    With ComboFooterLogoHeight
                        .Visible = False
                        .Items.Clear()
                        .BeginUpdate()
                        .Items.AddRange(strTemp)
                        .EndUpdate()
                        ' The same offset of 2 applies here: a stored footer logo height of 4
                        ' selects index 2.
                        .SelectedIndex = GetFooterLogoHeight(emPageNum) - 2
                        .Visible = True
                        .Refresh()
                    End With
                    ' These calls use the footer kind and run after the footer logo height list is
                    ' filled.
                    SetComboHF(EnumPHFTC.mm_TextFooter)
                    SetComboHFHeight(EnumPHFTC.mm_TextFooter)

                    With ComboFooterLogoAlignH
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("左詰め")
                        .Items.Add("右詰め")
                        .Items.Add("中央")
                        ' Footer logo alignment enums map to indices 0, 1 and 2 as on the header
                        ' tab. An unmatched value leaves nothing selected.
                        Select Case GetFooterLogoAlignH(emPageNum)
                            Case nAlignH.mm_hLeft : .SelectedIndex = 0
                            Case nAlignH.mm_hRight : .SelectedIndex = 1
                            Case nAlignH.mm_Center : .SelectedIndex = 2
                        End Select
                        .Visible = True
                        .Refresh()
                    End With
                    With ComboFooterLogoAlignV
                        .Visible = False
                        .Items.Clear()
                        .Items.Add("上詰め")
                        .Items.Add("下詰め")
                        .Items.Add("中央")
                        ' Vertical footer logo alignment is mapped in the same way.
                        Select Case GetFooterLogoAlignV(emPageNum)
                            Case nAlignV.mm_vUp : .SelectedIndex = 0
                            Case nAlignV.mm_vDown : .SelectedIndex = 1
                            Case nAlignV.mm_vCenter : .SelectedIndex = 2
                        End Select
                        .Visible = True
                        .Refresh()
                    End With
                End If
                ' Set on every call for tab 4.
                FlagTab(4) = True
        End Select
        ' FlagCombo goes back to False for every NN, including values that matched no case.
        FlagCombo = False
    End Sub
#End Region
End Class
End Namespace
