' Paints a page panel's background by stretching one shared page bitmap onto its surface through
' raw GDI calls, and draws a red selection frame around whichever of the two facing page panels
' shows the selected page. The background path borrows the Graphics' device context, copies the
' bitmap through a temporary memory DC, and then undoes each step in reverse order. The frame path
' first works out which panel holds the selected page and only draws when that panel is the one
' being painted.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbum2
	
    Public Sub DrawPagePanelBackImage(ByVal g As Graphics, ByVal Index As Integer)
        '--- 画背景图片
        Dim hAlbumDC, hMemDC, hMemDCOld As Integer

        Dim m_BMPHeight As Integer
        Dim m_BMPWidth As Integer

        Dim hBmp As Integer

        Dim cBmp As cPublicVar.BitmapEx
        Dim tmpHalftoneOldMode As Integer
        Dim tmpReturn As Integer
        Dim tmpWidth, tmpHeight As Integer

        ' With no page bitmap loaded, nothing is drawn.
        If hPagePictBitmap = 0 Then Exit Sub
        hBmp = hPagePictBitmap
        With m_AlbumForm.PagePanel(Index)
            tmpWidth = .Width
            tmpHeight = .Height
        End With

        hAlbumDC = g.GetHdc
        hMemDC = CreateCompatibleDC(hAlbumDC)
        hMemDCOld = SelectObject(hMemDC, hBmp)
        ' The bitmap's own size is read here so the whole source image is scaled onto the panel.
        tmpReturn = GetBitmapObject(hBmp, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), cBmp)
        m_BMPWidth = cBmp.bmWidth
        m_BMPHeight = cBmp.bmHeight

        ' The previous stretch mode is kept so it can be put back once the copy is done.
        tmpHalftoneOldMode = SetStretchBltMode(hAlbumDC, 3)
        SetBrushOrgEx(hAlbumDC, 0, 0, 0)
        ' Panels 3000 or more in either dimension are copied as a top half and a bottom half. For
        ' a height of 3001, the first half is 1500 rows and the second starts at 1500 with 3001 -
        ' 1500 = 1501 rows, so every row is covered.
        If tmpWidth < 3000 And tmpHeight < 3000 Then
            tmpReturn = StretchBlt(hAlbumDC, 0&, 0&, tmpWidth, tmpHeight, hMemDC, 0&, 0&, m_BMPWidth, m_BMPHeight, SRCCOPY)
        Else
            tmpReturn = StretchBlt(hAlbumDC, 0&, 0&, tmpWidth, tmpHeight / 2, hMemDC, 0&, 0&, m_BMPWidth, m_BMPHeight / 2, SRCCOPY)
            tmpReturn = StretchBlt(hAlbumDC, 0&, tmpHeight / 2, tmpWidth, tmpHeight - CInt(tmpHeight / 2), hMemDC, 0&, m_BMPHeight / 2, m_BMPWidth, m_BMPHeight - CInt(m_BMPHeight / 2), SRCCOPY)
        End If
        SetStretchBltMode(hAlbumDC, tmpHalftoneOldMode)

        ' The original object is selected back before the memory DC is deleted. The borrowed
        ' handle is released last, and g cannot draw until then.
        SelectObject(hMemDC, hMemDCOld)
        DeleteDC(hMemDC)
        g.ReleaseHdc(hAlbumDC)
    End Sub

    Public Sub DrawPagePanelSelectedLine(ByVal g As Graphics, ByVal Index As Integer, ByVal tmpPageScale As Single)
        Dim tmpShowIndex As Integer
        Dim tmpLineScale As Single
        Dim tmpWidth, tmpHeight As Single
        Dim tmpTop, tmpLeft As Single

        If (((LayoutType = LayoutPage.DoublePage) Or (LayoutType = LayoutPage.Single_DoublePage)) _
            AndAlso ((Index = 0) Or (Index = 1)) _
            AndAlso m_FlagPageSelected = True _
            AndAlso ((m_SelectedPageNum = m_PageNumL) Or (m_SelectedPageNum = (m_PageNumL + 1)))) Then
            ' In Single_DoublePage, odd pages sit on the left panel (0) and even pages on the
            ' right (1).
            If LayoutType = LayoutPage.Single_DoublePage Then

                If m_SelectedPageNum Mod 2 = 1 Then
                    tmpShowIndex = 0
                Else
                    tmpShowIndex = 1
                End If
            Else
                ' In DoublePage, page 1 sits on the right and the last page on the left. Any other
                ' page p goes to panel p Mod 2, so page 4 goes to panel 0.
                Select Case m_SelectedPageNum
                    Case 1
                        tmpShowIndex = 1
                    Case m_TotalpageNum
                        tmpShowIndex = 0
                    Case Else
                        tmpShowIndex = m_SelectedPageNum Mod 2
                End Select
            End If
            If tmpShowIndex <> Index Then Exit Sub
            With m_AlbumForm.PagePanel(tmpShowIndex)
                ' The line width is three times the page scale but never under 1, so a scale of
                ' 0.2 gives 1.
                If (tmpPageScale * 3) < 1 Then
                    tmpLineScale = 1
                Else
                    tmpLineScale = tmpPageScale * 3
                End If
                ' The frame is inset by half the line width, converted to pixels, so the stroke
                ' stays inside the client area.
                tmpTop = tmpLineScale / 2 * CMillToPixelY
                tmpLeft = tmpLineScale / 2 * CMillToPixelX
                tmpWidth = .ClientRectangle.Width - tmpLineScale / 2 * CMillToPixelX
                tmpHeight = .ClientRectangle.Height - tmpLineScale / 2 * CMillToPixelY

                DrawAPISelectedLine(g, CInt(tmpLineScale), RGB(255, 0, 0), tmpLeft, tmpTop, tmpWidth, tmpHeight)
            End With
        End If

    End Sub

End Module
End Namespace
