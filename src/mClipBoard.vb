Option Strict Off
Option Explicit On
Imports System.IO
Namespace FreePhotomasterPro.NET
''' <summary>
''' The clipboard: cut, copy and paste of the album's text boxes, and pasting a picture from the
''' clipboard as a drawing object, as an album picture or as a sketch (豆図).
''' </summary>
Module mClipBoard

    ''' <summary>
    ''' The kind of image of a pasted picture (a bitmap, or an enhanced metafile).
    ''' </summary>
    Public Enum EnumPicType
        MM_Bitmap = 0
        MM_EnhMetaFile = 1
    End Enum

    ''' <summary>
    ''' The number of formats the clipboard holds (0 when it is empty).
    ''' </summary>
    Public Function CountClipFormats() As Integer
        Try
            Dim d As IDataObject = Clipboard.GetDataObject()
            If d Is Nothing Then Return 0
            Return d.GetFormats().Length
        Catch
            Return 0
        End Try
    End Function

    Private Function HasFormat(ByVal fmt As Integer) As Boolean
        Try
            Select Case fmt
                Case cAPIFunctions.CF_BITMAP : Return Clipboard.ContainsImage()
                Case CClipBoardFormats.CF_ENHMETAFILE : Return Clipboard.ContainsData(DataFormats.EnhancedMetafile)
                Case cAPIFunctions.CF_METAFILEPICT : Return Clipboard.ContainsData(DataFormats.MetafilePict)
            End Select
        Catch
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The first format of the priority list that the clipboard holds, -1 when it holds none of
    ''' them (0 when it is empty). The program always lists the enhanced metafile (14), the
    ''' bitmap (2) and the metafile picture (3), in this order, from the first entry passed.
    ''' </summary>
    Public Function GetPriorityClipboardFormat(ByRef paFormatPriorityList As Integer, ByVal cFormats As Integer) As Integer
        If CountClipFormats() = 0 Then Return 0
        Dim list As New List(Of Integer)
        list.Add(paFormatPriorityList)
        For Each f As Integer In New Integer() {CClipBoardFormats.CF_ENHMETAFILE, cAPIFunctions.CF_BITMAP, cAPIFunctions.CF_METAFILEPICT}
            If Not list.Contains(f) Then list.Add(f)
        Next
        For i As Integer = 0 To Math.Min(cFormats, list.Count) - 1
            If HasFormat(list(i)) Then Return list(i)
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' The picture on the clipboard as a bitmap (a metafile is drawn into one), or Nothing.
    ''' </summary>
    Public Function GetClipboardBitmap() As Bitmap
        Try
            If Clipboard.ContainsImage() Then
                Dim img As Image = Clipboard.GetImage()
                If img IsNot Nothing Then Return New Bitmap(img)
            End If
            Dim o As Object = Clipboard.GetData(DataFormats.EnhancedMetafile)
            If TypeOf o Is Imaging.Metafile Then
                Dim mf As Imaging.Metafile = CType(o, Imaging.Metafile)
                Dim bmp As New Bitmap(mf.Width, mf.Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.DrawImage(mf, 0, 0, mf.Width, mf.Height)
                End Using
                Return bmp
            End If
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Plays enhanced metafile hEMF into rectangle lpRect of pHDC.
    ''' </summary>
    Public Sub ClipPlayEnhMetaFile(ByVal pHDC As Integer, ByVal hEMF As Integer, ByRef lpRect As RECTEx)
        If hEMF = 0 Then Exit Sub
        cAPIFunctions.PlayEnhMetaFile(pHDC, hEMF, lpRect)
    End Sub

    Public Sub CutClipBoard(ByVal rtb As Object)
        If rtb Is Nothing Then Exit Sub
        rtb.Cut()
    End Sub

    Public Sub CopyClipBoard(ByVal rtb As Object)
        If rtb Is Nothing Then Exit Sub
        rtb.Copy()
    End Sub

    ''' <summary>
    ''' Pastes the clipboard's text (as plain text, so the box keeps its own format) into the
    ''' selection of the text box.
    ''' </summary>
    Public Sub PasteClipBoard(ByVal rtb As Object)
        If rtb Is Nothing Then Exit Sub
        Try
            If Clipboard.ContainsText() Then rtb.SelectedText = Clipboard.GetText()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Selects characters SelStart to SelEnd of the text box again (after the focus moved to a
    ''' menu).
    ''' </summary>
    Public Sub RichTextBoxReSelect(ByVal rtb As Object, ByVal SelStart As Integer, ByVal SelEnd As Integer)
        If rtb Is Nothing Then Exit Sub
        Try
            rtb.Focus()
            Dim s As Integer = Math.Max(0, Math.Min(SelStart, SelEnd))
            Dim l As Integer = Math.Abs(SelEnd - SelStart)
            rtb.Select(s, l)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The next free clip picture file name "c" + 5 digits with the given extension.
    ''' </summary>
    Private Function NewClipFileName(ByVal folder As String, ByVal ext As String) As String
        Dim n As Integer = 1
        If Directory.Exists(folder) Then
            For Each f As String In Directory.GetFiles(folder, "c*")
                Dim s As String = Path.GetFileNameWithoutExtension(f)
                Dim v As Integer
                If s.Length > 1 AndAlso Integer.TryParse(s.Substring(1), v) AndAlso v >= n Then n = v + 1
            Next
        End If
        Return "c" & n.ToString("00000") & ext
    End Function

    ''' <summary>
    ''' Pastes the clipboard picture onto page Index of the editor as a new picture object
    ''' (cClipPic): its image is written to the album's clip folder, it is placed at the visible
    ''' top-left corner of Pict at its own size (shrunk to fit the picture box), put on top and
    ''' selected. Returns False when the clipboard holds no picture.
    ''' </summary>
    Public Function DisplayPicture(ByVal Index As Integer, ByVal ClipFormat As Integer, ByVal Pict As PictureBox, _
                                   ByVal HScroll As Single, ByVal VScroll As Single) As Boolean
        If ClipFormat <= 0 Then Return False
        Dim bmp As Bitmap = GetClipboardBitmap()
        If bmp Is Nothing Then Return False
        Try
            Dim folder As String = cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
            If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            Dim name As String = NewClipFileName(folder, ".jpg")
            bmp.Save(folder & name, Imaging.ImageFormat.Jpeg)
            Dim pg As Single = GetPageScaleExtend(Pict)
            If pg <= 0 Then pg = 1
            Dim w As Single = bmp.Width, h As Single = bmp.Height
            Dim maxW As Single = Pict.ClientSize.Width / pg, maxH As Single = Pict.ClientSize.Height / pg
            If maxW > 0 And maxH > 0 And (w > maxW Or h > maxH) Then
                Dim r As Single = Math.Min(maxW / w, maxH / h)
                w *= r : h *= r
            End If
            Dim obj As New cClipPic
            With obj
                .FileName = name
                .PicType = EnumPicType.MM_Bitmap
                .Handle = bmp.GetHbitmap().ToInt32
                .PX1 = HScroll / pg
                .PY1 = VScroll / pg
                .pX2 = .PX1 + w
                .pY2 = .PY1 + h
                .Index = Index
                .FlagBKBoard = IsfrmBKBoardAutoShapeDrawShown()
            End With
            If colClipPic(Index) Is Nothing Then colClipPic(Index) = New Hashtable
            MaxZorder(Index) = MaxZorder(Index) + 1
            obj.Zorder = MaxZorder(Index)
            ClipPicNum(Index) = ClipPicNum(Index) + 1
            colClipPic(Index).Add(CStr(ClipPicNum(Index)), obj)
            ReDim SelectedObjectClass(1, 0)
            SelectedObjectClass(0, 0) = EnumObjectSelect.mm_ClipPic
            SelectedObjectClass(1, 0) = ClipPicNum(Index)
            Try
                GetDrawForm().DrawAutoShape(Nothing)
            Catch
                Pict.Refresh()
            End Try
            Return True
        Catch
            Return False
        Finally
            bmp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Replaces album picture PicNum with the clipboard picture: it is written as a new picture
    ''' file in the album data folder and shown in Pict.
    ''' </summary>
    Public Sub AlbumPastePictureFromClipBoard(ByVal Pict As PictureBox, ByVal PicNum As Integer)
        Dim bmp As Bitmap = GetClipboardBitmap()
        If bmp Is Nothing Then
            MessageBox.Show("クリップボードに貼り付ける画像はありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        Try
            Dim folder As String = cPublicVar.m_AlbumTempDataFolderPath
            Dim name As String = "clip" & DateTime.Now.ToString("yyyyMMddHHmmssfff") & ".jpg"
            bmp.Save(folder & name, Imaging.ImageFormat.Jpeg)
            cPublicVar.PicArray(PicNum) = name
            If Pict IsNot Nothing Then
                Pict.Image = New Bitmap(bmp)
                Pict.Refresh()
            End If
        Finally
            bmp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Makes the picture of the copy buffer (or, when the buffer holds none, the clipboard
    ''' picture) the sketch of album picture PicNum: written as a new sketch file (into the work
    ''' folder of the photo editor when called from it, which then takes it as its sketch) and shown
    ''' in Pict.
    ''' </summary>
    Public Sub MamezuShowFromClipBoard(ByVal Pict As PictureBox, ByVal PicNum As Integer, ByVal From As cAlbumObjectDraw.PictureFrom)
        Dim bmp As Bitmap = Nothing
        With cAlbumMamezuArray.tmMamezuCopyInfo
            If .HasInfo AndAlso .hMamezuBitmap <> 0 Then
                bmp = cDrawPicture.GetBitmapImage(.hMamezuBitmap)
            ElseIf .HasInfo AndAlso .hMamezuEMF <> 0 Then
                Try
                    Using mf As New Imaging.Metafile(New IntPtr(.hMamezuEMF), False)
                        bmp = New Bitmap(mf.Width, mf.Height)
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.Clear(Color.White)
                            g.DrawImage(mf, 0, 0, mf.Width, mf.Height)
                        End Using
                    End Using
                Catch
                    bmp = Nothing
                End Try
            End If
        End With
        If bmp Is Nothing Then bmp = GetClipboardBitmap()
        If bmp Is Nothing Then Exit Sub
        Try
            Dim strSubFolder As String = If(From = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo, cAlbumMamezuArray.MamezuWorkFolder, cAlbumMamezuArray.MamezuFolder)
            Dim folder As String = cPublicVar.m_AlbumTempDataFolderPath & strSubFolder
            If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            Dim name As String = cAlbumMamezuArray.MakeMamezuFileName(".bmp", EnumPicType.MM_Bitmap)
            bmp.Save(folder & name, Imaging.ImageFormat.Bmp)
            If From = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
                Dim frm As Object = My.Forms.CommentInfo
                frm.emMamezuPicArray = name
                frm.emMamezuShowArray = True
                frm.IsMamezuFileType = cAlbumMamezuArray.MamezuFileType.MM_MamezuBitmap
            Else
                cAlbumMamezuArray.MamezuPicArray(PicNum) = name
                cAlbumMamezuArray.MamezuShowArray(PicNum) = True
            End If
            If Pict IsNot Nothing Then
                Pict.Image = New Bitmap(bmp)
                Pict.Refresh()
            End If
        Finally
            bmp.Dispose()
        End Try
    End Sub

End Module
End Namespace
