' Handles the closing cleanup of a layout-editing form, its many small input events and one height
' check for the header, title, comment and footer fields. Clicks on the form, tabs, pictures and
' status strip, and the opening of any style, font or alignment list, hide the floating color
' panel and clear FlagPanelColorShow, so the flag and the panel's visibility change together.
' Numeric text boxes accept only digits and backspace as typed characters. They show a limit hint
' in the first status strip item on Enter and clear it on Leave. Leaving a header, title, comment
' or footer height box runs TextHeightCheck, which compares the box height with the current font's
' character height and then either shrinks the font or enlarges the box. The check boxes copy
' their state into the shared em* flags.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit
    Inherits System.Windows.Forms.Form
    '************************************************
    ' フォームクローズ時のデータ処理
    '************************************************
    Private Sub LayoutEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Runs after FormClosing has finished. It releases the control handlers, empties the list
        ' view and hands both header and footer logo bitmaps back to cAlbum1 for deletion.
        ControlHandlerDispose()
        ListView1.Items.Clear()


        ' The header and footer logos each hold their own bitmap handle, so both must be passed
        ' back. Skipping either one leaves that bitmap allocated after the form is gone.
        cAlbum1.DeleteHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap)
        cAlbum1.DeleteHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap)


    End Sub
    '**************************************************
    ' 閉じる時の処理
    '**************************************************
    Private Sub LayoutEdit_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' FormClosing fires before FormClosed, so the opacity call and the cleared FlagfrmShown
        ' take effect while the form and its controls still exist.
        cAlbum1.DoOpacity(Me)
        FlagfrmShown = False



    End Sub

    Private Sub LayoutEdit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' A click on the form body closes the floating color panel. The flag is cleared in the
        ' same step, so later checks of FlagPanelColorShow never see the panel as open when it is
        ' hidden.
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    ''' <summary>
    ''' Every DropDown handler below repeats this test: opening a list hides the color panel if it
    ''' is showing, and does nothing if it is already closed.
    ''' </summary>
    Private Sub FStyle1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FStyle1.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' Same panel dismissal as FStyle1, for the second style list.
    ''' </summary>
    Private Sub FStyle2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FStyle2.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub FStyleColor_Dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FStyleColor.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub FULine_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles FULine.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HAlignH_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HAlignH.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HAlignV_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HAlignV.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' The header font lists (bold, color, name, size) each dismiss the panel in the same way.
    ''' </summary>
    Private Sub HFontBold_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HFontBold.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HFontColor_Dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HFontColor.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HFontName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HFontName.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HFontSize_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HFontSize.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HStyle1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HStyle1.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HStyle2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HStyle2.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HStyleColor_Dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HStyleColor.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub HULine_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles HULine.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub


    Private Sub MStyleColor_Dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MStyleColor.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' Mouse presses on the picture boxes, on the three tab controls and on the status strip
    ''' dismiss the panel in the same way as a form click.
    ''' </summary>
    Private Sub Picture1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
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
    ''' The photo style lists follow the same pattern as the header and footer lists.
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

    Private Sub PStyleColor_Dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles PStyleColor.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    ''' <summary>
    ''' Owner-draws each tab of SSTab1. Selected tabs get a light gray fill and bold text,
    ''' unselected tabs get a white fill and regular text, and disabled tabs in either state get the
    ''' system control color with gray text.
    ''' </summary>
    Private Sub SSTab1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles SSTab1.DrawItem
        Dim bBrush As Brush
        Dim myFont As Font
        Dim myBrush As SolidBrush
        Dim tRect As RectangleF = CType(e.Bounds, RectangleF)
        Dim myRect As RectangleF
        Dim stFormat As New StringFormat()
        Const RIGHTMARGIN As Integer = 4
        Const TOPMARGIN As Integer = 3

        'テキストの配置を設定 (これは必須)
        stFormat.Alignment = StringAlignment.Center
        stFormat.LineAlignment = StringAlignment.Center
        '表示される領域情報を設定
        myRect = New RectangleF(tRect.X, tRect.Y, tRect.Width, tRect.Height)

        ' With Option Strict Off the masked state converts to Boolean, so any nonzero Selected bit
        ' takes this branch.
        If (e.State And DrawItemState.Selected) Then

            ' Only an enabled selected tab gets bold text and the frame drawn below. A disabled
            ' selected tab looks like a disabled unselected one except for its font.
            If DirectCast(sender, TabControl).TabPages(e.Index).Enabled Then
                myBrush = New SolidBrush(Color.FromArgb(224, 224, 224))
                bBrush = Brushes.Black

                '[タブ] 太字
                myFont = New Font(e.Font, FontStyle.Bold)
            Else
                myBrush = New SolidBrush(System.Drawing.SystemColors.Control)
                myFont = New Font(e.Font, FontStyle.Regular)
                bBrush = Brushes.Gray
            End If



            e.Graphics.FillRectangle(myBrush, e.Bounds)
            e.Graphics.DrawString(DirectCast(sender, TabControl).TabPages(e.Index).Text, myFont, bBrush, myRect, stFormat)

            If DirectCast(sender, TabControl).TabPages(e.Index).Enabled Then
                'アクティブなタブに枠をつける
                Dim mypen As New Pen(Color.Black)
                Dim r As Rectangle = e.Bounds

                ' The frame is inset 3 pixels on the left and top and 4 on the right and bottom.
                ' For bounds at (0,0) sized 100 by 20 the points are (3,3), (96,3), (96,16),
                ' (3,16) and back to (3,3), which closes the box.
                Dim pArray() As Point = { _
                New Point(r.Left + TOPMARGIN, r.Top + TOPMARGIN), _
                New Point(r.Right - RIGHTMARGIN, r.Top + TOPMARGIN), _
                New Point(r.Right - RIGHTMARGIN, r.Bottom - RIGHTMARGIN), _
                New Point(r.Left + TOPMARGIN, r.Bottom - RIGHTMARGIN), _
                New Point(r.Left + TOPMARGIN, r.Top + TOPMARGIN)}

                e.Graphics.DrawLines(mypen, pArray)

                ' The same outline is drawn again, dotted in ControlLight, on top of the solid
                ' black line. The black shows through the gaps between the dots, giving an
                ' alternating focus-style border.
                mypen.Color = System.Drawing.SystemColors.ControlLight
                mypen.DashStyle = Drawing2D.DashStyle.Dot
                e.Graphics.DrawLines(mypen, pArray)
                mypen.Dispose()
            End If
        Else
            ' Unselected tabs always use the regular font; only the fill and text color depend on
            ' whether the tab is enabled.
            myFont = New Font(e.Font, FontStyle.Regular)

            If DirectCast(sender, TabControl).TabPages(e.Index).Enabled Then
                myBrush = New SolidBrush(System.Drawing.Color.White)
                bBrush = Brushes.Black
            Else
                myBrush = New SolidBrush(System.Drawing.SystemColors.Control)
                bBrush = Brushes.Gray
            End If

            e.Graphics.FillRectangle(myBrush, e.Bounds)
            e.Graphics.DrawString(DirectCast(sender, TabControl).TabPages(e.Index).Text, myFont, bBrush, myRect, stFormat)
        End If

        ' Only the objects created here are disposed. bBrush always points at a shared stock brush
        ' from Brushes, so it must not be disposed.
        myBrush.Dispose()
        myFont.Dispose()
        stFormat.Dispose()
    End Sub
    Private Sub SSTab1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SSTab1.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub SSTab2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SSTab2.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub
    Private Sub SSTab3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SSTab3.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If

    End Sub

    Private Sub StatuaStrip1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusStrip1.MouseDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TAlignH_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAlignH.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    Private Sub TAlignV_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles TAlignV.DropDown
        If FlagPanelColorShow Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub

    ''' <summary>
    ''' The key filter used by the numeric boxes. Enter is swallowed, while backspace and the digits
    ''' 0 to 9 leave Handled False so the box accepts them. Every other character is rejected,
    ''' including the backtick-to-i range that has its own case.
    ''' </summary>
    Private Sub TextCommentH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextCommentH.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            ' An empty Case body leaves Handled at its default False, and that is how a key is let
            ' through.
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' The same digit-only filter as TextCommentH. The other KeyPress handlers in this group differ
    ''' only in which box they serve.
    ''' </summary>
    Private Sub TextCommentMaxW_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextCommentMaxW.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select


    End Sub

    Private Sub TextCommentMinW_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextCommentMinW.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select


    End Sub

    Private Sub TextF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextF.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextFPV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextFPV.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextH.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextHPV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextHPV.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Uses the same filter as the other numeric boxes, but '.' and '/' are also let through.
    ''' Values such as 1.5 or 4/3 can therefore be typed here, while the digit-only boxes reject
    ''' them.
    ''' </summary>
    Private Sub TextnRatio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextnRatio.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case "."C
            Case "/"C
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub TextPCH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPCH.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextPCV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPCV.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextPhotoMin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPhotoMin.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select


    End Sub

    Private Sub TextPPH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPPH.KeyPress

        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub
    Private Sub TextPPV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextPPV.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextTitleH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextTitleH.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select


    End Sub

    Private Sub TextTate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextTate.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub TextYoko_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextYoko.KeyPress
        Select Case (e.KeyChar)
            Case ChrW(Keys.Enter)
                e.Handled = True
            Case ChrW(Keys.Back)
            Case "0"C To "9"C
            Case "`"C To "i"C
                e.Handled = True
            Case Else
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Checks whether a field height of tmpHeight can hold the character height of that field's
    ''' current font. If it cannot, the user chooses between shrinking the font (Yes) and enlarging
    ''' the field (No), and the result is written back to the combo box, the saved size or the
    ''' height box.
    ''' </summary>
    Private Sub TextHeightCheck(ByVal tmpHeight As Single, ByVal CP As cPublicVar.TextBoxType)
        Dim tmpText As String = String.Empty
        Dim fname As String = String.Empty
        Dim fsize As Single
        Dim NewHeight As Single
        Dim NewFontSize As Integer
        Dim msg As String
        Dim res As DialogResult
        Dim tmpTab As Integer
        Dim tmpSheet As Integer
        Dim tmpPaper As Integer
        Dim tmpFontSustr As String

        ' TabNum, SheetNum and emFlagSelectedPaper index tmStyle, so they are copied once here and
        ' then used for every stored-font lookup below.
        tmpTab = TabNum
        tmpSheet = SheetNum
        tmpPaper = emFlagSelectedPaper

        '文字高の取得
        Select Case CP
            Case cPublicVar.TextBoxType.HeaderType    'ヘッダ属性
                ' When FlagTab for this field is set, the size and name come from the live combo
                ' boxes on its tab. Otherwise the size comes from the saved em* value and the name
                ' from the tmStyle font entry for the current tab, sheet and paper.
                If FlagTab(3) Then
                    fsize = cDrawPicture.retFontSize(HFontSize.SelectedIndex)
                    tmpFontSustr = mFontName.GetFontNameArray(HFontName.SelectedIndex)

                    fname = tmpFontSustr
                Else
                    fsize = emHeaderFontSize
                    fname = mFontName.GetFontNameArray(tmStyle(tmpTab, tmpSheet, tmpPaper).tmHeaderFont.tmFontName)
                End If
            Case cPublicVar.TextBoxType.TitleType   'タイトル属性
                If FlagTab(1) Then
                    fsize = cDrawPicture.retFontSize(TFontSize.SelectedIndex)
                    tmpFontSustr = mFontName.GetFontNameArray(TFontName.SelectedIndex)
                    fname = tmpFontSustr
                Else
                    fsize = emTitleFontSize
                    fname = mFontName.GetFontNameArray(tmStyle(tmpTab, tmpSheet, tmpPaper).tmTitleFont.tmFontName)
                End If
            Case cPublicVar.TextBoxType.CommentType   'コメント属性
                ' The comment field is checked only when TabNum is 2 or 3. On any other tab the
                ' method returns before measuring anything.
                If TabNum <> 2 And TabNum <> 3 Then Exit Sub
                If FlagTab(2) Then
                    fsize = cDrawPicture.retFontSize(CFontSize.SelectedIndex)
                    tmpFontSustr = mFontName.GetFontNameArray(CFontName.SelectedIndex)

                    fname = tmpFontSustr
                Else
                    fsize = emCommentFontSize
                    fname = mFontName.GetFontNameArray(tmStyle(tmpTab, tmpSheet, tmpPaper).tmCommentFont.tmFontName)
                End If
            Case cPublicVar.TextBoxType.FooterType   'フッタ属性
                If FlagTab(4) Then
                    fsize = cDrawPicture.retFontSize(FFontSize.SelectedIndex)
                    tmpFontSustr = mFontName.GetFontNameArray(FFontName.SelectedIndex)

                    fname = tmpFontSustr
                Else
                    fsize = emFooterFontSize
                    fname = mFontName.GetFontNameArray(tmStyle(tmpTab, tmpSheet, tmpPaper).tmFooterFont.tmFontName)
                End If
        End Select

        ' cAlbum1.GetCharHeight measures one character of the chosen font and size. The rest of
        ' the method runs only when that height is greater than the field height.
        NewHeight = cAlbum1.GetCharHeight(fname, fsize)
        ' Val on an empty box gives 0, so a blank height field always reaches the prompt whenever
        ' the measured height is positive.
        If NewHeight > tmpHeight Then
            'メッセージ表示
            Select Case CP
                Case cPublicVar.TextBoxType.HeaderType
                    tmpText = "ヘッダ"
                Case cPublicVar.TextBoxType.TitleType
                    tmpText = "タイトル"
                Case cPublicVar.TextBoxType.CommentType
                    tmpText = "コメント"
                Case cPublicVar.TextBoxType.FooterType
                    tmpText = "フッタ"
            End Select

            msg = tmpText & "欄高が文字高より小さくなりました。欄に収まるように文字高を小さくします。よろしいですか?"
            res = MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

            If res = Windows.Forms.DialogResult.Yes Then    'OKの場合

                Dim tNewHeight As Single
                ' Shrinks the size one step at a time, starting from CInt(fsize), until the
                ' measured height is below tmpHeight or the size reaches 5. The decrement comes
                ' before the first measurement, so with fsize 12 the sizes tried are 11, 10, 9 and
                ' so on.
                NewFontSize = CInt(fsize)
                With Thumbnail
                    Do
                        NewFontSize = NewFontSize - 1
                        If NewFontSize <= 5 Then
                            Exit Do
                        End If
                        ' The loop condition is >=, so a size is accepted only when its height is
                        ' strictly smaller than the field height.
                        tNewHeight = cAlbum1.GetCharHeight(fname, NewFontSize)
                    Loop While tNewHeight >= tmpHeight
                End With
                ' Reaching 5 means every size tried, from fsize minus 1 down to 6, was still too
                ' tall, or that fsize was 6 or less. The size is then pinned at 6, and the field
                ' height is raised to fit that size instead.
                If NewFontSize <= 5 Then

                    '前に戻す

                    NewFontSize = 6
                    tNewHeight = cAlbum1.GetCharHeight(fname, NewFontSize)

                    'フラグ（Tabclickで表示されたコントロール値をセットしない）
                    FlagTab1 = True

                    'タブをタイトルに移動
                    SSTab1.SelectedIndex = 0

                    'フラグをON
                    FlagCombo = True

                    Dim cHeight As Integer
                    ' The height written back to the box is the rounded-up height of a size 6
                    ' character. Selecting the box afterwards leaves focus and the selection on
                    ' the new value.
                    cHeight = cAlbum1.GetRoundedUp(tNewHeight)

                    ' For each field, the new size goes to the tab's size combo (through
                    ' retFontListIndex) when FlagTab is set, and to the saved em* size otherwise.
                    ' This matches how the size was read above, so the next check reads back the
                    ' value written here.
                    Select Case CP
                        Case cPublicVar.TextBoxType.HeaderType
                            If FlagTab(3) Then
                                HFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emHeaderFontSize = NewFontSize
                            End If
                            With TextH
                                .Text = CStr(cHeight)
                                .SelectAll()
                                .Select()
                            End With
                        Case cPublicVar.TextBoxType.TitleType
                            If FlagTab(1) Then
                                TFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emTitleFontSize = NewFontSize
                            End If
                            With TextTitleH
                                .Text = CStr(cHeight)
                                .SelectAll()
                                .Select()
                            End With

                        Case cPublicVar.TextBoxType.CommentType
                            If FlagTab(2) Then
                                CFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emCommentFontSize = NewFontSize
                            End If
                            With TextCommentH
                                .Text = CStr(cHeight)
                                .SelectAll()
                                .Select()
                            End With
                        Case cPublicVar.TextBoxType.FooterType
                            If FlagTab(4) Then
                                FFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emFooterFontSize = NewFontSize

                            End If


                            With TextF
                                .Text = CStr(cHeight)
                                .SelectAll()
                                .Select()
                            End With
                    End Select

                    ' Both flags are cleared once the combo and text updates are done. The other
                    ' two paths below clear FlagTab1 the same way, so it is never left set after
                    ' this method.
                    FlagCombo = False
                    'フラグ解除
                    FlagTab1 = False
                    msg = tmpText & "欄高が過小なため文字表示ができません。欄高と文字高を、表示可能な最小値に変更しました。"
                    MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Else
                    'フラグ（Tabclickで表示されたコントロール値をセットしない）
                    FlagTab1 = True

                    'タブをタイトルに移動
                    SSTab1.SelectedIndex = 0

                    'フラグをON
                    FlagCombo = True
                    ' On this path a size above 5 fits, so only the font size changes. The height
                    ' the user typed is kept as it is.
                    Select Case CP
                        Case cPublicVar.TextBoxType.HeaderType
                            If FlagTab(3) Then
                                HFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emHeaderFontSize = NewFontSize
                            End If
                        Case cPublicVar.TextBoxType.TitleType
                            If FlagTab(1) Then
                                TFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emTitleFontSize = NewFontSize
                            End If
                        Case cPublicVar.TextBoxType.CommentType
                            If FlagTab(2) Then
                                CFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emCommentFontSize = NewFontSize
                            End If
                        Case cPublicVar.TextBoxType.FooterType
                            If FlagTab(4) Then
                                FFontSize.SelectedIndex = cDrawPicture.retFontListIndex(NewFontSize)
                            Else
                                emFooterFontSize = NewFontSize
                            End If
                    End Select
                    FlagCombo = False
                    'フラグ解除
                    FlagTab1 = False

                End If

            Else    '「いいえ」の場合
                '既存の文字高を小さくしない場合なので、欄高を増やす
                Dim uHeight As Integer

                '丸める
                uHeight = cAlbum1.GetRoundedUp(tmpHeight)

                ' Do...Loop While adds 1 at least once and stops at the first whole number
                ' strictly greater than NewHeight. If the rounded value is 5 and NewHeight is 6.3,
                ' it goes to 6, then 7, and ends at 7.
                Do
                    uHeight = uHeight + 1
                Loop While NewHeight >= uHeight

                'フラグ（Tabclickで表示されたコントロール値をセットしない）
                FlagTab1 = True

                'タブをタイトルに移動
                SSTab1.SelectedIndex = 0

                ' Only the height box changes on this path. The font size is kept, and FlagCombo
                ' is not raised because no combo box is touched.
                Select Case CP
                    Case cPublicVar.TextBoxType.HeaderType
                        With TextH
                            .Text = CStr(uHeight)
                            .SelectAll()
                            .Select()
                        End With
                    Case cPublicVar.TextBoxType.TitleType
                        With TextTitleH
                            .Text = CStr(uHeight)
                            .SelectAll()
                            .Select()
                        End With
                    Case cPublicVar.TextBoxType.CommentType
                        With TextCommentH
                            .Text = CStr(uHeight)
                            .SelectAll()
                            .Select()
                        End With
                    Case cPublicVar.TextBoxType.FooterType
                        With TextF
                            .Text = CStr(uHeight)
                            .SelectAll()
                            .Select()
                        End With
                End Select
                'フラグ解除
                FlagTab1 = False
                msg = tmpText & "欄高を、文字が収まる最小値に設定しました。"
                MessageBox.Show(msg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        End If


    End Sub
    'テキストボックスの小数点判定
    Private Function CheckDecimal(ByVal stm As String) As Boolean

        ' Returns True only for a four-character string that has a '.' at position 2 or later; for
        ' example "1.25" and "12.5" pass and "1250" does not. Any other length skips the If, so
        ' the function returns the Boolean default, False.
        If Len(stm) = 4 Then
            ' With Option Strict Off the InStr position converts to Boolean, so any nonzero
            ' position counts as found and 0 counts as missing.
            If InStr(2, stm, ".") Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Leaving a box clears the hint that its Enter handler wrote to the first status strip item,
    ''' so a stale limit is not shown for the next control.
    ''' </summary>
    Private Sub TextPPH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextPPH.Leave
        StatusStrip1.Items(0).Text = ""
    End Sub

    Private Sub TextFPV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextFPV.Leave
        StatusStrip1.Items(0).Text = ""
    End Sub

    Private Sub TextH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextH.Leave
        StatusStrip1.Items(0).Text = ""
        ' Val reads the leading number in the text and gives 0 when there is none. The header
        ' height is then checked against the header font before focus moves on.
        TextHeightCheck(Val(TextH.Text), cPublicVar.TextBoxType.HeaderType)
    End Sub

    Private Sub TextHPV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextHPV.Leave
        StatusStrip1.Items(0).Text = ""
    End Sub

    Private Sub TextF_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextF.Leave
        StatusStrip1.Items(0).Text = ""
        ' The footer height gets the same check, using the footer font settings.
        TextHeightCheck(Val(TextF.Text), cPublicVar.TextBoxType.FooterType)
    End Sub

    Private Sub TextTitleH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextTitleH.Leave
        StatusStrip1.Items(0).Text = ""
        ' The title height gets the same check, using the title font settings.
        TextHeightCheck(Val(TextTitleH.Text), cPublicVar.TextBoxType.TitleType)
    End Sub

    Private Sub TextCommentH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCommentH.Leave
        StatusStrip1.Items(0).Text = ""
        ' The comment height check does nothing unless TabNum is 2 or 3, because TextHeightCheck
        ' returns early on any other tab.
        TextHeightCheck(Val(TextCommentH.Text), cPublicVar.TextBoxType.CommentType)

    End Sub

    Private Sub TextCommentMaxW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCommentMaxW.Leave
        StatusStrip1.Items(0).Text = ""
    End Sub

    Private Sub TextCommentMinW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCommentMinW.Leave
        StatusStrip1.Items(0).Text = ""
    End Sub

    Private Sub TextPPH_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextPPH.Enter

    End Sub

    Private Sub TextTitleH_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextTitleH.Enter
        Dim tmpPW As Integer
        Dim tmpPH As Integer


        ' Only on tab 0 does the title height limit depend on the picture size. There the hint
        ' shows the lesser of 200 mm and tmpPW minus 5 mm, with tmpPW read after
        ' PictureSizeSetting.
        If TabNum = 0 Then

            PictureSizeSetting(tmpPW, tmpPH)


            StatusStrip1.Items(0).Text = "タイトル欄の高さ  ---  " & "MIN(200mm,(" & CStr(tmpPW) & " - 5)mm)以下"

        Else
            StatusStrip1.Items(0).Text = "タイトル欄の高さ  ---  " & "200mm以下"
        End If

    End Sub

    Private Sub TextCommentH_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCommentH.Enter
        ' Outside tabs 2 and 3 the hint shows no limit. This matches TextHeightCheck, which skips
        ' the comment field on those tabs.
        If TabNum = 2 Or TabNum = 3 Then
            StatusStrip1.Items(0).Text = "コメント欄の高さ  ---  " & "200mm以下"
        Else

            StatusStrip1.Items(0).Text = "コメント欄の高さ  ---  "

        End If

    End Sub

    Private Sub TextH_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextH.Enter
        StatusStrip1.Items(0).Text = "ヘッダ欄の高さ  ---  " & "200mm以下"

    End Sub

    Private Sub TextF_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextF.Enter
        StatusStrip1.Items(0).Text = "フッタ欄の高さ  ---  " & "200mm以下"
    End Sub

    Private Sub TextFPV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextFPV.Enter
        ' These hints are plain text only. The limits they quote are not enforced by the Enter or
        ' Leave handlers in this code.
        StatusStrip1.Items(0).Text = "ヘッダと写真(タイトル)の離れ  ---  " & "1mm以上"

    End Sub

    Private Sub TextHPV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextHPV.Enter
        StatusStrip1.Items(0).Text = "フッタと写真(コメント)の離れ  ---  " & "1mm以上"
    End Sub

    Private Sub TextnRatio_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextnRatio.Enter
        StatusStrip1.Items(0).Text = "写真の標準縦横比  ---  " & "0.2mm以上" & Space(2) & "6mm以下"
    End Sub

    Private Sub TextPhotoMin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextPhotoMin.Enter
        StatusStrip1.Items(0).Text = "写真の最小表示幅(高)  ---  " & "12mm"

    End Sub

    Private Sub TextCommentMaxW_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCommentMaxW.Enter
        ' The max-width hint quotes the current text of the min-width box, and the min-width hint
        ' quotes the max-width box. Each box therefore shows the other's value as its bound at the
        ' moment it gains focus.
        StatusStrip1.Items(0).Text = "コメント欄の最大幅  ---  " & TextCommentMinW.Text & "mm以上"
    End Sub

    Private Sub TextCommentMinW_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCommentMinW.Enter
        StatusStrip1.Items(0).Text = "コメント欄の最小幅  ---  " & "10mm以上" & Space(2) & TextCommentMaxW.Text & "mm以下"
    End Sub

    Private Sub CheckTitle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckTitle.CheckedChanged

        ' Each check box copies its state into its em* flag whenever CheckedChanged fires, which
        ' includes changes made from code, so the flag always follows the box.
        With CheckTitle
            If .Checked Then
                emFlagTitle = True
            Else
                emFlagTitle = False
            End If
        End With

    End Sub

    ''' <summary>
    ''' The comment visibility flag is kept in step with its check box the same way.
    ''' </summary>
    Private Sub CheckComment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckComment.CheckedChanged

        With CheckComment
            If .Checked Then
                emFlagComment = True
            Else
                emFlagComment = False
            End If
        End With

    End Sub

    ''' <summary>
    ''' The same mirroring applies to the show flag behind CheckMamezu.
    ''' </summary>
    Private Sub CheckMamezu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckMamezu.CheckedChanged

        With CheckMamezu
            If .Checked Then
                emFlagMamezuShow = True
            Else
                emFlagMamezuShow = False
            End If
        End With

    End Sub

    ''' <summary>
    ''' The header and footer boxes below follow the same pattern for their own flags.
    ''' </summary>
    Private Sub CheckHeader_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckHeader.CheckedChanged

        With CheckHeader
            If .Checked Then
                emFlagHeader = True
            Else
                emFlagHeader = False
            End If
        End With

    End Sub

    Private Sub CheckFooter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckFooter.CheckedChanged

        With CheckFooter
            If .Checked Then
                emFlagFooter = True
            Else
                emFlagFooter = False
            End If
        End With

    End Sub

End Class
End Namespace
