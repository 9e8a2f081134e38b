' Runs when OK is pressed on the format dialog and writes the dialog's choices back into shared
' album state. It first checks that each shown header or footer logo fits its area, and it can
' stop there before anything has been written. For each section whose FlagTab entry is True, it
' does one of two things. It either stores the control values in the single tmStyle entry chosen
' by the current page, or, when text is selected inside an extra title, comment, header or footer,
' applies only colour, bold and underline to that selection through cAlbum2. Checkboxes and option
' buttons on Thumbnail and on the active album form are kept in step while their FlagCheck guards
' are raised. The page is redrawn only if no selection was formatted, and then an undo step is
' reserved and the dialog closes.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Public Class frmFormat
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' The handler reads the dialog's controls, the shared cPublicVar flags, cAlbum1, cAlbum2, the
    ''' page attributes and tmStyle. Apart from the Q index used to reselect a tab, it never reads
    ''' the value it has just written elsewhere.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' FlagTab(3) gates the header work further down, so the logo check runs first. A No answer
        ' can then exit before any style, flag or checkbox has been changed.
        If FlagTab(3) = True Then
            If OptHeaderLogoShow.Checked = True Then
                ' Val parses the leading number of each text, and empty or non-numeric text gives
                ' 0. For example, logo "30" against header "25" gives 30 > 25 and the prompt is
                ' shown, while logo "" against any header gives 0 and no prompt appears.
                If Val(ComboHeaderLogoHeight.Text) > Val(ComboHHeight.Text) Then
                    Dim strMessage As String
                    ' The message asks whether the header area height may be set to the logo
                    ' height.
                    strMessage = "ロゴの高さがヘッダ欄高より大きくなりました。ヘッダ欄高をロゴ高と同じ高さに設定します。よろしいですか？"
                    Dim vRet As System.Windows.Forms.DialogResult
                    vRet = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    ' DoEvents processes pending window messages after the modal box closes,
                    ' before the form is changed again.
                    System.Windows.Forms.Application.DoEvents()

                    If vRet = System.Windows.Forms.DialogResult.No Then
                        ' Declining switches SSTab3 to the page given by Q(3) and selects the logo
                        ' height text for editing. Exit Sub then leaves the dialog open with
                        ' nothing applied.
                        SSTab3.SelectedIndex = Q(3)
                        ComboHeaderLogoHeight.SelectAll()
                        ComboHeaderLogoHeight.Select()
                        Exit Sub
                    Else
                        ' Accepting copies the logo height into the header height box. The header
                        ' section below passes Val of this box to ChangeHeaderHeightWithAutoShape,
                        ' so the logo height becomes the new header height.
                        ComboHHeight.Text = ComboHeaderLogoHeight.Text
                    End If
                End If
            End If
        End If
        ' The same check is made for the footer. If the header question was answered Yes and this
        ' one No, the header height box has already been overwritten, and it stays that way when
        ' the method exits.
        If FlagTab(4) = True Then
            If OptFooterLogoShow.Checked = True Then
                If Val(ComboFooterLogoHeight.Text) > Val(ComboFHeight.Text) Then
                    Dim strMessage As String
                    strMessage = "ロゴの高さがフッタ欄高より大きくなりました。フッタ欄高をロゴ高と同じ高さに設定します。よろしいですか？"
                    Dim vRet As System.Windows.Forms.DialogResult
                    vRet = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    System.Windows.Forms.Application.DoEvents()
                    If vRet = System.Windows.Forms.DialogResult.No Then
                        ' Q(4) gives the SSTab3 index to return to for the footer logo height.
                        SSTab3.SelectedIndex = Q(4)
                        ComboFooterLogoHeight.SelectAll()
                        ComboFooterLogoHeight.Select()
                        Exit Sub
                    Else
                        ' Accepting copies the footer logo height into the footer height box that
                        ' ChangeFooterHeightWithAutoShape later reads.
                        ComboFHeight.Text = ComboFooterLogoHeight.Text
                    End If
                End If
            End If
        End If
        ' From here on the method no longer exits early. Every remaining step runs and ends in
        ' Close.
        SSTab3.Visible = False
        'DoEventsの実行によるOpacityの変更を確実に行うために音は鳴らない
        cAlbum1.DoOpacity(Me)
        ' m_ReturnDialog tells code outside this form that the dialog ended with OK.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        ' The colour panel is hidden and its flag cleared together, so the flag keeps matching the
        ' panel's visibility.
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False : FlagPanelColorShow = False
        End If
        ' The font setting mode starts at MM_None. Each selection branch below raises it to
        ' mm_FontColor only around its own change call and then resets it.
        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
        'フォントカラーを作成する際に一文字づつになっている
        '書式変更ではない場合（枠ダブルクリックの場合)書式設定をしない(2014/3/20)
        Dim flagStepByStep As Boolean
        ' The input-mode flag is captured before the FlagTab(2) block below overwrites
        ' cPublicVar.m_FlagStepByStepInput. The later comparisons therefore still see the value as
        ' it was when OK was pressed.
        flagStepByStep = cPublicVar.m_FlagStepByStepInput
        'm_FlagExStringFormatByBarが文字列が選択された状態で書式設定を展開した場合True
        Dim m_FlagExStringFormat As Boolean
        ' This local becomes True when any section formats a text selection instead of the page
        ' style. That suppresses the full relayout and picture renewal at the end.
        m_FlagExStringFormat = False
        Dim CheckHeader As System.Windows.Forms.CheckBox
        Dim CheckTitle As System.Windows.Forms.CheckBox
        Dim CheckComment As System.Windows.Forms.CheckBox
        Dim CheckMamezu As System.Windows.Forms.CheckBox
        Dim CheckFooter As System.Windows.Forms.CheckBox
        Dim CheckPageNumber As System.Windows.Forms.CheckBox
        Dim CheckCommentKeisen As System.Windows.Forms.CheckBox
        Dim CheckYohaku As System.Windows.Forms.CheckBox
        ' The local checkbox variables point at whichever form is the active album form, Thumbnail
        ' or frmAlbum, so the code below updates that form's controls.
        If cAlbum1.m_AlbumForm Is Thumbnail Then
            With Thumbnail
                CheckHeader = .CheckHeader
                CheckTitle = .CheckTitle
                CheckComment = .CheckComment
                CheckMamezu = .CheckMamezu
                CheckFooter = .CheckFooter
                CheckPageNumber = .CheckPageNumber
                CheckCommentKeisen = .CheckCommentKeisen
                CheckYohaku = .CheckYohaku
            End With
        Else
            With frmAlbum
                CheckHeader = .CheckHeader
                CheckTitle = .CheckTitle
                CheckComment = .CheckComment
                CheckMamezu = .CheckMamezu
                CheckFooter = .CheckFooter
                CheckPageNumber = .CheckPageNumber
                CheckCommentKeisen = .CheckCommentKeisen
                CheckYohaku = .CheckYohaku
            End With
        End If
        If FlagTab(0) = True Then
            ' FlagCheck is raised on both Thumbnail and the active album form before their
            ' checkboxes are set, and it is lowered once both are set. When the active form is
            ' Thumbnail, the two lines touch the same object.
            Thumbnail.FlagCheck = True 'CheckChangedイベントルーチン入り口で解除
            cAlbum1.m_AlbumForm.FlagCheck = True
            If chkYohaku.Checked = True Then
                cPublicVar.m_FlagYohakuShow = True
                ' Thumbnail's checkbox and the active form's checkbox both receive the value. When
                ' the active form is Thumbnail, these are the same control, set twice.
                Thumbnail.CheckYohaku.Checked = True
                CheckYohaku.Checked = True
            Else
                cPublicVar.m_FlagYohakuShow = False
                Thumbnail.CheckYohaku.Checked = False
                CheckYohaku.Checked = False
            End If
            Thumbnail.FlagCheck = False
            cAlbum1.m_AlbumForm.FlagCheck = False
            ' The album is marked dirty once for each section that is applied.
            cAlbum1.SetAlbumDirty() '記録する
        End If
        If FlagTab(2) = True Then
            Thumbnail.FlagCheck = True
            cAlbum1.m_AlbumForm.FlagCheck = True
            If chkKeisen.Checked = True Then
                cPublicVar.m_FlagKeisenShow = True
                Thumbnail.CheckCommentKeisen.Checked = True
                CheckCommentKeisen.Checked = True
            Else
                cPublicVar.m_FlagKeisenShow = False
                Thumbnail.CheckCommentKeisen.Checked = False
                CheckCommentKeisen.Checked = False
            End If
            ' The comment-border draw flag is made to mirror the show flag just set.
            cPublicVar.m_FlagCommentKeisenDraw = cPublicVar.m_FlagKeisenShow
            Thumbnail.FlagCheck = False
            cAlbum1.m_AlbumForm.FlagCheck = False
            ' m_FlagOpt is raised only while the OptGyokan buttons on both forms are set from
            ' code, and it is lowered right after.
            cPublicVar.m_FlagOpt = True
            ' If neither OptGyokan button is checked, m_FlagStepByStepInput and both forms'
            ' buttons keep their previous state.
            If OptGyokan(1).Checked = True Then
                cPublicVar.m_FlagStepByStepInput = True
                Thumbnail.OptGyokan(1).Checked = True
                cAlbum1.m_AlbumForm.OptGyokan(1).Checked = True
            ElseIf OptGyokan(0).Checked = True Then
                cPublicVar.m_FlagStepByStepInput = False
                Thumbnail.OptGyokan(0).Checked = True
                cAlbum1.m_AlbumForm.OptGyokan(0).Checked = True
            End If
            cPublicVar.m_FlagOpt = False
            cAlbum1.SetAlbumDirty() '記録する
        End If
        Dim mi As Integer
        Dim mj As Integer
        Dim mk As Integer
        ' mi, mj and mk pick the tmStyle entry for the current page: its layout style, selected
        ' picture sheet number and selected paper flag. Every style write below goes to this one
        ' entry and is shared by any page with the same three values.
        mi = tmPageInfo(emPageNum).tmLayoutStyle
        mj = tmPageInfo(emPageNum).tmSelectedPicSheetNum
        mk = tmPageInfo(emPageNum).tmFlagSelectedPaper
        'ここに写真？の設定
        If FlagTab(0) = True Then
            ' Font name and style fields store list indexes directly. The size list index is
            ' passed through retFontSize before it is stored.
            tmStyle(mi, mj, mk).tmPicFont.tmFontName = PFontName.SelectedIndex
            tmStyle(mi, mj, mk).tmPicFont.tmFontSize = retFontSize(PFontSize.SelectedIndex)
            tmStyle(mi, mj, mk).tmPicFont.tmStyle1 = PStyle1.SelectedIndex
            tmStyle(mi, mj, mk).tmPicFont.tmStyle2 = PStyle2.SelectedIndex
            tmStyle(mi, mj, mk).tmPicFont.tmStyleColor = PStyleColorIndex

            'すべてのレイアウトに情報の余白を設定
            If chkYohaku.CheckState <> 0 Then
                cAlbum1.SetAllLayoutYohakuShow(True)
            Else
                cAlbum1.SetAllLayoutYohakuShow(False)
            End If
            cAlbum1.SetAlbumDirty()
        End If
        If FlagTab(1) = True Then
            ' When the page has no title, nothing in the title section is stored and the album is
            ' not marked dirty for it.
            If cPageAttribute.GetFlagTitle(emPageNum) = False Then
                '書かない
            Else
                ' A non-empty selection inside an extra title applies only colour, bold and
                ' underline to that text through ExTitleChange. Font name, size, alignment, styles
                ' and auto-size are not stored on this path.
                If m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                    If m_HFTCSelLength > 0 Then
                        m_FlagExStringFormat = True
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.mm_FontColor
                        cAlbum2.m_FontColorIndex = TFontColorIndex
                        'フォントの太さ
                        If TFontBold.SelectedIndex = 0 Then
                            cAlbum2.m_FontBold = False
                        Else
                            cAlbum2.m_FontBold = True
                        End If
                        'フォント下線
                        If TULine.SelectedIndex = 0 Then
                            cAlbum2.m_FontULine = False
                        Else
                            cAlbum2.m_FontULine = True
                        End If
                        ' cAlbumLayout.m_FlagDraw is True only for the duration of the change call
                        ' and is reset right after it.
                        cAlbumLayout.m_FlagDraw = True
                        cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromfrmForm
                        ' The extra title changed is the one at m_GetFocusPTCIndex on the active
                        ' album form.
                        cAlbum2.ExTitleChange(cAlbum1.m_AlbumForm.ExTitle(m_GetFocusPTCIndex))
                        cAlbumLayout.m_FlagDraw = False
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
                    Else
                        ' An extra title with zero-length selection falls back to the same
                        ' page-style writes as the ordinary title branch below.
                        tmStyle(mi, mj, mk).tmTitleH = emTitleH
                        tmStyle(mi, mj, mk).tmTitleFont.tmFontName = TFontName.SelectedIndex
                        If TFontBold.SelectedIndex = 0 Then
                            tmStyle(mi, mj, mk).tmTitleFont.tmFontBold = False
                        Else
                            tmStyle(mi, mj, mk).tmTitleFont.tmFontBold = True
                        End If
                        tmStyle(mi, mj, mk).tmTitleFont.tmFontSize = retFontSize(TFontSize.SelectedIndex)
                        tmStyle(mi, mj, mk).tmTitleFont.tmAlignH = TAlignH.SelectedIndex
                        tmStyle(mi, mj, mk).tmTitleFont.tmAlignV = TAlignV.SelectedIndex
                        tmStyle(mi, mj, mk).tmTitleFont.tmFontColor = TFontColorIndex
                        'フォント下線
                        If TULine.SelectedIndex = 0 Then
                            tmStyle(mi, mj, mk).tmTitleFont.tmULine = False
                        Else
                            tmStyle(mi, mj, mk).tmTitleFont.tmULine = True
                        End If
                        tmStyle(mi, mj, mk).tmTitleFont.tmStyle1 = TStyle1.SelectedIndex
                        tmStyle(mi, mj, mk).tmTitleFont.tmStyle2 = TStyle2.SelectedIndex
                        tmStyle(mi, mj, mk).tmTitleFont.tmStyleColor = TStyleColorIndex

                        ' Auto-size is stored straight from the checkbox state.
                        tmStyle(mi, mj, mk).tmTitleAutoSize = chkTitleAutoSize.Checked
                    End If

                Else
                    ' When no extra title is the current target, the whole title style of the
                    ' current tmStyle entry is written.
                    tmStyle(mi, mj, mk).tmTitleH = emTitleH
                    tmStyle(mi, mj, mk).tmTitleFont.tmFontName = TFontName.SelectedIndex
                    If TFontBold.SelectedIndex = 0 Then
                        tmStyle(mi, mj, mk).tmTitleFont.tmFontBold = False
                    Else
                        tmStyle(mi, mj, mk).tmTitleFont.tmFontBold = True
                    End If
                    tmStyle(mi, mj, mk).tmTitleFont.tmFontSize = retFontSize(TFontSize.SelectedIndex)
                    tmStyle(mi, mj, mk).tmTitleFont.tmFontColor = TFontColorIndex
                    tmStyle(mi, mj, mk).tmTitleFont.tmAlignH = TAlignH.SelectedIndex
                    tmStyle(mi, mj, mk).tmTitleFont.tmAlignV = TAlignV.SelectedIndex
                    If TULine.SelectedIndex = 0 Then
                        tmStyle(mi, mj, mk).tmTitleFont.tmULine = False
                    Else
                        tmStyle(mi, mj, mk).tmTitleFont.tmULine = True
                    End If
                    tmStyle(mi, mj, mk).tmTitleFont.tmStyle1 = TStyle1.SelectedIndex
                    tmStyle(mi, mj, mk).tmTitleFont.tmStyle2 = TStyle2.SelectedIndex
                    tmStyle(mi, mj, mk).tmTitleFont.tmStyleColor = TStyleColorIndex
                    tmStyle(mi, mj, mk).tmTitleAutoSize = chkTitleAutoSize.Checked
                End If

                cAlbum1.SetAlbumDirty()
            End If
        End If
        If FlagTab(2) = True Then
            ' The comment section runs only when the page has a comment. Unlike the title check,
            ' it tests for True directly.
            If cPageAttribute.GetFlagComment(emPageNum) = True Then
                ' A non-empty selection inside an extra comment changes only that text's colour,
                ' bold and underline. Borders, input mode and the Mamezu styles are left untouched
                ' on this path.
                If m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                    If m_HFTCSelLength > 0 Then
                        m_FlagExStringFormat = True
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.mm_FontColor
                        cAlbum2.m_FontColorIndex = CFontColorIndex
                        If CFontBold.SelectedIndex = 0 Then
                            cAlbum2.m_FontBold = False
                        Else
                            cAlbum2.m_FontBold = True
                        End If
                        If CULine.SelectedIndex = 0 Then
                            cAlbum2.m_FontULine = False
                        Else
                            cAlbum2.m_FontULine = True
                        End If
                        cAlbumLayout.m_FlagDraw = True
                        cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromfrmForm

                        ' The extra comment changed is the one at m_GetFocusPTCIndex on the active
                        ' album form.
                        cAlbum2.ExCommentChange(cAlbum1.m_AlbumForm.ExComment(m_GetFocusPTCIndex))
                        cAlbumLayout.m_FlagDraw = False
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
                    Else
                        tmStyle(mi, mj, mk).tmCommentH = emCommentH
                        tmStyle(mi, mj, mk).tmCommentFont.tmFontName = CFontName.SelectedIndex
                        tmStyle(mi, mj, mk).tmCommentFont.tmFontSize = retFontSize(CFontSize.SelectedIndex)
                        tmStyle(mi, mj, mk).tmCommentFont.tmAlignH = CAlignH.SelectedIndex
                        ' Vertical alignment is stored only for layout styles 3 and 4. For any
                        ' other layout style, tmAlignV keeps its previous value.
                        If cPageAttribute.GetLayoutStyle(emPageNum) = 3 Or cPageAttribute.GetLayoutStyle(emPageNum) = 4 Then
                            tmStyle(mi, mj, mk).tmCommentFont.tmAlignV = CAlignV.SelectedIndex
                        End If
                        tmStyle(mi, mj, mk).tmCommentFont.tmStyle1 = CStyle1.SelectedIndex
                        tmStyle(mi, mj, mk).tmCommentFont.tmStyle2 = CStyle2.SelectedIndex
                        tmStyle(mi, mj, mk).tmCommentFont.tmStyleColor = CStyleColorIndex
                        tmStyle(mi, mj, mk).tmCommentFont.tmFontColor = CFontColorIndex

                        'コメント欄枠線
                        If chkKeisen.Checked = True Then
                            ' The border setting and the KStyle2 index are applied to all layouts.
                            ' Here only Checked counts as shown.
                            cAlbum1.SetAllLayoutKeisenShow(True, KStyle2.SelectedIndex)
                        Else
                            cAlbum1.SetAllLayoutKeisenShow(False, KStyle2.SelectedIndex)
                        End If
                        ' Switching to OptGyokan(0) calls RemoveVBLF only if the mode differs from
                        ' the snapshot. For example, snapshot True and OptGyokan(0) chosen gives
                        ' False ≠ True, so RemoveVBLF runs once, while choosing the same mode
                        ' again calls neither method.
                        If OptGyokan(0).Checked = True Then
                            cPublicVar.m_FlagStepByStepInput = False
                            If flagStepByStep <> cPublicVar.m_FlagStepByStepInput Then
                                cAlbum1.RemoveVBLF(False)
                            End If
                        ElseIf OptGyokan(1).Checked = True Then
                            cPublicVar.m_FlagStepByStepInput = True
                            If flagStepByStep <> cPublicVar.m_FlagStepByStepInput Then
                                cAlbum1.AttachVBLF(False)
                            End If
                        End If
                        ' The Mamezu style fields are saved as part of the comment section, so
                        ' they are stored only when this section runs.
                        tmStyle(mi, mj, mk).tmMamezuFont.tmStyle1 = MStyle1.SelectedIndex
                        tmStyle(mi, mj, mk).tmMamezuFont.tmStyle2 = MStyle2.SelectedIndex
                        tmStyle(mi, mj, mk).tmMamezuFont.tmStyleColor = MStyleColorIndex
                    End If
                Else
                    tmStyle(mi, mj, mk).tmCommentH = emCommentH
                    tmStyle(mi, mj, mk).tmCommentFont.tmFontName = CFontName.SelectedIndex
                    tmStyle(mi, mj, mk).tmCommentFont.tmFontSize = retFontSize(CFontSize.SelectedIndex)
                    tmStyle(mi, mj, mk).tmCommentFont.tmFontColor = CFontColorIndex
                    tmStyle(mi, mj, mk).tmCommentFont.tmAlignH = CAlignH.SelectedIndex
                    If cPageAttribute.GetLayoutStyle(emPageNum) = 3 Or cPageAttribute.GetLayoutStyle(emPageNum) = 4 Then
                        tmStyle(mi, mj, mk).tmCommentFont.tmAlignV = CAlignV.SelectedIndex
                    End If
                    tmStyle(mi, mj, mk).tmCommentFont.tmStyle1 = CStyle1.SelectedIndex
                    tmStyle(mi, mj, mk).tmCommentFont.tmStyle2 = CStyle2.SelectedIndex
                    tmStyle(mi, mj, mk).tmCommentFont.tmStyleColor = CStyleColorIndex
                    ' Here CheckState <> 0 treats an Indeterminate checkbox as shown, as well as a
                    ' Checked one.
                    If chkKeisen.CheckState <> 0 Then
                        cAlbum1.SetAllLayoutKeisenShow(True, KStyle2.SelectedIndex)
                    Else
                        cAlbum1.SetAllLayoutKeisenShow(False, KStyle2.SelectedIndex)
                    End If
                    ' The same snapshot comparison decides whether RemoveVBLF or AttachVBLF runs
                    ' when there is no extra comment target.
                    If OptGyokan(0).Checked = True Then
                        cPublicVar.m_FlagStepByStepInput = False
                        If flagStepByStep <> cPublicVar.m_FlagStepByStepInput Then
                            cAlbum1.RemoveVBLF(False)
                        End If
                    ElseIf OptGyokan(1).Checked = True Then
                        cPublicVar.m_FlagStepByStepInput = True
                        If flagStepByStep <> cPublicVar.m_FlagStepByStepInput Then
                            cAlbum1.AttachVBLF(False)
                        End If
                    End If
                    tmStyle(mi, mj, mk).tmMamezuFont.tmStyle1 = MStyle1.SelectedIndex
                    tmStyle(mi, mj, mk).tmMamezuFont.tmStyle2 = MStyle2.SelectedIndex
                    tmStyle(mi, mj, mk).tmMamezuFont.tmStyleColor = MStyleColorIndex
                End If
                ' The album is marked dirty only when the page has a comment.
                cAlbum1.SetAlbumDirty()
            End If
        End If
        If FlagTab(3) = True Then
            ' The header section also runs for a page without a header when the logo setting kind
            ' is MM_Logo, so logo settings can be saved on their own.
            If cPageAttribute.GetFlagHeader(emPageNum) = True Or cPublicVar.m_LogoSettingKind = cPublicVar.EnumLogoSettingKind.MM_Logo Then
                ' A non-empty selection inside the text header changes only its colour, bold and
                ' underline. Header height is not passed to ChangeHeaderHeightWithAutoShape on
                ' this path.
                If m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader Then
                    If m_HFTCSelLength > 0 Then
                        m_FlagExStringFormat = True
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.mm_FontColor
                        cAlbum2.m_FontColorIndex = HFontColorIndex
                        If HFontBold.SelectedIndex = 0 Then
                            cAlbum2.m_FontBold = False
                        Else
                            cAlbum2.m_FontBold = True
                        End If
                        If HULine.SelectedIndex = 0 Then
                            cAlbum2.m_FontULine = False
                        Else
                            cAlbum2.m_FontULine = True
                        End If
                        cAlbumLayout.m_FlagDraw = True
                        cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromfrmForm
                        Try

                            ' The header text changed is the one at
                            ' cPublicVar.m_FlagHeaderSelectedIndex on the active album form.
                            cAlbum2.TextHeaderChange(cAlbum1.m_AlbumForm.TextHeader(cPublicVar.m_FlagHeaderSelectedIndex))
                        Catch
                        End Try
                        cAlbumLayout.m_FlagDraw = False
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
                    Else
                        ' The header height itself is not stored in tmStyle here. It is applied by
                        ' ChangeHeaderHeightWithAutoShape from Val of ComboHHeight, which may be
                        ' the logo height copied in by the confirmation at the top.
                        tmStyle(mi, mj, mk).tmHeaderFont.tmFontName = HFontName.SelectedIndex
                        If HFontBold.SelectedIndex = 0 Then
                            tmStyle(mi, mj, mk).tmHeaderFont.tmFontBold = False
                        Else
                            tmStyle(mi, mj, mk).tmHeaderFont.tmFontBold = True
                        End If
                        tmStyle(mi, mj, mk).tmHeaderFont.tmFontSize = retFontSize(HFontSize.SelectedIndex)
                        tmStyle(mi, mj, mk).tmHeaderFont.tmFontColor = HFontColorIndex
                        tmStyle(mi, mj, mk).tmHeaderFont.tmAlignH = HAlignH.SelectedIndex
                        tmStyle(mi, mj, mk).tmHeaderFont.tmAlignV = HAlignV.SelectedIndex
                        tmStyle(mi, mj, mk).tmHeaderFont.tmFontColor = HFontColorIndex
                        If HULine.SelectedIndex = 0 Then
                            tmStyle(mi, mj, mk).tmHeaderFont.tmULine = False
                        Else
                            tmStyle(mi, mj, mk).tmHeaderFont.tmULine = True
                        End If
                        tmStyle(mi, mj, mk).tmHeaderFont.tmStyle1 = HStyle1.SelectedIndex
                        tmStyle(mi, mj, mk).tmHeaderFont.tmStyle2 = HStyle2.SelectedIndex
                        tmStyle(mi, mj, mk).tmHeaderFont.tmStyleColor = HStyleColorIndex
                        ' Auto-size is stored before the height call, which works with the
                        ' automatic shape.
                        tmStyle(mi, mj, mk).tmHeaderAutoSize = chkHeaderAutoSize.Checked
                        '自動の場合の高さ変更の反映
                        cAlbumSizeChange.ChangeHeaderHeightWithAutoShape(emPageNum, Val(ComboHHeight.Text))
                    End If
                Else
                    tmStyle(mi, mj, mk).tmHeaderFont.tmFontName = HFontName.SelectedIndex
                    If HFontBold.SelectedIndex = 0 Then
                        tmStyle(mi, mj, mk).tmHeaderFont.tmFontBold = False
                    Else
                        tmStyle(mi, mj, mk).tmHeaderFont.tmFontBold = True
                    End If
                    tmStyle(mi, mj, mk).tmHeaderFont.tmFontSize = retFontSize(HFontSize.SelectedIndex)
                    tmStyle(mi, mj, mk).tmHeaderFont.tmFontColor = HFontColorIndex
                    tmStyle(mi, mj, mk).tmHeaderFont.tmAlignH = HAlignH.SelectedIndex
                    tmStyle(mi, mj, mk).tmHeaderFont.tmAlignV = HAlignV.SelectedIndex
                    tmStyle(mi, mj, mk).tmHeaderFont.tmFontColor = HFontColorIndex
                    If HULine.SelectedIndex = 0 Then
                        tmStyle(mi, mj, mk).tmHeaderFont.tmULine = False
                    Else
                        tmStyle(mi, mj, mk).tmHeaderFont.tmULine = True
                    End If
                    tmStyle(mi, mj, mk).tmHeaderFont.tmStyle1 = HStyle1.SelectedIndex
                    tmStyle(mi, mj, mk).tmHeaderFont.tmStyle2 = HStyle2.SelectedIndex
                    tmStyle(mi, mj, mk).tmHeaderFont.tmStyleColor = HStyleColorIndex
                    tmStyle(mi, mj, mk).tmHeaderAutoSize = chkHeaderAutoSize.Checked
                    '自動の場合の高さ変更の反映
                    cAlbumSizeChange.ChangeHeaderHeightWithAutoShape(emPageNum, Val(ComboHHeight.Text))
                End If
                ' Logo information is written on every path through the header section, including
                ' the selection path. Val gives 0 for empty or non-numeric text.
                tmStyle(mi, mj, mk).tmHeaderLogoinfo.LogoHeight = Val(ComboHeaderLogoHeight.Text)
                tmStyle(mi, mj, mk).tmHeaderLogoinfo.FlagShow = OptHeaderLogoShow.Checked
                ' Showing the logo forces tmFlagHeader to True. Hiding it leaves tmFlagHeader as
                ' it was.
                If OptHeaderLogoShow.Checked = True Then tmStyle(mi, mj, mk).tmFlagHeader = True
                ' The logo file is copied from the registered folder only when the logo is shown.
                If OptHeaderLogoShow.Checked = True Then cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextHeader)
                ' Index 0 maps to left, 1 to right and 2 to center. Any other index, such as -1
                ' when nothing is selected, leaves AlignH unchanged.
                Select Case ComboHeaderLogoAlignH.SelectedIndex
                    Case 0
                        tmStyle(mi, mj, mk).tmHeaderLogoinfo.AlignH = nAlignH.mm_hLeft
                    Case 1
                        tmStyle(mi, mj, mk).tmHeaderLogoinfo.AlignH = nAlignH.mm_hRight
                    Case 2
                        tmStyle(mi, mj, mk).tmHeaderLogoinfo.AlignH = nAlignH.mm_Center
                End Select
                ' Index 0 maps to up, 1 to down and 2 to center. Other indexes leave AlignV
                ' unchanged.
                Select Case ComboHeaderLogoAlignV.SelectedIndex
                    Case 0
                        tmStyle(mi, mj, mk).tmHeaderLogoinfo.AlignV = nAlignV.mm_vUp
                    Case 1
                        tmStyle(mi, mj, mk).tmHeaderLogoinfo.AlignV = nAlignV.mm_vDown
                    Case 2
                        tmStyle(mi, mj, mk).tmHeaderLogoinfo.AlignV = nAlignV.mm_vCenter
                End Select

                cAlbum1.SetAlbumDirty()
            End If
        End If
        If FlagTab(4) = True Then
            ' The footer section mirrors the header section: it runs when the page has a footer or
            ' the logo setting kind is MM_Logo.
            If cPageAttribute.GetFlagFooter(emPageNum) = True Or cPublicVar.m_LogoSettingKind = cPublicVar.EnumLogoSettingKind.MM_Logo Then
                'キャラクタ直接編集の場合の処理を追加（2014/284)
                If m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter Then
                    If m_HFTCSelLength > 0 Then
                        m_FlagExStringFormat = True
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.mm_FontColor
                        cAlbum2.m_FontColorIndex = FFontColorIndex
                        If FFontBold.SelectedIndex = 0 Then
                            cAlbum2.m_FontBold = False
                        Else
                            cAlbum2.m_FontBold = True
                        End If
                        If FULine.SelectedIndex = 0 Then
                            cAlbum2.m_FontULine = False
                        Else
                            cAlbum2.m_FontULine = True
                        End If
                        cAlbumLayout.m_FlagDraw = True
                        cAlbum2.emFontSettingFrom = cAlbum2.FontSettingFrom.MM_FromfrmForm
                        Try

                            ' The footer text changed is the one at
                            ' cPublicVar.m_FlagFooterSelectedIndex on the active album form.
                            cAlbum2.TextFooterChange(cAlbum1.m_AlbumForm.Textfooter(cPublicVar.m_FlagFooterSelectedIndex))
                        Catch
                        End Try
                        cAlbumLayout.m_FlagDraw = False
                        cAlbum2.m_emFontSetting = cAlbum2.FontSetting.MM_None
                    Else
                        ' The footer height is applied by ChangeFooterHeightWithAutoShape from Val
                        ' of ComboFHeight, which may hold the footer logo height copied in by the
                        ' confirmation at the top.
                        tmStyle(mi, mj, mk).tmFooterFont.tmFontName = FFontName.SelectedIndex
                        If FFontBold.SelectedIndex = 0 Then
                            tmStyle(mi, mj, mk).tmFooterFont.tmFontBold = False
                        Else
                            tmStyle(mi, mj, mk).tmFooterFont.tmFontBold = True
                        End If
                        tmStyle(mi, mj, mk).tmFooterFont.tmFontSize = retFontSize(FFontSize.SelectedIndex)
                        tmStyle(mi, mj, mk).tmFooterFont.tmFontColor = FFontColorIndex
                        tmStyle(mi, mj, mk).tmFooterFont.tmAlignH = FAlignH.SelectedIndex
                        tmStyle(mi, mj, mk).tmFooterFont.tmAlignV = FAlignV.SelectedIndex
                        tmStyle(mi, mj, mk).tmFooterFont.tmFontColor = FFontColorIndex
                        If FULine.SelectedIndex = 0 Then
                            tmStyle(mi, mj, mk).tmFooterFont.tmULine = False
                        Else
                            tmStyle(mi, mj, mk).tmFooterFont.tmULine = True
                        End If
                        tmStyle(mi, mj, mk).tmFooterFont.tmStyle1 = FStyle1.SelectedIndex
                        tmStyle(mi, mj, mk).tmFooterFont.tmStyle2 = FStyle2.SelectedIndex
                        tmStyle(mi, mj, mk).tmFooterFont.tmStyleColor = FStyleColorIndex
                        tmStyle(mi, mj, mk).tmFooterAutoSize = chkFooterAutoSize.Checked
                        '自動の場合の高さ変更の反映
                        cAlbumSizeChange.ChangeFooterHeightWithAutoShape(emPageNum, Val(ComboFHeight.Text))
                    End If
                Else
                    tmStyle(mi, mj, mk).tmFooterFont.tmFontName = FFontName.SelectedIndex
                    If FFontBold.SelectedIndex = 0 Then
                        tmStyle(mi, mj, mk).tmFooterFont.tmFontBold = False
                    Else
                        tmStyle(mi, mj, mk).tmFooterFont.tmFontBold = True
                    End If
                    tmStyle(mi, mj, mk).tmFooterFont.tmFontSize = retFontSize(FFontSize.SelectedIndex)
                    tmStyle(mi, mj, mk).tmFooterFont.tmFontColor = FFontColorIndex
                    tmStyle(mi, mj, mk).tmFooterFont.tmAlignH = FAlignH.SelectedIndex
                    tmStyle(mi, mj, mk).tmFooterFont.tmAlignV = FAlignV.SelectedIndex
                    tmStyle(mi, mj, mk).tmFooterFont.tmFontColor = FFontColorIndex
                    If FULine.SelectedIndex = 0 Then
                        tmStyle(mi, mj, mk).tmFooterFont.tmULine = False
                    Else
                        tmStyle(mi, mj, mk).tmFooterFont.tmULine = True
                    End If
                    tmStyle(mi, mj, mk).tmFooterFont.tmStyle1 = FStyle1.SelectedIndex
                    tmStyle(mi, mj, mk).tmFooterFont.tmStyle2 = FStyle2.SelectedIndex
                    tmStyle(mi, mj, mk).tmFooterFont.tmStyleColor = FStyleColorIndex
                    tmStyle(mi, mj, mk).tmFooterAutoSize = chkFooterAutoSize.Checked
                    '自動の場合の高さ変更の反映
                    cAlbumSizeChange.ChangeFooterHeightWithAutoShape(emPageNum, Val(ComboFHeight.Text))
                End If
                ' Footer logo information is written on every path through the footer section,
                ' with Val giving 0 for empty text.
                tmStyle(mi, mj, mk).tmFooterLogoinfo.LogoHeight = Val(ComboFooterLogoHeight.Text)
                tmStyle(mi, mj, mk).tmFooterLogoinfo.FlagShow = OptFooterLogoShow.Checked
                ' Showing the footer logo forces tmFlagFooter to True. Hiding it never clears
                ' tmFlagFooter.
                If OptFooterLogoShow.Checked = True Then tmStyle(mi, mj, mk).tmFlagFooter = True
                If OptFooterLogoShow.Checked = True Then cAlbum1.HeaderFooterLogoFileCopyFromRegFolder(cPublicVar.EnumPHFTC.mm_TextFooter)
                ' Index 0 maps to left, 1 to right and 2 to center. Other indexes keep the stored
                ' value.
                Select Case ComboFooterLogoAlignH.SelectedIndex
                    Case 0
                        tmStyle(mi, mj, mk).tmFooterLogoinfo.AlignH = nAlignH.mm_hLeft
                    Case 1
                        tmStyle(mi, mj, mk).tmFooterLogoinfo.AlignH = nAlignH.mm_hRight
                    Case 2
                        tmStyle(mi, mj, mk).tmFooterLogoinfo.AlignH = nAlignH.mm_Center
                End Select
                ' Index 0 maps to up, 1 to down and 2 to center. Other indexes keep the stored
                ' value.
                Select Case ComboFooterLogoAlignV.SelectedIndex
                    Case 0
                        tmStyle(mi, mj, mk).tmFooterLogoinfo.AlignV = nAlignV.mm_vUp
                    Case 1
                        tmStyle(mi, mj, mk).tmFooterLogoinfo.AlignV = nAlignV.mm_vDown
                    Case 2
                        tmStyle(mi, mj, mk).tmFooterLogoinfo.AlignV = nAlignV.mm_vCenter
                End Select
                cAlbum1.SetAlbumDirty()
            End If
        End If
        'このページの書式設定がすべて（ObjectMoveでは現在選択中のものは赤色になっている）
        'チェックはフェードから使う
        'OKの場合のみ
        If m_FlagExStringFormat = False Then


            ' Relayout and picture renewal run only when no section formatted a selection. If one
            ' did, tmStyle writes from other sections are stored but the page is not rebuilt here.
            cAlbum1.m_AlbumForm.LayoutChange(False)

            cAlbum1.PictureRenewal()
        End If
        ' The undo step is reserved on every path that gets past the logo checks, including the
        ' selection paths, and it is tied to the current album tab index.
        Call ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Format, 0, 0)
        ' Closing the dialog is the last step, after the undo step has been reserved.
        Close()


    End Sub
End Class
End Namespace
