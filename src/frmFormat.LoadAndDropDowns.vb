' Sets up and tears down the formatting dialog for the page, title, comment, header and footer
' styles. Load builds a 40-swatch colour palette panel, makes logo preview bitmaps, picks the
' target page with GetTargetPageNum, hides the tab pages that page lacks and keeps array Q mapping
' each logical tab to its visible SSTab3 index. It then selects the starting tab and calls
' FormatSetting. The colour combos open or close the palette through the shared pair
' PanelColor.Visible and FlagPanelColorShow, and most other controls close it when used. Shown
' finishes start-up by setting FlagfrmShown, and FormClosing and FormClosed undo what Load
' created.
Imports VB = Microsoft.VisualBasic

'*****************************************************************************************
'384　"編集"メニューより、写真欄の属性変更(PageAlbumAttribute)

Namespace FreePhotomasterPro.NET
Partial Public Class frmFormat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this class, such as the one on
    ''' chkYohaku.CheckedChanged, can bind to these controls.
    ''' </summary>
    Public WithEvents PStyle1 As System.Windows.Forms.ComboBox
    Public WithEvents chkYohaku As System.Windows.Forms.CheckBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents btnOptimizeH As System.Windows.Forms.Button
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents btnOptimizeF As System.Windows.Forms.Button

    '//////////////////////////////////////////////////
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '*******************************************************************************
        'キャンセルボタン
        '*******************************************************************************

        If FlagPanelColorShow Then
            ' FlagPanelColorShow mirrors PanelColor.Visible, and every handler in this file
            ' changes both together so the toggle logic in the colour combo handlers never sees
            ' them out of step.
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        cAlbum1.DoOpacity(Me)     '半透明なしに復元
        ' Load already sets Cancel. Setting it again here makes the reported result Cancel
        ' whatever was assigned while the dialog was open.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' Redraws the album form and the page panel before the dialog goes away.
        cAlbum1.m_AlbumForm.Refresh()

        cAlbum1.PagePanelRefresh()  '260

        ' Close raises FormClosing and then FormClosed, which do the opacity restore and the
        ' teardown of tabs, palette labels and bitmaps.
        Me.Close()
    End Sub

    '//////////////////////////////////////////////////
    Private Sub ControlHandlerDispose()
        '=====
        Dim t1%, t2%

        ' Walks the same 5 rows by 8 columns as ArrangeLabelColor, so the flat index t1*8+t2
        ' covers 0 to 39. For example, row 2, column 3 is swatch 19.
        For t1% = 0 To 4
            For t2% = 0 To 7
                ' The Click handler added in ArrangeLabelColor is removed before the label is
                ' disposed, so the label no longer points at this form's LabelColor_Click.
                RemoveHandler LabelColor(t1% * 8 + t2%).Click, AddressOf LabelColor_Click
                If (LabelColor(t1% * 8 + t2%) IsNot Nothing) Then
                    LabelColor(t1% * 8 + t2%).Dispose()
                End If
            Next t2%
        Next t1%
    End Sub
    '//////////////////////////////////////////////////
    Private Sub frmFormat_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '=====
        _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.PageStyle, True)
        ' Together with the PageStyle call above, all five tab pages are made visible again before
        ' the manager is dropped, undoing any hiding done in Load.
        _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.TitleStyle, True)
        _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.CommentStyle, True)
        _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.HeaderStyle, True)
        _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.FooterStyle, True)

        _tabPageManager = Nothing

        ' Releases the 40 palette labels built in ArrangeLabelColor.
        ControlHandlerDispose()
        ' Pairs with the two MakeHeaderFooterLogoPreviewhBitmap calls in Load, which are given the
        ' same two fields.
        cAlbum1.DeleteHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap)
        cAlbum1.DeleteHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap)
    End Sub
    Private Sub frmFormat_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' FormClosing runs on every close path, not only the Cancel button, so the opacity call is
        ' made however the dialog is closed.
        cAlbum1.DoOpacity(Me)     '半透明なしに復元
    End Sub
    '///////////////////////////////////////////////////////////
    Private Sub CAlignH_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CAlignH.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            ' Opening any dropdown list closes the colour palette first, so the palette and the
            ' list are not open together. The DropDown handlers below follow the same pattern.
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' Same palette-closing rule as CAlignH_DropDown. It has no other effect.
    ''' </summary>
    Private Sub CAlignV_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CAlignV.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub CFontBold_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CFontBold.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub CFontName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CFontName.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub CFontSize_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CFontSize.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' Reacts to the second border checkbox by closing the palette and, once the form is shown,
    ''' enabling its related controls.
    ''' </summary>
    Private Sub chkKeisen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeisen.CheckedChanged
        '*************************************************************************************************************
        '罫線2

        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        ' FlagfrmShown stays False from Load until Shown. Any change to chkKeisen during loading
        ' only closes the palette and leaves Label14 and KStyle2 untouched.
        If (Not (FlagfrmShown)) Then
            Exit Sub
        End If

        ' Label14 and KStyle2 are enabled exactly when the checkbox that raised the event is
        ' checked.
        Label14.Enabled = CType(sender, CheckBox).Checked
        KStyle2.Enabled = CType(sender, CheckBox).Checked
    End Sub
    Private Sub chkYohaku_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkYohaku.CheckedChanged
        '*************************************************************************************************************
        '写真欄-天地
        '*************************************************************************************************************

        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        ' Any state other than Unchecked, including Indeterminate, enables the group. Unlike
        ' chkKeisen there is no FlagfrmShown guard, so this also runs for changes made during
        ' Load.
        If (chkYohaku.CheckState <> System.Windows.Forms.CheckState.Unchecked) Then
            Frame40.Enabled = True
            PFontName.Enabled = True
            PFontSize.Enabled = True
            Label68.Enabled = True
            Label70.Enabled = True
        Else
            Frame40.Enabled = False
            PFontName.Enabled = False
            PFontSize.Enabled = False
            Label68.Enabled = False
            Label70.Enabled = False
        End If
    End Sub
    Private Sub CStyle1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CStyle1.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub CStyle2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CStyle2.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub CULine_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CULine.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub FAlignH_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FAlignH.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub FAlignV_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FAlignV.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub FFontBold_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FFontBold.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub FFontName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FFontName.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub FFontSize_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FFontSize.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub frmFormat_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' SSTab3 was hidden for all of Load's tab setup. It is shown only now, after the tab pages
        ' and the selected index are final.
        SSTab3.Visible = True
        SSTab3.Refresh()

        btnOK.Select()
        Me.Refresh()

        ' Load sets FlagTab1 to True once tab visibility is decided, and it is cleared here when
        ' the form has appeared.
        FlagTab1 = False
        ' From here on chkKeisen_CheckedChanged applies its enable logic.
        FlagfrmShown = True
    End Sub
    Private Sub PStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles PStyleColor.ComboLButtonDown
        '*****************************************************************************
        '写真欄-色(マットカラー)
        '*******************************************************************************
        If (FlagPanelColorShow) Then                        '176
            ' A click on a colour combo toggles the palette. If it is already open, the click only
            ' closes it and exits, so opening it for a different combo takes a second click.
            PanelColor.Visible = False                      '176
            FlagPanelColorShow = False                      '176
            Exit Sub                                        '176
        End If                                              '176
        ' ColorKind records which combo opened the palette. It is set before PanelColorShow so the
        ' palette knows which colour it is being opened for.
        ColorKind = EnumColorKind.mm_PStyleColor
        PanelColorShow()                                    '176
    End Sub
    Private Sub TFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles TFontColor.ComboLButtonDown
        If (FlagPanelColorShow) Then                        '176
            PanelColor.Visible = False                      '176
            FlagPanelColorShow = False                      '176
            Exit Sub                                        '176
        End If                                              '176
        ' Same toggle as PStyleColor, with ColorKind naming this combo.
        ColorKind = EnumColorKind.mm_TFontColor
        PanelColorShow()                                    '176
    End Sub
    Private Sub TStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles TStyleColor.ComboLButtonDown
        '****************************************************************************************************
        'ﾀｲﾄﾙ罫線色
        '****************************************************************************************************
        If (FlagPanelColorShow) Then                        '176
            PanelColor.Visible = False                      '176
            FlagPanelColorShow = False                      '176
            Exit Sub                                        '176
        End If                                              '176
        ColorKind = EnumColorKind.mm_TStyleColor
        PanelColorShow()                                    '176
    End Sub
    Private Sub CFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles CFontColor.ComboLButtonDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ' Each colour combo below repeats the toggle and differs only in the EnumColorKind value
        ' stored.
        ColorKind = EnumColorKind.mm_CFontColor
        PanelColorShow()
    End Sub
    Private Sub CStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles CStyleColor.ComboLButtonDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_CStyleColor
        PanelColorShow()
    End Sub
    Private Sub HFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles HFontColor.ComboLButtonDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_HFontColor
        PanelColorShow()
    End Sub
    Private Sub HStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles HStyleColor.ComboLButtonDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_HStyleColor
        ' Header border colour uses its own ColorKind value, so the palette result is kept apart
        ' from the header font colour.
        PanelColorShow()
    End Sub
    Private Sub FFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles FFontColor.ComboLButtonDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_FFontColor
        PanelColorShow()
    End Sub
    Private Sub FStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles FStyleColor.ComboLButtonDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ColorKind = EnumColorKind.mm_FStyleColor
        PanelColorShow()
    End Sub
    Private Sub MStyleColor_ComboLButtonDown(ByVal hwnd As Integer) Handles MStyleColor.ComboLButtonDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
            Exit Sub
        End If
        ' The last colour combo follows the same toggle, storing its own EnumColorKind value.
        ColorKind = EnumColorKind.mm_MStyleColor
        PanelColorShow()
    End Sub
    ''' <summary>
    ''' Builds the palette's 40 swatch labels inside PanelColor, lays them out in a grid, colours
    ''' them and gives each a tooltip.
    ''' </summary>
    Private Sub ArrangeLabelColor()
        '*******************************************************************************
        '   ラベル色コントロールのプロパティセット
        '   LabelColor
        '*******************************************************************************
        '=====
        Dim t1%, t2%
        With PanelColor
            For t1% = 0 To 4
                For t2% = 0 To 7
                    ' Creates the label, adds it to PanelColor and wires the shared click handler,
                    ' all in row-major order.
                    LabelColor(t1% * 8 + t2%) = New Label()
                    LabelColor(t1% * 8 + t2%).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    .Controls.Add(LabelColor(t1% * 8 + t2%))

                    ' Tag holds the flat index 0 to 39, which is how the single shared
                    ' LabelColor_Click can tell which swatch was clicked.
                    LabelColor(t1 * 8 + t2).Tag = t1 * 8 + t2
                    AddHandler LabelColor(t1 * 8 + t2).Click, AddressOf LabelColor_Click
                Next t2
            Next t1
            For t1% = 0 To 4
                For t2% = 0 To 7
                    With LabelColor(t1% * 8 + t2%)
                        ' The grid has a 20-pixel pitch with 15-pixel squares. For example, swatch
                        ' 19 (row 2, column 3) gets Left 10+60=70 and Top 15+40=55.
                        .Left = 10 + t2 * 20
                        .Top = 15 + t1 * 20
                        .Width = 15                    '150
                        .Height = 15                   '150
                        ' Swatch colour comes from mObjectDraw.retColor at the same flat index,
                        ' converted by cAlbum2.ToColor.
                        .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(t1 * 8 + t2))
                        .Visible = True
                    End With
                Next t2%
            Next t1%

            ' LabelColor(7) is the last swatch of the first row. Its Left is 150 and its Width 15,
            ' so the panel width is 150+15-10+20=175. LabelColor(39) has Top 95, so the panel
            ' height is 95+15+10=120.
            PanelColor.Width = LabelColor(7).Left + LabelColor(7).Width - LabelColor(0).Left + 20
            PanelColor.Height = LabelColor(39).Top + LabelColor(39).Height + 10
        End With
        '---- 番号設定
        ToolTip1.SetToolTip(LabelColor(0), "黒")
        ' Tooltips follow the row-major index, so each block of eight calls below names one
        ' palette row.
        ToolTip1.SetToolTip(LabelColor(1), "茶")
        ToolTip1.SetToolTip(LabelColor(2), "オリーブ")
        ToolTip1.SetToolTip(LabelColor(3), "濃い緑")
        ToolTip1.SetToolTip(LabelColor(4), "濃い青緑")
        ToolTip1.SetToolTip(LabelColor(5), "濃い青")
        ToolTip1.SetToolTip(LabelColor(6), "インディゴ")
        ToolTip1.SetToolTip(LabelColor(7), "80%灰色")

        ToolTip1.SetToolTip(LabelColor(8), "濃い赤")
        ToolTip1.SetToolTip(LabelColor(9), "オレンジ")
        ToolTip1.SetToolTip(LabelColor(10), "濃い黄")
        ToolTip1.SetToolTip(LabelColor(11), "緑")
        ToolTip1.SetToolTip(LabelColor(12), "青緑")
        ToolTip1.SetToolTip(LabelColor(13), "青")
        ToolTip1.SetToolTip(LabelColor(14), "ブルーグレー")
        ToolTip1.SetToolTip(LabelColor(15), "50%灰色")

        ToolTip1.SetToolTip(LabelColor(16), "赤")
        ToolTip1.SetToolTip(LabelColor(17), "薄いオレンジ")
        ToolTip1.SetToolTip(LabelColor(18), "ライム")
        ToolTip1.SetToolTip(LabelColor(19), "シーグリーン")
        ToolTip1.SetToolTip(LabelColor(20), "アクア")
        ToolTip1.SetToolTip(LabelColor(21), "薄い青")
        ToolTip1.SetToolTip(LabelColor(22), "紫")
        ToolTip1.SetToolTip(LabelColor(23), "40%灰色")

        ToolTip1.SetToolTip(LabelColor(24), "ピンク")
        ToolTip1.SetToolTip(LabelColor(25), "ゴールド")
        ToolTip1.SetToolTip(LabelColor(26), "黄")
        ToolTip1.SetToolTip(LabelColor(27), "明るい緑")
        ToolTip1.SetToolTip(LabelColor(28), "水色")
        ToolTip1.SetToolTip(LabelColor(29), "スカイブルー")
        ToolTip1.SetToolTip(LabelColor(30), "プラム")
        ToolTip1.SetToolTip(LabelColor(31), "25%灰色")

        ToolTip1.SetToolTip(LabelColor(32), "ローズ")
        ToolTip1.SetToolTip(LabelColor(33), "ベージュ")
        ToolTip1.SetToolTip(LabelColor(34), "薄い黄")
        ToolTip1.SetToolTip(LabelColor(35), "薄い緑")
        ToolTip1.SetToolTip(LabelColor(36), "薄い水色")
        ToolTip1.SetToolTip(LabelColor(37), "ペールブルー")
        ToolTip1.SetToolTip(LabelColor(38), "ラベンダー")
        ToolTip1.SetToolTip(LabelColor(39), "白")

    End Sub
    ''' <summary>
    ''' Chooses the page whose formats the dialog edits. The result is always within 1 to
    ''' m_TotalpageNum or else 1.
    ''' </summary>
    Private Function GetTargetPageNum() As Integer
        '*******************************************************************************
        '写真欄のときは選択写真の属するページ番号
        'キャプション欄のときは選択キャプションの属する写真欄のページ番号
        '
        'その他のときは指定されたページ番号もしくは１
        '
        '*******************************************************************************
        Dim retpageNum As Integer
            ' Header and footer add the selected index to the left page number. For example,
            ' m_PageNumL 3 with header index 1 gives page 4.
            Select Case cPublicVar.m_PHFTCSelect
                Case cPublicVar.EnumPHFTC.mm_TextHeader        'ヘッダー
                    retpageNum = cPublicVar.m_PageNumL + cPublicVar.m_FlagHeaderSelectedIndex
                Case cPublicVar.EnumPHFTC.mm_TextFooter        'フッダー
                    retpageNum = cPublicVar.m_PageNumL + cPublicVar.m_FlagFooterSelectedIndex
                Case Else
                    ' With nothing selected, the left page is used, and the shared
                    ' m_SelectedPicNum is overwritten with GetTotalKosu of that page as a side
                    ' effect.
                    If (cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_None) Then
                        retpageNum = cPublicVar.m_PageNumL
                        cPublicVar.m_SelectedPicNum = cPageAttribute.GetTotalKosu(retpageNum)
                    Else
                        ' A picture number of 0 or less, or above GetTotalKosu(m_TotalpageNum),
                        ' counts as no valid selection. It falls back to the left page and resets
                        ' m_SelectedPicNum the same way.
                        If (cPublicVar.m_SelectedPicNum <= 0 Or cPublicVar.m_SelectedPicNum > cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)) Then
                            retpageNum = cPublicVar.m_PageNumL
                            cPublicVar.m_SelectedPicNum = cPageAttribute.GetTotalKosu(retpageNum)
                        Else
                            ' A valid picture number is mapped to the page that contains it.
                            retpageNum = cPageAttribute.GetPicPageNum(cPublicVar.m_SelectedPicNum)
                        End If
                    End If
            End Select

        ' Any page outside 1 to m_TotalpageNum, such as a header index reaching past the last
        ' page, falls through to 1.
        If (retpageNum >= 1 And retpageNum <= cPublicVar.m_TotalpageNum) Then
            Return retpageNum
        End If
        Return (1)

    End Function
    ''' <summary>
    ''' Runs before Shown and builds the whole dialog state in order: bitmaps, palette, option
    ''' array, target page, tab visibility with the Q map, selected tab, then FormatSetting.
    ''' </summary>
    Private Sub frmFormat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '=====

        Opacity = 100.0#

        'コンボボックスの設定
        '2013/5/20
        ComboHeaderLogoHeight.DrawMode = DrawMode.OwnerDrawFixed
        ' OwnerDrawFixed means these combos' items are painted by DrawItem event code rather than
        ' by the control itself.
        ComboFooterLogoHeight.DrawMode = DrawMode.OwnerDrawFixed
        ComboHHeight.DrawMode = DrawMode.OwnerDrawFixed
        ComboFHeight.DrawMode = DrawMode.OwnerDrawFixed

        '2013/5/20 ロゴプレビューを描画する必要があるため読まれるタイミング不明なので
        'Load時に常に残しておく　この情報はアルバム設定とリンクしているため する必要ないので一時残しておくだけ。
        HeaderLogohBitmap = 0
        ' Both handles start at 0 before being passed to MakeHeaderFooterLogoPreviewhBitmap.
        ' FormClosed passes the same fields to DeleteHeaderFooterLogoPreviewhBitmap.
        FooterLogohBitmap = 0
        cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, cPublicVar.EnumPHFTC.mm_TextHeader, True)
        cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, cPublicVar.EnumPHFTC.mm_TextFooter, True)

        ' Cancel is the default result, so a close that does not change it reports Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' Keeps chkKeisen_CheckedChanged from acting, and keeps the tab control hidden, until
        ' Shown.
        Me.FlagfrmShown = False
        Me.SSTab3.Visible = False

        '///////////////
        'カラーパレット
        ArrangeLabelColor()                           'コントロールアレイのセットアップ
        ' The palette panel is added to the form only after ArrangeLabelColor has filled and sized
        ' it, and it starts marked as not shown.
        Me.Controls.Add(PanelColor)
        FlagPanelColorShow = False

        ' OptGyokan aliases the two designer radio buttons as an array. Their Tag values 0 and 1
        ' let code handling either button read its position.
        OptGyokan(0) = OptGyokan0
        OptGyokan(1) = OptGyokan1

        OptGyokan(0).Tag = 0
        OptGyokan(1).Tag = 1

        '///////////////////////////////////////////////////////////
        'ここから書式設定
        '///////////////////////////////////////////////////////////

        emPageNum = GetTargetPageNum()
        ' The tab control stays hidden while its pages are being shown and hidden below.
        Me.SSTab3.Visible = False

        '2013/09/
        FlagCombo = False

        Dim t As Integer
        ' Q maps a logical tab number 0 to 4 to its index among visible SSTab3 pages. It starts as
        ' the identity, and SetQArray adjusts it for each hidden tab.
        For t = 0 To 4
            Q(t) = t
        Next t
        For t = 0 To 4
            FlagTab(t) = False
        Next t

        ' A new TabPageManager is created for SSTab3 on each load. FormClosed re-shows every page
        ' and drops it.
        _tabPageManager = New TabPageManager(SSTab3)
        _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.PageStyle, True)

        ' Without a logo setting, each of title, comment, header and footer is shown only if the
        ' target page has it. Each hidden one is removed from Q, in ascending tab order, so the
        ' later shifts stay correct.
        If cPublicVar.m_LogoSettingKind = cPublicVar.EnumLogoSettingKind.MM_None Then
            If cPageAttribute.GetFlagTitle(emPageNum) = False Then
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.TitleStyle, False)
                Call SetQArray(cPublicVar.EnumSSTab.TitleStyle)
            Else
                ' Title height is read from tmStyle, indexed by the page's layout style, selected
                ' sheet number and paper flag.
                emTitleH = cPublicVar.tmStyle(cPublicVar.tmPageInfo(emPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(emPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(emPageNum).tmFlagSelectedPaper).tmTitleH
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.TitleStyle, True)
            End If

            If cPageAttribute.GetFlagComment(emPageNum) = False Then
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.CommentStyle, False)
                Call SetQArray(cPublicVar.EnumSSTab.CommentStyle)
            Else
                emCommentH = cPublicVar.tmStyle(cPublicVar.tmPageInfo(emPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(emPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(emPageNum).tmFlagSelectedPaper).tmCommentH
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.CommentStyle, True)
            End If

            If cPageAttribute.GetFlagHeader(emPageNum) = False Then
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.HeaderStyle, False)
                Call SetQArray(cPublicVar.EnumSSTab.HeaderStyle)
            Else
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.HeaderStyle, True)
            End If

            If cPageAttribute.GetFlagFooter(emPageNum) = False Then
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.FooterStyle, False)
                Call SetQArray(cPublicVar.EnumSSTab.FooterStyle)
            Else
                _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.FooterStyle, True)
            End If
        Else
            ' With a logo setting, all tabs are shown regardless of the page, both heights are
            ' read the same way, and m_HFTCSelLength is reset to 0.
            emTitleH = cPublicVar.tmStyle(cPublicVar.tmPageInfo(emPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(emPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(emPageNum).tmFlagSelectedPaper).tmTitleH
            _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.TitleStyle, True)
            emCommentH = cPublicVar.tmStyle(cPublicVar.tmPageInfo(emPageNum).tmLayoutStyle, cPublicVar.tmPageInfo(emPageNum).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(emPageNum).tmFlagSelectedPaper).tmCommentH
            _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.CommentStyle, True)
            _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.HeaderStyle, True)
            _tabPageManager.ChangeTabPageVisible(cPublicVar.EnumSSTab.FooterStyle, True)
            cPublicVar.m_HFTCSelLength = 0
        End If

        ' FlagTab1 stays True until Shown clears it.
        FlagTab1 = True

        Dim emSelectTab As Integer = cPublicVar.m_PHFTCSelect
        ' A negative selection cannot index Q. It is reported to the user and replaced by the
        ' picture tab, which is also written back to the shared m_PHFTCSelect.
        If (emSelectTab < 0) Then
            '2013/08/01
            System.Windows.Forms.MessageBox.Show("インデックスの値が不正ですので、写真欄を表示します。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK)
            cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
            emSelectTab = cPublicVar.m_PHFTCSelect
        End If
        ' The logical selection is turned into the visible page index through Q.
        SSTab3.SelectedIndex = Q(emSelectTab)

        ' FormatSetting receives the logical tab number, not the visible index.
        FormatSetting(emSelectTab)                                   '既設定の書式のセット

        Me.SSTab3.Visible = True

        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Marks tab Index as hidden and shifts every later tab one place left. For example, from
    ''' 0,1,2,3,4, hiding 1 gives 0,-1,1,2,3, and then hiding 3 gives 0,-1,1,-1,2.
    ''' </summary>
    Private Sub SetQArray(ByVal Index As Integer)
        '*******************************************************************************
        '   配列Qの値のセット
        '*******************************************************************************
        Dim t As Integer

        Q(Index) = -1
        For t = Index + 1 To 4
            Q(t) -= 1
        Next t
    End Sub
    ''' <summary>
    ''' Inverse of Q: returns the logical tab whose visible index equals Index. With Q =
    ''' 0,-1,1,-1,2, ArcQ(2) is 4.
    ''' </summary>
    Private Function ArcQ(ByVal Index As Integer) As Integer
        '*******************************************************************************
        '   配列Qの値のセット
        '*******************************************************************************
        Dim t As Integer

        For t = 0 To 4
            If (Q(t) = Index) Then
                Return (t)
            End If
        Next t
        ' No match returns 0, which cannot be told apart from logical tab 0. Index -1 matches the
        ' first hidden tab.
        Return 0
    End Function
    Private Sub frmFormat_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        '****************************************************************************************************
        'マウスダウン
        '****************************************************************************************************
        If (FlagPanelColorShow) Then
            ' Clicks on the form's own surface close the palette. Clicks landing on child controls
            ' raise their own events instead.
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Private Sub FStyle1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FStyle1.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            ' Footer dropdowns use the same palette-closing rule as the caption ones above.
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub FStyle2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FStyle2.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub FULine_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FULine.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' Header dropdowns repeat the same rule.
    ''' </summary>
    Private Sub HAlignH_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HAlignH.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub HAlignV_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HAlignV.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub HFontBold_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HFontBold.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub HFontName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HFontName.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub HFontSize_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HFontSize.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub HStyle1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HStyle1.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub HStyle2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HStyle2.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' Last of the header dropdowns, with the same palette-closing rule.
    ''' </summary>
    Private Sub HULine_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HULine.DropDown
        '----- 176
        '写真欄-キャプション欄を消去
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    '///////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub PanelPStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPStyleColor.Paint
        '=====
        Dim rf As System.Drawing.RectangleF

        ' Fills the whole client area of the panel that raised Paint.
        rf = New System.Drawing.RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height)
        Dim newCol As System.Drawing.Color
        ' While PStyleColor is enabled, the panel shows the album colour at PStyleColorIndex.
        ' Otherwise it shows a flat RGB 192,192,192 gray so the swatch looks disabled along with
        ' the combo.
        If PStyleColor.Enabled = True Then
            newCol = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(PStyleColorIndex))
        Else
            newCol = cAlbum2.ToColor(VB.RGB(192, 192, 192))
        End If
        ' Using disposes the brush after each paint.
        Using br As New System.Drawing.SolidBrush(newCol)
            e.Graphics.FillRectangle(br, rf)
        End Using

    End Sub
End Class
End Namespace
