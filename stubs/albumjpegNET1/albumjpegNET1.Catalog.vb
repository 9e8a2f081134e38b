' Stands in for the thumbnail cache entry points of albumjpegNET1.dll: the thumbnail catalog
' (Catalog.phm: WriteOpen / SaveThumbnail / WriteClose, append, read, delete, rewrite, info) and
' the list catalog (picture size, date and file size per file). The files are in PhmCatalog's own
' format. A record counts only while its file keeps the size and time it had when it was stored.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Namespace FreePhotomasterPro.NET

    Partial Public NotInheritable Class albumjpegNET1

        Private Shared ReadOnly writers As New Dictionary(Of Integer, PhmWriter)
        Private Shared nextWriter As Integer = 1
        Private Shared mapped As PhmCatalog
        Private Shared mappedIndex As Dictionary(Of String, PhmEntry)
        Private Shared mappedList As PhmCatalog
        Private Shared mappedListIndex As Dictionary(Of String, PhmEntry)
        Private Shared ReadOnly catalogSync As New Object

        Private Shared Function OpenWriter(ByVal path As String, ByVal mark As String, ByVal folder As String, ByVal w As Integer, ByVal h As Integer) As Integer
            Try
                Dim fs As New FileStream(path, FileMode.Create, FileAccess.Write, FileShare.ReadWrite Or FileShare.Delete)
                Dim bw As New BinaryWriter(fs, Encoding.UTF8)
                PhmCatalog.WriteHeader(bw, mark, folder, w, h)
                SyncLock catalogSync
                    Dim id As Integer = nextWriter
                    nextWriter += 1
                    writers(id) = New PhmWriter With {.Stream = fs, .Writer = bw, .Folder = folder}
                    Return id
                End SyncLock
            Catch
                Return 0
            End Try
        End Function

        Private Shared Function CloseWriter(ByVal handle As Integer) As Integer
            Dim w As PhmWriter = Nothing
            SyncLock catalogSync
                If Not writers.TryGetValue(handle, w) Then Return 0
                writers.Remove(handle)
            End SyncLock
            Try
                w.Writer.Flush()
                w.Stream.Dispose()
            Catch
            End Try
            Return 1
        End Function

        Private Shared Function Writer(ByVal handle As Integer) As PhmWriter
            SyncLock catalogSync
                Dim w As PhmWriter = Nothing
                writers.TryGetValue(handle, w)
                Return w
            End SyncLock
        End Function

        ''' <summary>Appends records to a catalog file, starting it when there is none.</summary>
        Private Shared Function Append(ByVal path As String, ByVal mark As String, ByVal folder As String, ByVal w As Integer, ByVal h As Integer, ByVal e As PhmEntry) As Integer
            Try
                Dim fresh As Boolean = Not File.Exists(path) OrElse PhmCatalog.Read(path, mark) Is Nothing
                Using fs As New FileStream(path, If(fresh, FileMode.Create, FileMode.Append), FileAccess.Write, FileShare.ReadWrite Or FileShare.Delete), bw As New BinaryWriter(fs, Encoding.UTF8)
                    If fresh Then PhmCatalog.WriteHeader(bw, mark, folder, w, h)
                    PhmCatalog.WriteEntry(bw, e)
                End Using
                Return 1
            Catch
                Return 0
            End Try
        End Function

        Private Shared Function PictureBytes(ByVal hBitmap As Integer) As Byte()
            Dim gb As GdiBitmap = GdiHandles.GetBitmap(hBitmap)
            If gb Is Nothing Then Return Nothing
            Using ms As New MemoryStream
                gb.Image.Save(ms, ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Function

        Private Shared Function Index(ByVal c As PhmCatalog) As Dictionary(Of String, PhmEntry)
            Dim d As New Dictionary(Of String, PhmEntry)(StringComparer.OrdinalIgnoreCase)
            For Each e As PhmEntry In c.Records
                d(e.Name) = e
            Next
            Return d
        End Function

        '==================================================================== thumbnail catalog

        ''' <summary>Starts a thumbnail catalog for a folder (thumbnails iWidth x iHeight). Nonzero on success.</summary>
        Public Shared Function WriteOpenCatalogFile(ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByRef Handle As Integer) As Integer
            Handle = OpenWriter(pszSaveFileName, PhmCatalog.ThumbMark, pszFileName, iWidth, iHeight)
            Return If(Handle <> 0, 1, 0)
        End Function

        Public Shared Function WriteCloseCatalogFile(ByVal Handle As Integer) As Integer
            Return CloseWriter(Handle)
        End Function

        ''' <summary>Adds a picture's thumbnail (the bitmap) with its size bW x bH and bits. 1 on success.</summary>
        Public Shared Function SaveThumbnail(ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer, ByVal Handle As Integer) As Integer
            Dim w As PhmWriter = Writer(Handle)
            If w Is Nothing Then Return 0
            Try
                Dim e As PhmEntry = PhmCatalog.EntryFor(w.Folder, pszFileName)
                e.Width = bW : e.Height = bH : e.BitCount = bitCount
                e.Picture = PictureBytes(hBitmap)
                SyncLock w
                    PhmCatalog.WriteEntry(w.Writer, e)
                End SyncLock
                Return 1
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>Adds (or replaces) one picture's thumbnail in an existing catalog file. 1 on success.</summary>
        Public Shared Function SaveForAppendThumbnail(ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal hDC As Integer, ByVal hBitmap As Integer, ByVal PicW As Integer, ByVal PicH As Integer, ByVal bitCount As Integer, ByVal bW As Integer, ByVal bH As Integer) As Integer
            Try
                Dim e As PhmEntry = PhmCatalog.EntryFor(pmstrPath, pszFileName)
                e.Width = bW : e.Height = bH : e.BitCount = bitCount
                e.Picture = PictureBytes(hBitmap)
                Return Append(CatalogFilePath, PhmCatalog.ThumbMark, pmstrPath, PicW, PicH, e)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>Opens a catalog for GetCatalogThumbNail. Nonzero on success.</summary>
        Public Shared Function ReadOpenCatalogFile(ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
            Dim c As PhmCatalog = PhmCatalog.Read(lpFileName, PhmCatalog.ThumbMark)
            SyncLock catalogSync
                mapped = c
                mappedIndex = If(c Is Nothing, Nothing, Index(c))
                If c IsNot Nothing AndAlso Not String.IsNullOrEmpty(lpFolderPath) Then c.Folder = lpFolderPath
            End SyncLock
            Return If(c Is Nothing, 0, 1)
        End Function

        Public Shared Function CatalogFileUnMap() As Integer
            SyncLock catalogSync
                mapped = Nothing
                mappedIndex = Nothing
            End SyncLock
            Return 1
        End Function

        ''' <summary>
        ''' A picture's thumbnail from the open catalog as a new bitmap, with its picture size and
        ''' bits: 1 found, -1 not in the catalog or its file changed since, 0 no catalog open.
        ''' </summary>
        Public Shared Function GetCatalogThumbNail(ByVal lpFileName As String, ByRef hBitmap As Integer, ByRef bW As Integer, ByRef bH As Integer, ByRef biCount As Integer) As Integer
            Dim c As PhmCatalog, idx As Dictionary(Of String, PhmEntry)
            SyncLock catalogSync
                c = mapped
                idx = mappedIndex
            End SyncLock
            If c Is Nothing Then Return 0
            Dim e As PhmEntry = Nothing
            If Not idx.TryGetValue(lpFileName, e) OrElse e.Picture Is Nothing OrElse Not PhmCatalog.Current(c.Folder, e) Then Return -1
            Try
                Using ms As New MemoryStream(e.Picture), img As Image = Image.FromStream(ms)
                    Dim b As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
                    Using g As Graphics = Graphics.FromImage(b)
                        g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
                    End Using
                    hBitmap = GdiHandles.AddBitmap(b, 24)
                End Using
                bW = e.Width
                bH = e.Height
                biCount = e.BitCount
                Return 1
            Catch
                Return -1
            End Try
        End Function

        ''' <summary>Takes a picture's thumbnail out of a catalog file. 1 when it was there.</summary>
        Public Shared Function DeleteCatalogThumbNail(ByVal lpFileName As String, ByVal CatalogFilePath As String) As Integer
            Dim c As PhmCatalog = PhmCatalog.Read(CatalogFilePath, PhmCatalog.ThumbMark)
            If c Is Nothing Then Return 0
            Dim keep As List(Of PhmEntry) = c.Latest()
            Dim n As Integer = keep.RemoveAll(Function(e) String.Equals(e.Name, lpFileName, StringComparison.OrdinalIgnoreCase))
            If n = 0 Then Return 0
            Try
                c.Save(CatalogFilePath, PhmCatalog.ThumbMark, keep)
                Return 1
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>Writes a catalog anew without the thumbnails of files gone from the folder (or changed). Returns how many went.</summary>
        Public Shared Function CatalogFileReWrite(ByVal CatalogFilePath As String, ByVal strFolderPath As String) As Integer
            Dim c As PhmCatalog = PhmCatalog.Read(CatalogFilePath, PhmCatalog.ThumbMark)
            If c Is Nothing Then Return 0
            If Not String.IsNullOrEmpty(strFolderPath) Then c.Folder = strFolderPath
            Dim all As List(Of PhmEntry) = c.Latest()
            Dim keep As List(Of PhmEntry) = all.Where(Function(e) PhmCatalog.Current(c.Folder, e)).ToList()
            Dim removed As Integer = c.Records.Count - keep.Count
            If removed = 0 Then Return 0
            Try
                c.Save(CatalogFilePath, PhmCatalog.ThumbMark, keep)
            Catch
                Return 0
            End Try
            Return removed
        End Function

        ''' <summary>Number of thumbnails in a catalog file and their size. 1 on success.</summary>
        Public Shared Function GetCatalogThumbInfo(ByVal CatalogFilePath As String, ByRef ThumbNum As Integer, ByRef bW As Integer, ByRef bH As Integer) As Integer
            Dim c As PhmCatalog = PhmCatalog.Read(CatalogFilePath, PhmCatalog.ThumbMark)
            If c Is Nothing Then
                ThumbNum = 0
                Return 0
            End If
            ThumbNum = c.Latest().Count
            bW = c.ThumbWidth
            bH = c.ThumbHeight
            Return 1
        End Function

        ''' <summary>
        ''' Calls lpCatalogCallback for each picture of a catalog file with (name, width, height,
        ''' bits, date, file size); the name and date go as handles of zero-ended ANSI text (read
        ''' through the kernel32 stand-ins lstrlenA / lstrcpyA). Returns the number of pictures.
        ''' </summary>
        Public Shared Function GetCatalogInfo(ByVal buf As String, ByVal lpCatalogCallback As [Delegate]) As Integer
            Dim c As PhmCatalog = PhmCatalog.Read(buf, PhmCatalog.ThumbMark)
            If c Is Nothing Then Return 0
            Dim list As List(Of PhmEntry) = c.Latest()
            Dim enc As Encoding = TiffStructure.AnsiEncoding
            For Each e As PhmEntry In list
                Dim hName As Integer = GdiMemory.ForBytes(enc.GetBytes(e.Name & ChrW(0)))
                Dim hDate As Integer = GdiMemory.ForBytes(enc.GetBytes(If(e.DateText, "") & ChrW(0)))
                Try
                    If lpCatalogCallback IsNot Nothing Then
                        lpCatalogCallback.DynamicInvoke(hName, e.Width, e.Height, e.BitCount, hDate, CInt(Math.Min(e.FileSize, Integer.MaxValue)))
                    End If
                Finally
                    GdiHandles.Remove(hName)
                    GdiHandles.Remove(hDate)
                End Try
            Next
            Return list.Count
        End Function

        '==================================================================== list catalog

        Public Shared Function WriteOpenCatalogListFile(ByVal pszSaveFileName As String, ByVal pszFileName As String, ByVal ThumbNum As Integer, ByRef Handle As Integer) As Integer
            Handle = OpenWriter(pszSaveFileName, PhmCatalog.ListMark, pszFileName, 0, 0)
            Return If(Handle <> 0, 1, 0)
        End Function

        Public Shared Function WriteCloseCatalogListFile(ByVal Handle As Integer) As Integer
            Return CloseWriter(Handle)
        End Function

        ''' <summary>Adds a picture's size, date text and size text to an open list catalog. 1 on success.</summary>
        Public Shared Function SaveListData(ByVal pszFileName As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal strPicDate As String, ByVal strFileSize As String, ByVal Handle As Integer) As Integer
            Dim w As PhmWriter = Writer(Handle)
            If w Is Nothing Then Return 0
            Try
                Dim e As PhmEntry = PhmCatalog.EntryFor(w.Folder, pszFileName)
                e.Width = nWidth : e.Height = nHeight
                e.DateText = If(strPicDate, "").TrimEnd(ChrW(0))
                e.SizeText = If(strFileSize, "").TrimEnd(ChrW(0))
                SyncLock w
                    PhmCatalog.WriteEntry(w.Writer, e)
                End SyncLock
                Return 1
            Catch
                Return 0
            End Try
        End Function

        Public Shared Function SaveForAppendListData(ByVal CatalogFilePath As String, ByVal pmstrPath As String, ByVal pszFileName As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal strPicDate As String, ByVal strFileSize As String) As Integer
            Dim e As PhmEntry = PhmCatalog.EntryFor(pmstrPath, pszFileName)
            e.Width = nWidth : e.Height = nHeight
            e.DateText = If(strPicDate, "").TrimEnd(ChrW(0))
            e.SizeText = If(strFileSize, "").TrimEnd(ChrW(0))
            Return Append(CatalogFilePath, PhmCatalog.ListMark, pmstrPath, 0, 0, e)
        End Function

        Public Shared Function ReadOpenCatalogListFile(ByVal lpFileName As String, ByVal lpFolderPath As String) As Integer
            Dim c As PhmCatalog = PhmCatalog.Read(lpFileName, PhmCatalog.ListMark)
            SyncLock catalogSync
                mappedList = c
                mappedListIndex = If(c Is Nothing, Nothing, Index(c))
                If c IsNot Nothing AndAlso Not String.IsNullOrEmpty(lpFolderPath) Then c.Folder = lpFolderPath
            End SyncLock
            Return If(c Is Nothing, 0, 1)
        End Function

        Public Shared Function CatalogListFileUnMap() As Integer
            SyncLock catalogSync
                mappedList = Nothing
                mappedListIndex = Nothing
            End SyncLock
            Return 1
        End Function

        ''' <summary>A picture's stored size, date text and size text: 1 found, -1 not there or changed, 0 no list open.</summary>
        Public Shared Function GetListData(ByVal lpFileName As String, ByRef bW As Integer, ByRef bH As Integer, ByRef strTimeInfo As String, ByRef strFileSize As String) As Integer
            Dim c As PhmCatalog, idx As Dictionary(Of String, PhmEntry)
            SyncLock catalogSync
                c = mappedList
                idx = mappedListIndex
            End SyncLock
            If c Is Nothing Then Return 0
            Dim e As PhmEntry = Nothing
            If Not idx.TryGetValue(lpFileName, e) OrElse Not PhmCatalog.Current(c.Folder, e) Then Return -1
            bW = e.Width
            bH = e.Height
            Fill(strTimeInfo, e.DateText)
            Fill(strFileSize, e.SizeText)
            Return 1
        End Function

        Public Shared Function GetCatalogListInfo(ByVal CatalogFilePath As String, ByRef ThumbNum As Integer) As Integer
            Dim c As PhmCatalog = PhmCatalog.Read(CatalogFilePath, PhmCatalog.ListMark)
            If c Is Nothing Then
                ThumbNum = 0
                Return 0
            End If
            ThumbNum = c.Latest().Count
            Return 1
        End Function

    End Class

End Namespace
