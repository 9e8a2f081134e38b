' Stands in for the thumbnail cache files of albumjpegNET1.dll (Catalog.phm and the list
' catalog), in a format of this stand-in's own: a header (mark, folder, thumbnail size) and then
' one record per picture (name, file size and time, picture size, bits, date text, size text and,
' in a thumbnail catalog, the thumbnail as PNG). Records are appended as they come; a later record
' for the same name replaces an earlier one.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Namespace FreePhotomasterPro.NET

    Friend Class PhmEntry
        Public Name As String = ""
        Public FileSize As Long
        Public FileTime As Long
        Public Width As Integer
        Public Height As Integer
        Public BitCount As Integer
        Public DateText As String = ""
        Public SizeText As String = ""
        Public Picture As Byte()
    End Class

    Friend Class PhmCatalog
        Public Const ThumbMark As String = "PHMTHUMB1"
        Public Const ListMark As String = "PHMLIST01"
        Public Folder As String = ""
        Public ThumbWidth As Integer
        Public ThumbHeight As Integer
        ''' <summary>Records in file order (all of them, replaced ones too).</summary>
        Public Records As New List(Of PhmEntry)

        ''' <summary>The latest record of each name, in the order the names first came.</summary>
        Public Function Latest() As List(Of PhmEntry)
            Dim byName As New Dictionary(Of String, PhmEntry)(StringComparer.OrdinalIgnoreCase)
            Dim order As New List(Of String)
            For Each e As PhmEntry In Records
                If Not byName.ContainsKey(e.Name) Then order.Add(e.Name)
                byName(e.Name) = e
            Next
            Return order.Select(Function(n) byName(n)).ToList()
        End Function

        Public Shared Function Read(ByVal path As String, ByVal mark As String) As PhmCatalog
            Try
                If Not File.Exists(path) Then Return Nothing
                Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete), r As New BinaryReader(fs, Encoding.UTF8)
                    If r.ReadString() <> mark Then Return Nothing
                    Dim c As New PhmCatalog
                    c.Folder = r.ReadString()
                    c.ThumbWidth = r.ReadInt32()
                    c.ThumbHeight = r.ReadInt32()
                    While fs.Position < fs.Length
                        Try
                            Dim e As New PhmEntry
                            e.Name = r.ReadString()
                            e.FileSize = r.ReadInt64()
                            e.FileTime = r.ReadInt64()
                            e.Width = r.ReadInt32()
                            e.Height = r.ReadInt32()
                            e.BitCount = r.ReadInt32()
                            e.DateText = r.ReadString()
                            e.SizeText = r.ReadString()
                            Dim n As Integer = r.ReadInt32()
                            If n > 0 Then
                                e.Picture = r.ReadBytes(n)
                                If e.Picture.Length <> n Then Exit While
                            End If
                            c.Records.Add(e)
                        Catch
                            Exit While
                        End Try
                    End While
                    Return c
                End Using
            Catch
                Return Nothing
            End Try
        End Function

        Public Shared Sub WriteHeader(ByVal w As BinaryWriter, ByVal mark As String, ByVal folder As String, ByVal tw As Integer, ByVal th As Integer)
            w.Write(mark)
            w.Write(If(folder, ""))
            w.Write(tw)
            w.Write(th)
            w.Flush()
        End Sub

        Public Shared Sub WriteEntry(ByVal w As BinaryWriter, ByVal e As PhmEntry)
            w.Write(e.Name)
            w.Write(e.FileSize)
            w.Write(e.FileTime)
            w.Write(e.Width)
            w.Write(e.Height)
            w.Write(e.BitCount)
            w.Write(If(e.DateText, ""))
            w.Write(If(e.SizeText, ""))
            If e.Picture Is Nothing Then
                w.Write(0)
            Else
                w.Write(e.Picture.Length)
                w.Write(e.Picture)
            End If
            w.Flush()
        End Sub

        ''' <summary>Writes the whole catalog anew with the given records.</summary>
        Public Sub Save(ByVal path As String, ByVal mark As String, ByVal records As IEnumerable(Of PhmEntry))
            Using fs As New FileStream(path, FileMode.Create, FileAccess.Write, FileShare.Read), w As New BinaryWriter(fs, Encoding.UTF8)
                WriteHeader(w, mark, Folder, ThumbWidth, ThumbHeight)
                For Each e As PhmEntry In records
                    WriteEntry(w, e)
                Next
            End Using
        End Sub

        Public Shared Function JoinPath(ByVal folder As String, ByVal name As String) As String
            If String.IsNullOrEmpty(folder) Then Return name
            Return Path.Combine(folder, name)
        End Function

        ''' <summary>A record for a picture file, with its file size and time as they are now.</summary>
        Public Shared Function EntryFor(ByVal folder As String, ByVal name As String) As PhmEntry
            Dim e As New PhmEntry With {.Name = name}
            Try
                Dim fi As New FileInfo(JoinPath(folder, name))
                If fi.Exists Then
                    e.FileSize = fi.Length
                    e.FileTime = fi.LastWriteTimeUtc.Ticks
                    e.DateText = fi.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                End If
            Catch
            End Try
            Return e
        End Function

        ''' <summary>Whether a record still matches its file (same size and time).</summary>
        Public Shared Function Current(ByVal folder As String, ByVal e As PhmEntry) As Boolean
            Try
                Dim fi As New FileInfo(JoinPath(folder, e.Name))
                Return fi.Exists AndAlso fi.Length = e.FileSize AndAlso fi.LastWriteTimeUtc.Ticks = e.FileTime
            Catch
                Return False
            End Try
        End Function
    End Class

    ''' <summary>A catalog opened for writing (the Handle of WriteOpenCatalogFile / WriteOpenCatalogListFile).</summary>
    Friend Class PhmWriter
        Public Stream As FileStream
        Public Writer As BinaryWriter
        Public Folder As String
    End Class

End Namespace
