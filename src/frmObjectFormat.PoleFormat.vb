' Handles the pole and orientation sections of the object format dialog, plus the width/height
' mirroring and the alpha-percent controls. Four picture boxes act as an orientation picker: a
' click stores the choice in emOrientation and repaints all four, and each Paint handler draws a
' sample string, drawn white on black when it is the current choice. The horizontal and vertical
' samples use GDI+ DrawString, while the upward and downward samples go through DrawText with a
' rotated GDI font. Combo, text and numeric handlers copy the user's choices into the shared em*
' fields. FlagfrmShown, FlagCombo and FlagText gate these handlers so that setup code and mirrored
' writes between controls do not feed back into the stored values.
Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The pole SelectedIndexChanged handlers move focus to this button after each accepted
    ''' selection.
    ''' </summary>
    Public WithEvents btnOK As System.Windows.Forms.Button
    ''' <summary>
    ''' Supplies the line images drawn beside each ObjPoleLineWeight entry;
    ''' ObjPoleLineWeight_DrawItem uses image indices 0 through 6.
    ''' </summary>
    Friend WithEvents ImageListLineWeight As System.Windows.Forms.ImageList

    ''' <summary>
    ''' While True, the pole combo SelectedIndexChanged handlers return before storing anything, so
    ''' that filling a combo does not overwrite the saved values.
    ''' </summary>
    Private FlagCombo As Boolean

    ''' <summary>
    ''' Re-entrancy guard: a handler sets it before writing into a linked control, so that the
    ''' control's own change handler returns early instead of echoing the value back.
    ''' </summary>
    Private FlagText As Boolean

    '値を保存する(縦横指定)

    '値を保存する(ポールの線の太さ)

    '値を保存する(ポールの幅)

    '値を保存する(ポールの間隔)

    '値を保存する(角度)

    '値を保存する(Frag高さ、幅が同じ)

    '値を保存する(比率)

    '代入された色がどの色なのかのフラグ

    '色パネル表示中かのフラグ

#Region "テキストビジネスルールの設定"

    Private Sub chkAutoSize_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkAutoSize.MouseDown
        ' Sets the pressed check box back to Enabled on every mouse-down.
        CType(sender, CheckBox).Enabled = True
    End Sub

#End Region

#Region "ポールオブジェクトの書式のビジネスルール"

    Private Sub FrameOrientation_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FrameOrientation.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.FrameOrientation, e.Graphics)
    End Sub

    Private Sub PicHorz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicHorz.Click
        ' Each of the four Click handlers refreshes all four pictures, because the highlight must
        ' leave the old choice as well as appear on the new one.
        emOrientation = mYokoTextBoxObject.EnumOrientation.mm_Horizontal
        Me.PicHorz.Refresh()
        Me.PicVert.Refresh()
        Me.PicUpward.Refresh()
        Me.PicDownward.Refresh()
    End Sub

    Private Sub PicHorz_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicHorz.Paint
        Dim ThisFont As Font = New Font("MS UI Gothic", 9)
        Dim FontFormat As StringFormat
        FontFormat = New StringFormat
        Dim FontBrush As SolidBrush = Nothing
        Dim BackBrush As SolidBrush = Nothing
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim FontRect As Rectangle
        FontRect = New Rectangle(i, j, CType(sender, PictureBox).ClientRectangle.Width, CType(sender, PictureBox).ClientRectangle.Height)
        ' Colour scheme shared by all four sample pictures: the current orientation is drawn white
        ' on black, the other orientations and InValidSetting black on white, and InitSetting gray
        ' on the system control colour.
        Select Case emOrientation
            Case mYokoTextBoxObject.EnumOrientation.mm_Horizontal
                FontBrush = New SolidBrush(Color.White)
                BackBrush = New SolidBrush(Color.Black)
            Case mYokoTextBoxObject.EnumOrientation.mm_Vertical, mYokoTextBoxObject.EnumOrientation.mm_Upward, mYokoTextBoxObject.EnumOrientation.mm_Downward, InValidSetting
                FontBrush = New SolidBrush(Color.Black)
                BackBrush = New SolidBrush(Color.White)
            Case InitSetting
                FontBrush = New SolidBrush(Color.Gray)
                BackBrush = New SolidBrush(SystemColors.Control)
        End Select
        e.Graphics.FillRectangle(BackBrush, FontRect)
        FontFormat.Alignment = StringAlignment.Center
        FontFormat.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString("文字列", ThisFont, FontBrush, FontRect, FontFormat)
        FontFormat.Dispose()
        ThisFont.Dispose()
        FontBrush.Dispose()
        BackBrush.Dispose()
    End Sub

    Private Sub PicVert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicVert.Click
        emOrientation = mYokoTextBoxObject.EnumOrientation.mm_Vertical
        Me.PicHorz.Refresh()
        Me.PicVert.Refresh()
        Me.PicUpward.Refresh()
        Me.PicDownward.Refresh()
    End Sub

    Private Sub PicVert_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicVert.Paint
        Dim ThisFont As Font = New Font("MS UI Gothic", 9)
        Dim FontFormat As StringFormat
        FontFormat = New StringFormat
        Dim FontBrush As SolidBrush = Nothing
        Dim BackBrush As SolidBrush = Nothing
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim FontRect As Rectangle
        FontRect = New Rectangle(i, j, CType(sender, PictureBox).ClientRectangle.Width, CType(sender, PictureBox).ClientRectangle.Height)
        Select Case emOrientation
            Case mYokoTextBoxObject.EnumOrientation.mm_Vertical
                FontBrush = New SolidBrush(Color.White)
                BackBrush = New SolidBrush(Color.Black)
            Case mYokoTextBoxObject.EnumOrientation.mm_Horizontal, mYokoTextBoxObject.EnumOrientation.mm_Upward, mYokoTextBoxObject.EnumOrientation.mm_Downward, InValidSetting
                FontBrush = New SolidBrush(Color.Black)
                BackBrush = New SolidBrush(Color.White)
            Case InitSetting
                FontBrush = New SolidBrush(Color.Gray)
                BackBrush = New SolidBrush(SystemColors.Control)
        End Select
        e.Graphics.FillRectangle(BackBrush, FontRect)
        ' DirectionVertical stacks the characters top to bottom, which is the only extra step that
        ' separates this picture from the horizontal sample.
        FontFormat.FormatFlags = StringFormatFlags.DirectionVertical
        FontFormat.Alignment = StringAlignment.Center
        FontFormat.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString("文字列", ThisFont, FontBrush, FontRect, FontFormat)
        FontFormat.Dispose()
        ThisFont.Dispose()
        FontBrush.Dispose()
        BackBrush.Dispose()
    End Sub

    Private Sub PicUpward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicUpward.Click
        emOrientation = mYokoTextBoxObject.EnumOrientation.mm_Upward
        Me.PicHorz.Refresh()
        Me.PicVert.Refresh()
        Me.PicUpward.Refresh()
        Me.PicDownward.Refresh()
    End Sub

    Private Sub PicUpward_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicUpward.Paint
        ' GetHdc locks this Graphics object for GDI use until ReleaseHdc at the end of the
        ' handler, so all drawing between the two calls must go through the handle.
        Dim hDC As Integer = CType(e.Graphics.GetHdc, Integer)
        Dim FontBrush As Integer
        Dim BackBrush As Integer
        Dim FontRect As cAPIFunctions.RECTEx
        cAPIFunctions.SetRect(FontRect, 0, 0, CType(sender, PictureBox).ClientRectangle.Width, CType(sender, PictureBox).ClientRectangle.Height)
        Select Case emOrientation
            Case mYokoTextBoxObject.EnumOrientation.mm_Upward
                ' Colours are turned into integer values because DrawText passes them straight to
                ' GDI calls, not to GDI+ brushes.
                FontBrush = cAlbum2.FromColor(Color.White)
                BackBrush = cAlbum2.FromColor(Color.Black)
            Case mYokoTextBoxObject.EnumOrientation.mm_Horizontal, mYokoTextBoxObject.EnumOrientation.mm_Vertical, mYokoTextBoxObject.EnumOrientation.mm_Downward, InValidSetting
                FontBrush = cAlbum2.FromColor(Color.Black)
                BackBrush = cAlbum2.FromColor(Color.White)
            Case InitSetting
                FontBrush = cAlbum2.FromColor(Color.Gray)
                BackBrush = cAlbum2.FromColor(SystemColors.Control)
        End Select
        ' 900 is passed to CreateFont as escapement and orientation, which GDI reads in tenths of
        ' a degree, so the text runs upward; PicDownward passes 2700 for downward text.
        DrawText(hDC, 900, FontBrush, BackBrush, FontRect)
        e.Graphics.ReleaseHdc(hDC)
    End Sub

    Private Sub PicDownward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicDownward.Click
        emOrientation = mYokoTextBoxObject.EnumOrientation.mm_Downward
        Me.PicHorz.Refresh()
        Me.PicVert.Refresh()
        Me.PicUpward.Refresh()
        Me.PicDownward.Refresh()
    End Sub

    Private Sub PicDownward_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicDownward.Paint
        Dim hDC As Integer = CType(e.Graphics.GetHdc, Integer)
        Dim FontBrush As Integer
        Dim BackBrush As Integer
        Dim FontRect As cAPIFunctions.RECTEx
        cAPIFunctions.SetRect(FontRect, 0, 0, CType(sender, PictureBox).ClientRectangle.Width, CType(sender, PictureBox).ClientRectangle.Height)
        Select Case emOrientation
            Case mYokoTextBoxObject.EnumOrientation.mm_Downward
                FontBrush = cAlbum2.FromColor(Color.White)
                BackBrush = cAlbum2.FromColor(Color.Black)
            Case mYokoTextBoxObject.EnumOrientation.mm_Horizontal, mYokoTextBoxObject.EnumOrientation.mm_Vertical, mYokoTextBoxObject.EnumOrientation.mm_Upward, InValidSetting
                FontBrush = cAlbum2.FromColor(Color.Black)
                BackBrush = cAlbum2.FromColor(Color.White)
            Case InitSetting
                FontBrush = cAlbum2.FromColor(Color.Gray)
                BackBrush = cAlbum2.FromColor(SystemColors.Control)
        End Select
        DrawText(hDC, 2700, FontBrush, BackBrush, FontRect)
        e.Graphics.ReleaseHdc(hDC)
    End Sub

    ''' <summary>
    ''' Paints one rotated sample string in lpRect on a raw device context: it fills the background,
    ''' measures the text, shifts a border-inset rectangle so that the rotated text comes out
    ''' centred, then draws the text.
    ''' </summary>
    Private Sub DrawText(ByVal pHDC As Integer, ByVal OrientationAngle As Integer, ByVal emFontColor As Integer, ByVal emBackColor As Integer, ByVal lpRect As cAPIFunctions.RECTEx)
        Const hFont As Single = 9

        Dim mFontSize As Single
        Dim lpString As String
        Dim nCount As Integer
        Dim uFormat As Integer
        Dim lb As mObjectCommon.LOGBRUSH
        Dim hBrush, hBrushOld As Integer
        Dim rText As cAPIFunctions.RECTEx
        Dim hFontOld, hFontNew As Integer
        Dim yOffset, xDistance, lLength As Integer
        Dim LineWidth As Integer
        Dim LineHeight As Integer

        ' 9 point is scaled by the point-to-pixel factor; the CType in CreateFont later rounds the
        ' result to a whole-pixel height.
        mFontSize = hFont * cPublicVar.CPointToPixelY
        lpString = "文字列"
        ' A count of -1 makes DrawTextEx measure the string up to its terminating null, so the
        ' length never has to match lpString.
        nCount = -1

        lb.lbStyle = BS_SOLID
        lb.lbColor = emBackColor
        lb.lbHatch = 0

        ' The brush is selected, used and then deselected before DeleteObject, because a GDI
        ' object must not be deleted while a device context still holds it.
        hBrush = mObjectCommon.CreateBrushIndirect(lb)
        hBrushOld = cAPIFunctions.SelectObject(pHDC, hBrush)
        cAPIFunctions.FillRect(pHDC, lpRect, hBrush)
        cAPIFunctions.SelectObject(pHDC, hBrushOld)
        cAPIFunctions.DeleteObject(hBrush)

        LineWidth = cAPIFunctions.GetSystemMetrics(45)
        LineHeight = cAPIFunctions.GetSystemMetrics(46)

        cAPIFunctions.SetTextColor(pHDC, emFontColor)
        ' Transparent mode keeps the text from painting its own cell background over the fill made
        ' above.
        cAPIFunctions.SetBkMode(pHDC, TRANSPARENT)
        cAPIFunctions.SetMapMode(pHDC, 1)

        hFontNew = cAPIFunctions.CreateFont(CType(mFontSize, Integer), 0, OrientationAngle, OrientationAngle, FW_NORMAL, False, False, False, 1, OUT_DEFAULT_PRECIS, CLIP_DEFAULT_PRECIS, 0, 0, "ＭＳ ゴシック")
        hFontOld = cAPIFunctions.SelectObject(pHDC, hFontNew)

        Dim rMaxText As cAPIFunctions.RECTEx
        cAPIFunctions.CopyRect(rText, lpRect)
        cAPIFunctions.CopyRect(rMaxText, lpRect)
        ' DT_CALCRECT only measures: rText becomes the unrotated text box, whose width is the
        ' length of the run and whose height is one line. The code below swaps the two axes for
        ' the rotated layout.
        cAPIFunctions.DrawTextExLong(pHDC, lpString, nCount, rText, DT_CALCRECT Or DT_EDITCONTROL, Nothing)

        cAPIFunctions.InflateRect(rMaxText, -LineWidth, -LineHeight)

        ' Rotated text grows away from its start point, so one offset adds the text extent.
        ' Example: inset box 56x76 and measured text 36x12. At 900, x = (56-12)/2 = 22 and y =
        ' (76-36)/2+36 = 56, so the run starts at the bottom and climbs. At 2700, x = 22+12 = 34
        ' and y = 20. Odd halves are converted to Integer with round-half-to-even.
        If OrientationAngle = 900 Then
            xDistance = ((rMaxText.intRight - rMaxText.intLeft) - (rText.intBottom - rText.intTop)) / 2
            yOffset = (((rMaxText.intBottom - rMaxText.intTop) - (rText.intRight - rText.intLeft)) / 2) + (rText.intRight - rText.intLeft)
        ElseIf OrientationAngle = 2700 Then
            xDistance = (((rMaxText.intRight - rMaxText.intLeft) - (rText.intBottom - rText.intTop)) / 2) + (rText.intBottom - rText.intTop)
            yOffset = ((rMaxText.intBottom - rMaxText.intTop) - (rText.intRight - rText.intLeft)) / 2
        End If
        cAPIFunctions.OffsetRect(rMaxText, xDistance, yOffset)
        ' uFormat has not been set before this line, so it holds zero and ends up as the
        ' edit-control flag plus &H100. DT_CALCRECT is left out, so this call draws.
        uFormat = uFormat Or DT_EDITCONTROL Or &H100
        lLength = cAPIFunctions.DrawTextExLong(pHDC, lpString, nCount, rMaxText, uFormat, Nothing)

        ' The old font is put back before the new one is deleted, for the same reason as with the
        ' brush.
        cAPIFunctions.SelectObject(pHDC, hFontOld)
        cAPIFunctions.DeleteObject(hFontNew)

    End Sub

    Private Sub FramePole_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles FramePole.Paint
        cAlbum1.GroupBoxDraw3DStyle(Me.FramePole, e.Graphics)
    End Sub

    Private Sub ObjPoleLineColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjPoleLineColor.ComboLButtonDown
        ' The three colour combos share one PanelBrush: a click while it is open only closes it.
        ' Otherwise BrushSelect records which pole colour the panel is choosing before it is
        ' shown.
        If FlagPanelBrushShow = True Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        BrushSelect = EnumBrushSelect.mm_PoleLineColor
        PanelBrushShow()
    End Sub

    Private Sub ObjPoleForeColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjPoleForeColor.ComboLButtonDown
        If FlagPanelBrushShow = True Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        BrushSelect = EnumBrushSelect.mm_PoleForeColor
        PanelBrushShow()
    End Sub

    Private Sub ObjPoleBackColor_ComboLButtonDown(ByVal hwnd As Integer) Handles ObjPoleBackColor.ComboLButtonDown
        If FlagPanelBrushShow = True Then
            PanelBrush.Visible = False
            FlagPanelBrushShow = False
            Exit Sub
        End If
        BrushSelect = EnumBrushSelect.mm_PoleBackColor
        PanelBrushShow()
    End Sub

    Private Sub ObjPoleLineWeight_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ObjPoleLineWeight.DrawItem

        ' An index of -1 is raised when there is no item to draw, so it is skipped before Items is
        ' indexed.
        If e.Index = -1 Then Exit Sub '何かしらのイベントでコンボ内の要素数を越えるDrawItem発生を回避

        e.DrawBackground()
        e.DrawFocusRectangle()
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        Dim ThisRect As Rectangle = e.Bounds
        Using ForeBrush As New SolidBrush(e.ForeColor)
        ' Item indices map onto images: items 0 to 2 share image 0, items 3 and 4 share image 1,
        ' and items 5 to 9 use image index-3, so item 7 draws image 4. The text starts 7 pixels
        ' right of the image.
        Select Case e.Index
            Case 0, 1, 2
                ImageListLineWeight.Draw(e.Graphics, ThisRect.Left, ThisRect.Top, 0)
                e.Graphics.DrawString(CStr(ObjPoleLineWeight.Items(e.Index)), e.Font, ForeBrush, CSng(ThisRect.Left + 7 + ImageListLineWeight.Images(0).Width), ThisRect.Top)
            Case 3, 4
                ImageListLineWeight.Draw(e.Graphics, ThisRect.Left, ThisRect.Top, 1)
                e.Graphics.DrawString(CStr(ObjPoleLineWeight.Items(e.Index)), e.Font, ForeBrush, CSng(ThisRect.Left + 7 + ImageListLineWeight.Images(1).Width), ThisRect.Top)
            Case 5, 6, 7, 8, 9
                ImageListLineWeight.Draw(e.Graphics, ThisRect.Left, ThisRect.Top, e.Index - 3)
                e.Graphics.DrawString(CStr(ObjPoleLineWeight.Items(e.Index)), e.Font, ForeBrush, CSng(ThisRect.Left + 7 + ImageListLineWeight.Images(e.Index - 3).Width), ThisRect.Top)
        End Select
        End Using
    End Sub

    Private Sub ObjPoleLineWeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjPoleLineWeight.SelectedIndexChanged
        ' The colour panel is closed before the FlagCombo and FlagfrmShown checks, so it closes
        ' even during setup.
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        If FlagCombo = True Then Exit Sub    ' コンボボックスの初期化中は処理しない
        If FlagfrmShown = False Then Exit Sub  'フォームロード完了前なら処理を抜ける
        ' Moving focus to OK takes it off the combo once a choice has been made.
        btnOK.Select()
        ' The line weight is stored as the list index itself; ObjPoleWidth, in contrast, converts
        ' its index to a width.
        emPoleLineWeightIndex = ObjPoleLineWeight.SelectedIndex
    End Sub

    Private Sub ObjPoleWidth_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ObjPoleWidth.DrawItem

        If e.Index = -1 Then Exit Sub '何かしらのイベントでコンボ内の要素数を越えるDrawItem発生を回避

        e.DrawBackground()
        e.DrawFocusRectangle()
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        Dim ThisRect As Rectangle = e.Bounds
        ' Here the image index is the item index, so the list is expected to hold one image per
        ' combo item.
        ImageListPoleWidth.Draw(e.Graphics, ThisRect.Left, ThisRect.Top, e.Index)
        Using ForeBrush As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(CStr(ObjPoleWidth.Items(e.Index)), e.Font, ForeBrush, CSng(ThisRect.Left + 7 + ImageListPoleWidth.Images(e.Index).Width), ThisRect.Top)
        End Using
    End Sub

    Private Sub ObjPoleWidth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjPoleWidth.SelectedIndexChanged
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        If FlagCombo = True Then Exit Sub    ' コンボボックスの初期化中は処理しない
        If FlagfrmShown = False Then Exit Sub  'フォームロード完了前なら処理を抜ける
        btnOK.Select()
        ' Index to stored width: 0→0.5, 1→1, 2→1.5, 3→2, 4→2.5, 5→3, 6→5. Any other index leaves
        ' emPoleWidth unchanged.
        Select Case ObjPoleWidth.SelectedIndex
            Case 0
                emPoleWidth = 0.5
            Case 1
                emPoleWidth = 1
            Case 2
                emPoleWidth = 1.5
            Case 3
                emPoleWidth = 2
            Case 4
                emPoleWidth = 2.5
            Case 5
                emPoleWidth = 3
            Case 6
                emPoleWidth = 5
        End Select
    End Sub

    ''' <summary>
    ''' Accepts digits, Backspace and a single decimal point: a second "." is rejected once the text
    ''' already has one. Enter and every other key are swallowed.
    ''' </summary>
    Private Sub txtPoleInterval_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cText As String = CType(sender, TextBox).Text
        Select Case e.KeyChar
            Case Chr(13)  'Enter
                e.Handled = True
            Case Chr(8)  'BackSpace
            Case "0"c To "9"c
            Case "."c
                If cText.IndexOf("."c) >= 0 Then ' 既に小数点が付いていたら、無効にする
                    e.Handled = True
                End If
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub txtPoleInterval_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Val reads the leading numeric part of the text, so "2.5" gives 2.5 and an empty box
        ' gives 0.
        emPoleInterval = Val(CType(sender, TextBox).Text)
    End Sub

    Private Sub ObjPoleBackColor1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjPoleForeColor.SelectedIndexChanged
    End Sub

    Private Sub ObjPoleInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjPoleInterval.SelectedIndexChanged
        PanelBrush.Visible = False
        FlagPanelBrushShow = False
        If FlagCombo = True Then Exit Sub    ' コンボボックスの初期化中は処理しない
        If FlagfrmShown = False Then Exit Sub  'フォームロード完了前なら処理を抜ける
        btnOK.Select()
        ' The combo index is turned into an interval by mPoleObject.GetPoleInterval, not stored
        ' directly.
        emPoleInterval = mPoleObject.GetPoleInterval(CType(sender, Windows.Forms.ComboBox).SelectedIndex)
    End Sub

    Private Sub txtAngle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAngle.TextChanged
        If FlagfrmShown = False Then Exit Sub  'フォームロード完了前なら処理を抜ける
        If FlagText = True Then Exit Sub
        ' Val keeps only the leading number, so "45abc" stores 45 and non-numeric text stores 0.
        emRotation = Val(Me.txtAngle.Text)
    End Sub

#End Region


#Region "位置_２、位置_３のビジネスロジック(サイズと同じにするのチェックにより)"
    ''' <summary>
    ''' True only when every entry in row 0 of SelectedObjectClass is an ellipse or rectangle and
    ''' there is exactly one such entry. Any other kind returns False at once. A rectangle plus an
    ''' ellipse counts 2 and also returns False, as does a loop that counts nothing.
    ''' </summary>
    Private Function SelectedObjectClassIncludeOnlyOneEllipseAndRect() As Boolean
        Dim intSelectedListIndex As Integer
        Dim j As Integer
        Dim ObjCount As Integer

        intSelectedListIndex = mObjectCommon.m_GetSelectedIndex()   'インデックスの設定
        ObjCount = 0
        For j = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            Select Case mObjectCommon.SelectedObjectClass(0, j)
                Case mObjectCommon.EnumObjectSelect.mm_Ellipse, mObjectCommon.EnumObjectSelect.mm_Rect
                    ObjCount = ObjCount + 1
                Case Else
                    Return False
            End Select
        Next
        If ObjCount = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "フレームのビジネスルール"

    Private Sub txtPos2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPos2.TextChanged
        If FlagText = True Then Exit Sub
        ' Width and height are mirrored only for a single ellipse or rectangle with the same-size
        ' box checked. Typing 50 here sets txtPos3 to 50, and FlagText makes txtPos3's own handler
        ' return instead of writing back.
        If SelectedObjectClassIncludeOnlyOneEllipseAndRect() AndAlso Me.chkSameWidthHeight.Checked Then
            FlagText = True
            Me.txtPos3.Text = CType(sender, TextBox).Text
            FlagText = False
        End If
    End Sub

    Private Sub txtPos3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPos3.TextChanged
        If FlagText = True Then Exit Sub
        If SelectedObjectClassIncludeOnlyOneEllipseAndRect() AndAlso Me.chkSameWidthHeight.Checked Then
            FlagText = True
            Me.txtPos2.Text = CType(sender, TextBox).Text
            FlagText = False
        End If
    End Sub

    Private Sub chkSameWidthHeight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSameWidthHeight.CheckedChanged
        If FlagfrmShown = False Then Exit Sub  'フォームロード完了前なら処理を抜ける
        ' Turning the box on copies the width into the height once; turning it off leaves both
        ' values as they are.
        If CType(sender, CheckBox).Checked = True Then
            FlagText = True
            Me.txtPos3.Text = Me.txtPos2.Text
            FlagText = False
        End If
        If CType(sender, CheckBox).Checked = True Then
            ' The setting is stored as an index, 1 for checked and 0 for unchecked.
            emFlagSameWidthAndHeightIndex = 1
        Else
            emFlagSameWidthAndHeightIndex = 0
        End If
    End Sub
#End Region

#Region "ボタンアイコン"
    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        cAlbum1.btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        cAlbum1.btnCancelDrawIcon(CType(sender, Button), e.Graphics)
    End Sub
#End Region

#Region "比率の操作"
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        ' Only digits, Backspace and "." reach the control. Unlike txtPoleInterval, more than one
        ' "." is not blocked here.
        Select Case e.KeyChar
            Case Chr(&H8) 'BackSpace
            Case "."c
            Case "0"c To "9"c
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub NumericUpDown1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp
        ' An emptied box is ignored, so the stored percent keeps its last value until a number is
        ' typed.
        If CType(sender, NumericUpDown).Text = String.Empty Then
        Else
            emAlphaBlendPercent = CType(sender, NumericUpDown).Value
            TempAlphaBlendRefresh()
        End If
    End Sub

    Private Sub NumericUpDown1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Leave
        ' The empty check must come first, because converting empty text to the Decimal Value
        ' would fail.
        If CType(sender, NumericUpDown).Text = String.Empty Then Exit Sub
        FlagText = True
        ' The typed text is written back into Value and then copied to the track bar with FlagText
        ' set, so NumericUpDown1_ValueChanged does not re-run for this write.
        CType(sender, NumericUpDown).Value = CType(sender, NumericUpDown).Text
        emAlphaBlendPercent = CType(sender, NumericUpDown).Value
        TrackBar1.Value = CType(sender, NumericUpDown).Value
        FlagText = False
        TempAlphaBlendRefresh()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If FlagfrmShown = False Then Exit Sub  'フォームロード完了前なら処理を抜ける
        If FlagText = True Then Exit Sub    ' トラックバーの初期化中は処理しない
        FlagText = True
        ' Value is pulled back into Minimum..Maximum before it is handed to the track bar.
        If CType(sender, NumericUpDown).Value > CType(sender, NumericUpDown).Maximum Then CType(sender, NumericUpDown).Value = CType(sender, NumericUpDown).Maximum
        If CType(sender, NumericUpDown).Value < CType(sender, NumericUpDown).Minimum Then CType(sender, NumericUpDown).Value = CType(sender, NumericUpDown).Minimum
        ' Setting the track bar raises TrackBar1_ValueChanged, which stores the percent and
        ' refreshes. Its write back to NumericUpDown1 is ignored because of FlagText. A Decimal
        ' such as 33.5 is rounded to the Integer 34 for the track bar.
        TrackBar1.Value = CType(sender, NumericUpDown).Value
        FlagText = False
        emAlphaBlendPercent = CType(sender, NumericUpDown).Value
        TempAlphaBlendRefresh()
    End Sub

    Private Sub TrackBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        ' No FlagText check here: the track bar always wins, and FlagText only stops
        ' NumericUpDown1_ValueChanged from echoing the value back to the bar.
        FlagText = True
        NumericUpDown1.Value = CType(sender, TrackBar).Value
        FlagText = False
        emAlphaBlendPercent = CType(sender, TrackBar).Value
        TempAlphaBlendRefresh()
    End Sub
#End Region

End Class
End Namespace
