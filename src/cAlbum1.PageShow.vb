' Draws a centred percentage readout and a blue progress bar straight onto a PictureBox's GDI
' device context, and swaps which of the album form's two page panels, stripes and page-number
' labels is shown. PrePageShow shows panel 1 and hides panel 0, then calls DrawPrePage on the back
' panel. EndPageShow does the reverse and calls DrawEndPage. LeftPageShow empties the picture,
' title, comment, header and footer controls of page m_PageNumL and shows panel 0. Each page
' method draws on Thumbnail's back panel when m_AlbumForm is Thumbnail, and on frmAlbum's
' otherwise.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
    Public Sub UpdateStatus(ByVal pic As PictureBox, ByVal sngPercent As Single)
        Dim hDC As Integer
        Dim TextLen As Integer
        Dim hBr1 As Integer
        Dim hBr2 As Integer
        Dim hf As Integer
        Dim hOldFont As Integer
        Dim s As String
        Dim wid As Integer
        Dim hit As Integer
        Dim lPos As Integer
        Dim tPos As Integer
        Dim PercentInt As Integer
        Dim hPen1, hPen2 As Integer
        Dim g As Graphics
        g = pic.CreateGraphics

        ' The back colour is set to white here, so the Else branch's brush built from
        ' pic.BackColor is white as well.
        pic.BackColor = ToColor(vb.RGB(255, 255, 255))

        wid = pic.Width
        hit = pic.Height

        ' Rounds the fraction to a whole percent, e.g. 0.256 gives 25.6, which
        ' becomes 26.
        PercentInt = CInt(100 * sngPercent)
        frmPicStatus.emPercent = PercentInt

        s = PercentInt.ToString & "%"
        Dim SizeF As System.Drawing.SizeF
        Using fnt As New Font("ＭＳ Ｐゴシック", 9)
            SizeF = g.MeasureString(s, fnt)
        End Using
        ' Centres the text, e.g. a 200-pixel-wide box and a 30-pixel-wide string give lPos =
        ' CInt(170 / 2) = 85.
        lPos = CInt((wid - SizeF.Width) / 2)
        tPos = CInt((hit - SizeF.Height) / 2)

        hDC = g.GetHdc
        ' In GDI, mix mode 13 is copy-pen, so this white fill overwrites whatever bar and text
        ' were drawn before.
        SetROP2(hDC, 13)
        ' A null-style pen draws no outline, so each rectangle is only the brush fill.
        hPen1 = SetPenStyle(cPenStyle.mm_PS_NULL, 1, vb.RGB(0, 0, 255))
        hPen2 = SelectObject(hDC, hPen1)

        hBr1 = CreateSolidBrush(vb.RGB(255, 255, 255))
        hBr2 = SelectObject(hDC, hBr1)
        RectangleEx(hDC, 0, 0, wid, hit)
        ' The previous pen and brush are selected back before the new ones are deleted, so the DC
        ' never holds a deleted object.
        SelectObject(hDC, hBr2)
        SelectObject(hDC, hPen2)
        DeleteObject(hBr1)
        DeleteObject(hPen1)
        TextLen = GetLenB(s)

        Dim PointToPix As Single
        ' Converts the 9-point size to a pixel height, so the GDI font roughly matches the one
        ' measured above for centring.
        PointToPix = 9 * CPointToPixelY
        hf = CreateFont(CInt(PointToPix), 0, 0, 0, 0, 0, 0, 0, 1, 0, 0, 0, 0, "ＭＳ Ｐゴシック")
        hOldFont = SelectObject(hDC, hf)
        TextOut(hDC, lPos, tPos, s, TextLen)
        SelectObject(hDC, hOldFont)
        DeleteObject(hf)

        ' Mix mode 10 is not-XOR pen: the blue bar stays blue over white, while black text pixels
        ' under it turn yellow, so the number stays readable.
        SetROP2(hDC, 10)
        If sngPercent > 0 Then
            hBr1 = CreateSolidBrush(vb.RGB(0, 0, 255))
            hBr2 = SelectObject(hDC, hBr1)

            hPen1 = SetPenStyle(cPenStyle.mm_PS_NULL, 1, vb.RGB(0, 0, 255))
            hPen2 = SelectObject(hDC, hPen1)

            ' The bar width scales with the fraction, e.g. a 200-pixel box at 0.256 gives
            ' CInt(51.2) = 51.
            RectangleEx(hDC, 0, 0, CInt(wid * sngPercent), hit)
            SelectObject(hDC, hBr2)
            SelectObject(hDC, hPen2)
            DeleteObject(hBr1)
            DeleteObject(hPen1)
        Else
            hBr1 = CreateSolidBrush(FromColor(pic.BackColor))
            hBr2 = SelectObject(hDC, hBr1)

            hPen1 = SetPenStyle(cPenStyle.mm_PS_NULL, 1, vb.RGB(0, 0, 255))
            hPen2 = SelectObject(hDC, hPen1)

            RectangleEx(hDC, 0, 0, wid, hit)
            SelectObject(hDC, hBr2)
            SelectObject(hDC, hPen2)
            DeleteObject(hBr1)
            DeleteObject(hPen1)
        End If
        ' The HDC is released before the Graphics object that issued it is disposed.
        g.ReleaseHdc(hDC)
        g.Dispose()
    End Sub
    Public Sub PagePanelControlRefresh(ByVal PagePanel As Panel)
        Dim o As Object

        ' Refresh is called late-bound on each child control, which works only because Option
        ' Strict is Off.
        For Each o In PagePanel.Controls
            o.Refresh()
        Next
    End Sub
    Public Sub PrePageShow()
        Dim PageBackPanel As Panel = Nothing

        If m_AlbumForm Is Thumbnail Then
            PageBackPanel = Thumbnail.PageBackPanel
        Else
            PageBackPanel = frmAlbum.PageBackPanel
        End If

        With m_AlbumForm
            .PagePanel(1).Visible = True
            .PagePanel(1).Refresh()
            .PageStripe(1).Visible = True
            .PageStripe(1).Refresh()

            ' Focus moves to panel 1 only when the form's focus flag is set.
            If .FlagPagePanelGetFocus Then
                If .PagePanel(1).Visible Then
                    .PagePanel(1).Select()
                End If
            End If
            .PagePanel(0).Visible = False
            .PagePanel(0).Refresh()
            .PageStripe(0).Visible = False
            .PageStripe(0).Refresh()

            'ページ番号の設定
            .LabelPageNum(0).Visible = False
            .LabelPageNum(0).Refresh()
            .LabelPageNum(1).Visible = True
            .LabelPageNum(1).Refresh()

        End With


        ' Drawing happens after the panel swap, so the back panel is painted with the new
        ' visibility already in place.
        Using gBack As Graphics = PageBackPanel.CreateGraphics
            DrawPrePage(gBack)
        End Using
    End Sub
    Public Sub EndPageShow()
        Dim PageBackPanel As Panel = Nothing

        ' Any failing statement is skipped and the next one runs, so the panel swap and
        ' DrawEndPage still go ahead if a control is missing.
        On Error Resume Next
        If m_AlbumForm Is Thumbnail Then
            PageBackPanel = Thumbnail.PageBackPanel
        Else
            PageBackPanel = frmAlbum.PageBackPanel
        End If

        With m_AlbumForm
            .PagePanel(0).Visible = True
            .PagePanel(0).Refresh()
            .PageStripe(0).Visible = True
            .PageStripe(0).Refresh()

            ' And does not short-circuit, so both conditions are evaluated every time.
            If .FlagPagePanelGetFocus And .PagePanel(0).Visible Then
                .PagePanel(0).Select()
            End If

            If Not .PagePanel(1) Is Nothing Then
                .PagePanel(1).Visible = False
                .PagePanel(1).Refresh()
            End If
            If Not .PageStripe(1) Is Nothing Then
                .PageStripe(1).Visible = False
                .PageStripe(1).Refresh()
            End If
            .LabelPageNum(0).Visible = True
            .LabelPageNum(0).Refresh()
            If Not .LabelPageNum(1) Is Nothing Then
                .LabelPageNum(1).Visible = False
                .LabelPageNum(1).Refresh()
            End If
        End With
        Dim gBack As Graphics = PageBackPanel.CreateGraphics
        DrawEndPage(gBack)
        gBack.Dispose()
    End Sub
    Public Sub LeftPageShow()
        Dim i, HankenKosu As Integer
        Dim PageBackPanel As Panel = Nothing

        If m_AlbumForm Is Thumbnail Then
            PageBackPanel = Thumbnail.PageBackPanel
        Else
            PageBackPanel = frmAlbum.PageBackPanel
        End If

        With m_AlbumForm
            ' m_FlagText stays True for the whole clearing phase and is reset below, before the
            ' back panel is refreshed.
            m_FlagText = True
            ' HankenKosu sets how many ExPic, ExTitle and ExComment slots are cleared; a count of
            ' zero skips all three loops.
            HankenKosu = GetKosu(m_PageNumL)
            '************************
            ' クリア
            '************************

            If GetFlagHeader(m_PageNumL) Then .TextHeader(0).Text = String.Empty
            If GetFlagFooter(m_PageNumL) Then .TextFooter(0).Text = String.Empty

            For i = 0 To HankenKosu - 1
                Call PictClear(.ExPic(i))
            Next i

            If GetFlagTitle(m_PageNumL) Then
                For i = 0 To HankenKosu - 1
                    .ExTitle(i).Text = String.Empty
                Next i
            End If
            If GetFlagComment(m_PageNumL) Then
                For i = 0 To HankenKosu - 1
                    .ExComment(i).Text = String.Empty
                Next i
            End If


            .PagePanel(0).Visible = True
            .PagePanel(0).Refresh()
            .PageStripe(0).Visible = True
            .PageStripe(0).Refresh()

            'ページ番号の設定
            .LabelPageNum(0).Visible = True
            .LabelPageNum(0).Refresh()

            m_FlagText = False

        End With

        ' Repaints the back panel once all the left-page controls have been cleared and shown.
        PageBackPanel.Refresh()

    End Sub
End Module
End Namespace
