' Keeps the format dialog's floating colour palette, PanelColor, closed as soon as the user turns
' to another combo box, frame, tab page or swatch, and draws the dialog's framed group boxes. Each
' close step tests the shared FlagPanelColorShow flag, then hides PanelColor and clears the flag,
' so the flag and the panel's visibility change together. The font, alignment, underline and style
' combo handlers also consult FlagCombo and, only when it is False, move focus to btnOK. The Paint
' handlers give each GroupBox and its Graphics to cAlbum1.GroupBoxDraw3DStyle, draw PanelColor's
' raised border and selection outline, and add connector lines inside Frame2. GetArcQIndex returns
' the ArcQ entry for a position.
Namespace FreePhotomasterPro.NET
Partial Public Class frmFormat
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------
    'フォントプロパティ変更時のイベント
    '--------------------------------------------------------------------------------
    Private Sub PFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PFontName.SelectedIndexChanged
        ' Every combo handler keeps this order: close the colour panel first, then stop if
        ' FlagCombo is set, else move focus. Because closing comes first, the panel closes even
        ' while FlagCombo is True.
        If (FlagPanelColorShow) Then
            ' Hiding the panel and clearing FlagPanelColorShow are done as a pair in each handler
            ' here, so the flag keeps matching what is on screen; changing only one would make the
            ' next handler's check disagree with the visible palette.
            PanelColor.Visible = False
            ' Once the flag is False, any later press or selection change finds the first If false
            ' and skips both assignments, so closing an already closed palette changes nothing.
            FlagPanelColorShow = False
        End If
        ' With FlagCombo set, focus stays on the combo box and only the panel-closing step above
        ' has run.
        If (FlagCombo = True) Then
            ' SelectedIndexChanged is raised after the new index is in place, so leaving early
            ' keeps the user's selection; only the move of focus to btnOK is skipped.
            Exit Sub
        End If
        ' Moving focus off the combo box means later arrow keys or wheel turns go to btnOK, not to
        ' the choice just made.
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' Same three steps as PFontName: close the panel, honour FlagCombo, then focus btnOK.
    ''' </summary>
    Private Sub PFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PFontSize.SelectedIndexChanged
        ' PFontSize also has a DropDown handler in this class that closes the palette when its
        ' list opens, so after a pick from the opened list the flag is already False here and only
        ' the FlagCombo and focus steps take effect.
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        ' Select only moves focus; it does not raise btnOK's Click, so no OK action starts from a
        ' selection change.
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' The H, T, C, F and P handlers below repeat the same steps, each for its own combo box.
    ''' </summary>
    Private Sub HFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HFontName.SelectedIndexChanged
        ' With both flags False neither If body runs, and the handler reduces to moving focus to
        ' btnOK.
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' None of these combo handlers reads SelectedIndex or SelectedItem, so the value picked in
    ''' HFontBold is not applied here; the handler reacts to the change itself, whatever the new
    ''' value is.
    ''' </summary>
    Private Sub HFontBold_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HFontBold.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' HAlignH and HAlignV have separate handlers with identical bodies, so a step added to one
    ''' alignment combo must be added to the other as well if both are to behave alike.
    ''' </summary>
    Private Sub HAlignH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HAlignH.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        ' Trace with FlagPanelColorShow False and FlagCombo True: the first If skips, this If
        ' exits, and the handler does nothing at all, leaving palette, flags and focus exactly as
        ' they were.
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub HAlignV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HAlignV.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' HULine's handler, like its neighbours, touches no format field; it deals only with the
    ''' palette, FlagCombo and focus.
    ''' </summary>
    Private Sub HULine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HULine.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' HStyle1 and HStyle2 follow the same order of checks; putting the FlagCombo test first would
    ''' let a change made while FlagCombo is True leave the palette open.
    ''' </summary>
    Private Sub HStyle1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HStyle1.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub HStyle2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HStyle2.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' The T-prefixed handlers mirror the H-prefixed ones one for one: font name, bold, two
    ''' alignments, underline and two styles, each with the same three steps.
    ''' </summary>
    Private Sub TFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFontName.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        ' Because focus lands on btnOK after a change in any of these combo boxes, a following
        ' Enter key press goes to the button that now has focus rather than to the combo box.
        btnOK.Select()
    End Sub
    Private Sub TFontBold_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFontBold.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub TAlignH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAlignH.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub TAlignV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TAlignV.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub TULine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TULine.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub TStyle1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TStyle1.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub TStyle2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TStyle2.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' The C-prefixed set repeats the same seven combo boxes as the H and T sets, so all three
    ''' groups treat the palette and focus identically.
    ''' </summary>
    Private Sub CFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CFontName.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub CFontBold_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CFontBold.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub CAlignH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CAlignH.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub CAlignV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CAlignV.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub CULine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CULine.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub CStyle1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CStyle1.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub CStyle2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CStyle2.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' The F-prefixed set is the fourth copy of the seven-handler pattern; a change to the shared
    ''' steps has to be made in every group to keep them consistent.
    ''' </summary>
    Private Sub FFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FFontName.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub FFontBold_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FFontBold.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub FAlignH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAlignH.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub FAlignV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAlignV.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub FULine_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FULine.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub FStyle1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FStyle1.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    Private Sub FStyle2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FStyle2.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' The P set has font name, font size and two styles but no bold, alignment or underline
    ''' handlers. PStyle1's DropDown handler in this class also closes the palette when its list
    ''' opens.
    ''' </summary>
    Private Sub PStyle1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PStyle1.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub
    ''' <summary>
    ''' Arrow keys can change PStyle2 without opening its list; then no DropDown handler runs and
    ''' this handler is the one that closes the palette.
    ''' </summary>
    Private Sub PStyle2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PStyle2.SelectedIndexChanged
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
        If (FlagCombo = True) Then
            Exit Sub
        End If
        btnOK.Select()
    End Sub

    ''' <summary>
    ''' MouseDown reaches a frame only when the press lands on the frame's own surface. Presses on
    ''' its child controls go to those controls and do not close the panel through this handler.
    ''' </summary>
    Private Sub Frame1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame1.MouseDown
        ' Nothing here reads e, so a press with any mouse button, at any point of the frame's bare
        ' surface, closes the palette.
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' Frame10 through Frame9 below repeat the Frame1 rule: a press on bare frame surface hides
    ''' PanelColor if it is showing.
    ''' </summary>
    Private Sub Frame10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame10.MouseDown
        ' The MouseDown handlers and the Paint handlers below cover the same 24 frames, so a new
        ' frame needs both handlers to behave like the others.
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame11.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame12.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame13_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame13.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame14_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame14.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame15_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame15.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame16_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame16.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame17_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame17.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame18_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame18.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame19_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame19.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' The connector lines drawn by Frame2's Paint handler are pixels on Frame2 itself, so a press
    ''' on them reaches this handler and closes the palette.
    ''' </summary>
    Private Sub Frame2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame2.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame20_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame20.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame21_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame21.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame3.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame36_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame36.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame37_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame37.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame4.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame40_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame40.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame5.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame6.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame7.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame8.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub Frame9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame9.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' A press on this panel closes PanelColor like any other outside press. MouseDown is raised
    ''' before Click on the same control, so this runs ahead of any Click handling.
    ''' </summary>
    Private Sub PanelCFontColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelCFontColor.MouseDown
        ' The CFontColor swatch paints grey while CFontColor is disabled, but this close step runs
        ' whatever that state is, so a press on a greyed swatch still hides an open palette.
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' Same close-on-press rule as PanelCFontColor.
    ''' </summary>
    Private Sub PanelMStyleColor_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelMStyleColor.MouseDown
        ' The handler does not look at ColorKind, so a press on the very swatch whose colour the
        ' palette is editing closes it like a press anywhere else.
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' Paints the picker's raised border and the outline around the selected swatch on every
    ''' repaint. Anything else drawn on PanelColor outside this handler is lost at the next repaint.
    ''' </summary>
    Private Sub PanelColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelColor.Paint
        ' The raised border spans the whole client area. Swatch labels placed flush with the edge
        ' will cover part of it.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, Border3DStyle.Raised)
        ' Throws if LabelColor is Nothing or empty. Only the first label's Enabled state gates the
        ' outline, whatever the other swatches' state is.
        If LabelColor(0).Enabled = True AndAlso Not SelectedLabelColorRect.IsEmpty Then
            ' A 1-pixel pen outlines Width+1 by Height+1 pixels. For example, a rectangle at (4,4)
            ' sized 20 by 20 touches pixels 4 through 24 on each axis, so it needs one spare pixel
            ' on the right and bottom.
            e.Graphics.DrawRectangle(Pens.Black, SelectedLabelColorRect)
        End If
    End Sub

    ''' <summary>
    ''' Paint runs after the GroupBox has drawn its own border and caption, so the inner frame is
    ''' drawn on top of them.
    ''' </summary>
    Private Sub GroupBox10_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox10.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(GroupBox10, e.Graphics)
    End Sub
    ''' <summary>
    ''' The box is passed by field name, not by sender. The field here must name the same box listed
    ''' in Handles, or the frame is drawn with another box's bounds onto this box's Graphics.
    ''' </summary>
    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame1, e.Graphics)
    End Sub
    ''' <summary>
    ''' Frame10 is passed by name and sender goes unused; since Paint is raised on every
    ''' invalidation, the inner frame is redrawn each time rather than kept from an earlier paint.
    ''' </summary>
    Private Sub Frame10_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame10.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame10, e.Graphics)
    End Sub
    Private Sub Frame11_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame11.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame11, e.Graphics)
    End Sub
    Private Sub Frame12_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame12.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame12, e.Graphics)
    End Sub
    Private Sub Frame13_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame13.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame13, e.Graphics)
    End Sub
    ''' <summary>
    ''' e.Graphics is valid only while this Paint event runs, so GroupBoxDraw3DStyle has to do its
    ''' drawing during this call.
    ''' </summary>
    Private Sub Frame14_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame14.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame14, e.Graphics)
    End Sub
    Private Sub Frame15_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame15.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame15, e.Graphics)
    End Sub
    Private Sub Frame16_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame16.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame16, e.Graphics)
    End Sub
    Private Sub Frame17_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame17.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame17, e.Graphics)
    End Sub
    Private Sub Frame18_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame18.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame18, e.Graphics)
    End Sub
    Private Sub Frame19_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame19.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame19, e.Graphics)
    End Sub
    ''' <summary>
    ''' The frame is drawn first so the connector lines below end up on top of it.
    ''' </summary>
    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame2, e.Graphics)
        ' Grey connector from the chkKeisen check box down and across to Label14.
        Dim p As New Pen(Color.DarkGray, 1)
        ' Vertical segment at x = chkKeisen.Left + 6, starting 3 px below the check box and ending
        ' at Label14's vertical centre. For example, with chkKeisen at Left 10, Top 20, Height 17,
        ' it starts at (16,40).
        e.Graphics.DrawLine(p, chkKeisen.Left + 6, chkKeisen.Top + chkKeisen.Height + 3, chkKeisen.Left + 6, CInt(Label14.Top + Label14.Height / 2))
        ' Horizontal segment at the same centre height, stopping 3 px short of Label14. Height / 2
        ' gives a Double and CInt rounds half to even: Top 50 with Height 13 gives 56.5, which
        ' becomes 56. With Height 15 it gives 57.5, which becomes 58.
        e.Graphics.DrawLine(p, chkKeisen.Left + 6, CInt(Label14.Top + Label14.Height / 2), Label14.Left - 3, CInt(Label14.Top + Label14.Height / 2))
        ' This pen is made with New on each paint, so it is disposed here; the shared Pens.Black
        ' and Brushes objects used by other handlers in this class are static and are not
        ' disposed.
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Frame20 gets only the inner frame; among these Paint handlers Frame2 is the one that draws
    ''' extra lines after it.
    ''' </summary>
    Private Sub Frame20_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame20.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame20, e.Graphics)
    End Sub
    Private Sub Frame21_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame21.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame21, e.Graphics)
    End Sub
    Private Sub Frame3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame3.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame3, e.Graphics)
    End Sub
    ''' <summary>
    ''' Frame36, Frame37 and Frame40 are painted the same way as the lower-numbered frames; the
    ''' numbers set no drawing order, since each Paint runs when its own box is invalidated.
    ''' </summary>
    Private Sub Frame36_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame36.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame36, e.Graphics)
    End Sub
    Private Sub Frame37_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame37.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame37, e.Graphics)
    End Sub
    Private Sub Frame4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame4.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame4, e.Graphics)
    End Sub
    Private Sub Frame40_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame40.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame40, e.Graphics)
    End Sub
    Private Sub Frame5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame5.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame5, e.Graphics)
    End Sub
    Private Sub Frame6_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame6.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame6, e.Graphics)
    End Sub
    Private Sub Frame7_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame7.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame7, e.Graphics)
    End Sub
    Private Sub Frame8_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame8.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame8, e.Graphics)
    End Sub
    Private Sub Frame9_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame9.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(Frame9, e.Graphics)
    End Sub

    ''' <summary>
    ''' Presses on bare tab page surface close the colour panel. Presses on controls inside the page
    ''' do not reach this handler.
    ''' </summary>
    Private Sub TabPage1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage1.MouseDown
        ' A TabPage's MouseDown covers its own surface; presses on the tab strip go to SSTab3,
        ' whose MouseDown handler in this class closes the palette the same way.
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' TabPage2 to TabPage5 repeat this, so bare surface on any of the five pages closes the
    ''' palette; a further page needs its own handler to do the same.
    ''' </summary>
    Private Sub TabPage2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage2.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub TabPage3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage3.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub TabPage4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage4.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    Private Sub TabPage5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabPage5.MouseDown
        If (FlagPanelColorShow) Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    ''' <summary>
    ''' The CType cast succeeds only because this handler is bound to a GroupBox. Adding a control
    ''' of another type to Handles would throw InvalidCastException at paint time.
    ''' </summary>
    Private Sub GroupBox9_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox9.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
    ''' <summary>
    ''' Uses sender, unlike the Frame handlers, so it stays correct if the Handles list changes to
    ''' another GroupBox.
    ''' </summary>
    Private Sub GroupBox11_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox11.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
    ''' <summary>
    ''' GroupBox12 to GroupBox15 pass sender like GroupBox9 and GroupBox11, while GroupBox10 passes
    ''' its field by name; both forms draw the same frame as long as Handles names a single
    ''' GroupBox.
    ''' </summary>
    Private Sub GroupBox12_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox12.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
    Private Sub GroupBox13_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox13.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
    Private Sub GroupBox14_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox14.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub
    Private Sub GroupBox15_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox15.Paint
        'GroupBoxの内側に狭額縁を作る
        cAlbum1.GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    ''' <summary>
    ''' Hands back ArcQ at the given position with no check of its own, so Index must already be a
    ''' position ArcQ accepts; SSTab1_SelectedIndexChanged uses the selected tab index with ArcQ the
    ''' same way before calling FormatSetting.
    ''' </summary>
    Private Function GetArcQIndex(ByVal Index As Integer) As Integer
        Return ArcQ(Index)
    End Function

End Class
End Namespace
