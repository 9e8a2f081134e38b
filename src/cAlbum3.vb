Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
''' <summary>Saving of images.</summary>
Module cAlbum3

    ''' <summary>
    ''' Saves bm as a JPEG file strFilePath at quality Quality (0 to 100), keeping its property
    ''' items (Exif).
    ''' </summary>
    Public Sub SaveImage(ByVal bm As Bitmap, ByVal strFilePath As String, ByVal Quality As Integer)
        Dim codec As ImageCodecInfo = Nothing
        For Each c As ImageCodecInfo In ImageCodecInfo.GetImageEncoders()
            If c.FormatID = ImageFormat.Jpeg.Guid Then
                codec = c
                Exit For
            End If
        Next
        If codec Is Nothing Then
            bm.Save(strFilePath, ImageFormat.Jpeg)
            Exit Sub
        End If
        Using eps As New EncoderParameters(1)
            eps.Param(0) = New EncoderParameter(Encoder.Quality, CLng(Quality))
            bm.Save(strFilePath, codec, eps)
        End Using
    End Sub

End Module
End Namespace
