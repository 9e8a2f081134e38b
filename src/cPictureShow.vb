Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' Showing pictures in picture boxes: an album or thumbnail picture fitted to its frame (with its
''' size rate, alignment and drawing objects), the fit of a picture or sketch in a frame, the
''' recent folders, and the Win32 calls for device contexts, the cursor and text output.
''' </summary>
Module cPictureShow

    Function GetDC(ByVal hwnd As Integer) As Integer
        Return User32.GetDC(hwnd)
    End Function
    Function ReleaseDC(ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
        Return User32.ReleaseDC(hwnd, hdc)
    End Function
    Function GetCursorPos(ByRef lpPoint As Point) As Integer
        Return User32.GetCursorPos(lpPoint)
    End Function
    Function ScreenToClient(ByVal hwnd As Integer, ByRef lpPoint As Point) As Integer
        Return User32.ScreenToClient(hwnd, lpPoint)
    End Function
    Function TextOut(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal lpString As String, ByVal nCount As Integer) As Integer
        Return Gdi32.TextOutA(hdc, x, y, lpString, nCount)
    End Function

    ''' <summary>
    ''' The most recently used folders (real and virtual paths) and album folders (column 0 the
    ''' folder, column 1 its name), newest first.
    ''' </summary>
    Public strRecentFolderPath(9) As String
    Public strRecentVirtualPath(9) As String
    Public strRecentAlbumFolderPath(9, 1) As String
    Public strRecentAlbumVirtualPath(9) As String

    ''' <summary>
    ''' Fits a picture of bW by bH pixels into a frame of PictW by PictH keeping its proportions,
    ''' centred; L, W, T, H receive its place in the frame's units. Every caller gives the frame
    ''' in the pixels it draws in (CommentInfo its zoomed page, frmBKBoardSetting its picture
    ''' box), so Scale, the caller's zoom, leaves the place as it is.
    ''' </summary>
    Public Sub PicRectPictureShow(ByRef L As Single, ByRef W As Single, ByRef T As Single, ByRef H As Single, _
                                  ByVal bW As Single, ByVal bH As Single, ByVal PictH As Single, ByVal PictW As Single, ByVal Scale As Single)
        If bW <= 0 Or bH <= 0 Or PictW <= 0 Or PictH <= 0 Then
            L = 0 : T = 0 : W = 0 : H = 0
            Exit Sub
        End If
        Dim r As Single = Math.Min(PictW / bW, PictH / bH)
        W = bW * r
        H = bH * r
        L = (PictW - W) / 2
        T = (PictH - H) / 2
    End Sub

    ''' <summary>
    ''' Fits a picture of bW by bH pixels into a box of PictW by PictH keeping its proportions,
    ''' centred: X and Y the offset, W and H the size (PicRectPictureShow at scale 1).
    ''' </summary>
    Public Sub GetPicRect(ByRef X As Single, ByRef W As Single, ByRef Y As Single, ByRef H As Single, _
                          ByVal bW As Single, ByVal bH As Single, ByVal PictH As Single, ByVal PictW As Single)
        PicRectPictureShow(X, W, Y, H, bW, bH, PictH, PictW, 1.0F)
    End Sub

    ''' <summary>
    ''' Fits a sketch of bW by bH pixels into a frame of PictW by PictH keeping its proportions,
    ''' centred.
    ''' </summary>
    Public Sub GetMamezuRect(ByRef X As Integer, ByRef W As Integer, ByRef Y As Integer, ByRef H As Integer, _
                             ByVal bW As Integer, ByVal bH As Integer, ByVal PictH As Integer, ByVal PictW As Integer)
        Dim l, t, ww, hh As Single
        PicRectPictureShow(l, ww, t, hh, bW, bH, PictH, PictW, 1.0F)
        X = CInt(l) : Y = CInt(t) : W = CInt(ww) : H = CInt(hh)
    End Sub

    ''' <summary>
    ''' Empties picture box Pict (its image is released).
    ''' </summary>
    Public Sub PictClear(ByVal Pict As PictureBox)
        If Pict Is Nothing Then Exit Sub
        Dim old As Image = Pict.Image
        Pict.Image = Nothing
        If old IsNot Nothing Then old.Dispose()
        Pict.Invalidate()
    End Sub

    ''' <summary>
    ''' True when the first character of an RTF fragment is bold (\b without a following 0).
    ''' </summary>
    Public Function IsFontBold(ByVal strRTF As String) As Boolean
        Return HasRtfSwitch(strRTF, "b")
    End Function

    ''' <summary>
    ''' True when the first character of an RTF fragment is underlined (\ul, not \ulnone).
    ''' </summary>
    Public Function IsFontULine(ByVal strRTF As String) As Boolean
        Return HasRtfSwitch(strRTF, "ul")
    End Function

    Private Function HasRtfSwitch(ByVal strRTF As String, ByVal word As String) As Boolean
        If strRTF Is Nothing Then Return False
        Dim m As Text.RegularExpressions.MatchCollection = Text.RegularExpressions.Regex.Matches(strRTF, "\\" & word & "(none|0)?(?![a-z])")
        Dim state As Boolean = False
        For Each x As Text.RegularExpressions.Match In m
            state = (x.Groups(1).Value = String.Empty)
        Next
        Return state
    End Function

    ''' <summary>
    ''' The album picture number shown in album slot SlotIndex (the picture box's Tag) on the
    ''' page(s) now shown, as cAlbumMamezuDraw.DrawMamezuObject maps its slots.
    ''' </summary>
    Private Function GetSlotPicNum(ByVal SlotIndex As Integer) As Integer
        Dim CommentKosu As Integer = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
        Dim PageWork, ObjectWork As Integer
        If cPublicVar.LayoutType = LayoutPage.SinglePage Then
            PageWork = cPublicVar.m_PageNumL : ObjectWork = SlotIndex
        ElseIf cPublicVar.m_PageNumL = 0 Then
            PageWork = 1 : ObjectWork = SlotIndex - CommentKosu
        ElseIf SlotIndex < CommentKosu Then
            PageWork = cPublicVar.m_PageNumL : ObjectWork = SlotIndex
        Else
            PageWork = cPublicVar.m_PageNumL + 1 : ObjectWork = SlotIndex - CommentKosu
        End If
        Return cPageAttribute.GetTotalKosu(PageWork - 1) + ObjectWork + 1
    End Function

    ''' <summary>
    ''' Shows picture file strFile in picture box Pict, fitted to the box (an album picture in the
    ''' album's data folder, or in the previewed album's folder while m_PicFromWhere says so, a
    ''' thumbnail in mstrPath): an album picture takes its stretch, size rate and alignment and gets
    ''' its drawing objects on top. PicNum is the album picture number (0: the picture of the album
    ''' slot Pict.Tag). FlagRefresh repaints the box.
    ''' </summary>
    Public Sub PictureShow(ByVal Pict As PictureBox, ByVal strFile As String, ByVal From As cAlbumObjectDraw.PictureFrom, _
                           ByVal PicNum As Integer, ByVal FlagRefresh As Boolean)
        If Pict Is Nothing Then Exit Sub
        Dim W As Integer = Pict.ClientRectangle.Width
        Dim H As Integer = Pict.ClientRectangle.Height
        If W <= 0 Or H <= 0 Then Exit Sub
        PictClear(Pict)
        If strFile Is Nothing OrElse strFile = String.Empty Then Exit Sub
        Dim FilePath As String = strFile
        If From = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then FilePath = If(cAlbumAddPreview.m_PicFromWhere = cAlbumAddPreview.EnumPicFromWhere.MM_AlbumFolder, cPublicVar.m_PreviewAlbumFolderPath, cPublicVar.m_AlbumTempDataFolderPath) & strFile
        If From = cAlbumObjectDraw.PictureFrom.MM_FromThumbnail Then FilePath = cDrawPicture.mstrPath & strFile
        If Not IO.File.Exists(FilePath) Then Exit Sub
        Dim hBitmap, nWidth, nHeight As Integer
        If cDrawPicture.DrawPic(FilePath, hBitmap, W, H, , nWidth, nHeight) <> 0 Or hBitmap = 0 Then Exit Sub
        Dim src As Bitmap = Nothing
        Try
            src = cDrawPicture.GetBitmapImage(hBitmap)
        Catch
        End Try
        cAPIFunctions.DeleteObject(hBitmap)
        If src Is Nothing Then Exit Sub
        If nWidth <= 0 Then nWidth = src.Width
        If nHeight <= 0 Then nHeight = src.Height
        Dim L, T, PW, PH As Single
        PicRectPictureShow(L, PW, T, PH, nWidth, nHeight, H, W, 1.0F)
        If From = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then
            If PicNum <= 0 Then
                Try
                    PicNum = GetSlotPicNum(CInt(Pict.Tag))
                Catch
                    PicNum = 0
                End Try
            End If
            If PicNum > 0 AndAlso cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= PicNum AndAlso cPublicVar.m_AlbumPicInfo(PicNum).FlagPicStretch Then
                L = 0 : T = 0 : PW = W : PH = H
            End If
            If PicNum > 0 AndAlso cDrawPicture.GetUbound(cPicSizeRate.m_PicSizeRates, 0) >= PicNum AndAlso _
               cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignH, 0) >= PicNum AndAlso cDrawPicture.GetUbound(cPicSizeRate.m_PicAlignV, 0) >= PicNum Then
                cPicSizeRate.GetPicSizeRateLocation(L, T, PW, PH, W, H, cPicSizeRate.m_PicSizeRates(PicNum), cPicSizeRate.m_PicAlignH(PicNum), cPicSizeRate.m_PicAlignV(PicNum))
            End If
        End If
        Dim img As New Bitmap(W, H)
        Using g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.White)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(src, L, T, PW, PH)
            src.Dispose()
            If From = cAlbumObjectDraw.PictureFrom.MM_FromAlbum AndAlso PicNum > 0 Then
                Try
                    DrawPictureObjects(g, PicNum, W, H)
                Catch
                End Try
            End If
        End Using
        Pict.Image = img
        Pict.Visible = True
        If FlagRefresh Then Pict.Refresh()
    End Sub

    ''' <summary>
    ''' Draws the drawing objects of album picture PicNum over its frame (W by H pixels), in
    ''' z-order, scaled from the frame size of its page.
    ''' </summary>
    Private Sub DrawPictureObjects(ByVal g As Graphics, ByVal PicNum As Integer, ByVal W As Integer, ByVal H As Integer)
        Dim frame As SizeF
        cAlbumObjectDraw.GetAlbumPictureSize(cPageAttribute.GetPicPageNum(PicNum), frame, cPublicVar.m_FlagPaperSize, True)
        Dim scale As Single = 1
        If frame.Width > 0 Then scale = W / frame.Width
        cAlbumObjectDraw.DrawPictureObjects(g, PicNum, scale, 0, 0, W, H)
    End Sub

End Module
End Namespace
