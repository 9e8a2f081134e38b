' Stands in for the JPEG file handling inside albumjpegNET1.dll: splits a JPEG into its marker
' segments (JFIF, EXIF, quantization tables, frame header) and its coded data, reads size, bits,
' density, quality and the EXIF block, and puts a JPEG back together with another JFIF / EXIF.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET

    Friend Class JpegSegment
        Public Marker As Integer
        Public Data As Byte()
    End Class

    Friend Class JpegFile
        Public Segments As New List(Of JpegSegment)
        ''' <summary>Everything from the start of scan (SOS marker included) to the end.</summary>
        Public Tail As Byte()
        Public Width As Integer
        Public Height As Integer
        Public Components As Integer
        Public Precision As Integer = 8
        Public Progressive As Boolean
        Public HSampling As Integer = 1
        Public VSampling As Integer = 1
        Public Length As Long

        ''' <summary>Reads a JPEG file (Nothing when it is not one).</summary>
        Public Shared Function Load(ByVal path As String) As JpegFile
            Try
                If Not File.Exists(path) Then Return Nothing
                Return Parse(File.ReadAllBytes(path))
            Catch
                Return Nothing
            End Try
        End Function

        Public Shared Function Parse(ByVal b() As Byte) As JpegFile
            If b Is Nothing OrElse b.Length < 4 OrElse b(0) <> &HFF OrElse b(1) <> &HD8 Then Return Nothing
            Dim j As New JpegFile
            j.Length = b.Length
            Dim p As Integer = 2
            While p + 4 <= b.Length
                If b(p) <> &HFF Then Return Nothing
                Dim m As Integer = b(p + 1)
                If m = &HFF Then
                    p += 1
                    Continue While
                End If
                If m = &HDA OrElse m = &HD9 Then
                    j.Tail = New Byte(b.Length - p - 1) {}
                    Array.Copy(b, p, j.Tail, 0, j.Tail.Length)
                    Exit While
                End If
                Dim len As Integer = (CInt(b(p + 2)) << 8) Or b(p + 3)
                If len < 2 OrElse p + 2 + len > b.Length Then Return Nothing
                Dim s As New JpegSegment With {.Marker = m, .Data = New Byte(len - 3) {}}
                Array.Copy(b, p + 4, s.Data, 0, len - 2)
                j.Segments.Add(s)
                If (m >= &HC0 AndAlso m <= &HCF) AndAlso m <> &HC4 AndAlso m <> &HC8 AndAlso m <> &HCC AndAlso s.Data.Length >= 6 Then
                    j.Precision = s.Data(0)
                    j.Height = (CInt(s.Data(1)) << 8) Or s.Data(2)
                    j.Width = (CInt(s.Data(3)) << 8) Or s.Data(4)
                    j.Components = s.Data(5)
                    j.Progressive = (m = &HC2 OrElse m = &HC6 OrElse m = &HCA OrElse m = &HCE)
                    If s.Data.Length >= 9 Then
                        j.HSampling = s.Data(7) >> 4
                        j.VSampling = s.Data(7) And &HF
                    End If
                End If
                p += 2 + len
            End While
            If j.Tail Is Nothing Then Return Nothing
            Return j
        End Function

        Public Function ToBytes() As Byte()
            Dim ms As New MemoryStream
            ms.WriteByte(&HFF)
            ms.WriteByte(&HD8)
            For Each s As JpegSegment In Segments
                ms.WriteByte(&HFF)
                ms.WriteByte(CByte(s.Marker))
                Dim len As Integer = s.Data.Length + 2
                ms.WriteByte(CByte(len >> 8))
                ms.WriteByte(CByte(len And &HFF))
                ms.Write(s.Data, 0, s.Data.Length)
            Next
            ms.Write(Tail, 0, Tail.Length)
            Return ms.ToArray()
        End Function

        '------------------------------------------------------------------ EXIF

        Private Shared ReadOnly ExifHead As Byte() = {&H45, &H78, &H69, &H66, 0, 0}

        Private Function ExifSegment() As JpegSegment
            For Each s As JpegSegment In Segments
                If s.Marker = &HE1 AndAlso s.Data.Length > 14 AndAlso s.Data.Take(6).SequenceEqual(ExifHead) Then Return s
            Next
            Return Nothing
        End Function

        ''' <summary>The EXIF block (Nothing when there is none).</summary>
        Public Function Exif() As TiffStructure
            Dim s As JpegSegment = ExifSegment()
            If s Is Nothing Then Return Nothing
            Return TiffStructure.Parse(s.Data, 6, s.Data.Length - 6)
        End Function

        ''' <summary>Puts an EXIF block in (after the JFIF segment) or, given Nothing, takes it out.</summary>
        Public Sub SetExif(ByVal t As TiffStructure)
            Segments.RemoveAll(Function(s) s.Marker = &HE1 AndAlso s.Data.Length >= 6 AndAlso s.Data.Take(6).SequenceEqual(ExifHead))
            If t Is Nothing Then Return
            Dim body() As Byte = t.Serialize()
            If body.Length + 6 > 65533 Then
                ' too big for one segment: the thumbnail goes
                For Each ifd As TiffIfd In t.Ifds
                    ifd.Thumbnail = Nothing
                Next
                If t.Ifds.Count > 1 Then t.Ifds.RemoveRange(1, t.Ifds.Count - 1)
                body = t.Serialize()
            End If
            Dim data(body.Length + 5) As Byte
            Array.Copy(ExifHead, data, 6)
            Array.Copy(body, 0, data, 6, body.Length)
            Dim at As Integer = If(Segments.Count > 0 AndAlso Segments(0).Marker = &HE0, 1, 0)
            Segments.Insert(at, New JpegSegment With {.Marker = &HE1, .Data = data})
        End Sub

        '------------------------------------------------------------------ JFIF density

        ''' <summary>Dots per inch from the JFIF segment (0 when it gives none).</summary>
        Public Sub Density(ByRef x As Integer, ByRef y As Integer)
            x = 0
            y = 0
            For Each s As JpegSegment In Segments
                If s.Marker = &HE0 AndAlso s.Data.Length >= 12 AndAlso s.Data(0) = &H4A AndAlso s.Data(1) = &H46 AndAlso s.Data(2) = &H49 AndAlso s.Data(3) = &H46 Then
                    Dim unit As Integer = s.Data(7)
                    Dim dx As Integer = (CInt(s.Data(8)) << 8) Or s.Data(9)
                    Dim dy As Integer = (CInt(s.Data(10)) << 8) Or s.Data(11)
                    If unit = 1 Then
                        x = dx : y = dy
                    ElseIf unit = 2 Then
                        x = CInt(Math.Round(dx * 2.54)) : y = CInt(Math.Round(dy * 2.54))
                    End If
                    Return
                End If
            Next
        End Sub

        ''' <summary>Sets (or adds) the JFIF segment with a density in dots per inch.</summary>
        Public Sub SetDensity(ByVal x As Integer, ByVal y As Integer)
            Segments.RemoveAll(Function(s) s.Marker = &HE0)
            If x <= 0 Then x = 96
            If y <= 0 Then y = x
            Dim d() As Byte = {&H4A, &H46, &H49, &H46, 0, 1, 1, 1, CByte(x >> 8), CByte(x And &HFF), CByte(y >> 8), CByte(y And &HFF), 0, 0}
            Segments.Insert(0, New JpegSegment With {.Marker = &HE0, .Data = d})
        End Sub

        '------------------------------------------------------------------ quality

        ' the example luminance table of the JPEG standard (Annex K), in zigzag order
        Private Shared ReadOnly StdLuma As Integer() = {
            16, 11, 12, 14, 12, 10, 16, 14, 13, 14, 18, 17, 16, 19, 24, 40,
            26, 24, 22, 22, 24, 49, 35, 37, 29, 40, 58, 51, 61, 60, 57, 51,
            56, 55, 64, 72, 92, 78, 64, 68, 87, 69, 55, 56, 80, 109, 81, 87,
            95, 98, 103, 104, 103, 62, 77, 113, 121, 112, 100, 120, 92, 101, 103, 99}

        ''' <summary>
        ''' The quality (1..100) whose scaling of the standard luminance table comes nearest to the
        ''' file's first quantization table; 0 when the file has none.
        ''' </summary>
        Public Function Quality() As Integer
            Dim q(63) As Integer
            Dim found As Boolean = False
            For Each s As JpegSegment In Segments
                If s.Marker <> &HDB Then Continue For
                Dim p As Integer = 0
                While p < s.Data.Length
                    Dim pq As Integer = s.Data(p) >> 4
                    Dim tq As Integer = s.Data(p) And &HF
                    p += 1
                    For i As Integer = 0 To 63
                        Dim v As Integer
                        If pq = 0 Then
                            v = s.Data(p + i)
                        Else
                            v = (CInt(s.Data(p + 2 * i)) << 8) Or s.Data(p + 2 * i + 1)
                        End If
                        If tq = 0 AndAlso Not found Then q(i) = v
                    Next
                    If tq = 0 Then found = True
                    p += If(pq = 0, 64, 128)
                End While
                If found Then Exit For
            Next
            If Not found Then Return 0
            Dim best As Integer = 0
            Dim bestErr As Double = Double.MaxValue
            For qv As Integer = 1 To 100
                Dim scale As Integer = If(qv < 50, 5000 \ qv, 200 - qv * 2)
                Dim err As Double = 0
                For i As Integer = 0 To 63
                    Dim t As Integer = (StdLuma(i) * scale + 50) \ 100
                    If t < 1 Then t = 1
                    If t > 255 Then t = 255
                    err += Math.Abs(t - q(i))
                Next
                If err < bestErr Then
                    bestErr = err
                    best = qv
                End If
            Next
            Return best
        End Function

    End Class

End Namespace
