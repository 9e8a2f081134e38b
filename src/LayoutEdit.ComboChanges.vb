' Sizes one photo cell of a grid layout and handles the small UI chores of the layout editing
' form. PictureSizeSetting reads counts, gaps, header, footer, title and comment sizes from the
' form's text boxes. It subtracts them and the paper margins from the paper size, then returns the
' largest whole-number picture size that fits both vertically and horizontally at the chosen
' aspect ratio. The combo box handlers do nothing while FlagCombo is set and otherwise move focus
' to btnOK. Many MouseDown handlers hide the PanelColor pop-up and clear FlagPanelColorShow
' together, so the flag keeps matching the panel's visibility, while Paint handlers draw the color
' swatches and the frames' 3D borders.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Text
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns results only through its ByRef arguments: TateSize gets the size worked out from the
    ''' paper's vertical extent and YokoSize the one from the horizontal extent. Two candidate pairs
    ''' are built, one limited by height and one by width, and the pair with the smaller width is
    ''' rounded and returned. Every input is read fresh from the form's controls on each call, so
    ''' the result follows whatever the text boxes hold at that moment.
    ''' </summary>
    Private Sub PictureSizeSetting(ByRef TateSize As Integer, ByRef YokoSize As Integer)
        Dim nCot As Integer
        ' nBL is 1 when the footer is off and 0 when it is on, and each vertical formula subtracts
        ' it once from the available height.
        Dim nBL As Integer
        Dim flgTitle As Boolean
        Dim flgComment As Boolean
        Dim flgHeader As Boolean
        Dim flgFooter As Boolean
        Dim W1 As Single
        ' H1 and H2 are the header and footer bands, each including its gap from TextHPV or
        ' TextFPV, and they stay 0 when the matching check box is off.
        Dim H1 As Single
        Dim H2 As Single
        ' The first pair is height-driven: PictureTateSize is what fits vertically and
        ' PictureYokoSize follows from nRatio. The second pair is width-driven, so the final test
        ' compares the two widths.
        Dim PictureYokoSize As Single
        Dim PictureTateSize As Single
        Dim PictureYokoSize2 As Single
        Dim PictureTateSize2 As Single
        ' W8 and H8 start at 0 and get the paper width and height only from the GetAlbumPaperSize
        ' call. The horizontal formulas subtract the left and right margins from W8, and the
        ' vertical ones subtract the up and down margins from H8.
        Dim W8 As Single
        Dim H8 As Single
        ' W9 is the title height per row and H9 the comment height per row. TabNum case 1
        ' subtracts W9 per row, cases 2 and 3 subtract W9 + H9 per row, and case 0 subtracts
        ' neither.
        Dim W9 As Single
        Dim H9 As Single
        Dim CommentHightTmp As Integer
        ' W3 is the column count from TextYoko and W4 the row count from TextTate. Both are
        ' divisors below, and the TextChanged handlers further down replace any text whose Val is
        ' 0 or less with "1".
        Dim W3 As Integer
        Dim H3 As Integer
        Dim W4 As Integer
        Dim H4 As Integer
        ' H5 starts as the maximum comment width, but TabNum cases 0 and 1 overwrite it with the
        ' minimum width or 0 before it is copied into W1.
        Dim H5 As Single
        ' PPH and PPV are the horizontal and vertical gaps between pictures. A run of n pictures
        ' has n - 1 gaps, hence the (W3 - 1) and (W4 - 1) factors.
        Dim PPH As Single
        Dim PPV As Single
        ' Margins are kept per paper type and indexed by emFlagSelectedPaper, the same index that
        ' selects the paper size.
        Dim LocMarginLeft As Single
        Dim LocMarginRight As Single
        Dim LocMarginUp As Single
        Dim LocMarginDown As Single
        ' A4の検出

        Call cAlbum1.GetAlbumPaperSize(emFlagSelectedPaper, W8, H8, True)
        ' CommentHightTmp is added to the title height W9 below, and TabNum case 3 takes it off
        ' again when a title is shown without a comment.
        CommentHightTmp = 1 ' ４ドット(1mm)

        ' PCV is the vertical comment gap, used only in cases 2 and 3. PCH is the horizontal one,
        ' used only in cases 0 and 1. Both start at 0, so any case path that skips reading them
        ' adds nothing.
        Dim PCV As Single
        Dim PCH As Single
        PCV = 0

        ' With Option Strict Off, Val's Double result is narrowed to Integer here with
        ' round-half-to-even. Val reads only the leading number, so "3x" gives 3 and text with no
        ' number gives 0.
        W4 = Val(TextTate.Text)
        W3 = Val(TextYoko.Text)

        ' CheckState converts to True for any nonzero state, so both Checked and Indeterminate
        ' count as on.
        If CheckTitle.CheckState Then flgTitle = True Else flgTitle = False
        If CheckComment.CheckState Then flgComment = True Else flgComment = False
        If CheckHeader.CheckState Then flgHeader = True Else flgHeader = False
        If CheckFooter.CheckState Then flgFooter = True Else flgFooter = False

        ' H3 and H4 only take effect when the header or footer is on, because they are folded into
        ' H1 and H2 just below.
        H3 = Val(TextHPV.Text) : H4 = Val(TextFPV.Text) ' ヘッダーフッター間の隙間を取得
        nCot = W4 * W3

        If flgHeader Then
            H1 = Val(TextH.Text) + H3
        Else
            H1 = 0
        End If

        If flgFooter Then
            H2 = Val(TextF.Text) + H4
            nBL = 0
        Else
            H2 = 0
            nBL = 1
        End If

        PPH = Val(TextPPH.Text)
        PPV = Val(TextPPV.Text)

        LocMarginLeft = cPublicVar.Lmargin(emFlagSelectedPaper)
        LocMarginRight = cPublicVar.Rmargin(emFlagSelectedPaper)
        LocMarginUp = cPublicVar.Umargin(emFlagSelectedPaper)
        LocMarginDown = cPublicVar.Dmargin(emFlagSelectedPaper)

        If flgTitle Then
            ' W9 carries the title height plus the CommentHightTmp allowance. For example,
            ' TextTitleH reading 10 gives W9 = 10 + 1 = 11.
            W9 = Val(TextTitleH.Text) + CommentHightTmp  ' ４ドット
        Else
            W9 = 0
        End If

        H5 = Val(TextCommentMaxW.Text)
        If flgComment Then
            H9 = Val(TextCommentH.Text)
        Else
            H9 = 0
        End If

        Dim nRatio As Single
        ' nRatio is width over height for one picture: widths come from height * nRatio and
        ' heights from width / nRatio.
        nRatio = Val(TextnRatio.Text)

        ' Each TabNum case takes different items out of the paper. Cases 0 and 1 take a comment
        ' column of width W1 + PCH beside every picture out of the width. Cases 2 and 3 take a
        ' title, comment and PCV band under every row out of the height. A TabNum outside 0 to 3
        ' leaves all four sizes at 0, so the test below picks the first pair and both outputs come
        ' back 0.
        Select Case TabNum
            Case 0
                ' In case 0 the side column is reserved when either a title or a comment is shown,
                ' and its width is the minimum comment width.
                If Not (flgTitle Or flgComment) Then
                    PCH = 0
                    H5 = 0
                Else
                    PCH = Val(TextPCH.Text)
                    H5 = Val(TextCommentMinW.Text)
                End If
                ' Example: H8 = 297, W4 = 2, PPV = 5, up and down margins of 10, and no header or
                ' footer (H1 = H2 = 0, nBL = 1) gives (297 - 5 - 20 - 0 - 0 - 1) / 2 = 135.5.
                PictureTateSize = (H8 - (W4 - 1) * PPV - LocMarginUp - LocMarginDown - H1 - H2 - nBL) / W4

                ' 高さからみた1枚の横のサイズ
                PictureYokoSize = PictureTateSize * nRatio

                ' 幅が収まらないときのサイズ
                W1 = H5
                ' Example: W8 = 210, side margins of 10, W3 = 1 and W1 = PCH = 0 give (210 - 20 -
                ' 0 - 0) / 1 = 190. With nRatio 1.5 the width-driven height is 190 / 1.5 ≈ 126.67,
                ' while the height-driven width from 135.5 is 203.25.
                PictureYokoSize2 = (W8 - LocMarginLeft - LocMarginRight - W3 * (W1 + PCH) - (W3 - 1) * PPH) / W3

                ' 幅からみた1枚の縦のサイズ
                PictureTateSize2 = PictureYokoSize2 / nRatio

            Case 1
                ' Case 1 reserves the side column only when comments are on. The title is not part
                ' of the column and instead takes W9 from every row.
                If Not flgComment Then
                    PCH = 0
                    H5 = 0
                Else
                    PCH = Val(TextPCH.Text)
                    H5 = Val(TextCommentMinW.Text)
                End If
                ' Same as case 0 except that each of the W4 rows also loses W9. For example, two
                ' rows with W9 = 11 remove 22 more from the height.
                PictureTateSize = (H8 - (W4 - 1) * PPV - W4 * W9 - LocMarginUp - LocMarginDown - H1 - H2 - nBL) / W4  ' A4の幅を引数として　2010/04/22

                ' 高さからみた1枚の横のサイズ
                PictureYokoSize = PictureTateSize * nRatio

                ' 幅が収まらないときのサイズ
                W1 = H5
                PictureYokoSize2 = (W8 - LocMarginLeft - LocMarginRight - W3 * (W1 + PCH) - (W3 - 1) * PPH) / W3

                ' 幅からみた1枚の縦のサイズ
                PictureTateSize2 = PictureYokoSize2 / nRatio

            ' In case 2, PCV is added per row only when comments are on, while W9 still counts
            ' whenever the title is on.
            Case 2
                If flgComment Then
                    PCV = Val(TextPCV.Text)
                Else
                    PCV = 0
                End If

                ' Per-row band example: W4 = 2, W9 = 11, H9 = 15 and PCV = 3 remove 2 * 29 = 58
                ' from the height before the gaps and margins.
                PictureTateSize = (H8 - (W4 - 1) * PPV - W4 * (W9 + H9 + PCV) - LocMarginUp - LocMarginDown - H1 - H2 - nBL) / W4  ' A4の幅を引数として　2010/04/22

                ' 高さからみた1枚の横のサイズ
                PictureYokoSize = PictureTateSize * nRatio

                ' 幅が収まらないときのサイズ
                W1 = H5
                ' There is no side column here, so the width loses only the margins and the W3 - 1
                ' gaps.
                PictureYokoSize2 = (W8 - LocMarginLeft - LocMarginRight - (W3 - 1) * PPH) / W3

                ' 幅からみた1枚の縦のサイズ
                PictureTateSize2 = PictureYokoSize2 / nRatio

            Case 3
                ' Not binds tighter than And, so this is true only when the title is on and the
                ' comment is off. Removing the allowance then leaves the title band as just
                ' TextTitleH.
                If Not flgComment And flgTitle Then
                    W9 = W9 - CommentHightTmp
                    CommentHightTmp = 0
                End If


                ' Unlike case 2, which needs the comment, case 3 adds PCV when either the title or
                ' the comment is shown.
                If Not (flgTitle Or flgComment) Then
                    PCV = 0
                Else
                    PCV = Val(TextPCV.Text)
                End If

                ' Same height formula as case 2, so the per-row band is W9 + H9 + PCV with W9
                ' possibly reduced above.
                PictureTateSize = (H8 - (W4 - 1) * PPV - W4 * (W9 + H9 + PCV) - LocMarginUp - LocMarginDown - H1 - H2 - nBL) / W4  ' A4の幅を引数として　2010/04/22

                ' 高さからみた1枚の横のサイズ
                PictureYokoSize = PictureTateSize * nRatio

                ' 幅が収まらないときのサイズ
                PictureYokoSize2 = (W8 - LocMarginLeft - LocMarginRight - (W3 - 1) * PPH) / W3

                ' 幅からみた1枚の縦のサイズ
                PictureTateSize2 = PictureYokoSize2 / nRatio

        End Select

        ' The smaller width wins, so the picture fits in both directions and keeps nRatio. In the
        ' examples above 203.25 > 190, so YokoSize = 190 and TateSize = CInt(126.67) = 127. CInt
        ' rounds halves to even, so 135.5 would give 136 and 126.5 would give 126.
        If PictureYokoSize <= PictureYokoSize2 Then
            YokoSize = CInt(PictureYokoSize)
            TateSize = CInt(PictureTateSize)
        Else
            YokoSize = CInt(PictureYokoSize2)
            TateSize = CInt(PictureTateSize2)
        End If


    End Sub

	''' <summary>
	''' Switching pages closes the color pop-up if it is open, repaints the tab control and moves
	''' focus to btnOK. The local SSTab2 is the sender cast back and hides the form's field of the
	''' same name inside this method.
	''' </summary>
	Private Sub SSTab2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab2.SelectedIndexChanged
		Dim SSTab2 As System.Windows.Forms.TabControl = CType(eventSender, System.Windows.Forms.TabControl)
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

        SSTab2.Refresh()
        btnOK.Select()

	End Sub

	Private Sub TextTate_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextTate.TextChanged
		Dim TextTate As TextBox = CType(eventSender, TextBox)
		' Writing "1" raises TextChanged again, but "1" passes the check, so the second call
		' changes nothing and the handler does not loop.
		If Val(TextTate.Text) <= 0 Then TextTate.Text = "1"
	End Sub

	Private Sub TextYoko_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextYoko.TextChanged
		Dim TextYoko As TextBox = CType(eventSender, TextBox)
		' Same rule for the column count as for the row count above.
		If Val(TextYoko.Text) <= 0 Then TextYoko.Text = "1"
	End Sub

    ''' <summary>
    ''' Returns at once while FlagCombo is set. Otherwise focus moves to btnOK, so the combo box no
    ''' longer holds the keyboard. The SelectedIndexChanged handlers from here down to PStyle2 all
    ''' follow these same two steps.
    ''' </summary>
    Private Sub PFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PFontName.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub PFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PFontSize.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub HFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HFontName.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub HFontBold_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HFontBold.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub HAlignH_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HAlignH.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub HAlignV_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HAlignV.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub HULine_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HULine.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub HStyle1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HStyle1.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub HStyle2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HStyle2.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub TFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TFontName.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub TFontBold_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TFontBold.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub TAlignH_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAlignH.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub TAlignV_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TAlignV.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub TULine_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TULine.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub TStyle1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TStyle1.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub TStyle2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TStyle2.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub CFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CFontName.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub CFontBold_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CFontBold.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub CAlignH_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CAlignH.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub CAlignV_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CAlignV.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub CULine_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CULine.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub CStyle1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CStyle1.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub CStyle2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CStyle2.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub FFontName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FFontName.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub FFontBold_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FFontBold.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub FAlignH_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FAlignH.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub FAlignV_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FAlignV.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub FULine_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FULine.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub FStyle1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FStyle1.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub FStyle2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FStyle2.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    ''' <summary>
    ''' A new combo box that should behave like the others needs its own handler with the same
    ''' FlagCombo check and btnOK.Select call.
    ''' </summary>
    Private Sub PStyle1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PStyle1.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    Private Sub PStyle2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PStyle2.SelectedIndexChanged
        If FlagCombo Then Exit Sub
        btnOK.Select()
    End Sub

    ''' <summary>
    ''' Runs once the form is first displayed. After it repaints and moves focus to btnOK, it clears
    ''' FlagTab1 and FlagTab3 and only then sets FlagfrmShown to True.
    ''' </summary>
    Private Sub LayoutEdit_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call Me.Refresh()
        btnOK.Select()
        FlagTab1 = False
        FlagTab3 = False

        FlagfrmShown = True

    End Sub

    ''' <summary>
    ''' Fills the swatch panel's whole client area with the palette entry at PStyleColorIndex while
    ''' the PStyleColor control is enabled, and with a fixed gray RGB(192, 192, 192) when it is
    ''' disabled. The other swatch Paint handlers below repeat this, each with its own control and
    ''' index.
    ''' </summary>
    Private Sub PanelPStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelPStyleColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If PStyleColor.Enabled Then
            ' Both branches pass a VB RGB integer through cAlbum2.ToColor, so the palette lookup
            ' and the gray fallback are converted the same way before being used as the brush
            ' color.
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(PStyleColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    Private Sub PanelTStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelTStyleColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If TStyleColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(TStyleColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    Private Sub PanelCStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelCStyleColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If CStyleColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CStyleColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    ''' <summary>
    ''' Font-color swatches follow the same rule as style-color swatches: the enabled state of the
    ''' matching control decides between palette color and gray.
    ''' </summary>
    Private Sub PanelCFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelCFontColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If CFontColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(CFontColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))

        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    Private Sub PanelFFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelFFontColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If FFontColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(FFontColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    Private Sub PanelFStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelFStyleColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If FStyleColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(FStyleColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)

    End Sub

    Private Sub PanelHFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelHFontColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If HFontColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(HFontColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    Private Sub PanelHStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelHStyleColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If HStyleColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(HStyleColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    ''' <summary>
    ''' MStyleColor has a swatch here but no combo handler above, so its panel's look depends only
    ''' on MStyleColor.Enabled and MStyleColorIndex.
    ''' </summary>
    Private Sub PanelMStyleColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelMStyleColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If MStyleColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(MStyleColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If

        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub

    Private Sub PanelTFontColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelTFontColor.Paint
        Dim rect As New RectangleF(0, 0, CType(sender, Panel).ClientRectangle.Width, _
              CType(sender, Panel).ClientRectangle.Height)
        Dim c As System.Drawing.Color
        If TFontColor.Enabled Then
            c = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(TFontColorIndex))
        Else
            c = cAlbum2.ToColor(RGB(192, 192, 192))
        End If
        e.Graphics.FillRectangle(New  _
              SolidBrush(c), rect)
    End Sub


    ''' <summary>
    ''' A click on a container's empty area closes the color pop-up. Visible and FlagPanelColorShow
    ''' are always changed together here, so later checks of the flag see the pop-up as closed.
    ''' </summary>
    Private Sub Frame37_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame37.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame17_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame17.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame18_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame18.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame21_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame21.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame19_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame19.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame16_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame16.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub GroupBox1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub GroupBox2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox2.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' Picture boxes get the same handler, so a click on a preview picture also closes the pop-up.
    ''' </summary>
    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame4_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame4.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame3_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame3.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame5_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame5.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame2_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame2.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame40_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame40.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame6_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame6.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame9_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame9.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame8_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame8.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub Frame7_MouseDown1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Frame7.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub GroupBox3_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox3.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub Picture3_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture3.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub GroupBox4_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox4.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub GroupBox6_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox6.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub GroupBox7_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox7.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub GroupBox8_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GroupBox8.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub Picture4_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture4.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' Tab pages get the same handler, so a click on a page background closes the pop-up even where
    ''' no frame covers it.
    ''' </summary>
    Private Sub TabPage1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage1.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TabPage2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage2.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TabPage3_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage3.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TabPage4_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage4.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TabPage5_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage5.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TabPage6_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage6.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TabPage7_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TabPage7.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' Draws a raised 3D border around the whole pop-up panel and then, on top of it, a black
    ''' outline around the stored selection rectangle.
    ''' </summary>
    Private Sub PanelColor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelColor.Paint
        Dim G As System.Drawing.Graphics = e.Graphics
        System.Windows.Forms.ControlPaint.DrawBorder3D(G, 0, 0, CType(sender, Panel).ClientRectangle.Width, CType(sender, Panel).ClientRectangle.Height, System.Windows.Forms.Border3DStyle.Raised)
        ' The outline is drawn only when the first color label is enabled and
        ' SelectedLabelColorRect is not empty. An empty rectangle means no swatch is marked.
        If LabelColor(0).Enabled = True Then
            If Not SelectedLabelColorRect.IsEmpty Then
                e.Graphics.DrawRectangle(System.Drawing.Pens.Black, SelectedLabelColorRect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any attempt to select the page at index 2 is cancelled, so the user cannot switch SSTab1 to
    ''' that page.
    ''' </summary>
    Private Sub SSTab1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles SSTab1.Selecting
        If e.TabPageIndex = 2 Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Each frame's Paint handler passes that frame and the current Graphics to
    ''' GroupBoxDraw3DStyle, which draws its border style.
    ''' </summary>
    Private Sub Frame1_Paint(sender As Object, e As PaintEventArgs) Handles Frame1.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame1, e.Graphics)
    End Sub

    Private Sub Frame10_Paint(sender As Object, e As PaintEventArgs) Handles Frame10.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame10, e.Graphics)
    End Sub

    Private Sub Frame11_Paint(sender As Object, e As PaintEventArgs) Handles Frame11.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame11, e.Graphics)
    End Sub

    Private Sub Frame12_Paint(sender As Object, e As PaintEventArgs) Handles Frame12.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame12, e.Graphics)
    End Sub

    Private Sub Frame13_Paint(sender As Object, e As PaintEventArgs) Handles Frame13.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame13, e.Graphics)
    End Sub

    Private Sub Frame14_Paint(sender As Object, e As PaintEventArgs) Handles Frame14.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame14, e.Graphics)
    End Sub

    Private Sub Frame15_Paint(sender As Object, e As PaintEventArgs) Handles Frame15.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame15, e.Graphics)
    End Sub

    Private Sub Frame16_Paint(sender As Object, e As PaintEventArgs) Handles Frame16.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame16, e.Graphics)
    End Sub

    Private Sub Frame17_Paint(sender As Object, e As PaintEventArgs) Handles Frame17.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame17, e.Graphics)
    End Sub

    Private Sub Frame18_Paint(sender As Object, e As PaintEventArgs) Handles Frame18.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame18, e.Graphics)
    End Sub

    Private Sub Frame19_Paint(sender As Object, e As PaintEventArgs) Handles Frame19.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame19, e.Graphics)
    End Sub

    ''' <summary>
    ''' Draws the standard frame first, then two dark gray lines on top of it in Frame2's client
    ''' coordinates, placed from the current positions of chkKeisen and Label14.
    ''' </summary>
    Private Sub Frame2_Paint(sender As Object, e As PaintEventArgs) Handles Frame2.Paint
        Dim glay As System.Drawing.Graphics = e.Graphics
        cAlbum1.GroupBoxDraw3DStyle(Frame2, e.Graphics)
        Dim Pen As System.Drawing.Pen = New Pen(System.Drawing.Color.DarkGray, 1)
        ' The lines form an L: down from 3 units below chkKeisen, at 6 units in from its left
        ' edge, to Label14's vertical middle, then across to 3 units left of Label14. For example,
        ' Label14.Top = 40 and Height = 13 give CInt(46.5) = 46 as the line's height.
        glay.DrawLine(Pen, chkKeisen.Left + 6, chkKeisen.Top + chkKeisen.Height + 3, chkKeisen.Left + 6, CInt(Label14.Top + Label14.Height / 2))
        glay.DrawLine(Pen, chkKeisen.Left + 6, CInt(Label14.Top + Label14.Height / 2), Label14.Left - 3, CInt(Label14.Top + Label14.Height / 2))
    End Sub


    Private Sub Frame20_Paint(sender As Object, e As PaintEventArgs) Handles Frame20.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame20, e.Graphics)
    End Sub

    Private Sub Frame21_Paint(sender As Object, e As PaintEventArgs) Handles Frame21.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame21, e.Graphics)
    End Sub

    Private Sub Frame25_Paint(sender As Object, e As PaintEventArgs) Handles Frame25.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame25, e.Graphics)
    End Sub

    Private Sub Frame29_Paint(sender As Object, e As PaintEventArgs) Handles Frame29.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame29, e.Graphics)
    End Sub

    Private Sub Frame3_Paint(sender As Object, e As PaintEventArgs) Handles Frame3.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame3, e.Graphics)
    End Sub

    Private Sub Frame30_Paint(sender As Object, e As PaintEventArgs) Handles Frame30.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame30, e.Graphics)
    End Sub

    Private Sub Frame36_Paint(sender As Object, e As PaintEventArgs) Handles Frame36.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame36, e.Graphics)
    End Sub

    Private Sub Frame37_Paint(sender As Object, e As PaintEventArgs) Handles Frame37.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame37, e.Graphics)
    End Sub

    Private Sub Frame4_Paint(sender As Object, e As PaintEventArgs) Handles Frame4.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame4, e.Graphics)
    End Sub

    Private Sub Frame40_Paint(sender As Object, e As PaintEventArgs) Handles Frame40.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame40, e.Graphics)
    End Sub

    ''' <summary>
    ''' Frame5 also has a MouseDown handler above, so it both gets the 3D frame and closes the color
    ''' pop-up when clicked.
    ''' </summary>
    Private Sub Frame5_Paint(sender As Object, e As PaintEventArgs) Handles Frame5.Paint
        cAlbum1.GroupBoxDraw3DStyle(Frame5, e.Graphics)
    End Sub
End Class
End Namespace
