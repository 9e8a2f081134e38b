' Builds the form's 40-colour palette, shows it under a colour field, filters keys typed into the
' number boxes, and reads a metafile's size in millimetres. lblBrushLoad must run before
' ArrangelblBrush, because the latter sets properties on the labels it creates. A click on a
' colour field goes through ColorPanelMouseDown, which sets BrushSelect and then calls
' PanelBrushShow. PanelBrushShow picks the combo from BrushSelect, lays out the labels and drops
' the panel below that combo. The key handlers all share NumberKeyPress and differ only in whether
' a minus sign is accepted.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 色パレットの 40 色（mObjectDraw.retColor の 0～39）。
    ''' </summary>
    Private lblBrush(39) As System.Windows.Forms.Label

    ''' <summary>
    ''' FormatSetting が表示した倍率（%）と位置・大きさ（mm）。btnOK は表示から変わった欄だけを
    ''' オブジェクトに移す。
    ''' </summary>
    Private OldBiX As Single
    Private OldBiY As Single
    Private OldPX1 As Single
    Private OldPY1 As Single
    Private OldPX2 As Single
    Private OldPY2 As Single

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' 配列のコントロールとタブの対応表（4 タブ）
        ReDim txtPos(3)
        ' txtPos gets indices 0 to 3 and txtBi gets 0 and 1; txtPos_KeyPress reads each box's Tag
        ' as its index into this layout.
        ReDim txtBi(1)
        ReDim TabMap(3)
        ReDim FlagTab(3)
    End Sub

    Private Sub frmObjectFormat_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' ここから先の操作だけを設定の変更として受け取る
        FlagfrmShown = True
    End Sub

    ''' <summary>
    ''' 拡張メタファイルの大きさ（ミリ、参照枠 rclFrame による）。読めないときは 0。
    ''' </summary>
    Private Sub GetEnhMetaFileSizeByMill(ByVal hEMF As Integer, ByRef Width As Single, ByRef Height As Single)
        Dim emh As New cAlbumMamezuDraw.ENHMETAHEADER
        Width = 0
        Height = 0
        If hEMF = 0 Then Exit Sub
        ' GetEnhMetaFileHeader returns 0 when it fails, and the sizes then stay at the 0 set
        ' above.
        If cAlbumMamezuDraw.GetEnhMetaFileHeader(hEMF, System.Runtime.InteropServices.Marshal.SizeOf(GetType(cAlbumMamezuDraw.ENHMETAHEADER)), emh) = 0 Then Exit Sub
        ' rclFrame は 0.01mm 単位
        Width = CSng((emh.rclFrameRight - emh.rclFrameLeft) / 100.0)
        ' For a frame 21000 wide and 29700 high in 0.01 mm units, Width comes out as 210 and
        ' Height as 297.
        Height = CSng((emh.rclFrameBottom - emh.rclFrameTop) / 100.0)
    End Sub

#Region "色パレット"

    ''' <summary>
    ''' 5 段 × 8 色の色ラベルを作る。添字（= Tag）は mObjectDraw.retColor の色番号。
    ''' </summary>
    Private Sub lblBrushLoad()
        ' names(i) becomes the tooltip of label i, so the order must follow the colour numbers.
        ' Fewer than 40 entries would throw inside the loop.
        Dim names() As String = {"黒", "茶", "オリーブ", "濃い緑", "濃い青緑", "濃い青", "インディゴ", "80%灰色", _
                                 "濃い赤", "オレンジ", "濃い黄", "緑", "青緑", "青", "ブルーグレー", "50%灰色", _
                                 "赤", "薄いオレンジ", "ライム", "シーグリーン", "アクア", "薄い青", "紫", "40%灰色", _
                                 "ピンク", "ゴールド", "黄", "明るい緑", "水色", "スカイブルー", "プラム", "25%灰色", _
                                 "ローズ", "ベージュ", "薄い黄", "薄い緑", "薄い水色", "ペールブルー", "ラベンダー", "白"}
        For i As Integer = 0 To 39
            lblBrush(i) = New System.Windows.Forms.Label
            lblBrush(i).BorderStyle = BorderStyle.Fixed3D
            lblBrush(i).Tag = i
            PanelBrush.Controls.Add(lblBrush(i))
            ' Each call adds another 40 labels to PanelBrush and replaces the array entries.
            AddHandler lblBrush(i).Click, AddressOf lblBrush_Click
            ToolTip1.SetToolTip(lblBrush(i), names(i))
        Next
    End Sub

    ''' <summary>
    ''' 「塗りつぶしなし」（lblNoBrush）を使える色（背景色・線色・ポールの線色と地色）のときは
    ''' その下に色ラベルを並べる。
    ''' </summary>
    Private Sub ArrangelblBrush(ByVal FlagNoBrush As Boolean)
        Const Margin As Integer = 10
        Dim TopPosition As Integer
        lblNoBrush.Visible = FlagNoBrush
        If FlagNoBrush Then
            ' lblNoBrush sits at Top 15, so the grid starts below it instead of at the margin.
            TopPosition = 15 + lblNoBrush.Height
        Else
            TopPosition = Margin
        End If
        For i As Integer = 0 To 39
            With lblBrush(i)
                .Left = Margin + (i Mod 8) * 20
                ' Labels are 15 px with a 20 px pitch, 8 per row. Without lblNoBrush, label 9
                ' lands at Left 10+20=30 and Top 10+5+20=35.
                .Top = TopPosition + 5 + (i \ 8) * 20
                .Width = 15
                .Height = 15
                .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(i))
                .Visible = True
            End With
        Next
        ' Column 7 has Left 10+140=150, so the width is 150+15-10+20=175, leaving a 10 px margin
        ' on each side.
        PanelBrush.Width = lblBrush(7).Left + lblBrush(7).Width - lblBrush(0).Left + 2 * Margin
        With lblNoBrush
            .Top = 15
            .Width = PanelBrush.ClientRectangle.Width - Margin
            ' The label is 10 px narrower than the client area, so centring it leaves 5 px on each
            ' side.
            .Left = CInt((PanelBrush.ClientRectangle.Width - .Width) / 2)
        End With
        ' Row 4 has Top TopPosition+85, so the height is TopPosition+110. That is 120 without
        ' lblNoBrush.
        PanelBrush.Height = lblBrush(39).Top + lblBrush(39).Height + Margin
    End Sub

    ''' <summary>
    ''' BrushSelect の色のコンボの下に色パレットを開く。
    ''' </summary>
    Private Sub PanelBrushShow()
        Dim combo As Control
        Dim FlagNoBrush As Boolean = True
        ' BrushSelect must be set before this call. Case Else covers mm_PoleForeColor and any
        ' other value, and neither font colour nor pole fore colour offers "no fill".
        Select Case BrushSelect
            Case EnumBrushSelect.mm_BrushColor
                combo = ObjBackColor
            Case EnumBrushSelect.mm_LineColor
                combo = ObjLineColor
            Case EnumBrushSelect.mm_FontColor
                combo = ObjFontColor
                FlagNoBrush = False
            Case EnumBrushSelect.mm_PoleLineColor
                combo = ObjPoleLineColor
            Case EnumBrushSelect.mm_PoleBackColor
                combo = ObjPoleBackColor
            Case Else
                combo = ObjPoleForeColor
                FlagNoBrush = False
        End Select

        ArrangelblBrush(FlagNoBrush)

        ' The panel is moved onto the form itself, so it can sit above controls in other
        ' containers and be placed in form client coordinates.
        If PanelBrush.Parent IsNot Me Then Me.Controls.Add(PanelBrush)
        ' The bottom-left corner of the combo is converted from screen to form client coordinates.
        Dim pt As Point = Me.PointToClient(combo.PointToScreen(New Point(0, combo.Height)))
        ' If the panel would pass the right edge, it is shifted left. With a client width of 300
        ' and a panel of 175, X becomes 125. Math.Max keeps X at 0 when the panel is wider than
        ' the form.
        If pt.X + PanelBrush.Width > Me.ClientSize.Width Then pt.X = Math.Max(0, Me.ClientSize.Width - PanelBrush.Width)
        If pt.Y + PanelBrush.Height > Me.ClientSize.Height Then pt.Y = Math.Max(0, Me.ClientSize.Height - PanelBrush.Height)
        With PanelBrush
            .Location = pt
            .BringToFront()
            .Visible = True
            .Refresh()
        End With
        FlagPanelBrushShow = True
    End Sub

    ''' <summary>
    ''' 色の欄を押したとき: パレットが開いていれば閉じるだけ、閉じていれば開く。
    ''' </summary>
    Private Sub ColorPanelMouseDown(ByVal Select_ As EnumBrushSelect)
        ' A click while the palette is open only closes it, even on another colour field, so a
        ' second click is needed to open it for that field.
        If FlagPanelBrushShow Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        BrushSelect = Select_
        PanelBrushShow()
    End Sub

    Private Sub PanelPoleLineColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPoleLineColor.MouseDown
        ' A disabled combo ignores clicks on its panel.
        If Not ObjPoleLineColor.Enabled Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_PoleLineColor)
    End Sub

    Private Sub PanelPoleForeColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPoleForeColor.MouseDown
        If Not ObjPoleForeColor.Enabled Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_PoleForeColor)
    End Sub

    Private Sub PanelPoleBackColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPoleBackColor.MouseDown
        If Not ObjPoleBackColor.Enabled Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_PoleBackColor)
    End Sub

#End Region

#Region "数値の入力欄"

    ''' <summary>
    ''' 数字、小数点（一つだけ）、BackSpace と、FlagMinus のときは先頭の負号だけを通す。Enter は捨てる。
    ''' </summary>
    Private Sub NumberKeyPress(ByVal box As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal FlagMinus As Boolean)
        Select Case e.KeyChar
            ' Enter (13) is swallowed. BackSpace (8) and digits pass through with Handled left
            ' False.
            Case Chr(13)
                e.Handled = True
            Case Chr(8)
            Case "0"c To "9"c
            Case "."c
                ' A second dot is refused unless the existing dot is inside the selection that
                ' typing will replace. For example, in "1.5" with ".5" selected, a dot is
                ' accepted.
                If box.Text.IndexOf("."c) >= 0 AndAlso box.SelectedText.IndexOf("."c) < 0 Then
                    e.Handled = True
                End If
            Case "-"c
                ' A minus is accepted only when allowed, with the caret at the start, and when no
                ' minus is already present outside the selection.
                If Not FlagMinus OrElse box.SelectionStart <> 0 OrElse (box.Text.IndexOf("-"c) >= 0 AndAlso box.SelectedText.IndexOf("-"c) < 0) Then
                    e.Handled = True
                End If
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub txtPos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 位置（左・上）は負にもなる。幅・高さ（2, 3）は正の数だけ
        Dim idx As Integer = CInt(CType(sender, TextBox).Tag)
        NumberKeyPress(CType(sender, TextBox), e, idx < 2)
    End Sub

    Private Sub txtBi_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' 入力欄に入ったら全体を選んで打ち直せるようにする
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub txtBi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Magnification boxes never take a minus sign.
        NumberKeyPress(CType(sender, TextBox), e, False)
    End Sub

    Private Sub txtAngle_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAngle.KeyPress
        ' 回転角度は負（反時計回り）も入る
        NumberKeyPress(txtAngle, e, True)
    End Sub

#End Region

End Class
End Namespace
