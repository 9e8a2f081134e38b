' Runs the board-style editor's colour palette, draws the line-weight combos, and loads the
' formatting controls from the working style emBKBoardStyleInfo. Every colour swatch and its combo
' button go through ShowOrHidePanelBrush. That method stores the setting being edited in
' BrushSelect, and PanelBrushShow then lays out the palette and rings the current colour.
' lblBrush_Click writes the chosen index into emBKBoardStyleInfo and repaints the preview.
' FlagPanelBrushShow records whether the palette is open and is cleared wherever the panel is
' hidden. FlagCombo and FlagCheck stop change handlers from writing back while
' ComboBoxInitialFormatting fills the controls.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmBKStyleEdit
    Inherits System.Windows.Forms.Form

#Region "色パレット（PanelBrush）"

    ''' <summary>
    ''' 色パレットの 42 色のラベルを作る（5 段 × 8 色の標準色 0～39 と、6 段目に黒板の緑 40, 41）。
    ''' 添字は mObjectDraw.retColor の色番号で、Tag に持たせて lblBrush_Click が読む。
    ''' </summary>
    Private Sub lblBrushLoad()
        ' Each label stores its own index in Tag, so one shared click handler can tell the 42
        ' labels apart. Position, size and colour are set later by ArrangelblBrush.
        For i As Integer = 0 To 41
            lblBrush(i) = New System.Windows.Forms.Label
            lblBrush(i).BorderStyle = BorderStyle.Fixed3D
            lblBrush(i).Tag = i
            PanelBrush.Controls.Add(lblBrush(i))
            ' ControlHandlerDispose removes this handler and disposes the labels, so it pairs with
            ' this loop.
            AddHandler lblBrush(i).Click, AddressOf lblBrush_Click
        Next

        ' names(i) becomes the tooltip of label i. The array must keep exactly 42 entries in the
        ' retColor order, or the loop below indexes past its end.
        Dim names() As String = {"黒", "茶", "オリーブ", "濃い緑", "濃い青緑", "濃い青", "インディゴ", "80%灰色", _
                                 "濃い赤", "オレンジ", "濃い黄", "緑", "青緑", "青", "ブルーグレー", "50%灰色", _
                                 "赤", "薄いオレンジ", "ライム", "シーグリーン", "アクア", "薄い青", "紫", "40%灰色", _
                                 "ピンク", "ゴールド", "黄", "明るい緑", "水色", "スカイブルー", "プラム", "25%灰色", _
                                 "ローズ", "ベージュ", "薄い黄", "薄い緑", "薄い水色", "ペールブルー", "ラベンダー", "白", _
                                 "黒板（緑）", "黒板（深緑）"}
        For i As Integer = 0 To 41
            ToolTip1.SetToolTip(lblBrush(i), names(i))
        Next
    End Sub

    ''' <summary>
    ''' 色ラベルを並べる。背景色のときだけ上に「塗りつぶしなし」（lblNoBrush）を出す。
    ''' </summary>
    Private Sub ArrangelblBrush()
        ' Margin sets the left offset and the bottom padding, and is the top offset when
        ' lblNoBrush is hidden.
        Const Margin As Integer = 10
        Dim TopPosition As Integer

        ' Only the background colour offers "no fill". The label is shown or hidden before the
        ' grid is placed, because the grid's top depends on it.
        lblNoBrush.Visible = (BrushSelect = EnumBrushSelect.mm_BKBackColor)
        If lblNoBrush.Visible Then
            ' For example, a 20-pixel lblNoBrush gives TopPosition 35, so the first row of colours
            ' starts at 40.
            TopPosition = 15 + lblNoBrush.Height
        Else
            TopPosition = Margin
        End If

        For i As Integer = 0 To 41
            With lblBrush(i)
                ' Eight colours per row on a 20-pixel pitch with 15-pixel labels, leaving 5-pixel
                ' gaps. For example, i = 41 falls in column 1 and row 5, at Left 30 and Top
                ' TopPosition + 105.
                .Left = Margin + (i Mod 8) * 20
                .Top = TopPosition + 5 + (i \ 8) * 20
                .Width = 15
                .Height = 15
                ' The colour is read again on every arrange, so the palette always matches
                ' retColor.
                .BackColor = cAlbum2.ToColor(mObjectDraw.retColor(i))
                .Visible = True
            End With
        Next

        ' The width spans one full row. lblBrush(7).Left is 150, so the width is 150 + 15 − 10 +
        ' 20 = 175.
        PanelBrush.Width = lblBrush(7).Left + lblBrush(7).Width - lblBrush(0).Left + 2 * Margin
        With lblNoBrush
            .Top = 15
            ' This must follow the width assignment above. Width is the client width minus 10 and
            ' Left comes out as 5, which centres the label.
            .Width = PanelBrush.ClientRectangle.Width - Margin
            .Left = CInt((PanelBrush.ClientRectangle.Width - .Width) / 2)
        End With
        ' The height ends one Margin below the last row. With TopPosition 10, lblBrush(41).Top is
        ' 115, so the height is 115 + 15 + 10 = 140.
        PanelBrush.Height = lblBrush(41).Top + lblBrush(41).Height + Margin
    End Sub

    ''' <summary>
    ''' 今の色の番号（BrushSelect の設定のもの）。
    ''' </summary>
    Private Function GetBrushSelectColorIndex() As Integer
        ' Case Else also covers mm_ContentFontColor, so any BrushSelect value returns some index.
        Select Case BrushSelect
            Case EnumBrushSelect.mm_BKBackColor
                Return emBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex
            Case EnumBrushSelect.mm_BKLineColor
                Return emBKBoardStyleInfo.tmBKBoardStyle.tmLineColorIndex
            Case EnumBrushSelect.mm_ItemFontColor
                Return emBKBoardStyleInfo.tmRowItemFont.tmFontColorIndex
            Case Else
                Return emBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex
        End Select
    End Function

    ''' <summary>
    ''' 色パレットを Anchor（色を表示しているパネル）の下に開く。
    ''' </summary>
    Private Sub PanelBrushShow(ByVal Anchor As Control)
        ' The palette is arranged first so that the label bounds read below are the current ones.
        ArrangelblBrush()

        Dim idx As Integer = GetBrushSelectColorIndex()
        ' An index of -1 (no colour) or one outside 0 to 41 gives an empty rectangle, and
        ' PanelBrush_Paint then draws no ring.
        If idx >= 0 AndAlso idx <= 41 Then
            SelectedLabelColorRect = lblBrush(idx).Bounds
            ' Growing each side by 2 turns a 15×15 label into a 19×19 rectangle. The 2-pixel pen
            ' therefore draws around the label rather than under it.
            SelectedLabelColorRect.Inflate(2, 2)
        Else
            SelectedLabelColorRect = Rectangle.Empty
        End If

        ' The panel becomes a direct child of the form, so it can float over the tab pages and
        ' group boxes.
        If PanelBrush.Parent IsNot Me Then
            Me.Controls.Add(PanelBrush)
        End If
        ' The anchor's bottom-left corner goes through screen coordinates into form client
        ' coordinates, so the palette opens just below the swatch however deeply the swatch is
        ' nested.
        Dim pt As Point = Me.PointToClient(Anchor.PointToScreen(New Point(0, Anchor.Height)))
        ' The palette is pulled back inside the client area. Math.Max pins it to 0 when the panel
        ' is larger than the form.
        If pt.X + PanelBrush.Width > Me.ClientSize.Width Then pt.X = Math.Max(0, Me.ClientSize.Width - PanelBrush.Width)
        If pt.Y + PanelBrush.Height > Me.ClientSize.Height Then pt.Y = Math.Max(0, Me.ClientSize.Height - PanelBrush.Height)
        PanelBrush.Location = pt
        PanelBrush.BringToFront()
        PanelBrush.Visible = True
        ' Focus is taken so that PanelBrush_LostFocus can close the palette when the user clicks
        ' elsewhere.
        PanelBrush.Focus()
        PanelBrush.Refresh()
        FlagPanelBrushShow = True
    End Sub

    ''' <summary>
    ''' 色パレットが開いていれば閉じるだけ。閉じていれば Select の色のパレットを開く。
    ''' </summary>
    Private Sub ShowOrHidePanelBrush(ByVal Select_ As EnumBrushSelect, ByVal Anchor As Control)
        ' Clicks that arrive before the form is shown never open the palette.
        If Not FlagFormShown Then Exit Sub
        ' While the palette is open, any swatch click only closes it. Opening the palette for
        ' another setting takes a second click.
        If FlagPanelBrushShow Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        ' BrushSelect must be set before PanelBrushShow, because ArrangelblBrush and
        ' GetBrushSelectColorIndex both read it.
        BrushSelect = Select_
        PanelBrushShow(Anchor)
    End Sub

    Private Sub lblBrush_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag holds the Integer index stored by lblBrushLoad.
        Dim ii As Integer = CInt(CType(sender, Label).Tag)

        PanelBrush.Visible = False
        FlagPanelBrushShow = False

        Select Case BrushSelect
            Case EnumBrushSelect.mm_BKBackColor
                emBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex = ii
                ' The background choice also goes to SetBKTransparentImage, as lblNoBrush_Click
                ' does for -1.
                mBKBoard.SetBKTransparentImage(PicPreview, ii)
                ' The background and line swatches paint themselves from the stored index in their
                ' Paint handlers, so they only need a Refresh. The font swatches below take
                ' BackColor directly.
                PanelBKBackColor.Refresh()
            Case EnumBrushSelect.mm_BKLineColor
                emBKBoardStyleInfo.tmBKBoardStyle.tmLineColorIndex = ii
                PanelBKLineColor.Refresh()
            Case EnumBrushSelect.mm_ItemFontColor
                emBKBoardStyleInfo.tmRowItemFont.tmFontColorIndex = ii
                PanelItemFontColor.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(ii))
            Case EnumBrushSelect.mm_ContentFontColor
                emBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex = ii
                PanelContentFontColor.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(ii))
        End Select
        ' Focus moves to btnOK, taking it off the hidden palette.
        btnOK.Select()
        PicPreview.Refresh()
    End Sub

    ''' <summary>
    ''' The hwnd argument is not used. The drop-down button and the swatch itself lead to the same
    ''' toggle.
    ''' </summary>
    Private Sub ComboBKBackColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ComboBKBackColor.ComboLButtonDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_BKBackColor, PanelBKBackColor)
    End Sub

    Private Sub ComboBKLineColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ComboBKLineColor.ComboLButtonDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_BKLineColor, PanelBKLineColor)
    End Sub

    Private Sub ComboItemFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ComboItemFontColor.ComboLButtonDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_ItemFontColor, PanelItemFontColor)
    End Sub

    Private Sub ComboContentFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ComboContentFontColor.ComboLButtonDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_ContentFontColor, PanelContentFontColor)
    End Sub

    Private Sub PanelBKBackColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelBKBackColor.MouseDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_BKBackColor, PanelBKBackColor)
    End Sub

    Private Sub PanelBKLineColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelBKLineColor.MouseDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_BKLineColor, PanelBKLineColor)
    End Sub

    Private Sub PanelItemFontColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelItemFontColor.MouseDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_ItemFontColor, PanelItemFontColor)
    End Sub

    Private Sub PanelContentFontColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelContentFontColor.MouseDown
        ShowOrHidePanelBrush(EnumBrushSelect.mm_ContentFontColor, PanelContentFontColor)
    End Sub

    ''' <summary>
    ''' 色の見本を描く。-1（色なし）のときは「なし」と書く。
    ''' </summary>
    Private Sub PaintColorPanel(ByVal pnl As Panel, ByVal ColorIndex As Integer, ByVal g As Graphics)
        ' A negative index means no colour, which is drawn as white with a centred label.
        Dim rct As Rectangle = pnl.ClientRectangle
        If ColorIndex < 0 Then
            g.Clear(Color.White)
            Using sf As New StringFormat()
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                g.DrawString("なし", pnl.Font, Brushes.Black, New RectangleF(rct.X, rct.Y, rct.Width, rct.Height), sf)
            End Using
        Else
            g.Clear(cAlbum2.ToColor(mObjectDraw.retColor(ColorIndex)))
        End If
        ' The border is drawn last so that it sits on top of the fill or the text.
        ControlPaint.DrawBorder3D(g, rct, Border3DStyle.SunkenOuter)
    End Sub

    Private Sub PanelBKBackColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBKBackColor.Paint
        PaintColorPanel(PanelBKBackColor, emBKBoardStyleInfo.tmBKBoardStyle.tmBackColorIndex, e.Graphics)
    End Sub

    Private Sub PanelBKLineColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBKLineColor.Paint
        PaintColorPanel(PanelBKLineColor, emBKBoardStyleInfo.tmBKBoardStyle.tmLineColorIndex, e.Graphics)
    End Sub

    Private Sub PanelBrush_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelBrush.LostFocus
        ' パレットの外を押したら閉じる（パレット内の色ラベルを押したときは lblBrush_Click が閉じる）
        If PanelBrush.ContainsFocus Then Exit Sub
        ' A click inside the panel, such as on a colour label, leaves the palette open so that
        ' lblBrush_Click can apply the colour and close it.
        If PanelBrush.RectangleToScreen(PanelBrush.ClientRectangle).Contains(Control.MousePosition) Then Exit Sub
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
    End Sub

    Private Sub PanelBrush_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelBrush.Paint
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, PanelBrush.ClientRectangle.Width, PanelBrush.ClientRectangle.Height, Border3DStyle.Raised)
        If Not SelectedLabelColorRect.IsEmpty Then
            ' PenSelectedColor goes through cAlbum2.ToColor, as the palette colours do.
            Using p As New Pen(cAlbum2.ToColor(PenSelectedColor), 2)
                e.Graphics.DrawRectangle(p, SelectedLabelColorRect)
            End Using
        End If
    End Sub

#End Region

#Region "線幅のコンボ"

    ''' <summary>
    ''' 線幅（mObjectDraw.retLineWeight の番号順）の項目を線の見本と文字で描く。
    ''' </summary>
    Private Sub DrawLineWeightItem(ByVal cb As ComboBox, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' DrawItem can arrive with Index -1 when there is no item to draw. Returning early avoids
        ' reading Items(-1).
        If e.Index = -1 Then Exit Sub
        e.DrawBackground()
        e.DrawFocusRectangle()
        Dim r As Rectangle = e.Bounds
        ' The weight in points is converted to pixels. A result below 1, such as 0.75, is raised
        ' to 1 so that the thinnest weights still show.
        Dim lineW As Single = mObjectDraw.retLineWeight(e.Index) * cPublicVar.CPointToPixelX
        If lineW < 1 Then lineW = 1
        Dim sampleW As Integer = 40
        Using p As New Pen(e.ForeColor, lineW)
            ' The 40-pixel sample line starts 3 pixels in and is centred vertically. The item text
            ' starts at 48, clear of the line.
            e.Graphics.DrawLine(p, r.Left + 3, r.Top + r.Height \ 2, r.Left + 3 + sampleW, r.Top + r.Height \ 2)
        End Using
        Using b As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(CStr(cb.Items(e.Index)), e.Font, b, r.Left + sampleW + 8, r.Top)
        End Using
    End Sub

    Private Sub ComboOuterLineWeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboOuterLineWeight.DrawItem
        DrawLineWeightItem(ComboOuterLineWeight, e)
    End Sub

    Private Sub ComboInnerLineWeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboInnerLineWeight.DrawItem
        DrawLineWeightItem(ComboInnerLineWeight, e)
    End Sub

#End Region

#Region "初期表示"

    ''' <summary>
    ''' 書式タブのコンボに項目を入れ、作業用スタイル（emBKBoardStyleInfo）の値を選ぶ。
    ''' 添字の意味は mBKBoard の読み方に合わせる（縦横比 0～4、線幅は retLineWeight、
    ''' 文字サイズは欄高の 40～80%（5% 刻み）、欄幅調整は -40～40%（10% 刻み）、文字位置は nAlignH）。
    ''' </summary>
    Private Sub ComboBoxInitialFormatting()
        Dim i As Integer

        ' Both flags stay set while items and selections are loaded, so the change handlers do not
        ' copy these values back.
        FlagCombo = True
        FlagCheck = True

        With ComboRatio
            .Items.Clear()
            .Items.AddRange(New Object() {"3:4", "2:3", "4:5", "1:1", "9:16"})
            ' ClampIndex stops a stored index from pointing outside the list. For example, a ratio
            ' index of 7 with 5 items selects 4.
            .SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmBKBoardStyle.tmRatioIndex, .Items.Count)
        End With

        ' Both weight combos get the same ten items, so an index means the same weight in either
        ' one. OwnerDrawFixed passes the drawing to DrawLineWeightItem.
        For Each cb As ComboBox In New ComboBox() {ComboOuterLineWeight, ComboInnerLineWeight}
            cb.Items.Clear()
            cb.DrawMode = DrawMode.OwnerDrawFixed
            For i = 0 To 9
                ' For example, a weight of 0.25 is listed as "0.25pt".
                cb.Items.Add(mObjectDraw.retLineWeight(i).ToString("0.00") & "pt")
            Next
        Next
        ComboOuterLineWeight.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmBKBoardStyle.tmOuterLineWeightIndex, ComboOuterLineWeight.Items.Count)
        ComboInnerLineWeight.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmBKBoardStyle.tmInnerLineWeightIndex, ComboInnerLineWeight.Items.Count)

        CheckAddShade.Checked = emBKBoardStyleInfo.tmBKBoardStyle.tmAddShade
        With ComboShadeLocation
            .Items.Clear()
            .Items.AddRange(New Object() {"右下", "左下"})
            ' Any stored value other than left-bottom is shown as right-bottom.
            If emBKBoardStyleInfo.tmBKBoardStyle.tmShadeLocationIndex = mBKBoard.EnumLocationIndex.MM_LeftBottom Then
                .SelectedIndex = 1
            Else
                .SelectedIndex = 0
            End If
        End With

        mComboSetting.ComboFontNameSetting(ComboItemFontName)
        mComboSetting.ComboFontNameSetting(ComboContentFontName)
        ' The font is stored as a position in the list that ComboFontNameSetting builds, not as a
        ' name.
        ComboItemFontName.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmRowItemFont.tmFontName, ComboItemFontName.Items.Count)
        ComboContentFontName.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmRowContentFont.tmFontName, ComboContentFontName.Items.Count)

        For Each cb As ComboBox In New ComboBox() {ComboItemFontBold, ComboContentFontBold}
            cb.Items.Clear()
            cb.Items.AddRange(New Object() {"標準", "太字"})
        Next
        ComboItemFontBold.SelectedIndex = If(emBKBoardStyleInfo.tmRowItemFont.tmFontBold, 1, 0)
        ComboContentFontBold.SelectedIndex = If(emBKBoardStyleInfo.tmRowContentFont.tmFontBold, 1, 0)

        For Each cb As ComboBox In New ComboBox() {ComboItemAlignH, ComboContentAlignH}
            cb.Items.Clear()
            cb.Items.AddRange(New Object() {"左", "右", "中央"})
        Next
        ' The literal 3 matches the three alignment items added above.
        ComboItemAlignH.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmRowItemFont.tmBKItemAlignH, 3)
        ComboContentAlignH.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmRowContentFont.tmBKContentAlignH, 3)

        For Each cb As ComboBox In New ComboBox() {ComboItemFontSizeIndex, ComboContentFontSizeIndex}
            cb.Items.Clear()
            For i = 0 To 8
                ' Item i shows 40 + 5i, so index 4 shows "60" and index 8 shows "80".
                cb.Items.Add(CStr(40 + i * 5))
            Next
        Next
        ComboItemFontSizeIndex.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmRowItemFont.tmFontSizeIndex, 9)
        ComboContentFontSizeIndex.SelectedIndex = ClampIndex(emBKBoardStyleInfo.tmRowContentFont.tmFontSizeIndex, 9)

        For Each cb As ComboBox In New ComboBox() {ComboItem1Adjust, ComboItem2Adjust}
            cb.Items.Clear()
            For i = 0 To 8
                ' Positive values get a plus sign, so 10 is listed as "+10" while 0 and negative
                ' values are left as they are. GetAdjustIndex below converts the stored value back
                ' into a list position.
                Dim v As Integer = GetAdjustValue(i)
                cb.Items.Add(If(v > 0, "+" & CStr(v), CStr(v)))
            Next
        Next
        ComboItem1Adjust.SelectedIndex = ClampIndex(GetAdjustIndex(emBKBoardStyleInfo.tmRowItemFont.tmItem1Adjust), 9)
        ComboItem2Adjust.SelectedIndex = ClampIndex(GetAdjustIndex(emBKBoardStyleInfo.tmRowItemFont.tmItem2Adjust), 9)

        ' A negative colour index leaves the font swatch's BackColor unchanged, so retColor is
        ' only called with 0 or more.
        If emBKBoardStyleInfo.tmRowItemFont.tmFontColorIndex >= 0 Then
            PanelItemFontColor.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(emBKBoardStyleInfo.tmRowItemFont.tmFontColorIndex))
        End If
        If emBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex >= 0 Then
            PanelContentFontColor.BackColor = cAlbum2.ToColor(mObjectDraw.retColor(emBKBoardStyleInfo.tmRowContentFont.tmFontColorIndex))
        End If
        ' These swatches draw from the stored index in their Paint handlers, including the "none"
        ' case for -1.
        PanelBKBackColor.Refresh()
        PanelBKLineColor.Refresh()

        ' Only FlagCheck is cleared here. FlagCombo is still True when this method returns.
        FlagCheck = False
    End Sub

    Private Function ClampIndex(ByVal Index As Integer, ByVal Count As Integer) As Integer
        ' A Count of 0 or less returns -1, which as a SelectedIndex means nothing is selected.
        ' Otherwise the index is held between 0 and Count − 1, so -3 with 5 items gives 0.
        If Count <= 0 Then Return -1
        If Index < 0 Then Return 0
        If Index > Count - 1 Then Return Count - 1
        Return Index
    End Function

    ''' <summary>
    ''' OK で作業用スタイルにスタイル名を移す（他の値はコンボの変更で移してある）。
    ''' </summary>
    Private Sub SetBKBoardStyleInfo()
        ' The other values were written by the change handlers as they happened, so only the name
        ' is copied here.
        emBKBoardStyleInfo.tmStyleName = txtStyleName.Text
    End Sub

    ''' <summary>
    ''' lblBrushLoad と ControlSetting で付けたハンドラを外し、色ラベルを捨てる。
    ''' </summary>
    Private Sub ControlHandlerDispose()
        ' The upper bound comes from the array itself, not from a fixed 41. The Nothing check lets
        ' the loop run even when labels were never created or were already disposed.
        For i As Integer = 0 To cDrawPicture.GetUbound(lblBrush, 0)
            If lblBrush(i) IsNot Nothing Then
                RemoveHandler lblBrush(i).Click, AddressOf lblBrush_Click
                lblBrush(i).Dispose()
                ' The slot is cleared so that a second call skips this label.
                lblBrush(i) = Nothing
            End If
        Next
        ' Rows 0 to 6 cover the seven style rows. Handlers are removed here, but these combos are
        ' not disposed.
        For i As Integer = 0 To 6
            If ComboStyle(i) IsNot Nothing Then
                RemoveHandler ComboStyle(i).SelectedIndexChanged, AddressOf ComboStyle_SelectedIndexChanged
                RemoveHandler ComboStyle(i).MouseDown, AddressOf ComboStyle_MouseDown
                RemoveHandler ComboStyle(i).DropDown, AddressOf ComboStyle_DropDown
                RemoveHandler ComboStyle(i).DrawItem, AddressOf ComboStyle_DrawItem
            End If
            If ComboItem1(i) IsNot Nothing Then
                RemoveHandler ComboItem1(i).SelectedIndexChanged, AddressOf ComboItem1_SelectedIndexChanged
                RemoveHandler ComboItem1(i).TextChanged, AddressOf ComboItem1_TextChanged
                RemoveHandler ComboItem1(i).MouseDown, AddressOf ComboItem1_MouseDown
            End If
            If ComboItem2(i) IsNot Nothing Then
                RemoveHandler ComboItem2(i).SelectedIndexChanged, AddressOf ComboItem2_SelectedIndexChanged
                RemoveHandler ComboItem2(i).TextChanged, AddressOf ComboItem2_TextChanged
                RemoveHandler ComboItem2(i).MouseDown, AddressOf ComboItem2_MouseDown
            End If
        Next
    End Sub

#End Region

End Class
End Namespace
