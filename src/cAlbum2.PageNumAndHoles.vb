' Builds the labels of the registered-word popup menus, tests strings for characters outside
' ASCII, converts between Color and Win32 RGB integers, and draws page numbers and white binder
' holes onto the album's page panels. The drawing routines take a Graphics and a display scale
' from the caller. They read shared module state (m_AlbumForm, the number font and spacing
' settings, m_FlagPaperSize, LayoutType) and return without drawing while
' m_FlagAlbumDataGroupReading is set. The left page is PagePanel(0) and the right page is
' PagePanel(1). GetFlagTY for a page number decides whether the mirrored or rotated layout
' applies.
Option Strict Off
Option Explicit On
Imports FreePhotomasterPro.NET.voidClass
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cPageAttribute

Namespace FreePhotomasterPro.NET
Partial Module cAlbum2
    '========================================================================================
    '   機能：登録単語の選択リストを表示する
    '   引数：Public AlbumForm 
    '   戻値：なし
    '   機能説明：
    '   備  考：
    '========================================================================================
    Public Sub SetmnuRegWord(ByVal AlbumForm As Object)
        Dim i As Integer
        Dim ptr As System.Windows.Forms.ToolStripMenuItem()
        Dim strData As String
        Dim strMenudata As String
        Dim encShift_JIS As System.Text.Encoding = GetPhotomasEncodingShift_JisOnly()
        Dim b As Byte()
        Dim c As Byte()

        ' The target menu is chosen by object identity: Thumbnail or frmAlbum use their own item
        ' arrays, and any other form falls back to CommentInfo's items.
        If AlbumForm Is Thumbnail Then
            ptr = Thumbnail.mnuRegWord
        ElseIf AlbumForm Is frmAlbum Then
            ptr = frmAlbum.mnuRegWord
        Else
            ptr = CommentInfo.mnuRegWord
        End If

        ' When the group list for tab m_RegWordTabTC is switched off, every item is hidden.
        ' Otherwise row i of RegWordArray fills menu item i - 1, so the menu array needs at least
        ' GetUbound(RegWordArray, 0) entries.
        If m_FlagGroupListShow(m_RegWordTabTC) = True Then
            For i = 1 To GetUbound(RegWordArray, 0)
                strData = RegWordArray(i, m_RegWordTabTC)
                If strData <> "" Then
                    '取得した文字列から改行を消す
                    '（TextBox用は改行あり）
                    strData = strData.Replace(Chr(13), "")
                    strData = strData.Replace(Chr(10), "")

                    ' Labels are capped at 14 bytes in the encoding returned by
                    ' GetPhotomasEncodingShift_JisOnly, not at 14 characters. For example, 8
                    ' double-byte characters take 16 bytes; the first 14 bytes decode to 7 whole
                    ' characters, so the label shows those 7 followed by the ellipsis.
                    b = encShift_JIS.GetBytes(strData)
                    If b.Length > 14 Then
                        c = New Byte(13) {}
                        Array.Copy(b, c, 14)
                        strMenudata = encShift_JIS.GetString(c)
                        ' If byte 14 cuts a double-byte character in half, the decoded prefix ends
                        ' in a character that the full string does not contain at that place.
                        ' StartsWith then fails and that last character is dropped. For example,
                        ' "A" plus 7 double-byte characters is 15 bytes, and the menu shows "A"
                        ' plus 6 of them.
                        If Not encShift_JIS.GetString(b).StartsWith(strMenudata, System.StringComparison.Ordinal) Then strMenudata = strMenudata.Substring(0, strMenudata.Length - 1)

                        ' Str puts a leading space before a positive number, so row 3 becomes " 3
                        ' " followed by the text.
                        ptr(i - 1).Text = Str(i) & Space(1) & strMenudata & "・・・"
                    Else
                        ptr(i - 1).Text = Str(i) & Space(1) & strData
                    End If
                    ptr(i - 1).Visible = True
                Else
                    ' Empty rows are hidden, so the visible items can have gaps while the
                    ' numbering still follows the row index.
                    ptr(i - 1).Visible = False
                End If
            Next i
        Else
            For i = 1 To GetUbound(RegWordArray, 0)
                ptr(i - 1).Visible = False
            Next i
        End If
    End Sub

    '========================================================================================
    '   機能：印刷ページごとに異なった登録単語の選択リストを表示する
    '   引数：なし
    '   戻値：なし
    '   機能説明：
    '   備  考：
    '========================================================================================
    Public Sub SetmnuHFRegWord()
        Dim i As Integer
        Dim ptr As System.Windows.Forms.ToolStripMenuItem()
        Dim strData As String
        Dim strMenudata As String
        Dim encShift_JIS As System.Text.Encoding = GetPhotomasEncodingShift_JisOnly()
        Dim b As Byte()
        Dim c As Byte()

        ' Works the same way as SetmnuRegWord, but takes the form from m_AlbumForm and the words
        ' from column m_RegWordTabHF. Any form that is not Thumbnail gets frmAlbum's items.
        If m_AlbumForm Is Thumbnail Then
            ptr = Thumbnail.mnuHFRegWord
        Else
            ptr = frmAlbum.mnuHFRegWord
        End If

        If m_FlagGroupListShow(m_RegWordTabHF) = True Then
            For i = 1 To GetUbound(RegWordArray, 0)
                strData = RegWordArray(i, m_RegWordTabHF)
                If strData <> String.Empty Then
                    '取得した文字列から改行を消す
                    '（TextBox用は改行あり）
                    strData = strData.Replace(Chr(13), "")
                    strData = strData.Replace(Chr(10), "")

                    b = encShift_JIS.GetBytes(strData)
                    If b.Length > 14 Then
                        c = New Byte(13) {}
                        Array.Copy(b, c, 14)
                        strMenudata = encShift_JIS.GetString(c)
                        If Not encShift_JIS.GetString(b).StartsWith(strMenudata, System.StringComparison.Ordinal) Then strMenudata = strMenudata.Substring(0, strMenudata.Length - 1)

                        ptr(i - 1).Text = Str(i) & Space(1) & strMenudata & "・・・"
                    Else
                        ptr(i - 1).Text = Str(i) & Space(1) & strData
                    End If
                    ptr(i - 1).Visible = True
                Else
                    ptr(i - 1).Visible = False
                End If
            Next i
        Else
            For i = 1 To GetUbound(RegWordArray, 0)
                ptr(i - 1).Visible = False
            Next i
        End If
    End Sub

    '========================================================================================
    '   機能：入力文字に全角文字が含まれているか検査する  2010.1.13
    '   引数：strData   検査文字列
    '   戻値：False:半角文字のみの場合　True：全角文字を含む場合
    '   機能説明：
    '   備  考：
    '========================================================================================
    Function chkMoji(ByVal strData As String) As Boolean
        Dim i, code As Integer
        ' Returns True at the first character whose Asc code lies outside 0–127. "abc" gives
        ' False, and an empty string gives False because the loop never runs.
        chkMoji = False

        For i = 1 To strData.Length
            code = Asc(strData.Substring(i - 1, 1))
            If code < 0 Or code > 127 Then
                chkMoji = True
                Exit For
            End If
        Next
    End Function

    '========================================================================================
    '   機能：ＲＧＢからColorオブジェクトへの変換
    '   引数：RGB       RGB値
    '   戻値：Color     色
    '   機能説明：
    '   備  考：
    '========================================================================================
    Function ToColor(ByVal RGB As Integer) As Color
        '2013/09/23 GDIバグ修正
        Return System.Drawing.ColorTranslator.FromWin32(RGB)
    End Function

    '========================================================================================
    '   機能：ColorオブジェクトからＲＧＢへの変換
    '   引数：nColor    色
    '   戻値：RGB値
    '   機能説明：
    '   備  考：
    '========================================================================================
    Public Function FromColor(ByVal nColor As Color) As Integer
        '2013/09/23 GDIバグ修正
        Return ColorTranslator.ToWin32(nColor)
    End Function

    '========================================================================================
    '   機能：片面右側のページ番号描画
    '   引数：Index ページ位置　g 描画先　tmpPageNum ページ番号　PageScale 表示倍率
    '   戻値：なし
    '   機能説明：
    '   備  考：
    '========================================================================================
    Public Sub PageNumDrawR(ByVal Index As Integer, ByVal g As System.Drawing.Graphics, ByVal tmpPageNum As Integer, ByVal PageScale As Single)
        Dim TextHeigh As Single                 'フォントの高さ
        Dim TextWidth As Single                 'フォントの横幅
        Dim TextSpaceYMM As Single              '余白1

        Dim PageNumY As Single                  'ページ番号のＹ座標
        Dim PageNumX As Single                  'ページ番号のX座標
        Dim defaultMargin As Single
        Dim MarginLR As Single

        Dim MojiSize As Single
        Dim myFont As System.Drawing.Font = Nothing
        ' The text comes from GetFormattedPageNum. It is fetched before the group-reading check,
        ' so it is computed even when nothing is drawn.
        Dim strPageNumber As String = GetFormattedPageNum(tmpPageNum)    'ページ番号表示文字列を取得

        '余白1の設定値をピクセル値へ変換  10.2.5 UPDATE
        defaultMargin = 15 * CMillToPixelX * PageScale
        ' The side margin is a fixed 15 mm in pixels, multiplied by the display scale. At
        ' PageScale 0.5 it equals 7.5 mm of pixels.
        MarginLR = defaultMargin

        'グループ読み込み中は番号を描画しない
        If m_FlagAlbumDataGroupReading Then Exit Sub

        Dim cP As Panel = m_AlbumForm.PagePanel(Index)

        Dim TextSizeZ As SizeF
        Dim TextSizeQ As SizeF

        ' The font size is scaled together with the page, so the number keeps its size relative to
        ' the page at any zoom.
        MojiSize = m_NumFontSize * PageScale
        myFont = New System.Drawing.Font(CStr(m_NumFontName), MojiSize)

        '半角文字の場合のフォント高さと幅
        TextSizeZ = g.MeasureString("A", myFont)
        ' The size of "A" gives the unit used for horizontal offsets: m_LRSpace counts half-width
        ' character widths, not millimetres.
        TextHeigh = TextSizeZ.Height
        TextWidth = TextSizeZ.Width

        TextSizeQ = g.MeasureString(strPageNumber, myFont)

        ' When m_FlagTBSelect is True the number goes at the top, m_TBSpace - 1 mm from the edge.
        ' Otherwise it goes at the bottom, m_TBSpace - 2 mm from the edge. Both offsets are
        ' clamped at 0.
        If m_FlagTBSelect Then
            TextSpaceYMM = (m_TBSpace - 1) * CMillToPixelY * PageScale

            If TextSpaceYMM < 0 Then TextSpaceYMM = 0

            ' Position 1 is left, 2 is centred and 3 is right. Any other value leaves PageNumX at
            ' 0. Right alignment example: width 600, margin 30, m_LRSpace 2, "A" width 8 and text
            ' width 20 give X = 600 - (30 + 16 + 20) = 534.
            Select Case m_FlagPosition
                Case 1
                    PageNumX = defaultMargin + m_LRSpace * TextWidth
                Case 2
                    PageNumX = (cP.ClientRectangle.Width - TextSizeQ.Width) / 2
                Case 3
                    PageNumX = cP.ClientRectangle.Width - (MarginLR + m_LRSpace * TextWidth + TextSizeQ.Width)
            End Select

            PageNumY = TextSpaceYMM
        Else
            TextSpaceYMM = (m_TBSpace - 2) * CMillToPixelY * PageScale

            If TextSpaceYMM < 0 Then TextSpaceYMM = 0

            Select Case m_FlagPosition
                Case 1
                    PageNumX = defaultMargin + m_LRSpace * TextWidth
                Case 2
                    PageNumX = (cP.ClientRectangle.Width - TextSizeQ.Width) / 2
                Case 3
                    PageNumX = cP.ClientRectangle.Width - (MarginLR + m_LRSpace * TextWidth + TextSizeQ.Width)
            End Select

            ' For the bottom position, the text height is subtracted so that the bottom of the
            ' text sits at the offset rather than its top.
            PageNumY = cP.ClientRectangle.Height - (TextSpaceYMM + TextHeigh)
        End If

        g.DrawString(strPageNumber, myFont, System.Drawing.Brushes.Black, PageNumX, PageNumY)
        ' The font is created for every call and disposed right after drawing.
        myFont.Dispose()
    End Sub

    '========================================================================================
    '   機能：片面左側のページ番号描画  10.2.5updated
    '   引数：Index ページ位置　g 描画先　tmpPageNum ページ番号　PageScale 表示倍率
    '   戻値：なし
    '   機能説明：
    '   備  考：
    '========================================================================================
    Public Sub PageNumDrawL(ByVal Index As Integer, ByVal g As System.Drawing.Graphics, ByVal tmpPageNum As Integer, ByVal PageScale As Single)
        Dim TextHeigh As Single                 'フォントの高さ
        Dim TextWidth As Single                 'フォントの横幅
        Dim TextSpaceYMM As Single              '余白1

        Dim PageNumY As Single                  'ページ番号のＹ座標
        Dim PageNumX As Single                  'ページ番号のX座標
        Dim defaultMargin As Single
        Dim MarginLR As Single

        Dim MojiSize As Single
        Dim myFont As System.Drawing.Font = Nothing
        Dim strPageNumber As String = GetFormattedPageNum(tmpPageNum)    'ページ番号表示文字列を取得
        Dim FlagTBSelect As Boolean
        Dim FlagPositionTemp As Integer
        Dim FlagTYL As Integer
        '余白1の設定値をピクセル値へ変換  10.2.5 UPDATE
        defaultMargin = 15 * CMillToPixelX * PageScale
        MarginLR = defaultMargin

        'グループ読み込み中は描画しない
        If m_FlagAlbumDataGroupReading Then Exit Sub

        Dim cP As Panel = m_AlbumForm.PagePanel(Index)

        Dim TextSizeZ As SizeF
        Dim TextSizeQ As SizeF

        MojiSize = m_NumFontSize * PageScale
        myFont = New System.Drawing.Font(CStr(m_NumFontName), MojiSize)

        '半角文字の場合のフォント高さと幅
        TextSizeZ = g.MeasureString("A", myFont)
        TextHeigh = TextSizeZ.Height
        TextWidth = TextSizeZ.Width

        'TBSpace()の値をピクセル単位で
        TextSizeQ = g.MeasureString(strPageNumber, myFont)

        ' A non-zero GetFlagTY for this page number means the page is turned. In double-page
        ' layout that swaps top and bottom and mirrors positions 1 and 3. Outside double-page
        ' layout the settings are used unchanged.
        FlagTYL = GetFlagTY(tmpPageNum)
        If FlagTYL = 0 Then
            FlagTBSelect = m_FlagTBSelect
            FlagPositionTemp = m_FlagPosition
        Else
            If LayoutType = LayoutPage.DoublePage Then
                FlagTBSelect = Not m_FlagTBSelect
                If m_FlagPosition = 1 Then
                    FlagPositionTemp = 3
                ElseIf m_FlagPosition = 3 Then
                    FlagPositionTemp = 1
                Else
                    FlagPositionTemp = 2
                End If
            Else
                FlagTBSelect = m_FlagTBSelect
                FlagPositionTemp = m_FlagPosition
            End If
        End If

        If FlagTBSelect Then
            TextSpaceYMM = (m_TBSpace - 1) * CMillToPixelY * PageScale

            If TextSpaceYMM < 0 Then TextSpaceYMM = 0

            ' In double-page layout, position 1 is measured from the right edge and position 3
            ' from the left. Combined with the swap above: with m_FlagPosition 1, flag 0 puts the
            ' number at the right and a non-zero flag puts it at the left. Outside double-page
            ' layout, 1 stays left and 3 stays right.
            Select Case FlagPositionTemp
                Case 1
                    If LayoutType = LayoutPage.DoublePage Then
                        PageNumX = cP.ClientRectangle.Width - (MarginLR + m_LRSpace * TextWidth + TextSizeQ.Width)
                    Else
                        PageNumX = defaultMargin + m_LRSpace * TextWidth
                    End If
                Case 2
                    PageNumX = (cP.ClientRectangle.Width - TextSizeQ.Width) / 2
                Case 3
                    If LayoutType = LayoutPage.DoublePage Then
                        PageNumX = defaultMargin + m_LRSpace * TextWidth
                    Else
                        PageNumX = cP.ClientRectangle.Width - (MarginLR + m_LRSpace * TextWidth + TextSizeQ.Width)
                    End If
            End Select

            PageNumY = TextSpaceYMM
        Else
            ' The bottom branch keeps the same rules as PageNumDrawR: a 2 mm reduction, clamping
            ' at 0, and subtracting the text height.
            TextSpaceYMM = (m_TBSpace - 2) * CMillToPixelY * PageScale

            If TextSpaceYMM < 0 Then TextSpaceYMM = 0

            Select Case FlagPositionTemp
                Case 1
                    If LayoutType = LayoutPage.DoublePage Then
                        PageNumX = cP.ClientRectangle.Width - (MarginLR + m_LRSpace * TextWidth + TextSizeQ.Width)
                    Else
                        PageNumX = defaultMargin + m_LRSpace * TextWidth
                    End If
                Case 2
                    PageNumX = (cP.ClientRectangle.Width - TextSizeQ.Width) / 2
                Case 3
                    If LayoutType = LayoutPage.DoublePage Then
                        PageNumX = defaultMargin + m_LRSpace * TextWidth
                    Else
                        PageNumX = cP.ClientRectangle.Width - (MarginLR + m_LRSpace * TextWidth + TextSizeQ.Width)
                    End If
            End Select

            PageNumY = cP.ClientRectangle.Height - (TextSpaceYMM + TextHeigh)
        End If

        g.DrawString(strPageNumber, myFont, System.Drawing.Brushes.Black, PageNumX, PageNumY)
        myFont.Dispose()
    End Sub

    '========================================================================================
    '   機能：片面右側の丸穴描画
    '   引数：g 描画先　tmpPageScale 表示倍率
    '   戻値：なし
    '   機能説明：Algorithm OK 2010.1.13
    '   備  考：
    '========================================================================================
    Public Sub RoundHoleDrawR(ByVal g As System.Drawing.Graphics, ByVal tmpPageScale As Single)
        'グループ読み込み中は描画しない
        If m_FlagAlbumDataGroupReading Then Exit Sub

        Dim PageWidth As Single          'ページサイズ幅
        Dim PageHeight As Single         'ページサイズ高さ

        'UPDATE 2010.7.1
        Dim HoleW As Single              '穴の横幅1(上・下)
        Dim Hole1X As Single             '穴の座標
        Dim Hole1Y As Single             '穴の座標
        Dim Hole2X As Single             '穴の座標
        Dim Hole2Y As Single             '穴の座標
        Dim Hole3X As Single             '穴の座標
        Dim Hole3Y As Single             '穴の座標
        Dim Hole4X As Single             '穴の座標
        Dim Hole4Y As Single             '穴の座標

        Dim iFlagTYL As Short            'ページレイアウト参照

        ' The flag is taken for page m_PageNumL + 1, which is the page shown on PagePanel(1).
        iFlagTYL = GetFlagTY(m_PageNumL + 1)
        ' Each hole is a circle 2 * HoleW across, which is 8 mm at scale 1. MarginL (5 mm) keeps
        ' the hole off the panel edge.
        HoleW = 4 * CMillToPixelX * tmpPageScale '  2010.2.17 updated
        '左余白幅  2010.2.17 updated
        Dim MarginL As Single = 5 * CMillToPixelX * tmpPageScale

        '片面ページのとき
        If iFlagTYL = 0 Then
            ' For an unturned page, the paper's long side in millimetres (297, 420, 364 or 257 for
            ' sizes 0–3) is converted to pixels. It is stored in PageHeight, which holds this long
            ' side in pixels rather than the panel's height, and uses the X conversion factor. Any
            ' other size value leaves it at 0, so both holes land on the centre.
            Select Case m_FlagPaperSize
                Case 0 : PageWidth = 297
                Case 1 : PageWidth = 420
                Case 2 : PageWidth = 364
                Case 3 : PageWidth = 257
            End Select
            PageHeight = PageWidth * CMillToPixelX * tmpPageScale

            With m_AlbumForm.PagePanel(1)
                Hole1X = MarginL
                ' The hole centres are at the panel's vertical middle ± PageHeight / 6, so they
                ' are one third of the page apart. For size 0 that is 99 mm, with the holes along
                ' the left edge.
                Hole1Y = .ClientRectangle.Height / 2 - (PageHeight / 6) - HoleW
                Hole2X = 2 * HoleW + MarginL
                Hole2Y = .ClientRectangle.Height / 2 - (PageHeight / 6) + HoleW
                Hole3Y = .ClientRectangle.Height / 2 + (PageHeight / 6) - HoleW
                Hole4Y = .ClientRectangle.Height / 2 + (PageHeight / 6) + HoleW

                g.FillEllipse(System.Drawing.Brushes.White, Hole1X, Hole1Y, Hole2X - Hole1X, Hole2Y - Hole1Y)
                g.FillEllipse(System.Drawing.Brushes.White, Hole1X, Hole3Y, Hole2X - Hole1X, Hole4Y - Hole3Y)
            End With

        Else   '見開きのとき
            ' For a turned page, the short side (210, 297, 257 or 182) is used and the holes run
            ' along the top edge, centred horizontally. For size 0 they are 70 mm apart.
            Select Case m_FlagPaperSize
                Case 0 : PageWidth = 210
                Case 1 : PageWidth = 297
                Case 2 : PageWidth = 257
                Case 3 : PageWidth = 182
            End Select
            PageHeight = PageWidth * CMillToPixelX * tmpPageScale

            With m_AlbumForm.PagePanel(1)
                Hole1X = .ClientRectangle.Width / 2 - (PageHeight / 6) - HoleW
                Hole1Y = MarginL
                Hole2X = .ClientRectangle.Width / 2 - (PageHeight / 6) + HoleW
                Hole2Y = 2 * HoleW + MarginL
                Hole3X = .ClientRectangle.Width / 2 + (PageHeight / 6) - HoleW
                Hole4X = .ClientRectangle.Width / 2 + (PageHeight / 6) + HoleW

                g.FillEllipse(System.Drawing.Brushes.White, Hole1X, Hole1Y, Hole2X - Hole1X, Hole2Y - Hole1Y)
                ' Both ellipses reuse Hole1Y and Hole2Y, so the two holes share one row. Hole3Y
                ' and Hole4Y are only set in the other branch.
                g.FillEllipse(System.Drawing.Brushes.White, Hole3X, Hole1Y, Hole4X - Hole3X, Hole2Y - Hole1Y)
            End With
        End If
    End Sub

    '========================================================================================
    '   機能：片面左側の丸穴描画
    '   引数：g 描画先　tmpPageScale 表示倍率
    '   戻値：なし
    '   機能説明：Algorithm OK 2010.1.13
    '   備  考：
    '========================================================================================
    Public Sub RoundHoleDrawL(ByVal g As System.Drawing.Graphics, ByVal tmpPageScale As Single)
        'グループ読み込み中は描画しない
        If m_FlagAlbumDataGroupReading Then Exit Sub

        Dim PageWidth As Single          'ページサイズ幅
        Dim PageHeight As Single         'ページサイズ高さ

        'UPDATE 2010.7.1
        Dim HoleW As Single              '穴の横幅1(上・下)
        Dim Hole1X As Single             '穴の座標
        Dim Hole1Y As Single             '穴の座標
        Dim Hole2X As Single             '穴の座標
        Dim Hole2Y As Single             '穴の座標
        Dim Hole3X As Single             '穴の座標
        Dim Hole3Y As Single             '穴の座標
        Dim Hole4X As Single             '穴の座標
        Dim Hole4Y As Single             '穴の座標

        Dim iFlagTY As Integer           'ページレイアウト左ページ参照

        '見開きときのみ
        If LayoutType = LayoutPage.DoublePage Then
            iFlagTY = GetFlagTY(m_PageNumL)
            HoleW = 4 * CMillToPixelX * tmpPageScale '  2010.2.17 updated

            '右余白幅  2010.2.17 updated
            Dim MarginR As Single = 5 * CMillToPixelX * tmpPageScale

            '片面ページのとき
            If iFlagTY = 0 Then
                Select Case m_FlagPaperSize
                    Case 0 : PageWidth = 297
                    Case 1 : PageWidth = 420
                    Case 2 : PageWidth = 364
                    Case 3 : PageWidth = 257
                End Select
                PageHeight = PageWidth * CMillToPixelX * tmpPageScale

                With m_AlbumForm.PagePanel(0)
                    ' This mirrors RoundHoleDrawR onto PagePanel(0). The holes sit against the
                    ' right edge, inset by MarginR, and use the same spacing of one third of the
                    ' page.
                    Hole1X = .ClientRectangle.Width - 2 * HoleW - MarginR
                    Hole1Y = .ClientRectangle.Height / 2 - (PageHeight / 6) - HoleW
                    Hole2X = .ClientRectangle.Width - MarginR
                    Hole2Y = .ClientRectangle.Height / 2 - (PageHeight / 6) + HoleW
                    Hole3Y = .ClientRectangle.Height / 2 + (PageHeight / 6) - HoleW
                    Hole4Y = .ClientRectangle.Height / 2 + (PageHeight / 6) + HoleW

                    g.FillEllipse(System.Drawing.Brushes.White, Hole1X, Hole1Y, Hole2X - Hole1X, Hole2Y - Hole1Y)
                    g.FillEllipse(System.Drawing.Brushes.White, Hole1X, Hole3Y, Hole2X - Hole1X, Hole4Y - Hole3Y)
                End With

            Else   '見開きのとき
                Select Case m_FlagPaperSize
                    Case 0 : PageWidth = 210
                    Case 1 : PageWidth = 297
                    Case 2 : PageWidth = 257
                    Case 3 : PageWidth = 182
                End Select
                PageHeight = PageWidth * CMillToPixelX * tmpPageScale

                With m_AlbumForm.PagePanel(0)
                    Hole1X = .ClientRectangle.Width / 2 - (PageHeight / 6) - HoleW
                    ' For a turned left page, the holes move to the bottom edge, 5 mm up from it,
                    ' with the same horizontal spacing as on the right page's top edge.
                    Hole1Y = .ClientRectangle.Height - 2 * HoleW - MarginR
                    Hole2X = .ClientRectangle.Width / 2 - (PageHeight / 6) + HoleW
                    Hole2Y = .ClientRectangle.Height - MarginR
                    Hole3X = .ClientRectangle.Width / 2 + (PageHeight / 6) - HoleW
                    Hole4X = .ClientRectangle.Width / 2 + (PageHeight / 6) + HoleW

                    g.FillEllipse(System.Drawing.Brushes.White, Hole1X, Hole1Y, Hole2X - Hole1X, Hole2Y - Hole1Y)
                    g.FillEllipse(System.Drawing.Brushes.White, Hole3X, Hole1Y, Hole4X - Hole3X, Hole2Y - Hole1Y)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Numbers the font and outline setting kinds from 0 to 7, with MM_None at -1 outside that
    ''' range.
    ''' </summary>
    Public Enum FontSetting
        MM_None = -1
        MM_FontName = 0
        MM_FontSize = 1
        mm_FontColor = 2
        MM_FontBold = 3
        MM_FontHAlign = 4
        MM_FontVAlign = 5
        MM_FontULine = 6
        MM_OuterLine = 7
    End Enum

    ''' <summary>
    ''' Two values tell which form a font setting came from.
    ''' </summary>
    Public Enum FontSettingFrom
        MM_FromAlbum = 0
        MM_FromfrmForm = 1
    End Enum

End Module
End Namespace
