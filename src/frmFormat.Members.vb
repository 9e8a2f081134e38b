' Handles the color panel, the header and footer band height combos, and the check that a band is
' tall enough for its font's text. PanelColorShow reads ColorKind, so ColorKind must be set before
' it is called. FlagPanelColorShow records whether the panel is visible, and every selection and
' dropdown handler clears it through the same hide step. FlagCombo is set around TextHeightCheck,
' so selection events raised by its own writes return early instead of re-entering the check.
' FlagTab(3) and FlagTab(4) decide whether font values come from the tab's controls or from the
' stored page values.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cPublicVar

Namespace FreePhotomasterPro.NET
''' <summary>
''' 書式設定（frmFormat）の、ファイルにないメンバー：色パネルの表示、ヘッダー・フッター欄の高さの
''' コンボ、欄の高さと文字の高さの確認、タイトル等のドロップダウンとフォントサイズの選択、元に戻す。
''' </summary>
Partial Public Class frmFormat

    ''' <summary>
    ''' ColorKind の色コンボの下に色パネル（PanelColor）を出し、今の色を枠で示す。
    ''' パネルの親がそのコンボを含まないとき（別のタブ）は、フォームに移して出す。
    ''' </summary>
    Private Sub PanelColorShow()
        Dim combo As Control = Nothing
        Dim AlbumColorIndex As Integer
        ' There are ten cases, one for each enum member, so combo stays Nothing only when
        ' ColorKind holds a value outside the enum.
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

        '今の色の見本を枠で囲む
        Dim i As Integer = cAlbum1.GetColorIndexFromAlbumIndex(AlbumColorIndex)
        ' The bounds test finishes before LabelColor(i) is read, so a returned index of -1 gives
        ' an empty rectangle instead of an exception. For example, a label at (10,20) sized 16x16
        ' gives the rectangle (8,18,19,19): 2 pixels out on the left and top, and 1 on the right
        ' and bottom.
        If i >= 0 And i <= LabelColor.Length - 1 AndAlso LabelColor(i) IsNot Nothing Then
            SelectedLabelColorRect = New Rectangle(LabelColor(i).Left - 2, LabelColor(i).Top - 2, LabelColor(i).Width + 3, LabelColor(i).Height + 3)
        Else
            SelectedLabelColorRect = Rectangle.Empty
        End If

        ' Contains also finds nested controls. Once the panel is on the form, the form contains
        ' every combo, so later calls never move it back.
        If PanelColor.Parent Is Nothing OrElse Not PanelColor.Parent.Contains(combo) Then
            Me.Controls.Add(PanelColor)
        End If
        Dim host As Control = PanelColor.Parent
        ' Puts the panel at the combo's bottom-left corner, converted from combo coordinates to
        ' the host's client coordinates through screen coordinates.
        Dim p As Point = host.PointToClient(combo.PointToScreen(New Point(0, combo.Height)))
        ' When the panel would overflow the right edge, its right edge is lined up with the
        ' host's. With a host 400 wide and a panel 150 wide, an X of 300 becomes 250.
        If p.X + PanelColor.Width > host.ClientSize.Width Then p.X = host.ClientSize.Width - PanelColor.Width
        ' When the panel would overflow the bottom, it goes above the combo instead, ending at the
        ' combo's top.
        If p.Y + PanelColor.Height > host.ClientSize.Height Then p.Y = host.PointToClient(combo.PointToScreen(Point.Empty)).Y - PanelColor.Height
        ' The zero clamps run last, so on a host smaller than the panel the left and top edges
        ' stay visible.
        If p.X < 0 Then p.X = 0
        If p.Y < 0 Then p.Y = 0
        PanelColor.Location = p
        PanelColor.Visible = True
        ' BringToFront keeps the panel above sibling controls on the new host, and Refresh
        ' repaints it right away.
        PanelColor.BringToFront()
        PanelColor.Refresh()
        FlagPanelColorShow = True
    End Sub

    ''' <summary>ヘッダー（フッター）欄の高さのコンボに 2～30mm を入れる。</summary>
    Private Sub SetComboHF(ByVal tmpPHFTC As EnumPHFTC)
        Dim strItems() As String = Nothing
        cAlbum1.SetstrItems(strItems, 2)
        Dim combo As ComboBox
        ' Any value other than mm_TextHeader selects the footer combo.
        If tmpPHFTC = EnumPHFTC.mm_TextHeader Then
            combo = ComboHHeight
        Else
            combo = ComboFHeight
        End If
        With combo
            .BeginUpdate()
            ' The list is cleared first, so repeated calls do not duplicate items. BeginUpdate and
            ' EndUpdate hold back redraws while it is replaced.
            .Items.Clear()
            .Items.AddRange(strItems)
            .EndUpdate()
        End With
    End Sub

    ''' <summary>ヘッダー（フッター）欄の高さのコンボに、対象ページの欄の高さ（2～30mm に収める）を出す。</summary>
    Private Sub SetComboHFHeight(ByVal tmpPHFTC As EnumPHFTC)
        Dim iHFHeight As Integer
        Dim combo As ComboBox
        If tmpPHFTC = EnumPHFTC.mm_TextHeader Then
            iHFHeight = cPageAttribute.GetHeadH(emPageNum)
            combo = ComboHHeight
        Else
            iHFHeight = cPageAttribute.GetFootH(emPageNum)
            combo = ComboFHeight
        End If
        ' A stored height of 35 shows as "30", and 0 shows as "2".
        If iHFHeight < 2 Then iHFHeight = 2
        If iHFHeight > 30 Then iHFHeight = 30
        combo.Text = iHFHeight.ToString
    End Sub

    ''' <summary>
    ''' ヘッダー・フッター欄の高さ tmpHeight と、その欄のフォントの文字高を比べる。文字の方が高いとき、
    ''' 「はい」で欄に収まるまで文字を小さくし（6pt でも収まらなければ欄を高くする）、「いいえ」で
    ''' 欄を文字が収まる高さにする。
    ''' </summary>
    Private Sub TextHeightCheck(ByVal tmpHeight As Single, ByVal CP As TextBoxType)
        Dim fname As String
        Dim fsize As Single
        Dim FontSizeCombo As ComboBox
        Dim HeightCombo As ComboBox
        Dim tmpText As String

        Select Case CP
            Case TextBoxType.HeaderType
                tmpText = "ヘッダ"
                FontSizeCombo = HFontSize
                HeightCombo = ComboHHeight
                ' When FlagTab(3) is False, the font comes from emHeaderFontSize and the page's
                ' stored header font name rather than from the tab's combos.
                If FlagTab(3) Then
                    fsize = cDrawPicture.retFontSize(HFontSize.SelectedIndex)
                    fname = mFontName.GetFontNameArray(HFontName.SelectedIndex)
                Else
                    fsize = emHeaderFontSize
                    fname = mFontName.GetFontNameArray(cPageAttribute.GetHeaderFontName(emPageNum))
                End If
            Case TextBoxType.FooterType
                tmpText = "フッタ"
                FontSizeCombo = FFontSize
                HeightCombo = ComboFHeight
                If FlagTab(4) Then
                    fsize = cDrawPicture.retFontSize(FFontSize.SelectedIndex)
                    fname = mFontName.GetFontNameArray(FFontName.SelectedIndex)
                Else
                    fsize = emFooterFontSize
                    fname = mFontName.GetFontNameArray(cPageAttribute.GetFooterFontName(emPageNum))
                End If
            Case Else
                Exit Sub
        End Select

        Dim NewHeight As Single = cAlbum1.GetCharHeight(fname, fsize)
        ' A band exactly as tall as the text passes without a prompt.
        If NewHeight <= tmpHeight Then Exit Sub

        Dim msg As String = tmpText & "欄高が文字高より小さくなりました。欄に収まるように文字高を小さくします。よろしいですか?"
        If MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            ' CInt rounds the Single size, then the loop steps down 1 point at a time and stops at
            ' the first size strictly shorter than the band. For example, starting at 12, if 11 is
            ' still too tall and 10 fits, the result is 10. A starting size of 6 or below reaches
            ' 5 on the first step.
            Dim NewFontSize As Integer = CInt(fsize)
            Dim tNewHeight As Single
            Do
                NewFontSize = NewFontSize - 1
                If NewFontSize <= 5 Then Exit Do
                tNewHeight = cAlbum1.GetCharHeight(fname, NewFontSize)
            Loop While tNewHeight >= tmpHeight
            ' Reaching 5 means that even 6pt did not fit, or that the size started at 6 or below.
            ' The size becomes 6 and the band is raised to 6pt's rounded-up height.
            If NewFontSize <= 5 Then
                '最小の文字（6pt）でも収まらないので、欄をその文字の高さにする
                NewFontSize = 6
                tNewHeight = cAlbum1.GetCharHeight(fname, NewFontSize)
                HeightCombo.Text = cAlbum1.GetRoundedUp(tNewHeight).ToString
                msg = tmpText & "欄高が過小なため文字表示ができません。欄高と文字高を、表示可能な最小値に変更しました。"
                MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            If CP = TextBoxType.HeaderType Then
                ' Writing SelectedIndex raises HFontSize_SelectedIndexChanged, which returns early
                ' because callers set FlagCombo before calling this check.
                If FlagTab(3) Then HFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize) Else emHeaderFontSize = NewFontSize
            Else
                If FlagTab(4) Then FFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize) Else emFooterFontSize = NewFontSize
            End If
        Else
            '文字はそのままで、欄を文字が収まる高さにする
            Dim uHeight As Integer = cAlbum1.GetRoundedUp(tmpHeight)
            Do
                uHeight = uHeight + 1
            Loop While NewHeight >= uHeight
            HeightCombo.Text = uHeight.ToString
            msg = tmpText & "欄高を、文字が収まる最小値に設定しました。"
            MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    '色パネルを閉じる（ドロップダウンを開くとき等）
    Private Sub HidePanelColor()
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' A single handler serves eight title-tab dropdowns.
    ''' </summary>
    Private Sub TAlignH_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAlignH.DropDown, TAlignV.DropDown, TFontBold.DropDown, TFontName.DropDown, TFontSize.DropDown, TStyle1.DropDown, TStyle2.DropDown, TULine.DropDown
        HidePanelColor()
    End Sub

    Private Sub StatusStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusStrip1.MouseDown
        HidePanelColor()
    End Sub

    ''' <summary>
    ''' Title and caption sizes skip the band height check, which only header and footer sizes run.
    ''' </summary>
    Private Sub TFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFontSize.SelectedIndexChanged, CFontSize.SelectedIndexChanged
        HidePanelColor()
        If FlagCombo = True Then Exit Sub
        btnOK.Select()
    End Sub

    ''' <summary>ヘッダーのフォントサイズを変えたら、欄の高さに収まるかを確かめる。</summary>
    Private Sub HFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HFontSize.SelectedIndexChanged
        HidePanelColor()
        If FlagCombo = True Then Exit Sub
        FlagCombo = True
        ' Val reads the leading number of the height text, so "12mm" is checked as 12.
        TextHeightCheck(CSng(Val(ComboHHeight.Text)), TextBoxType.HeaderType)
        FlagCombo = False
        btnOK.Select()
    End Sub

    Private Sub FFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FFontSize.SelectedIndexChanged
        HidePanelColor()
        If FlagCombo = True Then Exit Sub
        FlagCombo = True
        TextHeightCheck(CSng(Val(ComboFHeight.Text)), TextBoxType.FooterType)
        FlagCombo = False
        btnOK.Select()
    End Sub

    ''' <summary>開いているタブの書式を、変更前（対象ページの今の書式）に戻す。</summary>
    Private Sub 元に戻す_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 元に戻す.Click
        HidePanelColor()
        Dim NN As Integer = ArcQ(SSTab3.SelectedIndex)
        ' An ArcQ result outside FlagTab's range leaves the tab untouched.
        If NN < 0 Or NN > FlagTab.Length - 1 Then Exit Sub
        ' FlagTab(NN) is cleared before FormatSetting runs. While it is False, TextHeightCheck
        ' reads the stored page values instead of this tab's controls.
        FlagTab(NN) = False
        FormatSetting(NN)
        btnOK.Select()
    End Sub

End Class
End Namespace
