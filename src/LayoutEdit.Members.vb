' Shows the colour panel for the colour field chosen by ColorKind and fills the controls of each
' format tab from the style record picked by TabNum, SheetNum and emFlagSelectedPaper. The two
' tab-change handlers close the colour panel and then call FormatTabSetting. FormatTabSetting
' fills each tab at most once, tracked in FlagTab, and raises FlagCombo only while it fills. It
' fills through small helpers whose index checks leave a combo unselected, or unchanged, when a
' stored value is out of range. PanelColorShow reads the same *ColorIndex fields that
' FormatTabSetting writes, and HidePanelColor acts only while FlagPanelColorShow is set.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cPublicVar

Namespace FreePhotomasterPro.NET
''' <summary>
''' レイアウト編集（LayoutEdit）のメンバー：色パネルの表示と、書式のタブ（SSTab3）を
''' 開いたときに編集中のレイアウト（tmStyle(TabNum, SheetNum, emFlagSelectedPaper)）の書式を
''' コントロールに出す処理（一度出したタブは FlagTab で覚え、OK でその値を書き戻す）。
''' </summary>
Partial Public Class LayoutEdit

    ''' <summary>
    ''' ColorKind の色コンボの下に色パネル（PanelColor）を出し、今の色を枠で示す。
    ''' パネルの親がそのコンボを含まないときは、フォームに移して出す。
    ''' </summary>
    Private Sub PanelColorShow()
        ' Maps ColorKind to its combo and stored colour index; a kind not listed leaves combo as
        ' Nothing, and the method returns at the check below without touching the panel.
        Dim combo As Control = Nothing
        Dim AlbumColorIndex As Integer
        Select Case ColorKind
            Case EnumColorKind.mm_PStyleColor : combo = PStyleColor : AlbumColorIndex = PStyleColorIndex
            Case EnumColorKind.mm_TStyleColor : combo = TStyleColor : AlbumColorIndex = TStyleColorIndex
            Case EnumColorKind.mm_TFontColor : combo = TFontColor : AlbumColorIndex = TFontColorIndex
            Case EnumColorKind.mm_CStyleColor : combo = CStyleColor : AlbumColorIndex = CStyleColorIndex
            Case EnumColorKind.mm_CFontColor : combo = CFontColor : AlbumColorIndex = CFontColorIndex
            Case EnumColorKind.mm_HStyleColor : combo = HStyleColor : AlbumColorIndex = HStyleColorIndex
            Case EnumColorKind.mm_HFontColor : combo = HFontColor : AlbumColorIndex = HFontColorIndex
            Case EnumColorKind.mm_FStyleColor : combo = FStyleColor : AlbumColorIndex = FStyleColorIndex
            Case EnumColorKind.mm_FFontColor : combo = FFontColor : AlbumColorIndex = FFontColorIndex
            Case EnumColorKind.mm_MStyleColor : combo = MStyleColor : AlbumColorIndex = MStyleColorIndex
        End Select
        If combo Is Nothing Then Exit Sub

        ' Turns the album colour index into a LabelColor slot and grows that label's bounds by 2
        ' px up and left and 3 px in size; a label at (10,20) sized 16x16 gives (8,18,19,19). An
        ' out-of-range or empty slot gives an empty rectangle.
        Dim i As Integer = cAlbum1.GetColorIndexFromAlbumIndex(AlbumColorIndex)
        If i >= 0 And i <= LabelColor.Length - 1 AndAlso LabelColor(i) IsNot Nothing Then
            SelectedLabelColorRect = New Rectangle(LabelColor(i).Left - 2, LabelColor(i).Top - 2, LabelColor(i).Width + 3, LabelColor(i).Height + 3)
        Else
            SelectedLabelColorRect = Rectangle.Empty
        End If

        ' The panel is placed in its parent's coordinates, so if the parent does not hold the
        ' combo the panel is moved onto the form first.
        If PanelColor.Parent Is Nothing OrElse Not PanelColor.Parent.Contains(combo) Then
            Me.Controls.Add(PanelColor)
        End If
        Dim host As Control = PanelColor.Parent
        ' Starts at the combo's bottom-left corner, mapped from screen to host coordinates, so the
        ' panel opens just below the combo.
        Dim p As Point = host.PointToClient(combo.PointToScreen(New Point(0, combo.Height)))
        ' Keeps the right edge inside the host: with a 400 px host, a 150 px panel and p.X 300,
        ' p.X becomes 250.
        If p.X + PanelColor.Width > host.ClientSize.Width Then p.X = host.ClientSize.Width - PanelColor.Width
        ' With no room below, the panel goes above the combo, its bottom edge at the combo's top.
        If p.Y + PanelColor.Height > host.ClientSize.Height Then p.Y = host.PointToClient(combo.PointToScreen(Point.Empty)).Y - PanelColor.Height
        ' These clamps run last, so when the panel is larger than the host, the top-left corner
        ' stays visible rather than the far edge.
        If p.X < 0 Then p.X = 0
        If p.Y < 0 Then p.Y = 0
        PanelColor.Location = p
        PanelColor.Visible = True
        PanelColor.BringToFront()
        PanelColor.Refresh()
        ' Lets HidePanelColor know there is a panel to close.
        FlagPanelColorShow = True
    End Sub

    '色パネルを閉じる
    Private Sub HidePanelColor()
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    'コンボに項目を入れ直して、index を選ぶ（範囲外は選ばない）
    Private Shared Sub SetComboItems(ByVal combo As ComboBox, ByVal index As Integer, ByVal ParamArray items() As String)
        With combo
            .BeginUpdate()
            .Items.Clear()
            .Items.AddRange(items)
            .EndUpdate()
            ' Items.Clear resets the selection first, so an out-of-range index (e.g. -1, or 3 for
            ' a three-item list) leaves nothing selected.
            If index >= 0 And index <= .Items.Count - 1 Then .SelectedIndex = index
        End With
    End Sub

    ''' <summary>
    ''' Keeps the existing items; an out-of-range index leaves the previous selection as it was.
    ''' </summary>
    Private Shared Sub SetComboIndex(ByVal combo As ComboBox, ByVal index As Integer)
        If index >= 0 And index <= combo.Items.Count - 1 Then combo.SelectedIndex = index
    End Sub

    'フォントの名前・太さ・サイズのコンボ
    Private Sub SetFontCombos(ByVal ComboName As ComboBox, ByVal ComboBold As ComboBox, ByVal ComboSize As ComboBox, ByVal f As LayoutFont)
        ' The name list is built by mComboSetting, and tmFontName is used directly as a position
        ' in that list.
        mComboSetting.ComboFontNameSetting(ComboName)
        SetComboIndex(ComboName, f.tmFontName)
        ' The Boolean bold flag maps to 0 or 1; the photo tab passes Nothing because it has no
        ' bold combo.
        If ComboBold IsNot Nothing Then SetComboItems(ComboBold, If(f.tmFontBold, 1, 0), "標準", "太字")
        mComboSetting.ComboFontSizeSetting(ComboSize)
        ' The stored size is a font size, not a list position, so retFontListIndex converts it
        ' before selecting.
        SetComboIndex(ComboSize, cDrawPicture.retFontListIndex(f.tmFontSize))
    End Sub

    '欄のスタイル（枠・線の種類）のコンボ
    Private Shared Sub SetStyleCombos(ByVal ComboStyle1 As ComboBox, ByVal ComboStyle2 As ComboBox, ByVal FlagUnderLine As Boolean, ByVal f As LayoutFont)
        ' Only the title, header and footer tabs pass True; a stored tmStyle1 of 2 on other tabs
        ' has no matching item and selects nothing.
        If FlagUnderLine Then
            SetComboItems(ComboStyle1, f.tmStyle1, "枠なし", "外枠あり", "欄の下線")
        Else
            SetComboItems(ComboStyle1, f.tmStyle1, "枠なし", "外枠あり")
        End If
        SetComboItems(ComboStyle2, f.tmStyle2, "実線(細)", "実線(太)", "点線(細)", "破線(細)")
    End Sub

    '文字の配置と下線のコンボ
    Private Shared Sub SetAlignCombos(ByVal ComboAlignH As ComboBox, ByVal ComboAlignV As ComboBox, ByVal ComboULine As ComboBox, ByVal f As LayoutFont)
        ' The cast enum value is used as the list position, so its order must match left, right,
        ' centre.
        SetComboItems(ComboAlignH, CInt(f.tmAlignH), "左詰め", "右詰め", "中央")
        If ComboAlignV IsNot Nothing Then SetComboItems(ComboAlignV, CInt(f.tmAlignV), "上詰め", "下詰め", "中央")
        SetComboItems(ComboULine, If(f.tmULine, 1, 0), "なし", "下線")
    End Sub

    'ロゴの高さ・位置・表示のコントロール
    Private Shared Sub SetLogoControls(ByVal ComboHeight As ComboBox, ByVal ComboAlignH As ComboBox, ByVal ComboAlignV As ComboBox, _
                                ByVal OptShow As RadioButton, ByVal OptNotShow As RadioButton, ByVal lblRegged As Label, _
                                ByVal Logo As LogoInfo, ByVal tmpPHFTC As EnumPHFTC)
        Dim strItems() As String = Nothing
        ' The index is LogoHeight minus 2, so LogoHeight 5 selects the fourth entry; a height
        ' below 2 gives a negative index and no selection.
        cAlbum1.SetstrItems(strItems, 2)
        SetComboItems(ComboHeight, CInt(Logo.LogoHeight) - 2, strItems)
        ' Any alignment other than left or right shows as centre (index 2).
        Select Case Logo.AlignH
            Case mObjectCommon.nAlignH.mm_hLeft : SetComboItems(ComboAlignH, 0, "左詰め", "右詰め", "中央")
            Case mObjectCommon.nAlignH.mm_hRight : SetComboItems(ComboAlignH, 1, "左詰め", "右詰め", "中央")
            Case Else : SetComboItems(ComboAlignH, 2, "左詰め", "右詰め", "中央")
        End Select
        Select Case Logo.AlignV
            Case mObjectCommon.nAlignV.mm_vUp : SetComboItems(ComboAlignV, 0, "上詰め", "下詰め", "中央")
            Case mObjectCommon.nAlignV.mm_vDown : SetComboItems(ComboAlignV, 1, "上詰め", "下詰め", "中央")
            Case Else : SetComboItems(ComboAlignV, 2, "上詰め", "下詰め", "中央")
        End Select
        OptShow.Checked = Logo.FlagShow
        OptNotShow.Checked = Not Logo.FlagShow
        ' The label reflects whether a logo file name is registered for this header or footer, not
        ' whether the logo is shown.
        If cAlbum1.GetRegHeaderFooterLogoFileName(tmpPHFTC) <> String.Empty Then
            lblRegged.Text = "登録状況： 登録済"
        Else
            lblRegged.Text = "登録状況： 未登録"
        End If
    End Sub

    ''' <summary>
    ''' 書式のタブ NN（0:写真欄 1:タイトル欄 2:コメント欄 3:ヘッダ欄 4:フッタ欄）に、編集中のレイアウトの
    ''' 書式を出す。一度出したタブ（FlagTab(NN)）はそのまま（変更を残す）。
    ''' </summary>
    Private Sub FormatTabSetting(ByVal NN As Integer)
        ' Ignores indexes that have no FlagTab slot, such as -1 when no tab is selected.
        If NN < 0 Or NN > FlagTab.Length - 1 Then Exit Sub
        ' A tab already filled keeps the user's unsaved edits instead of being reloaded from the
        ' stored style.
        If FlagTab(NN) Then Exit Sub
        ' Stays True for the whole fill and is cleared only at the end, after FlagTab is marked.
        FlagCombo = True
        ' All values come from the style record at the current tab, sheet and paper indexes.
        With tmStyle(TabNum, SheetNum, emFlagSelectedPaper)
            Select Case NN
                Case 0
                    chkYohaku.Checked = .tmYohakuShow
                    SetFontCombos(PFontName, Nothing, PFontSize, .tmPicFont)
                    SetStyleCombos(PStyle1, PStyle2, False, .tmPicFont)
                    PStyleColorIndex = .tmPicFont.tmStyleColor
                    ' The frame's enabled state follows the margin checkbox just set.
                    Frame40.Enabled = chkYohaku.Checked
                    ' Each colour panel is refreshed after its index field is assigned, so the
                    ' repaint uses the new value.
                    PanelPStyleColor.Refresh()
                Case 1
                    SetFontCombos(TFontName, TFontBold, TFontSize, .tmTitleFont)
                    SetAlignCombos(TAlignH, TAlignV, TULine, .tmTitleFont)
                    SetStyleCombos(TStyle1, TStyle2, True, .tmTitleFont)
                    TFontColorIndex = .tmTitleFont.tmFontColor
                    TStyleColorIndex = .tmTitleFont.tmStyleColor
                    chkTitleAutoSize.Checked = .tmTitleAutoSize
                    PanelTFontColor.Refresh()
                    PanelTStyleColor.Refresh()
                Case 2
                    SetFontCombos(CFontName, CFontBold, CFontSize, .tmCommentFont)
                    SetAlignCombos(CAlignH, CAlignV, CULine, .tmCommentFont)
                    SetStyleCombos(CStyle1, CStyle2, False, .tmCommentFont)
                    ' Besides the comment fields, this tab also fills the Mamezu style and the
                    ' Keisen line style and visibility.
                    SetStyleCombos(MStyle1, MStyle2, False, .tmMamezuFont)
                    SetComboItems(KStyle2, .tmKeisenStyle2, "実線(細)", "実線(太)", "点線(細)", "破線(細)")
                    chkKeisen.Checked = .tmKeisenShow
                    CFontColorIndex = .tmCommentFont.tmFontColor
                    CStyleColorIndex = .tmCommentFont.tmStyleColor
                    MStyleColorIndex = .tmMamezuFont.tmStyleColor
                    PanelCFontColor.Refresh()
                    PanelCStyleColor.Refresh()
                    PanelMStyleColor.Refresh()
                Case 3
                    SetFontCombos(HFontName, HFontBold, HFontSize, .tmHeaderFont)
                    SetAlignCombos(HAlignH, HAlignV, HULine, .tmHeaderFont)
                    SetStyleCombos(HStyle1, HStyle2, True, .tmHeaderFont)
                    HFontColorIndex = .tmHeaderFont.tmFontColor
                    HStyleColorIndex = .tmHeaderFont.tmStyleColor
                    chkHeaderAutoSize.Checked = .tmHeaderAutoSize
                    SetLogoControls(ComboHeaderLogoHeight, ComboHeaderLogoAlignH, ComboHeaderLogoAlignV, OptHeaderLogoShow, OptHeaderLogoNotShow, _
                                    lblHeaderLogoRegged, .tmHeaderLogoinfo, EnumPHFTC.mm_TextHeader)
                    PanelHFontColor.Refresh()
                    PanelHStyleColor.Refresh()
                    PicHeaderLogo.Refresh()
                Case 4
                    SetFontCombos(FFontName, FFontBold, FFontSize, .tmFooterFont)
                    SetAlignCombos(FAlignH, FAlignV, FULine, .tmFooterFont)
                    SetStyleCombos(FStyle1, FStyle2, True, .tmFooterFont)
                    FFontColorIndex = .tmFooterFont.tmFontColor
                    FStyleColorIndex = .tmFooterFont.tmStyleColor
                    chkFooterAutoSize.Checked = .tmFooterAutoSize
                    SetLogoControls(ComboFooterLogoHeight, ComboFooterLogoAlignH, ComboFooterLogoAlignV, OptFooterLogoShow, OptFooterLogoNotShow, _
                                    lblFooterLogoRegged, .tmFooterLogoinfo, EnumPHFTC.mm_TextFooter)
                    PanelFFontColor.Refresh()
                    PanelFStyleColor.Refresh()
                    PicFooterLogo.Refresh()
            End Select
        End With
        ' Marked only after filling, so a later call for this tab exits early.
        FlagTab(NN) = True
        FlagCombo = False
    End Sub

    ''' <summary>「レイアウト」と「書式」の切替。書式に移ったら、開いている書式のタブを出す。</summary>
    Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        ' The colour panel is closed on every switch before the new tab is shown.
        HidePanelColor()
        CType(sender, TabControl).Refresh()
        ' Index 1 is the format side; the inner tab already selected there is filled, because
        ' switching the outer tab does not change SSTab3's selection.
        If SSTab1.SelectedIndex = 1 Then
            FormatTabSetting(SSTab3.SelectedIndex)
        End If
    End Sub

    ''' <summary>書式のタブを開いたら、その欄の書式を出す。</summary>
    Private Sub SSTab3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab3.SelectedIndexChanged
        HidePanelColor()
        CType(sender, TabControl).Refresh()
        FormatTabSetting(SSTab3.SelectedIndex)
        ' Once the form has been shown, focus moves to the OK button after each inner tab switch.
        If FlagfrmShown Then btnOK.Select()
    End Sub

End Class
End Namespace
