' Releases the jagged arrays of drawing objects kept for a picture and for a sub-picture, and
' rebuilds the thumbnail bitmap of one album picture after a copy or paste. The two delete
' routines work on row NKosu - 1 of module-level jagged arrays. They first clear every element of
' each row and then drop the row itself. The thumbnail routine borrows a device context from the
' thumbnail panel and decodes the picture file from the album temp folder. It scales the picture
' onto a gray background in a new 24-bit bitmap and stores that bitmap's handle in the shared
' thumbnail table, drawing a file icon instead when decoding gives no bitmap.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

    ''' <summary>
    ''' Codes for whether a selection is copied or cut. Copy is 0 and cut is 1 here, the reverse of
    ''' the order in EnumPasteFrom, so values must not be carried between the two enums by their
    ''' numbers.
    ''' </summary>
    Public Enum EnumCopyOrCut As Integer
        MM_Copy = 0
        MM_Cut = 1
    End Enum

    ''' <summary>
    ''' Codes for where a paste comes from. Cut is 0 and copy is 1, so MM_FromCut matches
    ''' EnumCopyOrCut.MM_Cut by name but not by value.
    ''' </summary>
    Public Enum EnumPasteFrom As Integer
        MM_FromCut = 0
        MM_FromCopy = 1
    End Enum

    ''' <summary>
    ''' Edit mode codes. None is -1 so that it lies outside the 0 to 2 range of real operations. Cut
    ''' has the value 1 here as in EnumCopyOrCut, but Copy is 2 here and 0 there.
    ''' </summary>
    Public Enum EnumPageEdit As Integer
        None = -1
        MM_Move = 0
        MM_Cut = 1
        MM_Copy = 2
    End Enum


    ''' <summary>
    ''' Releases every drawing-object list of one picture. NKosu is one-based and selects row NKosu
    ''' - 1, so NKosu = 3 clears row 2, and NKosu = 0 would index row -1. The first group of loops
    ''' sets each element of a row to Nothing. The second group then replaces each row with Nothing.
    ''' The element pass must come first, because once a row is Nothing there is nothing left to
    ''' index.
    ''' </summary>
    Private Sub DeletePicJaggedArrays(ByVal NKosu As Integer)

        Dim i As Integer

        ' Each loop runs from 0 to the upper bound that cDrawPicture.GetUbound reports for
        ' dimension 0 of the row, so every slot of the row is visited.
        For i = 0 To cDrawPicture.GetUbound(PicYokoTextBoxObject(NKosu - 1), 0)
            PicYokoTextBoxObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicTateTextBoxObject(NKosu - 1), 0)
            PicTateTextBoxObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicArrowObject(NKosu - 1), 0)
            PicArrowObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicEllipseObject(NKosu - 1), 0)
            PicEllipseObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicRectObject(NKosu - 1), 0)
            PicRectObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLineObject(NKosu - 1), 0)
            PicLineObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLineBalloonObject(NKosu - 1), 0)
            PicLineBalloonObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicBracketsObject(NKosu - 1), 0)
            PicBracketsObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicCurlyBraceObject(NKosu - 1), 0)
            PicCurlyBraceObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLeftBracketObject(NKosu - 1), 0)
            PicLeftBracketObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicClipPicObject(NKosu - 1), 0)
            PicClipPicObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicPolygonObject(NKosu - 1), 0)
            PicPolygonObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicPoleObject(NKosu - 1), 0)
            PicPoleObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicGroupObject(NKosu - 1), 0)
            PicGroupObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicMeasureObject(NKosu - 1), 0)
            PicMeasureObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLeadObject(NKosu - 1), 0)
            PicLeadObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicAddLineObject(NKosu - 1), 0)
            PicAddLineObject(NKosu - 1)(i) = Nothing
        Next

        ' From here on, each row itself is set to Nothing. VB evaluates a For loop's upper bound
        ' once before the first pass, so the bound is read while the row still exists, and the
        ' later passes repeat the same assignment.
        For i = 0 To cDrawPicture.GetUbound(PicYokoTextBoxObject(NKosu - 1), 0)
            PicYokoTextBoxObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicTateTextBoxObject(NKosu - 1), 0)
            PicTateTextBoxObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicArrowObject(NKosu - 1), 0)
            PicArrowObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicEllipseObject(NKosu - 1), 0)
            PicEllipseObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicRectObject(NKosu - 1), 0)
            PicRectObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLineObject(NKosu - 1), 0)
            PicLineObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLineBalloonObject(NKosu - 1), 0)
            PicLineBalloonObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicBracketsObject(NKosu - 1), 0)
            PicBracketsObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicCurlyBraceObject(NKosu - 1), 0)
            PicCurlyBraceObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLeftBracketObject(NKosu - 1), 0)
            PicLeftBracketObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicClipPicObject(NKosu - 1), 0)
            PicClipPicObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicPolygonObject(NKosu - 1), 0)
            PicPolygonObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicPoleObject(NKosu - 1), 0)
            PicPoleObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicGroupObject(NKosu - 1), 0)
            PicGroupObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicMeasureObject(NKosu - 1), 0)
            PicMeasureObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicLeadObject(NKosu - 1), 0)
            PicLeadObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(PicAddLineObject(NKosu - 1), 0)
            PicAddLineObject(NKosu - 1) = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Performs the same two-stage release as DeletePicJaggedArrays on row NKosu - 1, but only on
    ''' the SubPic arrays named below. Elements are cleared first and then the lists. The picture
    ''' arrays of the same row are left untouched.
    ''' </summary>
    Private Sub DeleteSubPicJaggedArrays(ByVal NKosu As Integer)

        Dim i As Integer

        For i = 0 To cDrawPicture.GetUbound(SubPicYokoTextBoxObject(NKosu - 1), 0)
            SubPicYokoTextBoxObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicTateTextBoxObject(NKosu - 1), 0)
            SubPicTateTextBoxObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicArrowObject(NKosu - 1), 0)
            SubPicArrowObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicEllipseObject(NKosu - 1), 0)
            SubPicEllipseObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicRectObject(NKosu - 1), 0)
            SubPicRectObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLineObject(NKosu - 1), 0)
            SubPicLineObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLineBalloonObject(NKosu - 1), 0)
            SubPicLineBalloonObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicBracketsObject(NKosu - 1), 0)
            SubPicBracketsObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicCurlyBraceObject(NKosu - 1), 0)
            SubPicCurlyBraceObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLeftBracketObject(NKosu - 1), 0)
            SubPicLeftBracketObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicPolygonObject(NKosu - 1), 0)
            SubPicPolygonObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicPoleObject(NKosu - 1), 0)
            SubPicPoleObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicGroupObject(NKosu - 1), 0)
            SubPicGroupObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicMeasureObject(NKosu - 1), 0)
            SubPicMeasureObject(NKosu - 1)(i) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLeadObject(NKosu - 1), 0)
            SubPicLeadObject(NKosu - 1)(i) = Nothing
        Next

        ' Second stage: each sub-picture row is replaced by Nothing after its elements were
        ' cleared above.
        For i = 0 To cDrawPicture.GetUbound(SubPicYokoTextBoxObject(NKosu - 1), 0)
            SubPicYokoTextBoxObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicTateTextBoxObject(NKosu - 1), 0)
            SubPicTateTextBoxObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicArrowObject(NKosu - 1), 0)
            SubPicArrowObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicEllipseObject(NKosu - 1), 0)
            SubPicEllipseObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicRectObject(NKosu - 1), 0)
            SubPicRectObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLineObject(NKosu - 1), 0)
            SubPicLineObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLineBalloonObject(NKosu - 1), 0)
            SubPicLineBalloonObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicBracketsObject(NKosu - 1), 0)
            SubPicBracketsObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicCurlyBraceObject(NKosu - 1), 0)
            SubPicCurlyBraceObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLeftBracketObject(NKosu - 1), 0)
            SubPicLeftBracketObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicPolygonObject(NKosu - 1), 0)
            SubPicPolygonObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicPoleObject(NKosu - 1), 0)
            SubPicPoleObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicGroupObject(NKosu - 1), 0)
            SubPicGroupObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicMeasureObject(NKosu - 1), 0)
            SubPicMeasureObject(NKosu - 1) = Nothing
        Next

        For i = 0 To cDrawPicture.GetUbound(SubPicLeadObject(NKosu - 1), 0)
            SubPicLeadObject(NKosu - 1) = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the cached thumbnail for album picture PicNum. The file named in
    ''' cPublicVar.PicArray(PicNum) is decoded from the album temp folder at thumbnail size and
    ''' stretched into a new thumbnail-sized 24-bit DIB section over a light gray fill. The new
    ''' handle is then written to m_AlbumThumbBitmap(PicNum).hBitmap. If decoding returns a nonzero
    ''' code or no bitmap, a file icon is drawn into the new DIB instead. An empty file name leaves
    ''' the table unchanged.
    ''' </summary>
    Public Sub MakeAlbumThumbNailWhenCopyPaste(ByVal PicNum As Integer)
        Dim hBitmap, hDC, hBitmapNew, hDCNew, hDCScreen As Integer
        Dim Ret As Integer
        Dim BmpWidth, BmpHeight As Integer
        Dim DrawWidth, DrawHeight, DrawPicIndex As Integer
        Dim BMP As cPublicVar.BitmapEx
        Dim bi As cPublicVar.BITMAPINFO
        bi = New cPublicVar.BITMAPINFO

        Dim g As System.Drawing.Graphics

        Dim oldPicture As Integer
        Dim oldPictureNew As Integer
        Dim oldbrush As Integer
        Dim newbrush As Integer
        Dim fillRect As cAPIFunctions.RECTEx
        Dim PicFilePathName As String
        Dim ImageExtAngle As Integer
        ' The value 4 is passed to SetStretchBltMode. In GDI it is HALFTONE, which averages source
        ' pixels when shrinking.
        Dim HalfToneMode As Integer = 4 '一番高品質
        Dim PasteWidth, PasteHeight As Integer
        Dim PasteX, PasteY As Integer

        ' The panel's Graphics supplies the screen DC against which every compatible DC and DIB
        ' section below is created.
        g = Thumbnail.PicPanel.CreateGraphics()

        Try

            ' The header describes an uncompressed 24-bit bitmap of exactly ThumbNailWidth by
            ' ThumbNailHeight. A positive biHeight makes it bottom-up, and biSize must hold the
            ' header's marshalled size for GDI to accept it.
            bi.Initialize()
            bi.bmiHeader.biSize = Marshal.SizeOf(bi.bmiHeader)
            bi.bmiHeader.biBitCount = 24

            bi.bmiHeader.biHeight = cAlbum1.ThumbNailHeight  '200dpi
            bi.bmiHeader.biWidth = cAlbum1.ThumbNailWidth
            bi.bmiHeader.biPlanes = 1
            bi.bmiHeader.biCompression = cPublicConst.BI_RGB

            ' GetHdc locks the Graphics until ReleaseHdc is called, so both the normal path and
            ' the Catch release the DC before Dispose.
            hDCScreen = g.GetHdc


            Call cAPIFunctions.SetTextColor(hDCScreen, cAlbum2.FromColor(Color.Black))
            ' Background mode 1 is TRANSPARENT, so text drawn on this DC does not paint a
            ' background box.
            Call cAPIFunctions.SetBkMode(hDCScreen, 1)
            Call cAPIFunctions.SetMapMode(hDCScreen, cPublicConst.MM_TEXT)

            PicFilePathName = cPublicVar.PicArray(PicNum)
            ' An empty entry means there is no picture for this slot. The method then only
            ' releases the DC and the Graphics.
            If PicFilePathName <> String.Empty Then
                Dim ResultCode As Integer
                ' DrawPic decodes the file at thumbnail size into a new bitmap that is returned
                ' through hBitmap. A result code of 0 is treated as success.
                ResultCode = cDrawPicture.DrawPic(cPublicVar.m_AlbumTempDataFolderPath & PicFilePathName, hBitmap, cAlbum1.ThumbNailWidth, cAlbum1.ThumbNailHeight, True, DrawWidth, DrawHeight, DrawPicIndex, False, False)
                If ResultCode = 0 Then
                    ' A success code can still come with a zero handle. That case falls through to
                    ' the file-icon branch below.
                    If hBitmap Then

                        hDC = cAPIFunctions.CreateCompatibleDC(hDCScreen)
                        oldPicture = cAPIFunctions.SelectObject(hDC, hBitmap)

                        ' The actual pixel size of the decoded bitmap is read back because the
                        ' stretch below needs the exact source width and height.
                        cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), BMP)

                        BmpWidth = BMP.bmWidth
                        BmpHeight = BMP.bmHeight

                        ' PicRect fills PasteX, PasteWidth, PasteY and PasteHeight from the source
                        ' size and the thumbnail size. These values become the destination
                        ' rectangle of the stretch.
                        Thumbnail.PicRect(PasteX, PasteWidth, PasteY, PasteHeight, BmpWidth, _
                            BmpHeight, cAlbum1.ThumbNailHeight, cAlbum1.ThumbNailWidth)

                        ' Usage 0 means the header's colors are RGB values. Only the returned
                        ' handle is kept, and its pixels are drawn by selecting it into a DC.
                        hBitmapNew = cAPIFunctions.CreateDIBSection(hDCScreen, bi, 0, ImageExtAngle, 0, 0)

                        If hBitmapNew Then
                            hDCNew = cAPIFunctions.CreateCompatibleDC(hDCScreen)
                            oldPictureNew = cAPIFunctions.SelectObject(hDCNew, hBitmapNew)

                            Call cAPIFunctions.SetRect(fillRect, 0, 0, cAlbum1.ThumbNailWidth, cAlbum1.ThumbNailHeight)

                            ' The whole thumbnail is first filled with RGB(224, 224, 224), so any
                            ' part outside the paste rectangle stays light gray. The brush is
                            ' deselected and deleted right after the fill.
                            newbrush = cAPIFunctions.CreateSolidBrush(RGB(224, 224, 224))
                            oldbrush = cAPIFunctions.SelectObject(hDCNew, newbrush)
                            Call cAPIFunctions.FillRect(hDCNew, fillRect, newbrush)
                            Call cAPIFunctions.SelectObject(hDCNew, oldbrush)
                            Call cAPIFunctions.DeleteObject(newbrush)


                            ' After switching to HALFTONE, GDI needs the brush origin reset,
                            ' otherwise the halftone pattern can be misaligned.
                            Call cAPIFunctions.SetStretchBltMode(hDCNew, HalfToneMode)
                            Call cAPIFunctions.SetBrushOrgEx(hDCNew, 0, 0, 0)


                            ' Copies the whole source bitmap, scaled from BmpWidth by BmpHeight to
                            ' PasteWidth by PasteHeight at the paste position.
                            Ret = cAPIFunctions.StretchBlt(hDCNew, PasteX, PasteY, PasteWidth, PasteHeight, _
                                hDC, 0, 0, BmpWidth, BmpHeight, cPublicConst.SRCCOPY)

                            ' The new bitmap is deselected before its DC is deleted, so it
                            ' survives as a standalone handle that the thumbnail table then holds.
                            Call cAPIFunctions.SelectObject(hDCNew, oldPictureNew)
                            Call cAPIFunctions.DeleteDC(hDCNew)

                            ' The handle is stored only when PicNum is within the table's upper
                            ' bound. Any handle already in that slot is overwritten.
                            If PicNum <= cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0) Then
                                cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap = hBitmapNew
                            End If
                        End If
                        ' The decoded source bitmap is needed only for the stretch. It is
                        ' deselected, its DC is deleted, and then the bitmap itself is deleted.
                        Call cAPIFunctions.SelectObject(hDC, oldPicture)
                        Call cAPIFunctions.DeleteDC(hDC)

                        Call cAPIFunctions.DeleteObject(hBitmap)
                    Else

                        ' Decoding succeeded but gave no bitmap, so a blank thumbnail-sized DIB
                        ' receives the file's icon instead of its pixels.
                        hBitmapNew = cAPIFunctions.CreateDIBSection(hDCScreen, bi, 0, ImageExtAngle, 0, 0)
                        If hBitmapNew Then
                            Thumbnail.DrawFileIcon(cPublicVar.m_AlbumTempDataFolderPath & PicFilePathName, hBitmapNew, hDCScreen)
                            If PicNum <= cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0) Then
                                cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap = hBitmapNew
                            End If
                        End If
                    End If
                Else
                    ' Decoding returned a nonzero code. The same icon fallback is used, so a
                    ' nonempty entry still gets a thumbnail whenever the DIB can be created.
                    hBitmapNew = cAPIFunctions.CreateDIBSection(hDCScreen, bi, 0, ImageExtAngle, 0, 0)
                    If hBitmapNew Then
                        Thumbnail.DrawFileIcon(cPublicVar.m_AlbumTempDataFolderPath & PicFilePathName, hBitmapNew, hDCScreen)
                        If PicNum <= cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0) Then
                            cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap = hBitmapNew
                        End If
                    End If
                End If
            End If

            ' The handle is set to zero after release to record that the DC has already been
            ' returned.
            If hDCScreen Then
                g.ReleaseHdc(hDCScreen)
                hDCScreen = 0
            End If
            g.Dispose()
        Catch ex As Exception
            ' On an exception, the DC is released only if GetHdc had returned one. The exception
            ' is swallowed, so callers see no error and the thumbnail table may be left unchanged.
            If hDCScreen Then
                g.ReleaseHdc(hDCScreen)
            End If
            g.Dispose()
        End Try
    End Sub
End Module
End Namespace
