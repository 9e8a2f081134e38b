' Stands in for the TIFF / EXIF structure code inside albumtif.dll and albumjpegNET1.dll: reads the
' image file directories (IFDs) of a TIFF file or of a JPEG's EXIF block (with the EXIF, GPS and
' interoperability sub-directories and the EXIF thumbnail), lets entries be read and changed, and
' writes the whole structure back with its offsets worked out again.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Namespace FreePhotomasterPro.NET

    Public Class TiffEntry
        Public Tag As Integer
        Public Type As Integer
        Public Count As Integer
        ''' <summary>The value bytes, in the structure's byte order.</summary>
        Public Data As Byte()
        ''' <summary>The directory a pointer tag (EXIF 0x8769, GPS 0x8825, interop 0xA005) leads to.</summary>
        Public SubIfd As TiffIfd
    End Class

    Public Class TiffIfd
        Public Entries As New List(Of TiffEntry)
        ''' <summary>Bytes a JPEGInterchangeFormat entry (0x201) points to: the EXIF thumbnail.</summary>
        Public Thumbnail As Byte()

        Public Function Find(ByVal tag As Integer) As TiffEntry
            For Each e As TiffEntry In Entries
                If e.Tag = tag Then Return e
            Next
            Return Nothing
        End Function

        Public Sub Remove(ByVal tag As Integer)
            Entries.RemoveAll(Function(e) e.Tag = tag)
        End Sub

        Public Sub Put(ByVal e As TiffEntry)
            Remove(e.Tag)
            Dim i As Integer = 0
            While i < Entries.Count AndAlso Entries(i).Tag < e.Tag
                i += 1
            End While
            Entries.Insert(i, e)
        End Sub
    End Class

    Public Class TiffStructure
        Public LittleEndian As Boolean = True
        Public Ifds As New List(Of TiffIfd)

        Public Const TagExif As Integer = &H8769
        Public Const TagGps As Integer = &H8825
        Public Const TagInterop As Integer = &HA005

        Public Shared Function TypeSize(ByVal type As Integer) As Integer
            Select Case type
                Case 1, 2, 6, 7 : Return 1
                Case 3, 8 : Return 2
                Case 4, 9, 11, 13 : Return 4
                Case 5, 10, 12 : Return 8
                Case Else : Return 1
            End Select
        End Function

        '------------------------------------------------------------------ numbers in byte order

        Public Function U16(ByVal b() As Byte, ByVal p As Integer) As Integer
            If LittleEndian Then Return b(p) Or (CInt(b(p + 1)) << 8)
            Return (CInt(b(p)) << 8) Or b(p + 1)
        End Function

        Public Function U32(ByVal b() As Byte, ByVal p As Integer) As Long
            If LittleEndian Then Return CLng(b(p)) Or (CLng(b(p + 1)) << 8) Or (CLng(b(p + 2)) << 16) Or (CLng(b(p + 3)) << 24)
            Return (CLng(b(p)) << 24) Or (CLng(b(p + 1)) << 16) Or (CLng(b(p + 2)) << 8) Or b(p + 3)
        End Function

        Public Function Bytes16(ByVal v As Integer) As Byte()
            If LittleEndian Then Return New Byte() {CByte(v And &HFF), CByte((v >> 8) And &HFF)}
            Return New Byte() {CByte((v >> 8) And &HFF), CByte(v And &HFF)}
        End Function

        Public Function Bytes32(ByVal v As Long) As Byte()
            Dim r() As Byte = {CByte(v And &HFF), CByte((v >> 8) And &HFF), CByte((v >> 16) And &HFF), CByte((v >> 24) And &HFF)}
            If Not LittleEndian Then Array.Reverse(r)
            Return r
        End Function

        '------------------------------------------------------------------ reading

        ''' <summary>Reads a TIFF structure that starts at start in data (Nothing when it isn't one).</summary>
        Public Shared Function Parse(ByVal data() As Byte, ByVal start As Integer, ByVal length As Integer) As TiffStructure
            Try
                If length < 8 Then Return Nothing
                Dim t As New TiffStructure
                Dim b() As Byte = New Byte(length - 1) {}
                Array.Copy(data, start, b, 0, length)
                If b(0) = &H49 AndAlso b(1) = &H49 Then
                    t.LittleEndian = True
                ElseIf b(0) = &H4D AndAlso b(1) = &H4D Then
                    t.LittleEndian = False
                Else
                    Return Nothing
                End If
                If t.U16(b, 2) <> 42 Then Return Nothing
                Dim off As Long = t.U32(b, 4)
                Dim seen As New HashSet(Of Long)
                While off > 0 AndAlso off + 2 <= b.Length AndAlso seen.Add(off) AndAlso t.Ifds.Count < 10000
                    Dim nextOff As Long = 0
                    Dim ifd As TiffIfd = t.ReadIfd(b, CInt(off), nextOff, 0)
                    If ifd Is Nothing Then Exit While
                    t.Ifds.Add(ifd)
                    off = nextOff
                End While
                Return t
            Catch
                Return Nothing
            End Try
        End Function

        Private Function ReadIfd(ByVal b() As Byte, ByVal off As Integer, ByRef nextOff As Long, ByVal depth As Integer) As TiffIfd
            If depth > 4 OrElse off + 2 > b.Length Then Return Nothing
            Dim n As Integer = U16(b, off)
            If off + 2 + n * 12 > b.Length Then Return Nothing
            Dim ifd As New TiffIfd
            Dim thumbOff As Long = -1, thumbLen As Long = 0
            For i As Integer = 0 To n - 1
                Dim p As Integer = off + 2 + i * 12
                Dim e As New TiffEntry
                e.Tag = U16(b, p)
                e.Type = U16(b, p + 2)
                e.Count = CInt(Math.Min(U32(b, p + 4), Integer.MaxValue))
                Dim size As Long = CLng(TypeSize(e.Type)) * e.Count
                Dim vp As Long = If(size <= 4, p + 8, U32(b, p + 8))
                If vp < 0 OrElse vp + size > b.Length Then Continue For
                e.Data = New Byte(CInt(size) - 1) {}
                Array.Copy(b, CInt(vp), e.Data, 0, CInt(size))
                If (e.Tag = TagExif OrElse e.Tag = TagGps OrElse e.Tag = TagInterop) AndAlso size >= 4 Then
                    Dim dummy As Long
                    e.SubIfd = ReadIfd(b, CInt(U32(e.Data, 0)), dummy, depth + 1)
                End If
                If e.Tag = &H201 Then thumbOff = U32(e.Data, 0)
                If e.Tag = &H202 Then thumbLen = U32(e.Data, 0)
                ifd.Entries.Add(e)
            Next
            If thumbOff > 0 AndAlso thumbLen > 0 AndAlso thumbOff + thumbLen <= b.Length Then
                ifd.Thumbnail = New Byte(CInt(thumbLen) - 1) {}
                Array.Copy(b, CInt(thumbOff), ifd.Thumbnail, 0, CInt(thumbLen))
            End If
            nextOff = If(off + 2 + n * 12 + 4 <= b.Length, U32(b, off + 2 + n * 12), 0)
            Return ifd
        End Function

        '------------------------------------------------------------------ values

        ''' <summary>The first directory that holds a tag: IFD0, its EXIF and GPS directories, then IFD1...</summary>
        Public Function FindEntry(ByVal tag As Integer) As TiffEntry
            For Each ifd As TiffIfd In Ifds
                Dim e As TiffEntry = FindIn(ifd, tag, 0)
                If e IsNot Nothing Then Return e
            Next
            Return Nothing
        End Function

        Private Function FindIn(ByVal ifd As TiffIfd, ByVal tag As Integer, ByVal depth As Integer) As TiffEntry
            If ifd Is Nothing OrElse depth > 4 Then Return Nothing
            Dim e As TiffEntry = ifd.Find(tag)
            If e IsNot Nothing Then Return e
            For Each s As TiffEntry In ifd.Entries
                If s.SubIfd IsNot Nothing Then
                    e = FindIn(s.SubIfd, tag, depth + 1)
                    If e IsNot Nothing Then Return e
                End If
            Next
            Return Nothing
        End Function

        Public Function SubIfd(ByVal ifd As TiffIfd, ByVal tag As Integer) As TiffIfd
            If ifd Is Nothing Then Return Nothing
            Dim e As TiffEntry = ifd.Find(tag)
            If e Is Nothing Then Return Nothing
            Return e.SubIfd
        End Function

        ''' <summary>An entry's value number index as a Double (rationals divided out).</summary>
        Public Function Number(ByVal e As TiffEntry, Optional ByVal index As Integer = 0) As Double
            If e Is Nothing OrElse e.Data Is Nothing Then Return 0
            Dim sz As Integer = TypeSize(e.Type)
            Dim p As Integer = index * sz
            If p + sz > e.Data.Length Then Return 0
            Select Case e.Type
                Case 1, 7 : Return e.Data(p)
                Case 6 : Return CSByte(If(e.Data(p) > 127, e.Data(p) - 256, e.Data(p)))
                Case 3 : Return U16(e.Data, p)
                Case 8
                    Dim v As Integer = U16(e.Data, p)
                    Return If(v > 32767, v - 65536, v)
                Case 4 : Return U32(e.Data, p)
                Case 9 : Return CInt(U32(e.Data, p) - If(U32(e.Data, p) > Integer.MaxValue, 4294967296L, 0))
                Case 5
                    Dim d As Long = U32(e.Data, p + 4)
                    Return If(d = 0, 0, U32(e.Data, p) / d)
                Case 10
                    Dim nn As Long = U32(e.Data, p), dd As Long = U32(e.Data, p + 4)
                    If nn > Integer.MaxValue Then nn -= 4294967296L
                    If dd > Integer.MaxValue Then dd -= 4294967296L
                    Return If(dd = 0, 0, nn / dd)
                Case Else : Return 0
            End Select
        End Function

        Public Function Text(ByVal e As TiffEntry) As String
            If e Is Nothing OrElse e.Data Is Nothing Then Return String.Empty
            Dim n As Integer = Array.IndexOf(e.Data, CByte(0))
            If n < 0 Then n = e.Data.Length
            Return AnsiEncoding.GetString(e.Data, 0, n).Trim()
        End Function

        Public Shared ReadOnly Property AnsiEncoding As Encoding
            Get
                Try
                    Return Encoding.GetEncoding(932)
                Catch
                    Return Encoding.ASCII
                End Try
            End Get
        End Property

        Public Function MakeEntry(ByVal tag As Integer, ByVal type As Integer, ByVal values As Long()) As TiffEntry
            Dim e As New TiffEntry With {.Tag = tag, .Type = type, .Count = values.Length}
            Dim ms As New MemoryStream
            For Each v As Long In values
                Select Case type
                    Case 1, 6, 7 : ms.WriteByte(CByte(v And &HFF))
                    Case 3, 8 : ms.Write(Bytes16(CInt(v And &HFFFF)), 0, 2)
                    Case Else : ms.Write(Bytes32(v), 0, 4)
                End Select
            Next
            e.Data = ms.ToArray()
            Return e
        End Function

        ''' <summary>A RATIONAL entry from numerator / denominator pairs.</summary>
        Public Function MakeRational(ByVal tag As Integer, ByVal pairs As Long()) As TiffEntry
            Dim e As New TiffEntry With {.Tag = tag, .Type = 5, .Count = pairs.Length \ 2}
            Dim ms As New MemoryStream
            For Each v As Long In pairs
                ms.Write(Bytes32(v), 0, 4)
            Next
            e.Data = ms.ToArray()
            Return e
        End Function

        Public Function MakeAscii(ByVal tag As Integer, ByVal s As String) As TiffEntry
            Dim b() As Byte = AnsiEncoding.GetBytes(s & ChrW(0))
            Return New TiffEntry With {.Tag = tag, .Type = 2, .Count = b.Length, .Data = b}
        End Function

        '------------------------------------------------------------------ writing

        ''' <summary>The structure as bytes (header, directories, values, thumbnail), offsets from its start.</summary>
        Public Function Serialize() As Byte()
            Dim ms As New MemoryStream
            If LittleEndian Then
                ms.Write(New Byte() {&H49, &H49}, 0, 2)
            Else
                ms.Write(New Byte() {&H4D, &H4D}, 0, 2)
            End If
            ms.Write(Bytes16(42), 0, 2)
            ms.Write(Bytes32(8), 0, 4)
            Dim pos As Long = 8
            For i As Integer = 0 To Ifds.Count - 1
                Dim nextPos As Long = 0
                Dim blob() As Byte = WriteIfd(Ifds(i), pos, i < Ifds.Count - 1, nextPos)
                ms.Write(blob, 0, blob.Length)
                pos += blob.Length
            Next
            Return ms.ToArray()
        End Function

        ''' <summary>One directory and all it points to, placed at pos; the next-IFD link points just past it.</summary>
        Private Function WriteIfd(ByVal ifd As TiffIfd, ByVal pos As Long, ByVal hasNext As Boolean, ByRef endPos As Long) As Byte()
            Dim entries As List(Of TiffEntry) = ifd.Entries.Where(Function(e) e.Data IsNot Nothing).OrderBy(Function(e) e.Tag).ToList()
            If ifd.Thumbnail IsNot Nothing Then
                If entries.FindIndex(Function(e) e.Tag = &H201) < 0 Then entries.Add(MakeEntry(&H201, 4, New Long() {0}))
                If entries.FindIndex(Function(e) e.Tag = &H202) < 0 Then entries.Add(MakeEntry(&H202, 4, New Long() {0}))
                entries = entries.OrderBy(Function(e) e.Tag).ToList()
            End If
            Dim dirSize As Long = 2 + entries.Count * 12 + 4
            ' values that don't fit in 4 bytes, then sub-directories, then the thumbnail
            Dim extra As New MemoryStream
            Dim valuePos As New Dictionary(Of TiffEntry, Long)
            Dim base As Long = pos + dirSize
            For Each e As TiffEntry In entries
                If e.SubIfd Is Nothing AndAlso e.Data.Length > 4 AndAlso e.Tag <> &H201 Then
                    valuePos(e) = base + extra.Length
                    extra.Write(e.Data, 0, e.Data.Length)
                    If (extra.Length And 1) = 1 Then extra.WriteByte(0)
                End If
            Next
            For Each e As TiffEntry In entries
                If e.SubIfd IsNot Nothing Then
                    Dim p As Long = base + extra.Length
                    Dim dummy As Long
                    Dim sb() As Byte = WriteIfd(e.SubIfd, p, False, dummy)
                    valuePos(e) = p
                    extra.Write(sb, 0, sb.Length)
                End If
            Next
            Dim thumbPos As Long = 0
            If ifd.Thumbnail IsNot Nothing Then
                thumbPos = base + extra.Length
                extra.Write(ifd.Thumbnail, 0, ifd.Thumbnail.Length)
                If (extra.Length And 1) = 1 Then extra.WriteByte(0)
            End If
            endPos = base + extra.Length
            Dim ms As New MemoryStream
            ms.Write(Bytes16(entries.Count), 0, 2)
            For Each e As TiffEntry In entries
                ms.Write(Bytes16(e.Tag), 0, 2)
                Dim type As Integer = e.Type
                Dim count As Integer = e.Count
                Dim value(3) As Byte
                If e.SubIfd IsNot Nothing Then
                    type = 4
                    count = 1
                    value = Bytes32(valuePos(e))
                ElseIf e.Tag = &H201 AndAlso ifd.Thumbnail IsNot Nothing Then
                    type = 4 : count = 1
                    value = Bytes32(thumbPos)
                ElseIf e.Tag = &H202 AndAlso ifd.Thumbnail IsNot Nothing Then
                    type = 4 : count = 1
                    value = Bytes32(ifd.Thumbnail.Length)
                ElseIf valuePos.ContainsKey(e) Then
                    value = Bytes32(valuePos(e))
                Else
                    Array.Copy(e.Data, value, Math.Min(4, e.Data.Length))
                End If
                ms.Write(Bytes16(type), 0, 2)
                ms.Write(Bytes32(count), 0, 4)
                ms.Write(value, 0, 4)
            Next
            ms.Write(Bytes32(If(hasNext, endPos, 0)), 0, 4)
            Dim ex() As Byte = extra.ToArray()
            ms.Write(ex, 0, ex.Length)
            Return ms.ToArray()
        End Function

    End Class

End Namespace
