' Supports album page layout and photo trimming. It checks whether a chosen font size still fits
' the header, title, comment or footer band of a page and, if the user agrees, enlarges the band;
' it also measures character heights, splits a page-range string into start and end arrays, draws
' a dotted rectangle and builds trimmed bitmaps. FontSizeCheckEx relies on GetCharHeight, which
' the four per-band height helpers also wrap. The two clipping functions get the trim vertices by
' calling GetDrawFormTrimArea with its polygon flag set, and that function reads the trim shapes
' kept in cPublicVar and the trim flags of the editing form. All three pass bitmaps below 16 bits
' per pixel through untouched, except 8-bit ones without a palette.
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Compares the height of a character at the candidate size with the height of the band named
    ''' by CP, and asks the user when the character is taller. The Boolean result is converted to
    ''' Integer on return, so True becomes -1. It returns -1 whenever the character was too tall,
    ''' whether the user accepted or declined, and 0 when it fits or when a comment band does not
    ''' apply.
    ''' </summary>
    Public Function FontSizeCheckEx(ByVal PageNum As Integer, _
      ByVal tmpFontSize As Integer, _
      ByRef myText As RichTextBoxEx, _
      ByRef myComboFontSize As System.Windows.Forms.ToolStripComboBox, _
      ByVal CP As cPublicVar.TextBoxType) As Integer

        Dim i As Integer
        Dim CharHeight As Single
        Dim rtnFlag As Boolean
        Dim LineKosu As Integer
        Dim HeightOfLine As Integer
        Dim ttl As String = String.Empty

        LineKosu = (cPageAttribute.GetKosu(cPublicVar.m_PageNumL))

        ' Measures with the text box's current font name but the candidate size, so the height
        ' reflects the size before it is stored anywhere.
        CharHeight = GetCharHeight(myText.Font.Name, _
                                    tmpFontSize)

        ' HeightOfLine starts at 0, so any CP other than these four makes every positive character
        ' height count as too tall.
        Select Case CP
            Case cPublicVar.TextBoxType.HeaderType
                ttl = "ヘッダ"
                HeightOfLine = cPageAttribute.GetHeadH(PageNum)
            Case cPublicVar.TextBoxType.TitleType
                ttl = "タイトル"
                HeightOfLine = cPageAttribute.GetTitleH(PageNum)
            Case cPublicVar.TextBoxType.CommentType
                ' Only layout styles 3 and 4 have a comment band; for other styles the function
                ' returns 0 before m_FlagDraw is touched.
                If cPageAttribute.GetLayoutStyle(PageNum) = 3 _
                  Or cPageAttribute.GetLayoutStyle(PageNum) = 4 Then _
                    ttl = "コメント" : HeightOfLine = cPageAttribute.GetCommentH(PageNum) _
                    Else Return 0
            Case cPublicVar.TextBoxType.FooterType
                ttl = "フッタ"
                HeightOfLine = cPageAttribute.GetFootH(PageNum)
        End Select

        ' m_FlagDraw stays True for the rest of the check and is cleared before the single return
        ' below, which every remaining path reaches.
        cAlbumLayout.m_FlagDraw = True

        If CharHeight > HeightOfLine Then
            Dim msg As String = ttl & _
                                "文字高が欄高より大きくなりました。" & _
                                ttl & _
                                "欄に収まるように欄高を大きくします。よろしいですか?"
            Dim a As System.Windows.Forms.DialogResult
            a = MessageBox.Show(msg, _
                                    "フリー版フォトマスターII Pro", _
                                    MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Exclamation)
            If a = System.Windows.Forms.DialogResult.Yes Then

                '行の高さを設定
                i = HeightOfLine

                ' Finds the smallest whole height strictly greater than CharHeight, starting one
                ' above the current band. For example, with band 5 and character 7.3 the loop goes
                ' 6, 7, 8 and stops at 8; a character of exactly 7.0 also gives 8.
                Do
                    i = i + 1
                Loop While CharHeight >= i

                ' Writes both the new font size and the enlarged band height into the tmStyle
                ' entry keyed by the page's layout style, sheet number and paper flag rather than
                ' by PageNum itself.
                Select Case CP
                    Case cPublicVar.TextBoxType.HeaderType
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                             cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                             cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderFont.tmFontSize = tmpFontSize
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                           cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                           cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeadH = i
                    Case cPublicVar.TextBoxType.TitleType
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                             cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                             cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleFont.tmFontSize = tmpFontSize
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                           cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                           cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmTitleH = i
                    Case cPublicVar.TextBoxType.CommentType
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                             cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                             cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentFont.tmFontSize = tmpFontSize
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                           cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                           cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmCommentH = i
                    Case cPublicVar.TextBoxType.FooterType
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                             cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                             cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterFont.tmFontSize = tmpFontSize
                        cPublicVar.tmStyle(cPublicVar.tmPageInfo(PageNum).tmLayoutStyle, _
                                           cPublicVar.tmPageInfo(PageNum).tmSelectedPicSheetNum, _
                                           cPublicVar.tmPageInfo(PageNum).tmFlagSelectedPaper).tmFootH = i
                End Select
                ' LayoutChange runs with FlagLayoutChange False and m_FlagText True; both flags
                ' are put back afterwards in reverse order.
                m_AlbumForm.FlagLayoutChange = False
                m_FlagText = True
                m_AlbumForm.LayoutChange()
                m_FlagText = False
                m_AlbumForm.FlagLayoutChange = True


                ' Called only after the style entry has been updated and the layout rebuilt.
                Call PictureRenewal()
                rtnFlag = True
            Else
                ' On "No" the combo box is reset to the font size already stored for the band.
                ' FlagCombo is held True while SelectedIndex is assigned, because the assignment
                ' raises the combo's selection-change event.
                m_AlbumForm.FlagCombo = True
                Select Case CP
                    Case cPublicVar.TextBoxType.HeaderType
                        myComboFontSize.SelectedIndex = cDrawPicture.retFontListIndex(cPageAttribute.GetHeaderFontSize(PageNum))
                    Case cPublicVar.TextBoxType.TitleType
                        myComboFontSize.SelectedIndex = cDrawPicture.retFontListIndex(cPageAttribute.GetTitleFontSize(PageNum))
                    Case cPublicVar.TextBoxType.CommentType
                        myComboFontSize.SelectedIndex = cDrawPicture.retFontListIndex(cPageAttribute.GetCommentFontSize(PageNum))
                    Case cPublicVar.TextBoxType.FooterType
                        myComboFontSize.SelectedIndex = cDrawPicture.retFontListIndex(cPageAttribute.GetFooterFontSize(PageNum))
                End Select
                m_AlbumForm.FlagCombo = False
                rtnFlag = True
            End If
        Else
            ' The character fits the band, so no dialog is shown and nothing is changed.
            rtnFlag = False
        End If

        cAlbumLayout.m_FlagDraw = False
        Return rtnFlag
    End Function

    ''' <summary>
    ''' Rounds a Single up to the next whole number. For example, 2.0 gives 2, 2.1 gives 3 and -2.5
    ''' gives -2, because Floor(-2.5) + 1 = -2.
    ''' </summary>
    Public Function GetRoundedUp(ByVal sngWk As Single) As Integer 'intを返す

        Dim i As Double

        If Int(sngWk) = sngWk Then
            Return CInt(sngWk)
        Else
            i = Math.Floor(sngWk) + 1 '元データは必ず繰り上がる
            Return CInt(i)
        End If

    End Function

    ''' <summary>
    ''' Measures the height of one full-width character with TextRenderer, adds 2 pixels and
    ''' converts the total with cPublicVar.CPixelToMillY. For example, a 16-pixel measurement yields
    ''' 18 times that factor. The temporary RichTextBoxEx only supplies a Graphics to measure
    ''' against, and it is disposed together with the font and the Graphics.
    ''' </summary>
    Public Function GetCharHeight(ByVal tmpFontName As String, _
                                  ByVal tmpFontSize As Single) As Single

        Dim a As SizeF
        Dim CHeight As Integer
        Dim g As Graphics = Nothing
        Dim f As Font = Nothing
        Dim myRTextBox As RichTextBoxEx

        myRTextBox = New RichTextBoxEx
        f = New Font(tmpFontName, tmpFontSize)
        g = myRTextBox.CreateGraphics
        a = TextRenderer.MeasureText(g, "あ", f)
        ' CInt rounds the measured float height to a whole pixel count before the margin is added.
        CHeight = CInt(a.Height)
        Dim Fonter As Integer
        Fonter = 2
        GetCharHeight = (CHeight + Fonter) * cPublicVar.CPixelToMillY
        f.Dispose()
        g.Dispose()
        myRTextBox.Dispose()
    End Function

    ''' <summary>
    ''' Reads the stored font size and font index of the page's title, turns the index into a font
    ''' name through mFontName.GetFontNameArray, and measures through GetCharHeight; the header,
    ''' comment and footer helpers below follow the same steps for their own bands.
    ''' </summary>
    Public Function GetTitleCharHeight(ByVal tmpPageNum As Integer) As Single
        Dim retValue As Single
        Dim strFontName As String = String.Empty
        Dim tmpFontSize As Single = cPageAttribute.GetTitleFontSize(tmpPageNum)
        strFontName = mFontName.GetFontNameArray(cPageAttribute.GetTitleFontName(tmpPageNum))
        retValue = GetCharHeight(strFontName, _
                                 tmpFontSize)
        Return retValue
    End Function

    Public Function GetCommentCharHeight(ByVal tmpPageNum As Integer) As Single
        Dim retValue As Single
        Dim strFontName As String = String.Empty
        Dim tmpFontSize As Single = cPageAttribute.GetCommentFontSize(tmpPageNum)
        strFontName = mFontName.GetFontNameArray(cPageAttribute.GetCommentFontName(tmpPageNum))
        retValue = GetCharHeight(strFontName, _
                                 tmpFontSize)
        Return retValue
    End Function

    Public Function GetHeaderCharHeight(ByVal tmpPageNum As Integer) As Single
        Dim retValue As Single
        Dim strFontName As String = String.Empty
        Dim tmpFontSize As Single = cPageAttribute.GetHeaderFontSize(tmpPageNum)
        strFontName = mFontName.GetFontNameArray(cPageAttribute.GetHeaderFontName(tmpPageNum))
        retValue = GetCharHeight(strFontName, _
                                 tmpFontSize)
        Return retValue
    End Function

    Public Function GetFooterCharHeight(ByVal tmpPageNum As Integer) As Single
        Dim retValue As Single
        Dim strFontName As String = String.Empty
        Dim tmpFontSize As Single = cPageAttribute.GetFooterFontSize(tmpPageNum)
        strFontName = mFontName.GetFontNameArray(cPageAttribute.GetFooterFontName(tmpPageNum))
        retValue = GetCharHeight(strFontName, _
                                 tmpFontSize)
        Return retValue
    End Function

    ''' <summary>
    ''' Parses text such as "1-3,5" into parallel arrays, one entry per item: here Start = {1, 5}
    ''' and End = {3, 5}. A single page gets the same start and end. Both arrays are resized with
    ''' ReDim Preserve, so their final length is the number of items. It returns False for empty
    ''' text, a leading separator or an item with two hyphens. Numbers are read with Val, so text
    ''' that is not a number becomes 0.
    ''' </summary>
    Public Function DividePageRange(ByVal strPageRange As String, _
      ByRef StartPageArray() As Integer, _
      ByRef EndPageArray() As Integer) As Boolean

        Dim c As Integer
        Dim i As Integer
        Dim r As Integer
        Dim strWk As String
        Dim strCutted As String
        c = 0
        strWk = strPageRange
        If strWk.Length = 0 Then Return False
        ' Only one trailing hyphen or comma is dropped, so "1,2," parses like "1,2".
        strCutted = strWk.Substring(strWk.Length - 1, 1)
        If strCutted = "-" Or strCutted = "," Then
            strWk = strWk.Substring(0, strWk.Length - 1)
        End If
        strCutted = strWk.Substring(0, 1)
        If strCutted = "-" Or strCutted = "," Then
            Return False
        End If
        '文字に何があるか調べる
        'まずカンマ
        i = strWk.IndexOf(",")
        'そしてハイフン
        r = strWk.IndexOf("-")
        ' Without a comma the whole text is one item: either a single page, or one range that must
        ' contain exactly one hyphen.
        If i = -1 And r = -1 Then
            ReDim Preserve StartPageArray(c)
            ReDim Preserve EndPageArray(c)
            '-なし、、カンマなし
            StartPageArray(c) = Val(strWk)
            EndPageArray(c) = Val(strWk)
            Return True
        ElseIf i = -1 And r >= 0 Then
            '-あり、カンマなし
            ReDim Preserve StartPageArray(c)
            ReDim Preserve EndPageArray(c)

            strCutted = strWk.Substring(0, r)
            StartPageArray(c) = Val(strCutted)
            strWk = strWk.Substring(r + 1)
            r = strWk.IndexOf("-")
            If r <> -1 Then '-が複数ある場合はエラー
                Return False
            End If
            EndPageArray(c) = Val(strWk)
            Return True
        End If
        'あとはカンマがある場合で
        '-ありとなしがある
        While (1)
            ' The next comma comes before any hyphen, so the text up to the comma is a single
            ' page. Otherwise the item is a range whose end runs to the next comma or to the end
            ' of the text.
            If i >= 0 And (r = -1 Or i < r) Then
                ReDim Preserve StartPageArray(c)
                ReDim Preserve EndPageArray(c)
                strCutted = strWk.Substring(0, i)
                StartPageArray(c) = Val(strCutted)
                EndPageArray(c) = Val(strCutted)
                '-なし〜カンマ
                strWk = strWk.Substring(i + 1)
            Else
                ReDim Preserve StartPageArray(c)
                ReDim Preserve EndPageArray(c)
                strCutted = strWk.Substring(0, r)
                StartPageArray(c) = Val(strCutted)
                strWk = strWk.Substring(r + 1)
                i = strWk.IndexOf(",")
                r = strWk.IndexOf("-")
                ' After the start of a range is consumed, another hyphen before the next comma, or
                ' any hyphen with no comma left, means a form like "1-2-3", which is rejected.
                If i <> -1 And r <> -1 And r < i Then
                    Return False
                ElseIf i = -1 And r <> -1 Then
                    Return False
                ElseIf i = -1 Then
                    EndPageArray(c) = Val(strWk)
                    Return True
                Else
                    strCutted = strWk.Substring(0, i)
                    EndPageArray(c) = Val(strCutted)
                    strWk = strWk.Substring(i + 1)
                End If
            End If
            ' Reached when a comma ended the text, for example "1-3," after trimming, which leaves
            ' nothing more to parse.
            If strWk = String.Empty Then
                Return True
            End If
            i = strWk.IndexOf(",")
            r = strWk.IndexOf("-")
            ' Text with no separator left is the last single page. Otherwise c advances and the
            ' loop reuses the i and r just computed for the next item.
            If i = -1 And r = -1 Then
                c = c + 1
                ReDim Preserve StartPageArray(c)
                ReDim Preserve EndPageArray(c)
                'すべての処理の最後
                StartPageArray(c) = Val(strWk)
                EndPageArray(c) = Val(strWk)
                Return True
            Else
                c = c + 1
            End If
        End While
    End Function

    ''' <summary>
    ''' Draws the outline of the rectangle X1,Y1 to X2,Y2 on pHDC with a black GDI pen of style 2
    ''' and width 1. The pen is selected in and, at the end, deselected and deleted.
    ''' </summary>
    Public Sub TrimDrawAlternateLine(ByVal pHDC As Integer, _
                             ByVal X1 As Single, _
                             ByVal Y1 As Single, _
                             ByVal X2 As Single, _
                             ByVal Y2 As Single)

        ' Static, so its value carries over between calls. Each call moves the starting point of
        ' the pattern one unit right. For example, with X1 = 10 and X2 = 50 it runs 1 to 39 and
        ' resets to 0 when it reaches 40.
        Static StpWidth As Integer  '破線点の間隔
        Dim hPen As Integer
        Dim hOldPen As Integer
        Dim CurrentPt As Point

        Dim intColor As Integer

        StpWidth += 1
        If (X1 + StpWidth) >= X2 Then StpWidth = 0
        intColor = cAlbum2.FromColor(Color.Black)

        hPen = cAPIFunctions.CreatePen(2, 1, intColor)
        hOldPen = cAPIFunctions.SelectObject(pHDC, hPen)

        ' Draws the top edge from the offset point to X2, then the right edge. It then moves back
        ' to X1,Y1 while the whole rectangle, widened by 5 on each side, is excluded from
        ' clipping, so that move leaves no visible line.
        Call cAPIFunctions.MoveToEx(pHDC, X1 + StpWidth, Y1, CurrentPt)
        Call cAPIFunctions.LineTo(pHDC, X2, Y1)
        Call cAPIFunctions.LineTo(pHDC, X2, Y2)
        Call cAPIFunctions.ExcludeClipRect(pHDC, X1 - 5, Y1 - 5, X2 + 5, Y2 + 5)
        Call cAPIFunctions.LineTo(pHDC, X1, Y1)
        ' Passing 0 removes every clipping region from pHDC, not only the excluded rectangle. The
        ' following LineTo fills the short piece of the top edge between X1 and the offset.
        Call cAPIFunctions.SelectClipRgn(pHDC, 0)
        Call cAPIFunctions.LineTo(pHDC, X1 + StpWidth, Y1)


        ' The same sequence for the bottom edge and the left edge, ending with the piece of the
        ' bottom edge from X1 to the offset point.
        Call cAPIFunctions.MoveToEx(pHDC, X1 + StpWidth, Y2, CurrentPt)
        Call cAPIFunctions.LineTo(pHDC, X2, Y2)
        Call cAPIFunctions.ExcludeClipRect(pHDC, X1 - 5, Y1 - 5, X2 + 5, Y2 + 5)
        Call cAPIFunctions.LineTo(pHDC, X1, Y1)
        Call cAPIFunctions.SelectClipRgn(pHDC, 0)

        Call cAPIFunctions.LineTo(pHDC, X1, Y2)
        Call cAPIFunctions.LineTo(pHDC, X1 + StpWidth, Y2)

        Call cAPIFunctions.SelectObject(pHDC, hOldPen)
        Call cAPIFunctions.DeleteObject(hPen)

    End Sub

    'フォームの左の座標
    Public Function GetLeft(ByVal OwnerForm As System.Windows.Forms.Form, _
      ByVal Frm As System.Windows.Forms.Form) As Integer
        '２０１２／１０／２３ オーナフォームによって使用した画面上の座標系が違うので修正

        If OwnerForm.Name = "frmMakePanorama" Or OwnerForm.Name = "frmPanoramaSave" Then
            ' Dialogs owned by these two forms are placed 30 units right of the owner's left edge.
            Return OwnerForm.Left + 30
        End If
        ' Otherwise the dialog is right-aligned inside the owner with a 30-unit margin. For
        ' example, owner Left 100, owner Width 800 and dialog Width 300 give 570.
        Return OwnerForm.Left + OwnerForm.Width - Frm.Width - 30

    End Function

    ''' <summary>
    ''' Copies the original bitmap and blits TranslatedhBitmap onto the copy through the trim
    ''' polygon. The result keeps the translated pixels inside the polygon and the original pixels
    ''' outside it. On success the caller gets the new copy and TranslatedhBitmap is deleted.
    ''' </summary>
    Public Function MakeBitmapByClipping(ByVal TranslatedhBitmap As Integer, _
                                         ByVal OrghBitmap As Integer) As Integer

        Dim bmHeight As Integer
        Dim BitmapStruc As cPublicVar.BitmapEx
        Dim bmWidth As Integer
        Dim bitDepth As Integer
        Dim IsPallet As Boolean
        Dim PalletSize As Integer
        Dim dc As Integer
        Dim hRgn As Integer
        Dim hMemDCforOrgBitmap As Integer
        Dim hMemDCforClipedBitmap As Integer
        Dim OldhBitmap As Integer
        Dim OldhBitmap2 As Integer
        Dim StrTch As Integer
        Dim DrawPic As Integer

        Call cDrawPicture.GetBppPallet(OrghBitmap, bitDepth, IsPallet, PalletSize)

        ' Bitmaps below 16 bits, other than 8-bit ones without a palette, are returned as given
        ' without any clipping.
        If bitDepth < 16 Then
            If bitDepth = 8 Then
                If IsPallet Then Return TranslatedhBitmap
            Else
                Return TranslatedhBitmap
            End If
        End If

        'まず、元の画像からトリミングをカバーしたビットマップを作る
        Dim copiedhBitmap As Integer
        copiedhBitmap = cDrawPicture.CopyDIBSection(OrghBitmap)

        ' If the copy fails the function returns 0, and TranslatedhBitmap is not deleted on this
        ' path.
        If 0 = copiedhBitmap Then Return copiedhBitmap

        Dim g As Graphics

        ' The Graphics of whichever editing form is shown serves only as the reference DC for the
        ' two memory DCs created below.
        If IsFormShown("frmThumbNailPicEdit") Then
            g = frmThumbNailPicEdit.PicView.CreateGraphics
        Else
            g = CommentInfo.PicView.CreateGraphics
        End If

        dc = g.GetHdc

        Call cAPIFunctions.GetBitmapObject(OrghBitmap, _
                                              Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), _
                                              BitmapStruc)
        bmWidth = BitmapStruc.bmWidth
        bmHeight = BitmapStruc.bmHeight

        Dim lppt() As Point = Nothing
        Dim PtCount As Integer
        Dim r As cAPIFunctions.RECTEx

        If IsFormShown("frmThumbNailPicEdit") Then
            ' Passing True makes GetDrawFormTrimArea fill lppt with PtCount vertices when a
            ' polygon or lasso trim is shown on that form.
            r = GetDrawFormTrimArea(PtCount, lppt, OrghBitmap, frmThumbNailPicEdit, True)
        Else
            r = GetDrawFormTrimArea(PtCount, lppt, OrghBitmap, CommentInfo, True)
        End If

        ' Alternate filling makes areas enclosed an even number of times by a self-crossing lasso
        ' fall outside the region.
        hRgn = cAPIFunctions.CreatePolygonRgn(lppt(0), PtCount, cAPIFunctions.ALTERNATE)

        'トリミングビットマップを作る
        hMemDCforOrgBitmap = cAPIFunctions.CreateCompatibleDC(dc)
        OldhBitmap = cAPIFunctions.SelectObject(hMemDCforOrgBitmap, _
                                  TranslatedhBitmap)

        hMemDCforClipedBitmap = cAPIFunctions.CreateCompatibleDC(dc)
        OldhBitmap2 = cAPIFunctions.SelectObject(hMemDCforClipedBitmap, _
                                   copiedhBitmap)


        ' With the region selected as the clip, the BitBlt below only changes pixels of the copy
        ' that lie inside the polygon.
        Call cAPIFunctions.SelectClipRgn(hMemDCforClipedBitmap, hRgn)
        StrTch = cAPIFunctions.SetStretchBltMode(hMemDCforClipedBitmap, 4)

        Call cAPIFunctions.SetBrushOrgEx(hMemDCforClipedBitmap, 0, 0, 0)

        ' The width and height used are those read from OrghBitmap, and the source is the
        ' translated bitmap selected into the other memory DC.
        DrawPic = cAPIFunctions.BitBlt(hMemDCforClipedBitmap, _
                            0, 0, _
                            bmWidth, bmHeight, _
                            hMemDCforOrgBitmap, _
                            0, 0, _
                            cAPIFunctions.SRCCOPY)
        Call cAPIFunctions.SetStretchBltMode(hMemDCforClipedBitmap, StrTch)
        Call cAPIFunctions.SelectClipRgn(hMemDCforClipedBitmap, 0)

        ' Each bitmap is deselected before its DC is deleted, and TranslatedhBitmap is deleted
        ' only after it is no longer selected into any DC.
        Call cAPIFunctions.SelectObject(hMemDCforOrgBitmap, OldhBitmap)
        Call cAPIFunctions.DeleteDC(hMemDCforOrgBitmap)
        Call cAPIFunctions.SelectObject(hMemDCforClipedBitmap, OldhBitmap2)
        Call cAPIFunctions.DeleteDC(hMemDCforClipedBitmap)

        g.ReleaseHdc(dc)

        g.Dispose()

        Call cAPIFunctions.DeleteObject(TranslatedhBitmap)
        If hRgn Then Call cAPIFunctions.DeleteObject(hRgn)

        Return copiedhBitmap

    End Function

    ''' <summary>
    ''' Gives the same result as MakeBitmapByClipping using GDI+: it draws the original image over
    ''' the translated one everywhere except inside the polygon, then converts the result back into
    ''' a bitmap handle. Any exception inside the Try returns 0.
    ''' </summary>
    Public Function MakeBitmapByClippingEx(ByVal TranslatedhBitmap As Integer, _
                                           ByVal OrghBitmap As Integer) As Integer

        Dim bitDepth As Integer
        Dim IsPallet As Boolean
        Dim PalletSize As Integer
        Dim Orgbmp As Bitmap

        Dim OrgBmp2 As Bitmap
        Dim g As Graphics
        Dim copiedhBitmap As Integer = 0

        Call cDrawPicture.GetBppPallet(OrghBitmap, bitDepth, IsPallet, PalletSize)

        If bitDepth < 16 Then
            If bitDepth = 8 Then
                If IsPallet Then Return TranslatedhBitmap
            Else
                Return TranslatedhBitmap
            End If
        End If

        Try
            'トリミングビットマップを作る
            Orgbmp = cDrawPicture.GetBitmapImage(TranslatedhBitmap)

            ' Once converted to a Bitmap, the translated handle is deleted, so from here the
            ' caller must not use TranslatedhBitmap again.
            Call cAPIFunctions.DeleteObject(TranslatedhBitmap)

            OrgBmp2 = cDrawPicture.GetBitmapImage(OrghBitmap)

            Dim lppt() As Point = Nothing
            Dim PtCount As Integer
            Dim RectTrim As cAPIFunctions.RECTEx
            If IsFormShown("frmThumbNailPicEdit") Then
                RectTrim = GetDrawFormTrimArea(PtCount, lppt, OrghBitmap, frmThumbNailPicEdit, True)
            Else
                RectTrim = GetDrawFormTrimArea(PtCount, lppt, OrghBitmap, CommentInfo, True)
            End If

            Dim m_GraphicsPath As New Drawing2D.GraphicsPath(Drawing.Drawing2D.FillMode.Alternate)

            m_GraphicsPath.AddPolygon(lppt)

            Dim Poly As New Drawing.Region(m_GraphicsPath)
            m_GraphicsPath.Dispose()

            g = Graphics.FromImage(Orgbmp)
            With g
                .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                .PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
                .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                ' Excluding the polygon from the clip means DrawImage writes original pixels only
                ' outside it, so the translated pixels stay inside.
                .ExcludeClip(Poly)

                .DrawImage(OrgBmp2, 0, 0)
                .Dispose()
                Poly.Dispose()
                OrgBmp2.Dispose()
            End With

            ' Maps the result's pixel format to a bit count for GetDrawPichBitmap. Formats not
            ' listed keep the depth read from OrghBitmap at the start.
            Dim myPixelFormat As System.Drawing.Imaging.PixelFormat
            myPixelFormat = Orgbmp.PixelFormat
            Select Case myPixelFormat
                Case PixelFormat.Format1bppIndexed
                    bitDepth = 1
                Case PixelFormat.Format24bppRgb
                    bitDepth = 24
                Case PixelFormat.Format8bppIndexed
                    bitDepth = 8
                Case PixelFormat.Format16bppArgb1555, _
                     PixelFormat.Format16bppGrayScale, _
                     PixelFormat.Format16bppRgb555, _
                     PixelFormat.Format16bppRgb565
                    bitDepth = 16
                Case PixelFormat.Format32bppRgb, _
                     PixelFormat.Format32bppArgb
                    bitDepth = 32
                Case PixelFormat.Format4bppIndexed
                    bitDepth = 4
            End Select
            copiedhBitmap = cDrawPicture.GetDrawPichBitmap(Orgbmp, bitDepth)

            Orgbmp.Dispose()

            Return copiedhBitmap

        Catch
            copiedhBitmap = 0
        End Try

        Return copiedhBitmap

    End Function

    'トリミング(多角形トリミングかラッソトリミングの時は
    '指定された多角形もしくは図をトリミングした後の作業エリアの長方形座標を返す。
    'かつPtCountに多角形の頂点の数、lpptに頂点配列( 0 基点)参照渡し
    'FlagGetPolygonPointはGetDrawFormTrimAreaを使用する全てのプロシージャで
    'Trueにします。
    Public Function GetDrawFormTrimArea(ByRef PtCount As Integer, _
                                        ByRef lppt() As Point, _
                                        ByVal tmphBitmap As Integer, _
                                        ByVal DrawForm As Object, _
                                        Optional ByVal FlagGetPolygonPoint As Boolean = False) _
                                        As cAPIFunctions.RECTEx

        ' The same depth gate as the clipping functions applies here. Bitmaps that fail it get an
        ' empty rectangle, PtCount 0 and a one-element lppt.
        Dim bitDepth As Integer
        Dim IsPallet As Boolean
        Dim PalletSize As Integer
        Dim TrimRectReverse As cAPIFunctions.RECTEx

        Call cDrawPicture.GetBppPallet(tmphBitmap, bitDepth, IsPallet, PalletSize)

        If bitDepth < 16 Then
            If bitDepth = 8 Then
                If IsPallet Then
                    PtCount = 0
                    ReDim lppt(0)
                    Call cAPIFunctions.SetRectEmpty(TrimRectReverse)
                    Return TrimRectReverse
                End If
            Else
                PtCount = 0
                ReDim lppt(0)
                Call cAPIFunctions.SetRectEmpty(TrimRectReverse)
                Return TrimRectReverse
            End If
        End If

        ' DrawForm is late-bound, so it must expose FlagTrimShown, FlagTrimPolygonShown,
        ' FlagTrimLassoShown and PageScale. The rectangle trim is checked first, then the polygon,
        ' then the lasso.
        If DrawForm.FlagTrimShown Then
            TrimRectReverse = GetReverseTrimRect(tmphBitmap, DrawForm)
            PtCount = 0
            ReDim lppt(0)
        ElseIf DrawForm.FlagTrimPolygonShown Then
            ' Polygon and lasso trims use the same helpers and differ only in the shared point
            ' store, m_TrimPolygon or m_TrimLasso. Vertices are produced only when
            ' FlagGetPolygonPoint is True.
            TrimRectReverse = GetReverseTrimPolygonRect(cPublicVar.m_TrimPolygon, DrawForm.FlagTrimPolygonShown, tmphBitmap, DrawForm)
            If FlagGetPolygonPoint Then
                Call GetPolygonPoint(cPublicVar.m_TrimPolygon, _
                                     DrawForm.FlagTrimPolygonShown, _
                                     PtCount, _
                                     lppt, _
                                     tmphBitmap, _
                                     DrawForm.PageScale)
            Else
                PtCount = 0
                ReDim lppt(0)
            End If
        ElseIf DrawForm.FlagTrimLassoShown Then
            TrimRectReverse = GetReverseTrimPolygonRect(cPublicVar.m_TrimLasso, DrawForm.FlagTrimLassoShown, tmphBitmap, DrawForm)
            If FlagGetPolygonPoint Then
                Call GetPolygonPoint(cPublicVar.m_TrimLasso, _
                                     DrawForm.FlagTrimLassoShown, _
                                     PtCount, _
                                     lppt, _
                                     tmphBitmap, _
                                     DrawForm.PageScale)
            Else
                PtCount = 0
                ReDim lppt(0)
            End If
        Else
            ' With no trim shown the result is an empty rectangle with no vertices.
            Call cAPIFunctions.SetRectEmpty(TrimRectReverse)
            PtCount = 0
            ReDim lppt(0)
        End If
        Return TrimRectReverse

    End Function

    ''' <summary>
    ''' Turns the shared m_TrimRect upside down against the bitmap's height. For example, with a
    ''' height of 400, top 50 and bottom 150 become top 250 and bottom 350; left and right are kept.
    ''' </summary>
    Public Function GetReverseTrimRect(ByVal tmphBitmap As Integer, _
                                       ByVal DrawForm As Object) As cAPIFunctions.RECTEx

        ' This clears the shared m_TrimRect itself whenever the form is not showing a rectangle
        ' trim, so later readers see an empty rectangle.
        If DrawForm.FlagTrimShown = False Then Call cAPIFunctions.SetRectEmpty(cPublicVar.m_TrimRect)

        Dim DstHeight As Integer
        Dim BitmapStruc As cPublicVar.BitmapEx

        Call cAPIFunctions.GetBitmapObject(tmphBitmap, _
                                              Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), _
                                              BitmapStruc)
        DstHeight = BitmapStruc.bmHeight

        Dim TrimRectReverse As cAPIFunctions.RECTEx

        ' A zero bottom is treated as no rectangle, and top and bottom are then both set to 0 with
        ' left and right copied unchanged.
        If cPublicVar.m_TrimRect.intBottom Then
            Call cAPIFunctions.SetRect(TrimRectReverse, _
                                       cPublicVar.m_TrimRect.intLeft, _
                                       DstHeight - cPublicVar.m_TrimRect.intBottom, _
                                       cPublicVar.m_TrimRect.intRight, _
                                       DstHeight - cPublicVar.m_TrimRect.intTop)
        Else
            Call cAPIFunctions.SetRect(TrimRectReverse, _
                                       cPublicVar.m_TrimRect.intLeft, _
                                       0, _
                                       cPublicVar.m_TrimRect.intRight, _
                                       0)
        End If

        Return TrimRectReverse

    End Function

End Module
End Namespace
