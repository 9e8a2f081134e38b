' Draws the colour swatch panels of the format dialog, manages the colour-picker popup PanelColor,
' and owner-draws the headers of the SSTab3 tab control. Each swatch Paint handler reads one
' colour index field and fills its panel with that colour. LabelColor_Click writes a new index
' into the field picked by ColorKind, then refreshes the matching panel so its Paint handler
' redraws with the new value. FlagPanelColorShow records whether the popup is open; the mouse-down
' and drop-down handlers here hide the popup and clear the flag, so a click elsewhere closes the
' picker. Changing tab calls FormatSetting for the new tab unless FlagTab1 is set.
Namespace FreePhotomasterPro.NET
Partial Public Class frmFormat
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Fills the swatch from TStyleColorIndex. cAlbum1.GetAlbumRGBColor gives an RGB value for the
	''' index, and cAlbum2.ToColor turns it into a Color. While the TStyleColor control is disabled,
	''' the swatch shows light grey RGB(192,192,192) instead. The stored index is not touched here,
	''' so the real colour comes back once the control is enabled and the panel repaints.
	''' </summary>
	Private Sub PanelTStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelTStyleColor.Paint
		' Client coordinates start at 0,0, so this covers the whole panel; a 40 by 20 panel gives
		' RectangleF(0, 0, 40, 20).
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If TStyleColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(TStyleColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		' Using disposes the brush after every paint, so repeated repaints do not build up
		' undisposed GDI brushes.
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme as the TStyleColor swatch, reading CStyleColorIndex and showing grey while
	''' CStyleColor is disabled.
	''' </summary>
	Private Sub PanelCStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelCStyleColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If CStyleColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CStyleColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme, driven by CFontColorIndex and the Enabled state of CFontColor.
	''' </summary>
	Private Sub PanelCFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelCFontColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If CFontColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CFontColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme, driven by FStyleColorIndex and the Enabled state of FStyleColor.
	''' </summary>
	Private Sub PanelFStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelFStyleColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If FStyleColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(FStyleColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme, driven by HFontColorIndex and the Enabled state of HFontColor.
	''' </summary>
	Private Sub PanelHFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelHFontColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If HFontColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(HFontColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme, driven by HStyleColorIndex and the Enabled state of HStyleColor.
	''' </summary>
	Private Sub PanelHStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelHStyleColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If HStyleColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(HStyleColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme, driven by FFontColorIndex and the Enabled state of FFontColor.
	''' </summary>
	Private Sub PanelFFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelFFontColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If FFontColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(FFontColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme, driven by MStyleColorIndex and the Enabled state of MStyleColor.
	''' </summary>
	Private Sub PanelMStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelMStyleColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If MStyleColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(MStyleColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Same scheme, driven by TFontColorIndex and the Enabled state of TFontColor.
	''' </summary>
	Private Sub PanelTFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelTFontColor.Paint
		Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, DirectCast(sender, Panel).ClientRectangle.Width, DirectCast(sender, Panel).ClientRectangle.Height)
		Dim myColor As Color

		If TFontColor.Enabled Then
			myColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(TFontColorIndex))
		Else
			myColor = cAlbum2.ToColor(RGB(192, 192, 192))
		End If
		Using swatchBrush As New SolidBrush(myColor)
			e.Graphics.FillRectangle(swatchBrush, rect)
		End Using

	End Sub

	''' <summary>
	''' Applies a colour picked from the popup. The clicked label's Tag holds a palette position,
	''' which cAlbum1.GetAlbumIndexFromColorIndex converts into the index stored in the field chosen
	''' by ColorKind. This handler has no Handles clause, so it runs only for labels whose Click
	''' event is attached to it.
	''' </summary>
	Private Sub LabelColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim I As Integer

		' A Tag of Nothing converts to 0, while a non-numeric Tag makes CInt throw before the
		' popup is hidden.
		I = CInt(DirectCast(sender, Label).Tag)
		' The popup closes before the Select Case, so it closes even when ColorKind matches no
		' case.
		PanelColor.Visible = False
		FlagPanelColorShow = False
		' Example: with ColorKind set to mm_TFontColor and a Tag of 5, TFontColorIndex becomes
		' GetAlbumIndexFromColorIndex(5), and PanelTFontColor repaints in that colour.
		Select Case ColorKind
			Case EnumColorKind.mm_PStyleColor
				PStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				' Refresh repaints at once, so the swatch's Paint handler reads the index that was
				' just stored.
				PanelPStyleColor.Refresh()
			Case EnumColorKind.mm_TStyleColor
				TStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelTStyleColor.Refresh()
			Case EnumColorKind.mm_TFontColor
				TFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelTFontColor.Refresh()
			Case EnumColorKind.mm_CStyleColor
				CStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelCStyleColor.Refresh()
			Case EnumColorKind.mm_CFontColor
				CFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelCFontColor.Refresh()
			Case EnumColorKind.mm_HStyleColor
				HStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelHStyleColor.Refresh()
			Case EnumColorKind.mm_HFontColor
				HFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelHFontColor.Refresh()
			Case EnumColorKind.mm_FStyleColor
				FStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelFStyleColor.Refresh()
			Case EnumColorKind.mm_FFontColor
				FFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelFFontColor.Refresh()
			Case EnumColorKind.mm_MStyleColor
				MStyleColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(I)
				PanelMStyleColor.Refresh()
			' Any other ColorKind leaves every index unchanged.
			Case Else
		End Select
	End Sub

	''' <summary>
	''' Opening the font-name list closes the colour popup so the two do not overlap. Testing the
	''' flag first skips the work when the popup is already closed.
	''' </summary>
	Private Sub PFontName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles PFontName.DropDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PFontSize_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles PFontSize.DropDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	''' <summary>
	''' Same close-the-popup logic, but with no parameters and no Handles clause, so it runs only
	''' where it is called or wired explicitly.
	''' </summary>
	Private Sub PanelColor_LostFocus()
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	''' <summary>
	''' A mouse-down on this swatch closes any colour popup that is open. The same guard appears in
	''' each swatch handler that follows.
	''' </summary>
	Private Sub PanelCStyleColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCStyleColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PanelFStyleColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelFStyleColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PanelFFontColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelFFontColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PanelHFontColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelHFontColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PanelHStyleColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelHStyleColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PanelPStyleColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPStyleColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PanelTFontColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelTFontColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PanelTStyleColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelTStyleColor.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	''' <summary>
	''' Clicking a picture box also dismisses the popup, as do the other Picture handlers below.
	''' </summary>
	Private Sub Picture1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub Picture2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub Picture3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture3.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub Picture4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture4.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub Picture5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture5.MouseDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	''' <summary>
	''' Opening either style list closes the popup, just as the font drop-downs do.
	''' </summary>
	Private Sub PStyle1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles PStyle1.DropDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

	Private Sub PStyle2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles PStyle2.DropDown
		If FlagPanelColorShow Then
			PanelColor.Visible = False
			FlagPanelColorShow = False
		End If
	End Sub

    ''' <summary>
    ''' Owner-draws each tab header of SSTab3. The selected and enabled tab gets a light grey fill,
    ''' bold black text and a dotted focus frame. A disabled tab gets a Control-coloured fill and
    ''' grey text. Other enabled tabs get a white fill and regular black text.
    ''' </summary>
    Private Sub SSTab1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles SSTab3.DrawItem
        Dim defaultBrush As Brush
        Dim RectDraw As RectangleF = CType(e.Bounds, RectangleF)
        Dim RectDraw1 As RectangleF
        Dim strF As StringFormat = New StringFormat
        Dim TabW, TabH As Integer
        Dim BrushSelect As Brush
        Dim pFont As Font
        Dim myPen As Pen

        ' These are the insets of the focus frame: TabW pulls the left and top edges in by 3
        ' pixels, and TabH pulls the right and bottom edges in by 4.
        TabH = 4
        TabW = 3
        strF.Alignment = StringAlignment.Center
        strF.LineAlignment = StringAlignment.Center
        RectDraw1 = New RectangleF(RectDraw.X, RectDraw.Y, RectDraw.Width, RectDraw.Height)
        ' Selected is one bit of the State flags, so it is tested with And rather than with
        ' equality.
        If (e.State And System.Windows.Forms.DrawItemState.Selected) <> 0 Then
            If DirectCast(sender, TabControl).TabPages(e.Index).Enabled Then
                BrushSelect = New SolidBrush(Color.FromArgb(224, 224, 224))
                defaultBrush = Brushes.Black
                pFont = New Font(e.Font, FontStyle.Bold)
            Else
                BrushSelect = New SolidBrush(SystemColors.Control)
                pFont = New Font(e.Font, FontStyle.Regular)
                defaultBrush = Brushes.Gray
            End If
            e.Graphics.FillRectangle(BrushSelect, e.Bounds)
            e.Graphics.DrawString(DirectCast(sender, TabControl).TabPages(e.Index).Text, pFont, defaultBrush, RectDraw1, strF)
            If DirectCast(sender, TabControl).TabPages(e.Index).Enabled Then
                myPen = New Pen(Color.Black)
                Dim Rect As Rectangle = e.Bounds
                ' The fifth point repeats the first to close the outline. Example: for bounds
                ' (0,0) to (80,20) the points are (3,3), (76,3), (76,16), (3,16) and back to
                ' (3,3).
                Dim pt As Point() = _
                  {New Point(Rect.Left + TabW, Rect.Top + TabW), _
                   New Point(Rect.Right - TabH, Rect.Top + TabW), _
                   New Point(Rect.Right - TabH, Rect.Bottom - TabH), _
                   New Point(Rect.Left + TabW, Rect.Bottom - TabH), _
                   New Point(Rect.Left + TabW, Rect.Top + TabW)}
                e.Graphics.DrawLines(myPen, pt)
                ' The frame is drawn solid black first and then again with light dots on top, so
                ' black shows in the gaps between the dots and the frame looks like alternating
                ' dots.
                myPen.Color = SystemColors.ControlLight
                myPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                e.Graphics.DrawLines(myPen, pt)
                myPen.Dispose()
            End If
        Else
            pFont = New Font(e.Font, FontStyle.Regular)
            If DirectCast(sender, TabControl).TabPages(e.Index).Enabled Then
                BrushSelect = New SolidBrush(Color.White)
                defaultBrush = Brushes.Black
            Else
                BrushSelect = New SolidBrush(SystemColors.Control)
                defaultBrush = Brushes.Gray
            End If
            e.Graphics.FillRectangle(BrushSelect, e.Bounds)
            e.Graphics.DrawString(DirectCast(sender, TabControl).TabPages(e.Index).Text, pFont, defaultBrush, RectDraw1, strF)
        End If
        ' Only objects created in this method are disposed. defaultBrush comes from the shared
        ' Brushes class, so disposing it would break later use of that brush.
        BrushSelect.Dispose()
        pFont.Dispose()
        strF.Dispose()
    End Sub

    ''' <summary>
    ''' Reacts to a tab change by repainting the headers, closing the popup and applying the new
    ''' tab's format settings.
    ''' </summary>
    Private Sub SSTab1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSTab3.SelectedIndexChanged
        Dim I As Integer

        ' While FlagTab1 is set, tab changes are ignored entirely: no repaint, no popup close and
        ' no FormatSetting call.
        If FlagTab1 Then Return
        ' Repainting moves the owner-drawn selection look from the old tab to the new one.
        DirectCast(sender, TabControl).Refresh()
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        ' The tab position is used as an index into ArcQ, so ArcQ must have an entry for every
        ' tab, or the lookup fails.
        I = SSTab3.SelectedIndex
        FormatSetting(ArcQ(I))
    End Sub

    ''' <summary>
    ''' A mouse-down on the tab strip closes the popup, even when the click selects no new tab.
    ''' </summary>
    Private Sub SSTab1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SSTab3.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
End Class
End Namespace
