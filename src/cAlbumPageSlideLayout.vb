' Keeps up to two GDI bitmap handles for the page slide view and fills GDI bitmaps with rendered
' album pages. GethBitmap makes a blank white bitmap the size of a rectangle. DrawPageToBitmap
' reads a bitmap's size, asks cAlbumPageViewLayout.RenderAlbumPage for a page image of that same
' size, converts it to a second GDI bitmap and copies it across with BitBlt. The four TemplateDraw
' entry points send their page down that one path with side 0. DeletehViewBitmap releases and
' zeroes the handles held in m_hViewBitmap.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' ページスライド（ページ送りのつまみを動かしている間の大きなページの表示）とアルバムのプレビューの絵：
    ''' GDI ビットマップを作り、そこへページの絵（cAlbumPageViewLayout.RenderAlbumPage）を描く。
    ''' TemplateDraw1～4 はページのレイアウトのスタイル（1～4）ごとの入口で、どれも同じ組み立てで描く。
    ''' </summary>
    Module cAlbumPageSlideLayout

        ''' <summary>スライド表示の左右のページのビットマップ（無いとき 0）。</summary>
        Public m_hViewBitmap(1) As Integer

        ''' <summary>スライド表示のビットマップを消す。</summary>
        Public Sub DeletehViewBitmap()
            ' Walks every slot and zeroes it after deleting, so a second call in a row finds only
            ' zeros and deletes nothing.
            For i As Integer = 0 To m_hViewBitmap.Length - 1
                If m_hViewBitmap(i) <> 0 Then cAPIFunctions.DeleteObject(m_hViewBitmap(i))
                m_hViewBitmap(i) = 0
            Next
        End Sub

        ''' <summary>rc の大きさの白いビットマップを作り、そのハンドルを返す（作れないとき 0）。</summary>
        Public Function GethBitmap(ByVal rc As cAPIFunctions.RECTEx) As Integer
            ' Width and height come from the rectangle's edges, so a left of 10 and a right of 210
            ' give w of 200.
            Dim w As Integer = rc.intRight - rc.intLeft
            Dim h As Integer = rc.intBottom - rc.intTop
            ' A zero or negative size returns 0 before any bitmap is made.
            If w <= 0 OrElse h <= 0 Then Return 0
            ' Any failure while building or converting the image also returns 0, the same value
            ' callers get for an empty rectangle.
            Try
                Dim bmp As New Bitmap(w, h, Imaging.PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                End Using
                Dim bw, bh, bc As Integer
                ' Only the handle is returned; the width, height and count outputs of the
                ' conversion are not read here.
                Return cDrawPicture.GethBitmapFromImage(bmp, bw, bh, bc)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>ビットマップ hBitmap の幅と高さ。</summary>
        Private Function GetBitmapSize(ByVal hBitmap As Integer, ByRef W As Integer, ByRef H As Integer) As Boolean
            Dim bm As New cPublicVar.BitmapEx
            W = 0 : H = 0
            ' A 0 handle or a failed GetBitmapObject call leaves W and H at 0 and returns False,
            ' so DrawPageToBitmap draws nothing.
            If hBitmap = 0 Then Return False
            If cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), bm) = 0 Then Return False
            W = bm.bmWidth : H = bm.bmHeight
            Return W > 0 AndAlso H > 0
        End Function

        ''' <summary>ページ PageNum の絵をビットマップ hBitmap いっぱいに描く。</summary>
        Private Sub DrawPageToBitmap(ByVal hBitmap As Integer, ByVal PageNum As Integer, ByVal FlagQuality As Boolean, ByVal Side As Integer)
            Dim W, H As Integer
            If Not GetBitmapSize(hBitmap, W, H) Then Exit Sub
            Dim hSrc As Integer = 0
            Dim hdcDst As Integer = 0, hdcSrc As Integer = 0
            Dim oldDst As Integer = 0, oldSrc As Integer = 0
            Try
                ' The page image is rendered at exactly the destination's size, so the BitBlt
                ' below copies pixel for pixel with no stretching.
                Using img As Bitmap = cAlbumPageViewLayout.RenderAlbumPage(PageNum, Side, W, H, FlagQuality)
                    Dim bw, bh, bc As Integer
                    hSrc = cDrawPicture.GethBitmapFromImage(New Bitmap(img), bw, bh, bc)
                End Using
                If hSrc = 0 Then Exit Sub
                ' One memory DC per bitmap; the objects they held before are kept so Finally can
                ' select them back before each DC is deleted.
                hdcDst = cAPIFunctions.CreateCompatibleDC(0)
                hdcSrc = cAPIFunctions.CreateCompatibleDC(0)
                oldDst = cAPIFunctions.SelectObject(hdcDst, hBitmap)
                oldSrc = cAPIFunctions.SelectObject(hdcSrc, hSrc)
                cAPIFunctions.BitBlt(hdcDst, 0, 0, W, H, hdcSrc, 0, 0, cAPIFunctions.SRCCOPY)
            Catch
            Finally
                If hdcDst <> 0 Then
                    cAPIFunctions.SelectObject(hdcDst, oldDst)
                    cAPIFunctions.DeleteDC(hdcDst)
                End If
                If hdcSrc <> 0 Then
                    cAPIFunctions.SelectObject(hdcSrc, oldSrc)
                    cAPIFunctions.DeleteDC(hdcSrc)
                End If
                If hSrc <> 0 Then cAPIFunctions.DeleteObject(hSrc)
            End Try
        End Sub

        ''' <summary>スタイル 1（写真の横にタイトルとコメントの列）のページ PageNum を hBitmap に描く。</summary>
        Public Sub TemplateDraw1(ByVal hBitmap As Integer, ByVal PageNum As Integer, ByVal FlagQuality As Boolean, ByVal FlagPreview As Boolean)
            ' Side 0 renders the page as a left or single page.
            DrawPageToBitmap(hBitmap, PageNum, FlagQuality, 0)
        End Sub

        ''' <summary>スタイル 2 のページ PageNum を hBitmap に描く。</summary>
        Public Sub TemplateDraw2(ByVal hBitmap As Integer, ByVal PageNum As Integer, ByVal FlagQuality As Boolean, ByVal FlagPreview As Boolean)
            DrawPageToBitmap(hBitmap, PageNum, FlagQuality, 0)
        End Sub

        ''' <summary>スタイル 3 のページ PageNum を hBitmap に描く。</summary>
        Public Sub TemplateDraw3(ByVal hBitmap As Integer, ByVal PageNum As Integer, ByVal FlagQuality As Boolean, ByVal FlagPreview As Boolean)
            DrawPageToBitmap(hBitmap, PageNum, FlagQuality, 0)
        End Sub

        ''' <summary>スタイル 4 のページ PageNum を hBitmap に描く。</summary>
        Public Sub TemplateDraw4(ByVal hBitmap As Integer, ByVal PageNum As Integer, ByVal FlagQuality As Boolean, ByVal FlagPreview As Boolean)
            DrawPageToBitmap(hBitmap, PageNum, FlagQuality, 0)
        End Sub

    End Module
End Namespace
