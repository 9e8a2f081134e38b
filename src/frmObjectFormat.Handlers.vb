' Gathers the user's choices from the format dialog's fields into the em… fields that OK later
' applies to the shape, and draws the pictured line and arrow lists. Each colour field has two
' handlers, one for the combo and one for its panel, and both pass through the same enabled check
' before calling ColorPanelMouseDown. Most selection handlers return early while FlagCombo is set
' or before FlagfrmShown is true. The arrow handlers set FlagCombo themselves around their own
' SelectedIndex writes, so the handler of the paired list returns at once and does not run again.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 書式設定の各欄の変更を、OK で図形に書き込む値（em…）に入れる。色の欄は押すと色の一覧を開き、
''' 線の太さ・種類・矢印の欄は絵付きで描く。
''' </summary>
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

#Region "色の欄"
    Private Sub ObjBackColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjBackColor.ComboLButtonDown
        If Not ObjBackColor.Enabled Then Exit Sub
        ' The combo click and the panel click end in the same call with the same brush selector,
        ' so either part of the field behaves the same way.
        ColorPanelMouseDown(EnumBrushSelect.mm_BrushColor)
    End Sub

    Private Sub PanelBackColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelBackColor.MouseDown
        If Not ObjBackColor.Enabled Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_BrushColor)
    End Sub

    Private Sub ObjLineColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjLineColor.ComboLButtonDown
        If Not ObjLineColor.Enabled Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_LineColor)
    End Sub

    Private Sub PanelLineColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLineColor.MouseDown
        If Not ObjLineColor.Enabled Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_LineColor)
    End Sub

    Private Sub ObjFontColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjFontColor.ComboLButtonDown
        ' The font colour list opens only when the field is enabled and emFontColorIndex differs
        ' from InitSetting; if either test fails, nothing happens.
        If Not ObjFontColor.Enabled Or emFontColorIndex = InitSetting Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_FontColor)
    End Sub

    Private Sub PanelFontColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelFontColor.MouseDown
        If Not ObjFontColor.Enabled Or emFontColorIndex = InitSetting Then Exit Sub
        ColorPanelMouseDown(EnumBrushSelect.mm_FontColor)
    End Sub
#End Region

#Region "線と矢印"
    ''' <summary>一覧の並び（実線、丸点線、角点線、破線、一点鎖線）から線の種類にする。</summary>
    Private Sub ObjPenStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjPenStyle.SelectedIndexChanged
        ' The brush panel is hidden before the flag check, so a change made in code while
        ' FlagCombo is set also closes it.
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        Select Case ObjPenStyle.SelectedIndex
            Case 0 : emPenStyle = cPenStyle.mm_PS_SOLID
            Case 1 : emPenStyle = cPenStyle.mm_PS_DOT
            Case 2 : emPenStyle = cPenStyle.mm_PS_FLATDOT
            Case 3 : emPenStyle = cPenStyle.mm_PS_DASH
            Case 4 : emPenStyle = cPenStyle.mm_PS_DASHDOT
            ' Any other index, including -1 for no selection, leaves both emPenStyle and
            ' emFormerPenStyle as they were.
            Case Else : Exit Sub
        End Select
        ' emFormerPenStyle follows every valid choice, so it always holds the last style the user
        ' picked from this list.
        emFormerPenStyle = emPenStyle
    End Sub

    Private Sub ObjLineWeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjLineWeight.SelectedIndexChanged
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        ' An index of -1 (no selection) is ignored, so emLineWeightIndex keeps its last valid
        ' value.
        If ObjLineWeight.SelectedIndex >= 0 Then emLineWeightIndex = ObjLineWeight.SelectedIndex
    End Sub

    Private Sub ObjLineWeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ObjLineWeight.DrawItem
        If e.Index < 0 Then Exit Sub
        e.DrawBackground()
        e.DrawFocusRectangle()
        ' 0-2 は画像 0、3-4 は画像 1、5-9 は画像 2-6（赤白帯の線の太さと同じ並び）
        Dim img As Integer
        Select Case e.Index
            Case 0, 1, 2 : img = 0
            Case 3, 4 : img = 1
            ' Index 9 gives image 6. A higher index gives an image number past the list, and
            ' DrawImageItem then draws only the text.
            Case Else : img = e.Index - 3
        End Select
        Call DrawImageItem(e, ImageListLineWeight, img, CStr(ObjLineWeight.Items(e.Index)))
    End Sub

    Private Sub ObjPenStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ObjPenStyle.DrawItem
        If e.Index < 0 Then Exit Sub
        e.DrawBackground()
        e.DrawFocusRectangle()
        Call DrawImageItem(e, ImageListPenStyle, e.Index, CStr(ObjPenStyle.Items(e.Index)))
    End Sub

    ''' <summary>
    ''' One handler serves both the start and end lists, so it takes the list from sender rather
    ''' than naming one.
    ''' </summary>
    Private Sub ObjArrowHeadStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ObjBeginArrowHeadStyle.DrawItem, ObjEndArrowHeadStyle.DrawItem
        If e.Index < 0 Then Exit Sub
        Dim combo As ComboBox = CType(sender, ComboBox)
        e.DrawBackground()
        e.DrawFocusRectangle()
        ' 使えない時は灰色の絵（4 つ後ろ）
        Dim img As Integer = e.Index
        ' For example, index 2 (circle) on a disabled list draws image 6. If that number is past
        ' the list, only the text is drawn.
        If Not combo.Enabled Then img += 4
        Call DrawImageItem(e, ImageListArrowHeaderStyle, img, CStr(combo.Items(e.Index)))
    End Sub

    ''' <summary>一覧の一行に、絵と文字を並べて描く。</summary>
    Private Sub DrawImageItem(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal list As ImageList, ByVal ImageIndex As Integer, ByVal text As String)
        ' The image and text sit in the row's bounds with a 2-pixel left margin.
        Dim r As Rectangle = e.Bounds
        Dim x As Single = r.Left + 2
        If list IsNot Nothing AndAlso ImageIndex >= 0 AndAlso ImageIndex < list.Images.Count Then
            ' The image is centred vertically. A 20-pixel row with 16-pixel images starts it 2
            ' pixels down, and an image taller than the row is clamped to the top edge instead of
            ' going above it.
            list.Draw(e.Graphics, r.Left + 2, r.Top + Math.Max(0, (r.Height - list.ImageSize.Height) \ 2), ImageIndex)
            ' The text starts 5 pixels after the image, so 32-pixel images put it at Left + 39.
            ' With no image drawn, the text stays at Left + 2.
            x = r.Left + 7 + list.ImageSize.Width
        End If
        Using b As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(text, e.Font, b, x, r.Top)
        End Using
    End Sub

    ''' <summary>
    ''' Maps list positions 0, 1 and 2 to open line, triangle and circle. Any other index, including
    ''' 3 or -1, gives mm_None.
    ''' </summary>
    Private Function ArrowStyleFromIndex(ByVal Index As Integer) As mArrowObject.EnumArrowHeadStyle
        Select Case Index
            Case 0 : Return mArrowObject.EnumArrowHeadStyle.mm_OpenLine
            Case 1 : Return mArrowObject.EnumArrowHeadStyle.mm_Triangle
            Case 2 : Return mArrowObject.EnumArrowHeadStyle.mm_Circle
            Case Else : Return mArrowObject.EnumArrowHeadStyle.mm_None
        End Select
    End Function

    ''' <summary>
    ''' Index 0 is big and 1 is medium. Every other index is small, which matches the index 2 that
    ''' the style handlers pick when no size is set.
    ''' </summary>
    Private Function ArrowSizeFromIndex(ByVal Index As Integer) As mArrowObject.EnumArrowHeadSize
        Select Case Index
            Case 0 : Return mArrowObject.EnumArrowHeadSize.mm_Big
            Case 1 : Return mArrowObject.EnumArrowHeadSize.mm_Medium
            Case Else : Return mArrowObject.EnumArrowHeadSize.mm_Small
        End Select
    End Function

    ''' <summary>
    ''' 矢印の形と大きさ。OK は形と大きさがそろっている端だけに書き込むので、形だけを選んだ時は
    ''' 大きさを小にそろえる（大きさだけを選んだ時は形を開矢印にそろえる）。
    ''' </summary>
    Private Sub ObjBeginArrowHeadStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjBeginArrowHeadStyle.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        ' A cleared selection (-1) changes nothing, so the last chosen style stays.
        If ObjBeginArrowHeadStyle.SelectedIndex < 0 Then Exit Sub
        emBeginArrowHeadStyle = ArrowStyleFromIndex(ObjBeginArrowHeadStyle.SelectedIndex)
        If ObjBeginArrowHeadSize.SelectedIndex < 0 Then
            ' FlagCombo is raised only around this write, so the size handler returns at once. The
            ' value is then set here directly, because that handler does not store it.
            FlagCombo = True
            ObjBeginArrowHeadSize.SelectedIndex = 2
            FlagCombo = False
            emBeginArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Small
        End If
    End Sub

    Private Sub ObjBeginArrowHeadSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjBeginArrowHeadSize.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjBeginArrowHeadSize.SelectedIndex < 0 Then Exit Sub
        emBeginArrowHeadSize = ArrowSizeFromIndex(ObjBeginArrowHeadSize.SelectedIndex)
        If ObjBeginArrowHeadStyle.SelectedIndex < 0 Then
            FlagCombo = True
            ' Index 0 matches mm_OpenLine in ArrowStyleFromIndex. The list and the stored value
            ' therefore agree without running the style handler.
            ObjBeginArrowHeadStyle.SelectedIndex = 0
            FlagCombo = False
            emBeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_OpenLine
        End If
    End Sub

    Private Sub ObjEndArrowHeadStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjEndArrowHeadStyle.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjEndArrowHeadStyle.SelectedIndex < 0 Then Exit Sub
        ' Same pairing as the start arrow, applied to the end fields and lists.
        emEndArrowHeadStyle = ArrowStyleFromIndex(ObjEndArrowHeadStyle.SelectedIndex)
        If ObjEndArrowHeadSize.SelectedIndex < 0 Then
            FlagCombo = True
            ObjEndArrowHeadSize.SelectedIndex = 2
            FlagCombo = False
            emEndArrowHeadSize = mArrowObject.EnumArrowHeadSize.mm_Small
        End If
    End Sub

    Private Sub ObjEndArrowHeadSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjEndArrowHeadSize.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjEndArrowHeadSize.SelectedIndex < 0 Then Exit Sub
        ' Same pairing as the start size, applied to the end fields and lists.
        emEndArrowHeadSize = ArrowSizeFromIndex(ObjEndArrowHeadSize.SelectedIndex)
        If ObjEndArrowHeadStyle.SelectedIndex < 0 Then
            FlagCombo = True
            ObjEndArrowHeadStyle.SelectedIndex = 0
            FlagCombo = False
            emEndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_OpenLine
        End If
    End Sub
#End Region

#Region "半透明"
    ''' <summary>半透明にするかどうか。選んだ図形で描いて見せる。</summary>
    Private Sub CheckAlpha_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckAlpha.CheckedChanged
        ' This handler also returns while FlagText is set, which the list handlers do not check.
        If Not FlagfrmShown Or FlagText Or FlagCombo Then Exit Sub
        CheckAlpha.ForeColor = SystemColors.ControlText
        ' The check state is stored as 1 or 0 rather than as a Boolean.
        emFlagAlphaBlendIndex = If(CheckAlpha.Checked, 1, 0)
        ' When the box is checked and emAlphaBlendPercent holds 1000 or -1000, it takes the
        ' spinner's current value instead. Unchecking leaves the stored percent as it is.
        If CheckAlpha.Checked AndAlso (emAlphaBlendPercent = 1000 Or emAlphaBlendPercent = -1000) Then
            emAlphaBlendPercent = CSng(NumericUpDown1.Value)
        End If
        ' The spinner's enabled state is updated first, and then the preview is redrawn on the
        ' selected shape.
        Call NumericUpDownEnabledChange()
        Call TempAlphaBlendRefresh()
    End Sub
#End Region

#Region "文字"
    Private Sub ObjFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjFontName.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        ' The font fields store only the list position. A cleared selection (-1) keeps the
        ' previous index.
        If ObjFontName.SelectedIndex >= 0 Then emFontNameIndex = ObjFontName.SelectedIndex
    End Sub

    Private Sub ObjFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjFontSize.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjFontSize.SelectedIndex >= 0 Then emFontSizeIndex = ObjFontSize.SelectedIndex
    End Sub

    Private Sub ObjFontBold_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjFontBold.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjFontBold.SelectedIndex >= 0 Then emFontBoldIndex = ObjFontBold.SelectedIndex
    End Sub

    Private Sub ObjAlignH_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjAlignH.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjAlignH.SelectedIndex >= 0 Then emAlignHIndex = ObjAlignH.SelectedIndex
    End Sub

    Private Sub ObjAlignV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjAlignV.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjAlignV.SelectedIndex >= 0 Then emAlignVIndex = ObjAlignV.SelectedIndex
    End Sub

    Private Sub ObjULine_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjULine.SelectedIndexChanged
        If FlagCombo Or Not FlagfrmShown Then Exit Sub
        If ObjULine.SelectedIndex >= 0 Then emULineIndex = ObjULine.SelectedIndex
    End Sub

    ''' <summary>文字に合わせて枠の大きさを変えるかどうか。</summary>
    Private Sub chkAutoSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoSize.CheckedChanged
        If Not FlagfrmShown Or FlagText Or FlagCombo Then Exit Sub
        ' The colour is reset on every user change. Changes made while FlagText or FlagCombo is
        ' set skip this reset.
        chkAutoSize.ForeColor = SystemColors.WindowText
        ' Stored as 1 or 0, like the semi-transparency flag.
        emAutoSizeIndex = If(chkAutoSize.Checked, 1, 0)
    End Sub
#End Region

End Class
End Namespace
