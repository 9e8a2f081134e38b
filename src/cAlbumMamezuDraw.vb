' Loads, copies, draws and deletes the Mamezu pictures shown in the album form's ExMamezu picture
' boxes, and the one held by CommentInfo. Each album slot's state lives in
' cAlbumMamezuArray.MamezuShowArray and MamezuPicArray plus a file under
' m_AlbumTempDataFolderPath, in MamezuFolder for the album or MamezuWorkFolder for CommentInfo.
' Loading follows one order: DeleteOlderFile clears the slot's old objects, MakeMamezuFileName
' builds a temp name, MamezuFileCopyToTempFolder copies and renames the file, the arrays are
' updated, and MamezuPictureShow renders it with GDI, calling DrawMamezuObject to overlay the
' album objects. The delete routines hide the boxes, remove otMamezu objects by 1-based album-wide
' position and call CheckMaxMamezuNum, and most changes end with cAlbum1.SetAlbumDirty.
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Module cAlbumMamezuDraw
    ''' <summary>
    ''' Writes the image behind the GDI handle hBitmap to a temp file and returns only the new file
    ''' name, not its path. A nonzero handle counts as True. The format is chosen from strFile's
    ''' extension, and an unlisted extension writes nothing, though the name is still returned and
    ''' the album is still marked dirty. On Error Resume Next skips any failing step, so the caller
    ''' gets the name even when no file was written.
    ''' </summary>
    Public Function SaveCopiedMamezu(ByVal hBitmap As Integer, _
                                     ByVal strFile As String, ByVal EnumPictureFrom As cAlbumObjectDraw.PictureFrom) As String

        Dim WKBitmap As System.Drawing.Bitmap
        Dim KakutyosiNew As String
        Dim BitmapFlag As Integer
        Dim TmpMamezuFilePath As Integer
        Dim tmpFilePath As String = String.Empty
        Dim tmpFileName As String = String.Empty

        On Error Resume Next

        ' A name longer than 11 characters loses its first six before the new name is built, so a
        ' 15-character name passes on its last 9 characters; shorter names are passed on whole.
        If strFile.Length > 11 Then
            tmpFileName = MakeMamezuFileName(strFile.Substring(6), EnumPicType.MM_Bitmap)
        Else
            tmpFileName = MakeMamezuFileName(strFile, EnumPicType.MM_Bitmap)
        End If

        ' For any other PictureFrom value tmpFilePath stays empty, so each Save below gets an
        ' empty path and its error is passed over by On Error Resume Next.
        If EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then
            tmpFilePath = m_AlbumTempDataFolderPath & MamezuFolder & tmpFileName
        ElseIf EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
            tmpFilePath = m_AlbumTempDataFolderPath & MamezuWorkFolder & tmpFileName
        End If

        If hBitmap Then

            ' The extension is upper-cased before matching, so ".jpg" and ".JPG" pick the same
            ' branch.
            KakutyosiNew = IO.Path.GetExtension(strFile).ToUpper

            Select Case KakutyosiNew
                Case ".JPG", ".JPEG"
                    ' Each raster branch does the same three steps: it converts the handle to a
                    ' Bitmap, saves it in the matching ImageFormat, and disposes the Bitmap.
                    WKBitmap = cDrawPicture.GetBitmapImage(hBitmap)
                    WKBitmap.Save(tmpFilePath, Imaging.ImageFormat.Jpeg)
                    WKBitmap.Dispose()

                Case ".BMP"
                    WKBitmap = cDrawPicture.GetBitmapImage(hBitmap)
                    WKBitmap.Save(tmpFilePath, Imaging.ImageFormat.Bmp)
                    WKBitmap.Dispose()

                Case ".GIF"
                    WKBitmap = cDrawPicture.GetBitmapImage(hBitmap)
                    WKBitmap.Save(tmpFilePath, Imaging.ImageFormat.Gif)
                    WKBitmap.Dispose()

                Case ".PNG"
                    WKBitmap = cDrawPicture.GetBitmapImage(hBitmap)
                    WKBitmap.Save(tmpFilePath, Imaging.ImageFormat.Png)
                    WKBitmap.Dispose()

                Case ".TIF", ".TIFF"
                    WKBitmap = cDrawPicture.GetBitmapImage(hBitmap)
                    WKBitmap.Save(tmpFilePath, Imaging.ImageFormat.Tiff)
                    WKBitmap.Dispose()

                Case ".EMF"
                    ' For ".EMF" the handle is used as an enhanced metafile. CopyEnhMetaFile
                    ' writes it to tmpFilePath and returns a handle to the new copy, which is
                    ' freed at once, so only the file remains and the caller keeps hBitmap.
                    TmpMamezuFilePath = CopyEnhMetaFile(hBitmap, tmpFilePath)
                    DeleteEnhMetaFile(TmpMamezuFilePath)

            End Select

        End If

        SaveCopiedMamezu = tmpFileName
        cAlbum1.SetAlbumDirty()

    End Function

    ''' <summary>
    ''' Sets cAlbumMamezuArray.m_MaxMamezuNum to 0 unless MamezuFolder holds a file whose
    ''' GetKAKUTYOSI result is one of the eight dotted upper-case extensions. The first matching
    ''' file exits and leaves the counter unchanged. A missing folder, an empty folder, or a folder
    ''' with only other files all lead to the reset.
    ''' </summary>
    Public Sub CheckMaxMamezuNum()

        On Error Resume Next

        Dim intFindCount As Integer = 0

        Dim nIndex As Integer
        Dim Kakutyosi As String
        Dim BackPath As String = m_AlbumTempDataFolderPath & MamezuFolder

        Dim strArray() As String

        If cAlbum1.DirectoryExists(BackPath) Then
            strArray = IO.Directory.GetFiles(BackPath, "*", IO.SearchOption.TopDirectoryOnly)
            If strArray Is Nothing = False Then
                For nIndex = 0 To strArray.Length - 1
                    Kakutyosi = cAlbum1.GetKAKUTYOSI(strArray(nIndex))
                    Select Case Kakutyosi
                        Case ".JPG", ".JPEG", ".BMP", ".GIF", ".PNG", ".TIF", ".TIFF", ".EMF"
                            Exit Sub
                    End Select
                Next
            End If
        End If

        cAlbumMamezuArray.m_MaxMamezuNum = 0

    End Sub

    ''' <summary>
    ''' Removes the Mamezu in on-screen slot Index. It maps the slot to a 1-based album-wide
    ''' position, hides and clears the box, deletes that position's otMamezu objects, rechecks the
    ''' counter and repaints. It has no error handler, so exceptions reach the caller.
    ''' </summary>
    Public Sub DeleteThisMamezu(ByVal Index As Integer)

        Dim i, IntWk2 As Integer
        Dim PagelsWork, PageWork As Integer

        ' Single-page layout uses m_PageNumL with no offset. In the spread layout on page 0, the
        ' GetKosu(0) slots of page 0 are subtracted and counting starts at page 1. For example,
        ' m_PageNumL = 0, GetKosu(0) = 4 and Index = 5 give GetTotalKosu(0) + 5 + 1 - 4, which is
        ' GetTotalKosu(0) + 2.
        If LayoutType = LayoutPage.SinglePage Then
            PageWork = m_PageNumL
            IntWk2 = 0
        Else
            If m_PageNumL = 0 Then
                i = cPageAttribute.GetKosu(m_PageNumL)
                PageWork = 1
                IntWk2 = i
            Else
                PageWork = m_PageNumL
                IntWk2 = 0
            End If
        End If

        PagelsWork = cPageAttribute.GetTotalKosu(PageWork - 1) + Index + 1 - IntWk2
        ' A slot that is not marked as shown leaves everything untouched.
        If MamezuShowArray(PagelsWork) = False Then Exit Sub

        cAlbum1.m_AlbumForm.ExMamezu(Index).Visible = False
        cPictureShow.PictClear(cAlbum1.m_AlbumForm.ExMamezu(Index))

        ' Start and end are both PagelsWork, so only this one position's objects are removed.
        cAlbumObjectArray.SubDeleteAlbumObject(EnumObjectKind.otMamezu, PagelsWork, PagelsWork)
        CheckMaxMamezuNum()

        cAlbum1.m_AlbumForm.ExComment(Index).Refresh()
        cAlbum1.m_AlbumForm.Refresh()

        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Clears every box from Index up to ExMamezu's upper bound. It deletes otMamezu objects from
    ''' Index's album position through GetTotalKosu(m_TotalpageNum), using the same slot-to-position
    ''' mapping as DeleteThisMamezu. The wait cursor is shown for the whole loop.
    ''' </summary>
    Public Sub DeleteAfterThisMamezu(ByVal Index As Integer)

        On Error Resume Next

        Dim i, IntWk2, PageWork As Integer
        Dim KosuWk As Integer = cPageAttribute.GetKosu(m_PageNumL)

        If LayoutType = LayoutPage.SinglePage Then
            PageWork = m_PageNumL
            IntWk2 = 0
        Else
            If m_PageNumL = 0 Then
                PageWork = 1
                IntWk2 = KosuWk
            Else
                PageWork = m_PageNumL
                IntWk2 = 0
            End If
        End If

        Dim TotalkosuWk As Integer
        TotalkosuWk = cPageAttribute.GetTotalKosu(PageWork - 1) + Index + 1 - IntWk2

        cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor

        ' Boxes that are Nothing are skipped, but ExComment(i) is still refreshed. Under Resume
        ' Next, a failing refresh moves on to the next slot.
        For i = Index To cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.ExMamezu, 0)

            If cAlbum1.m_AlbumForm.ExMamezu(i) Is Nothing = False Then
                cPictureShow.PictClear(cAlbum1.m_AlbumForm.ExMamezu(i))
                cAlbum1.m_AlbumForm.ExMamezu(i).Visible = False
            End If

            cAlbum1.m_AlbumForm.ExComment(i).Refresh()

        Next i

        ' The end position is the running total after the last page, so the range reaches the end
        ' of the album.
        cAlbumObjectArray.SubDeleteAlbumObject(EnumObjectKind.otMamezu, TotalkosuWk, cPageAttribute.GetTotalKosu(m_TotalpageNum))
        CheckMaxMamezuNum()

        cAlbum1.m_AlbumForm.Cursor = Cursors.Default
        cAlbum1.m_AlbumForm.Refresh()

        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Asks a yes/no question first, and No returns before any box or object changes. The error
    ''' handler starts only after the dialog. Yes clears every box and deletes otMamezu positions 1
    ''' through GetTotalKosu(m_TotalpageNum).
    ''' </summary>
    Public Sub DeleteAllMamezu()

        Dim i As Integer

        If MessageBox.Show("すべての豆図を削除します。よろしいですか。", _
                            "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = DialogResult.No Then
            Exit Sub
        End If

        On Error Resume Next

        cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor
        For i = 0 To cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.ExMamezu, 0)

            If cAlbum1.m_AlbumForm.ExMamezu(i) Is Nothing = False Then
                cPictureShow.PictClear(cAlbum1.m_AlbumForm.ExMamezu(i))
                cAlbum1.m_AlbumForm.ExMamezu(i).Visible = False
            End If

            cAlbum1.m_AlbumForm.ExComment(i).Refresh()
        Next i

        ' The range starts at 1, the same 1-based positions the other delete routines use.
        cAlbumObjectArray.SubDeleteAlbumObject(EnumObjectKind.otMamezu, 1, cPageAttribute.GetTotalKosu(m_TotalpageNum))
        cAlbum1.m_AlbumForm.Cursor = Cursors.Default
        cAlbum1.m_AlbumForm.Refresh()

        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Copies the picture of slot IntWk - 1 into slot IntWk. The source file is copied under a new
    ''' name, the destination slot's state is set, and the result is shown. IntWk = 1 returns at
    ''' once, so slot 0 is never read as a source.
    ''' </summary>
    Public Sub PasteFormerMamezu(ByVal Pict As PictureBox, ByVal IntWk As Integer, _
                                 ByVal EnumPictureFrom As cAlbumObjectDraw.PictureFrom)

        Dim TmpFolder As String = String.Empty
        Dim SourceFileName, DestFileName, CopiedFileName As String
        Dim FileOpe As cAPIFunctions.SHFILEOPSTRUCT = New cAPIFunctions.SHFILEOPSTRUCT

        Dim Type, Ret As Integer

        SourceFileName = String.Empty


        On Error Resume Next

        If IntWk = 1 Then Exit Sub

        If EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then
            ' Only the album path requires the source slot to be shown; the CommentInfo path skips
            ' this check.
            If cAlbumMamezuArray.MamezuShowArray(IntWk - 1) = False Then
                Exit Sub
            End If
        End If

        DestFileName = cAlbumMamezuArray.MamezuPicArray(IntWk - 1)
        If DestFileName = String.Empty Then
            Exit Sub
        End If

        ' A False result from mBKBoard.CheckFormerBKBoard stops here, before DeleteOlderFile
        ' removes anything.
        If mBKBoard.CheckFormerBKBoard(IntWk, False) = False Then Exit Sub

        ' The destination's old objects are cleared before its objects are pasted and its file is
        ' replaced.
        DeleteOlderFile(IntWk, EnumPictureFrom)

        ' Despite its name, SourceFileName holds the folder the copy is written to. Album pastes
        ' copy within MamezuFolder, while CommentInfo pastes copy from MamezuFolder into
        ' MamezuWorkFolder.
        If EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then

            TmpFolder = m_AlbumTempDataFolderPath & MamezuFolder
            SourceFileName = TmpFolder
            cAlbumMamezuArray.PasteFormerMamezuObject(IntWk)
        ElseIf EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then

            TmpFolder = m_AlbumTempDataFolderPath & MamezuFolder
            SourceFileName = m_AlbumTempDataFolderPath & MamezuWorkFolder

            CommentInfo.CommentInfoPasteFormerMamezuObject(IntWk)

        End If

        ' The new name is built from the source name minus its first six characters, the same
        ' trimming SaveCopiedMamezu applies to long names.
        CopiedFileName = MakeMamezuFileName(DestFileName.Substring(6), EnumPicType.MM_Bitmap)

        ' The flags combine &H4 FOF_SILENT, &H10 FOF_NOCONFIRMATION and &H400 FOF_NOERRORUI, and
        ' wFunc &H2 is FO_COPY. pFrom and pTo end in two null characters because SHFileOperation
        ' reads them as null-separated lists.
        Type = &H4 Or &H10 Or &H400
        FileOpe.hwnd = cAlbum1.GetAlbumHandle
        FileOpe.wFunc = &H2
        FileOpe.pFrom = TmpFolder & DestFileName & vbNullChar & vbNullChar
        FileOpe.pTo = SourceFileName & CopiedFileName & vbNullChar & vbNullChar
        FileOpe.fFlags = Type

        Ret = SHFileOperation(FileOpe)

        ' If SHFileOperation did not produce the file, a managed copy with overwrite runs instead.
        If My.Computer.FileSystem.FileExists(SourceFileName & CopiedFileName) = False Then
            My.Computer.FileSystem.CopyFile(TmpFolder & DestFileName, SourceFileName & CopiedFileName, True)
        End If


        ' Only the destination slot's state is updated; the source slot keeps its own file and
        ' entry.
        If EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then
            cAlbumMamezuArray.MamezuShowArray(IntWk) = True
            cAlbumMamezuArray.MamezuPicArray(IntWk) = CopiedFileName
        ElseIf EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
            CommentInfo.emMamezuShowArray = True
            CommentInfo.emMamezuPicArray = CopiedFileName
        End If

        Pict.Visible = True
        Pict.Refresh()

        ' The same PictureFrom is passed on, so MamezuPictureShow looks in the folder the copy was
        ' written to.
        MamezuPictureShow(Pict, IntWk, CopiedFileName, EnumPictureFrom)

        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' For each slot from NStart to NEnd inclusive, deletes the slot's file in MamezuFolder when
    ''' the slot is shown and has a name. Slots above MamezuShowArray's upper bound are skipped, and
    ''' NStart &gt; NEnd does nothing. The arrays keep their entries, and CheckMaxMamezuNum runs at
    ''' the end.
    ''' </summary>
    Public Sub DeleteMamezuFile(ByVal NStart As Integer, ByVal NEnd As Integer)

        Dim i As Integer
        Dim FilePath As String
        Dim atr As IO.FileAttributes
        Dim kWk As Integer

        For kWk = NStart To NEnd

            If kWk <= cDrawPicture.GetUbound(MamezuShowArray, 0) Then
                If (MamezuShowArray(kWk) = True) AndAlso (MamezuPicArray(kWk) <> String.Empty) Then

                    FilePath = m_AlbumTempDataFolderPath & MamezuFolder & MamezuPicArray(kWk)

                    If IO.File.Exists(FilePath) Then

                        atr = IO.File.GetAttributes(FilePath)

                        ' A nonzero And result is True. The read-only bit is cleared first because
                        ' deleting a read-only file throws.
                        If (atr And IO.FileAttributes.ReadOnly) Then
                            IO.File.SetAttributes(FilePath, atr And (Not System.IO.FileAttributes.ReadOnly))
                        End If

                        ' Delete errors are swallowed, so one locked file does not stop the loop.
                        Try
                            My.Computer.FileSystem.DeleteFile(FilePath)
                        Catch

                        End Try

                    End If

                End If
            End If

        Next kWk

        CheckMaxMamezuNum()

    End Sub

    ''' <summary>
    ''' Deletes no file itself. Thumbnail and album sources remove the otMamezu objects at position
    ''' IntWk, CommentInfo resets its own otMamezu objects, and any other value does nothing.
    ''' </summary>
    Public Sub DeleteOlderFile(ByVal IntWk As Integer, ByVal EnumPictureFrom As cAlbumObjectDraw.PictureFrom)

        If EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromThumbnail Or _
            EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then

            cAlbumObjectArray.SubDeleteAlbumObject(cAlbumObjectDraw.EnumObjectKind.otMamezu, IntWk, IntWk)

        ElseIf EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
            CommentInfo.InitialObjectReset(EnumObjectKind.otMamezu, True)
        End If


    End Sub

    ''' <summary>
    ''' Lets the user pick a file and loads it as a Mamezu. The last folder and file name are kept
    ''' in m_MamezuOpenFolderPath and m_MamezuOpenFileName for the next dialog. Only the thumbnail
    ''' and CommentInfo branches copy and record the file. Other PictureFrom values get only
    ''' DeleteOlderFile and the Visible/Refresh steps.
    ''' </summary>
    Public Sub MamezuOpenFile(ByVal Pict As PictureBox, ByVal IntWk As Integer, _
                              ByVal EnumPictureFrom As cAlbumObjectDraw.PictureFrom)

        Application.DoEvents()

        Dim Kakutyosi As String
        Dim Ofd As OpenFileDialog = New OpenFileDialog

        Dim newFilename As String
        Dim strPath As String

        With Ofd
            .InitialDirectory = m_MamezuOpenFolderPath
            .FileName = m_MamezuOpenFileName
            ' Entries alternate label|pattern, and the first entry lists every type; FilterIndex 1
            ' selects it.
            .Filter = "すべての読み込み可能なファイル(*.bmp,*.jpg,*.tiff,*.tif,*.png,*.gif,*.emf)|" & _
                                        "*.bmp;*.jpg;*.tiff;*.tif;*.png;*.gif;*.emf|bmpファイル(*.bmp)|*.bmp" & _
                                                                                               "|jpgファイル(*.jpg)|*.jpg" & _
                                                                                              "|tiffファイル(*.tiff,*.tif)|*.tiff;*tif" & _
                                                                                                "|pngファイル(*.png)|*.png" & _
                                                                                               "|gifファイル(*.gif)|*.gif" & _
                                                                                               "|emfファイル(*.emf)|*.emf"
            .FilterIndex = 1
            .Title = "豆図ファイルを開く"
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
        End With

        If Ofd.ShowDialog() = DialogResult.OK Then

            Application.DoEvents()

            strPath = Ofd.FileName
            ' The folder and name are remembered before the extension is checked, so an
            ' unsupported pick still updates them.
            m_MamezuOpenFolderPath = cDrawPicture.GetParentFolderPath(strPath)
            m_MamezuOpenFileName = IO.Path.GetFileName(strPath)
            Kakutyosi = IO.Path.GetExtension(strPath).ToUpper


            Select Case Kakutyosi
                ' This extension check, not the dialog filter, decides whether the file is loaded.
                Case ".BMP", ".JPEG", ".JPG", ".TIFF", ".TIF", ".PNG", ".GIF", ".EMF"

                    DeleteOlderFile(IntWk, EnumPictureFrom)

                    newFilename = MakeMamezuFileName(IO.Path.GetFileName(strPath), EnumPicType.MM_Bitmap)

                    ' MamezuFileCopyToTempFolder maps MM_FromThumbnail to MamezuFolder. The
                    ' picture is then shown with MM_FromAlbum so it is read from that folder and
                    ' gets the object overlay.
                    If EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromThumbnail Then
                        MamezuFileCopyToTempFolder(strPath, newFilename, EnumPictureFrom)
                        ' If the renamed copy is missing, Exit Select leaves the arrays unchanged
                        ' and the box is not made visible.
                        If IO.File.Exists(m_AlbumTempDataFolderPath & MamezuFolder & newFilename) = False Then Exit Select
                        cAlbumMamezuArray.MamezuShowArray(IntWk) = True
                        cAlbumMamezuArray.MamezuPicArray(IntWk) = newFilename
                        MamezuPictureShow(Pict, IntWk, newFilename, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)

                    ElseIf EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
                        MamezuFileCopyToTempFolder(strPath, newFilename, EnumPictureFrom)
                        If IO.File.Exists(m_AlbumTempDataFolderPath & MamezuWorkFolder & newFilename) = False Then Exit Select
                        With CommentInfo
                            .emMamezuShowArray = True
                            .emMamezuPicArray = newFilename
                        End With
                        MamezuPictureShow(Pict, IntWk, newFilename, cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo)

                    End If
                    Pict.Visible = True
                    Pict.Refresh()

                Case Else

                    MsgBox("表示できないファイルタイプです。" & vbCrLf & _
                                          "正しいファイル名を指定して下さい。", MsgBoxStyle.Exclamation, "ファイル読込")

            End Select
        End If

        ' The dialog is disposed on every path, including Cancel.
        Ofd.Dispose()

    End Sub

    ''' <summary>
    ''' Records the dropped file in slot IntWk and draws it straight from strFilePath, since
    ''' MM_FromThumbnail uses the path as given, before copying it. If the renamed copy does not
    ''' appear in MamezuFolder, the slot is rolled back to hidden and empty. Dirty marking and the
    ''' undo reservation happen either way.
    ''' </summary>
    Public Sub DropThumbnailPictureToMamezu(ByVal Pict As PictureBox, ByVal IntWk As Integer, ByVal strFilePath As String)

        On Error Resume Next

        DeleteOlderFile(IntWk, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
        cAlbumMamezuArray.MamezuShowArray(IntWk) = True
        ' The temp name is computed once and stored, so the copy below and the existence check use
        ' the same name.
        cAlbumMamezuArray.MamezuPicArray(IntWk) = MakeMamezuFileName(IO.Path.GetFileName(strFilePath), EnumPicType.MM_Bitmap)

        Pict.Visible = True
        Pict.Refresh()

        MamezuPictureShow(Pict, IntWk, strFilePath, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
        cAlbum1.PagePanelRefresh()

        MamezuFileCopyToTempFolder(strFilePath, cAlbumMamezuArray.MamezuPicArray(IntWk), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
        If IO.File.Exists(m_AlbumTempDataFolderPath & MamezuFolder & cAlbumMamezuArray.MamezuPicArray(IntWk)) = False Then
            cAlbumMamezuArray.MamezuShowArray(IntWk) = False
            cAlbumMamezuArray.MamezuPicArray(IntWk) = String.Empty
            Pict.Visible = False
        End If

        cAlbum1.SetAlbumDirty()
        ' Runs even when the rollback above cleared the slot.
        ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)

    End Sub

    ''' <summary>
    ''' Renders a file into a new bitmap the size of Pict's client area. The background is white,
    ''' and the image is scaled into a sub-rectangle chosen by MamezuSizeArray(IntWk) and
    ''' GetMamezuRect. MM_FromAlbum then overlays the slot's objects. MM_FromCommentInfo keeps a
    ''' clone in CommentInfo.MamezuImage and draws through DrawPicObject. Any exception shows a
    ''' message box and ends the call.
    ''' </summary>
    Public Sub MamezuPictureShow(ByVal Pict As PictureBox, ByVal IntWk As Integer, _
                                 ByVal strFile As String, ByVal FlagFolderPath As cAlbumObjectDraw.PictureFrom)

        Try

            Dim BitmapSizeX As Integer
            Dim BitmapSizeY As Integer

            Dim bmp As BitmapEx

            Dim hMapString As String
            Dim hBitmap, nWidth, nHeight, hBrush, hBrushOld As Integer

            Dim hMapDC, hMapBitmapOld As Integer

            Dim FileAttr As IO.FileAttributes
            Dim WKBitmap As System.Drawing.Bitmap
            Dim Kakutyosi As String

            Dim PicRect As RECTEx

            Dim pHDC As Integer
            Dim OldStretchMode As Integer
            Dim ObjZorder As Integer

            Dim PictureWidth, PictureHeight, PictureX, PictureY As Integer
            Dim PicZyusei As Single
            Dim PicResult As Integer
            Dim PicX, PicY As Integer
            Dim PicWidth As Integer
            Dim PicHeight As Integer
            Dim WKGraphics As System.Drawing.Graphics

            Dim PictureRealwidth As Integer
            Dim PictureRealheight As Integer

            Dim FilePath As String

            PictureWidth = Pict.ClientRectangle.Width
            PictureHeight = Pict.ClientRectangle.Height
            ' Large fills the box. Medium uses 80% and Small 60%, centred. For example, a 200x150
            ' box at Medium gives 160x120 at offset (20,15). Any other size value leaves the real
            ' size at 0 and the offsets at 0.
            If cAlbumMamezuArray.MamezuSizeArray(IntWk) = cAlbumMamezuArray.EnumMamezuSize.MM_Large Then

                PictureRealwidth = PictureWidth
                PictureRealheight = PictureHeight
                PictureX = 0
                PictureY = 0

            ElseIf cAlbumMamezuArray.MamezuSizeArray(IntWk) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium Then

                PictureRealwidth = PictureWidth * 0.8
                PictureRealheight = PictureHeight * 0.8
                PictureX = (PictureWidth - PictureRealwidth) / 2
                PictureY = (PictureHeight - PictureRealheight) / 2

            ElseIf cAlbumMamezuArray.MamezuSizeArray(IntWk) = cAlbumMamezuArray.EnumMamezuSize.MM_Small Then
                PictureRealwidth = PictureWidth * 0.6
                PictureRealheight = PictureHeight * 0.6
                PictureX = (PictureWidth - PictureRealwidth) / 2
                PictureY = (PictureHeight - PictureRealheight) / 2
            End If

            ' ObjZorder takes the box's Tag and is passed to DrawMamezuObject as the slot index.
            ' Any other source uses strFile as a full path.
            If FlagFolderPath = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then
                FilePath = m_AlbumTempDataFolderPath & MamezuFolder & strFile
                ObjZorder = Pict.Tag
            ElseIf FlagFolderPath = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
                FilePath = m_AlbumTempDataFolderPath & MamezuWorkFolder & strFile
                CommentInfo.lblNoMamezu.Visible = False
            Else
                FilePath = strFile
            End If

            PictClear(Pict)
            Kakutyosi = IO.Path.GetExtension(FilePath).ToUpper

            If Kakutyosi = ".EMF" Then

                ' A zero handle means the file could not be read; the box stays as PictClear left
                ' it.
                hBitmap = GetEnhMetaFile(FilePath)

                If hBitmap Then

                    With Pict

                        PictClear(Pict)
                        .Image = New System.Drawing.Bitmap(PictureWidth, PictureHeight)
                        WKGraphics = System.Drawing.Graphics.FromImage(.Image)
                        ' The black clear is fully covered by the white FillRect over the whole
                        ' box below.
                        WKGraphics.Clear(Color.Black)
                        pHDC = WKGraphics.GetHdc

                        GetEnhMetaFileSize(hBitmap, BitmapSizeX, BitmapSizeY)
                        ' GetMamezuRect fills PicX, PicWidth, PicY and PicHeight from the source
                        ' size and the reduced area. They are then offset by PictureX and PictureY
                        ' to place the picture inside the box.
                        GetMamezuRect(PicX, PicWidth, PicY, PicHeight, BitmapSizeX, BitmapSizeY, PictureRealheight, PictureRealwidth)

                        SetRect(PicRect, 0, 0, PictureWidth, PictureHeight)

                        hBrush = CreateSolidBrush(RGB(&HFF, &HFF, &HFF))
                        hBrushOld = SelectObject(pHDC, hBrush)
                        FillRect(pHDC, PicRect, hBrush)
                        SelectObject(pHDC, hBrushOld)
                        DeleteObject(hBrush)

                        SetRect(PicRect, PictureX + PicX, PictureY + PicY, PictureX + PicX + PicWidth, PictureY + PicY + PicHeight)

                        ClipPlayEnhMetaFile(pHDC, hBitmap, PicRect)

                        ' The metafile handle is freed right after playback; nothing later uses
                        ' it.
                        DeleteEnhMetaFile(hBitmap)

                        ' The overlay is drawn on the same HDC before ReleaseHdc, so it lands in
                        ' the same bitmap.
                        If FlagFolderPath = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then

                            DrawMamezuObject(WKGraphics, pHDC, ObjZorder, PicRect)

                        End If

                        ' The HDC must be released before the Graphics is disposed and before
                        ' .Image is cloned below.
                        WKGraphics.ReleaseHdc(pHDC)
                        WKGraphics.Dispose()

                        If FlagFolderPath = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
                            ' The previous image is disposed first, and the clone gives
                            ' CommentInfo its own copy, apart from Pict.Image.
                            CommentInfo.DisposeMamezuImage()
                            CommentInfo.MamezuImage = CType(.Image.Clone, System.Drawing.Image)
                            DrawPicObject(Pict, EnumObjectKind.otMamezu, 0, 0, Nothing)
                        End If

                        .Visible = True
                        .Refresh()
                        .BringToFront()

                    End With

                End If

            Else

                ' DrawPic returning 0 means success. It hands back hBitmap and nWidth/nHeight; the
                ' latter size the target rectangle, while StretchBlt reads bmWidth/bmHeight from
                ' the bitmap itself.
                PicResult = DrawPic(FilePath, hBitmap, PictureWidth, PictureHeight, , nWidth, nHeight)

                If PicResult = 0 Then

                    With Pict

                        PictClear(Pict)
                        .Image = New System.Drawing.Bitmap(PictureWidth, PictureHeight)

                        WKGraphics = System.Drawing.Graphics.FromImage(.Image)
                        WKGraphics.Clear(Color.Black)
                        pHDC = WKGraphics.GetHdc

                        ' If no handle came back, the box still shows the blank black bitmap.
                        If hBitmap Then

                            PicResult = GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), bmp)
                            BitmapSizeX = bmp.bmWidth
                            BitmapSizeY = bmp.bmHeight

                            GetMamezuRect(PicX, PicWidth, PicY, PicHeight, nWidth, nHeight, PictureRealheight, PictureRealwidth)

                            hMapDC = CreateCompatibleDC(pHDC)
                            ' The old bitmap is selected back before DeleteDC, and hBitmap is
                            ' deleted only after that, because GDI will not delete a bitmap still
                            ' selected into a DC.
                            hMapBitmapOld = SelectObject(hMapDC, hBitmap)

                            SetRect(PicRect, 0, 0, PictureWidth, PictureHeight)

                            hBrush = CreateSolidBrush(RGB(&HFF, &HFF, &HFF))
                            hBrushOld = SelectObject(pHDC, hBrush)
                            FillRect(pHDC, PicRect, hBrush)
                            SelectObject(pHDC, hBrushOld)
                            DeleteObject(hBrush)

                            ' HALFTONE gives smoother scaling, and GDI needs the brush origin
                            ' reset after switching to it. The old mode is restored after the
                            ' blit.
                            OldStretchMode = SetStretchBltMode(pHDC, HALFTONE)

                            SetBrushOrgEx(pHDC, 0, 0, 0)

                            ' The whole source bitmap is stretched into the computed target
                            ' rectangle.
                            PicResult = StretchBlt(pHDC, PictureX + PicX, PictureY + PicY, PicWidth, PicHeight, hMapDC, 0, 0, BitmapSizeX, BitmapSizeY, SRCCOPY)

                            SetStretchBltMode(pHDC, OldStretchMode)

                            SelectObject(hMapDC, hMapBitmapOld)
                            DeleteDC(hMapDC)

                            DeleteObject(hBitmap)

                            If FlagFolderPath = cAlbumObjectDraw.PictureFrom.MM_FromAlbum Then

                                DrawMamezuObject(WKGraphics, pHDC, ObjZorder, PicRect)

                            End If

                        End If

                        WKGraphics.ReleaseHdc(pHDC)
                        WKGraphics.Dispose()

                        If FlagFolderPath = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then

                            CommentInfo.DisposeMamezuImage()
                            CommentInfo.MamezuImage = CType(.Image.Clone, System.Drawing.Image)
                            DrawPicObject(Pict, EnumObjectKind.otMamezu, 0, 0, Nothing)

                        End If

                        .Visible = True
                        .Refresh()
                        .BringToFront()

                    End With

                End If
            End If

        Catch er As Exception

            MessageBox.Show(er.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ''' <summary>
    ''' Maps slot Index to a page and an object offset, then draws every otMamezu object at album
    ''' position j + 1 in draw order. The objects are scaled by PicZyusei, the box width divided by
    ''' the Mamezu's real width. The method returns early when no object exists or none has a Z
    ''' order.
    ''' </summary>
    Public Sub DrawMamezuObject(ByVal g As Graphics, ByRef pHDC As Integer, _
                                ByVal Index As Integer, ByVal PicRect As RECTEx)

        Try

            Dim i, CommentKosu, PageWork, ObjectWork As Integer
            Dim PicZyusei As Single
            Dim PictureZentaiSize As SizeF
            Dim ObjectKosu As Integer
            Dim KeyorderArray() As Integer
            Dim ObjectSelectArray() As EnumObjectSelect
            Dim TempPictureWidth, TempPictureHeight As Single

            CommentKosu = cPageAttribute.GetKosu(m_PageNumL)

            ' In the spread layout, the first CommentKosu slots belong to m_PageNumL and the rest
            ' to the next page. For example, m_PageNumL = 2, CommentKosu = 4 and Index = 6 give
            ' ObjectWork = 2 and PageWork = 3. On page 0 every slot is counted from page 1.
            If LayoutType = LayoutPage.SinglePage Then
                PageWork = m_PageNumL
                ObjectWork = Index
            Else
                If m_PageNumL = 0 Then
                    PageWork = 1
                    ObjectWork = Index - CommentKosu
                Else
                    If Index < CommentKosu Then
                        ObjectWork = Index
                        PageWork = m_PageNumL
                    Else
                        ObjectWork = Index - CommentKosu
                        PageWork = m_PageNumL + 1
                    End If
                End If
            End If

            ' j is zero-based, so each object call below is given j + 1.
            Dim j As Integer = cPageAttribute.GetTotalKosu(PageWork - 1) + ObjectWork

            If cAlbumObjectDraw.IsObjectExists(EnumObjectKind.otMamezu, j + 1) = False Then
                Exit Sub
            End If

            cAlbumLayout.GetMamezuRealSize(PageWork, PictureZentaiSize, m_FlagPaperSize)

            With cAlbum1.m_AlbumForm

                With .ExMamezu(Index)

                    TempPictureWidth = .Width
                    TempPictureHeight = .Height

                End With

            End With

            ' For example, a box 120 wide with a real width of 240 gives a scale of 0.5.
            PicZyusei = TempPictureWidth / PictureZentaiSize.Width

            ObjectKosu = cAlbumObjectDraw.GetMaxZorder(EnumObjectKind.otMamezu, j + 1)

            ' Both arrays are sized to the highest Z order, so MakeObjectDrawOrder can fill one
            ' entry per object.
            If ObjectKosu >= 1 Then
                ReDim KeyorderArray(ObjectKosu - 1)
                ReDim ObjectSelectArray(ObjectKosu - 1)
            Else
                Exit Sub
            End If

            MakeObjectDrawOrder(EnumObjectKind.otMamezu, j + 1, KeyorderArray, ObjectSelectArray)

            For i = 0 To ObjectKosu - 1

                cAlbumObjectDraw.DrawAlbumObjectByZorder(EnumObjectKind.otMamezu, j + 1, g, pHDC, _
                                                         PicZyusei, j, KeyorderArray(i), ObjectSelectArray(i), PicRect, 0, 0)

            Next

        Catch er As Exception

            MessageBox.Show(er.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ''' <summary>
    ''' Copies strSrcFilePath into the target temp folder under its own name, clears its read-only
    ''' bit, then renames it to strRenamedFileName. Any error is swallowed, so callers check for the
    ''' renamed file afterwards.
    ''' </summary>
    Public Sub MamezuFileCopyToTempFolder(ByVal strSrcFilePath As String, _
                                          ByVal strRenamedFileName As String, _
                                          ByVal EnumPictureFrom As cAlbumObjectDraw.PictureFrom)

        Dim Ret, Type As Integer

        Dim strTmpPath, strTmpFilePath As String
        Dim strPath, strTmpFileName As String
        Dim FileOpe As cAPIFunctions.SHFILEOPSTRUCT
        Dim File As IO.FileAttributes

        FileOpe = New cAPIFunctions.SHFILEOPSTRUCT

        Try


            strTmpFilePath = m_AlbumTempDataFolderPath

            ' A trailing separator is added so the folder constant is appended to a proper base
            ' path.
            If strTmpFilePath.Substring(strTmpFilePath.Length - 1, 1) <> m_strPathSeparatorChar Then
                strTmpFilePath = strTmpFilePath & m_strPathSeparatorChar
            End If

            ' The folder constant loses its last character, so the path names the folder itself
            ' for DirectoryExists, CreateDirectory and the copy target. Other PictureFrom values,
            ' MM_FromAlbum included, leave the base temp folder.
            If EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromThumbnail Then
                strTmpFilePath = strTmpFilePath & MamezuFolder.Substring(0, MamezuFolder.Length - 1)
            ElseIf EnumPictureFrom = cAlbumObjectDraw.PictureFrom.MM_FromCommentInfo Then
                strTmpFilePath = strTmpFilePath & MamezuWorkFolder.Substring(0, MamezuWorkFolder.Length - 1)
            End If

            If cAlbum1.DirectoryExists(strTmpFilePath) = False Then
                My.Computer.FileSystem.CreateDirectory(strTmpFilePath)
            End If

            ' This uses FOF_SILENT and FOF_NOERRORUI with FO_COPY, without the &H10 flag that
            ' PasteFormerMamezu adds.
            Type = &H4 Or &H400
            FileOpe.hwnd = cAlbum1.GetAlbumHandle


            FileOpe.wFunc = &H2
            FileOpe.pFrom = strSrcFilePath & vbNullChar & vbNullChar
            FileOpe.pTo = strTmpFilePath & vbNullChar & vbNullChar
            FileOpe.fFlags = Type

            Ret = SHFileOperation(FileOpe)

            ' Runs whatever SHFileOperation returned.
            cAlbum1.ReTryCopyFileByVBNET(strSrcFilePath, strTmpFilePath)

            ' The separator is appended again so the file name can be joined to the folder.
            If strTmpFilePath.Substring(strTmpFilePath.Length - 1, 1) <> m_strPathSeparatorChar Then
                strTmpFilePath = strTmpFilePath & m_strPathSeparatorChar
            End If

            strTmpFileName = IO.Path.GetFileName(strSrcFilePath)

            strPath = strTmpFilePath & strTmpFileName

            ' GetAttributes throws when the copy is missing, and the empty Catch then ends the
            ' method before the rename.
            File = IO.File.GetAttributes(strPath)
            If (File And IO.FileAttributes.ReadOnly) Then
                IO.File.SetAttributes(strPath, File And (Not IO.FileAttributes.ReadOnly))
            End If

            ' &H4 is FO_RENAME. The same structure keeps hwnd and fFlags from the copy.
            FileOpe.wFunc = &H4
            Dim CopiedFileName, DestFileName As String

            CopiedFileName = strTmpFilePath & strTmpFileName
            DestFileName = strTmpFilePath & strRenamedFileName

            ' Any existing file with the target name is deleted first so the rename does not
            ' collide.
            If IO.File.Exists(DestFileName) Then
                My.Computer.FileSystem.DeleteFile(DestFileName)
            End If

            FileOpe.pFrom = CopiedFileName & vbNullChar & vbNullChar
            FileOpe.pTo = DestFileName & vbNullChar & vbNullChar

            Ret = SHFileOperation(FileOpe)

            ' If the shell rename left no file under the new name, SafelyFileReName is tried.
            If My.Computer.FileSystem.FileExists(DestFileName) = False Then

                SafelyFileReName(CopiedFileName, strRenamedFileName, False)

            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Returns the file as an Image at its native size, or Nothing when the file is missing, cannot
    ''' be decoded, or any exception occurs. If the EMF path fails to open the file, it falls
    ''' through to DrawPic. When DrawPic fails or returns no handle, the function reaches its end
    ''' and returns Nothing.
    ''' </summary>
    Function CreatePictureFromFile(ByVal strFilePath As String) As System.Drawing.Image

        Dim hBitmap, nImageWidth, nImageHeight, nWidth, nHeight, hMapDC, hMapBitmapOld, PicResult As Integer
        Dim Kakutyosi As String
        Dim WKBitmap As System.Drawing.Bitmap = Nothing
        Dim WKGraphics As System.Drawing.Graphics
        Dim bmp As BitmapEx
        Dim pHDC, hBrush, hBrushOld As Integer

        Dim PicRect As RECTEx

        Try

            If IO.File.Exists(strFilePath) = False Then
                Return Nothing
            End If

            Kakutyosi = IO.Path.GetExtension(strFilePath).ToUpper

            If Kakutyosi = ".EMF" Then

                Dim hMapString As Integer = GetEnhMetaFile(strFilePath)

                If hMapString Then

                    ' CreateImageFromHandle deletes the metafile handle, so it is not freed here.
                    WKBitmap = CreateImageFromHandle(hMapString, EnumPicType.MM_EnhMetaFile)
                    Return WKBitmap

                End If

            End If

            PicResult = DrawPic(strFilePath, hBitmap, 0, 0, False, nWidth, nHeight)

            If (PicResult = 0) AndAlso (hBitmap <> 0) Then

                PicResult = GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), bmp)
                nImageWidth = bmp.bmWidth
                nImageHeight = bmp.bmHeight

                WKBitmap = New System.Drawing.Bitmap(nImageWidth, nImageHeight)
                WKGraphics = System.Drawing.Graphics.FromImage(WKBitmap)
                WKGraphics.Clear(Color.Black)
                pHDC = WKGraphics.GetHdc

                hMapDC = CreateCompatibleDC(pHDC)
                hMapBitmapOld = SelectObject(hMapDC, hBitmap)

                SetRect(PicRect, 0, 0, nImageWidth, nImageHeight)
                hBrush = CreateSolidBrush(RGB(&HFF, &HFF, &HFF))
                hBrushOld = SelectObject(pHDC, hBrush)
                FillRect(pHDC, PicRect, hBrush)
                SelectObject(pHDC, hBrushOld)
                DeleteObject(hBrush)

                SetStretchBltMode(pHDC, HALFTONE)
                SetBrushOrgEx(pHDC, 0, 0, 0)

                ' BitBlt copies the image at one-to-one size over the white fill.
                PicResult = BitBlt(pHDC, 0, 0, nImageWidth, nImageHeight, hMapDC, 0, 0, SRCCOPY)

                SelectObject(hMapDC, hMapBitmapOld)
                DeleteDC(hMapDC)

                ' hBitmap is deleted only after being deselected from the memory DC.
                DeleteObject(hBitmap)

                WKGraphics.ReleaseHdc(pHDC)
                WKGraphics.Dispose()

                Return WKBitmap

            End If

        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Puts hEMF on the clipboard as CF_ENHMETAFILE, owned by frm's window. A zero handle returns
    ''' False without touching the clipboard. EmptyClipboard must succeed before SetClipboardData is
    ''' tried, and CloseClipboard runs whenever OpenClipboard succeeded.
    ''' </summary>
    Function PutEnhMetaFileOnClipboard(ByVal frm As Form, ByVal hEMF As Integer) As Boolean

        Dim fOK As Boolean = False
        Dim IntWk As Integer

        If hEMF Then

            If OpenClipboard(frm.Handle.ToInt32) Then

                If EmptyClipboard() Then

                    IntWk = SetClipboardData(CClipBoardFormats.CF_ENHMETAFILE, hEMF)

                    If IntWk Then fOK = True

                End If

                CloseClipboard()

            End If

            ' A non-zero hEMF is deleted here unless the clipboard now owns it, so the caller must
            ' not use it afterwards. The function returns True only if SetClipboardData returned non-zero.
            If Not fOK Then DeleteEnhMetaFile(hEMF)

        End If

        PutEnhMetaFileOnClipboard = fOK

    End Function

    ''' <summary>
    ''' Converts a bitmap or metafile handle into an Image and deletes the handle in both cases, so
    ''' callers must not use it again. A zero handle returns Nothing. A metafile of size 0 makes the
    ''' Bitmap constructor throw ArgumentException, which reaches the caller. Where the metafile
    ''' draws nothing, the new bitmap keeps its transparent pixels.
    ''' </summary>
    Public Function CreateImageFromHandle(ByVal hImage As Integer, ByVal PictureType As EnumPicType) As System.Drawing.Image

        Dim nWidth, nHeight As Integer
        Dim WKBitmap As System.Drawing.Bitmap = Nothing
        Dim WKGraphics As System.Drawing.Graphics
        Dim PicRect As RECTEx

        Dim pHDC As Integer

        If hImage = 0 Then Return Nothing

        If (PictureType = EnumPicType.MM_Bitmap) Then

            WKBitmap = GetBitmapImage(hImage)
            DeleteObject(hImage)
            Return WKBitmap

        End If

        GetEnhMetaFileSize(hImage, nWidth, nHeight)

        WKBitmap = New System.Drawing.Bitmap(nWidth, nHeight)
        WKGraphics = System.Drawing.Graphics.FromImage(WKBitmap)
        pHDC = WKGraphics.GetHdc

        SetRect(PicRect, 0, 0, nWidth, nHeight)

        ' The metafile plays into the full rectangle, sized from GetEnhMetaFileSize, so it is
        ' drawn at its own pixel size.
        ClipPlayEnhMetaFile(pHDC, hImage, PicRect)

        DeleteEnhMetaFile(hImage)

        WKGraphics.ReleaseHdc(pHDC)
        WKGraphics.Dispose()

        Return WKBitmap

    End Function

    ''' <summary>ENHMETAHEADER の先頭（GetEnhMetaFileHeader が満たす部分）。</summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure ENHMETAHEADER
        ''' <summary>
        ''' The marshaller copies fields by position, so their order and widths must match the
        ''' native header; nHandles and sReserved are 16-bit.
        ''' </summary>
        Public iType As Integer
        Public nSize As Integer
        Public rclBoundsLeft As Integer
        Public rclBoundsTop As Integer
        Public rclBoundsRight As Integer
        Public rclBoundsBottom As Integer
        Public rclFrameLeft As Integer
        Public rclFrameTop As Integer
        Public rclFrameRight As Integer
        Public rclFrameBottom As Integer
        Public dSignature As Integer
        Public nVersion As Integer
        Public nBytes As Integer
        Public nRecords As Integer
        Public nHandles As Short
        Public sReserved As Short
        Public nDescription As Integer
        Public offDescription As Integer
        Public nPalEntries As Integer
        Public szlDeviceCx As Integer
        Public szlDeviceCy As Integer
        Public szlMillimetersCx As Integer
        Public szlMillimetersCy As Integer
    End Structure

    ''' <summary>
    ''' Forwards to Gdi32. Marshal.SizeOf passed as cbBuffer limits how many bytes are written into
    ''' lpemh, and 0 is returned on failure.
    ''' </summary>
    Public Function GetEnhMetaFileHeader(ByVal hemf As Integer, ByVal cbBuffer As Integer, ByRef lpemh As ENHMETAHEADER) As Integer
        Return Gdi32.GetEnhMetaFileHeader(hemf, cbBuffer, lpemh)
    End Function

    ''' <summary>
    ''' 拡張メタファイル hEMF の大きさ（ピクセル、rclBounds の幅と高さ）を Width, Height に返す。
    ''' 読めないときは 0 を返す。
    ''' </summary>
    Public Sub GetEnhMetaFileSize(ByVal hEMF As Integer, ByRef Width As Integer, ByRef Height As Integer)
        Dim emh As New ENHMETAHEADER
        Width = 0
        Height = 0
        If hEMF = 0 Then Exit Sub
        If GetEnhMetaFileHeader(hEMF, Marshal.SizeOf(GetType(ENHMETAHEADER)), emh) = 0 Then Exit Sub
        ' Bounds are inclusive, so 1 is added. For example, Left 0 and Right 99 give a width of
        ' 100.
        Width = emh.rclBoundsRight - emh.rclBoundsLeft + 1
        Height = emh.rclBoundsBottom - emh.rclBoundsTop + 1
        If Width < 1 OrElse Height < 1 Then
            ' 境界が空のときは枠（0.01mm）を装置の解像度で換算する
            If emh.szlMillimetersCx > 0 AndAlso emh.szlMillimetersCy > 0 Then
                ' For example, a frame 2540 wide (25.4 mm) with 1920 device pixels across 508 mm
                ' gives 25.4 × 1920 / 508 = 96 pixels. CInt rounds the result.
                Width = CInt((emh.rclFrameRight - emh.rclFrameLeft) / 100.0 * emh.szlDeviceCx / emh.szlMillimetersCx)
                Height = CInt((emh.rclFrameBottom - emh.rclFrameTop) / 100.0 * emh.szlDeviceCy / emh.szlMillimetersCy)
            End If
        End If
        ' The size is clamped so callers never get a negative value; a size that stays empty comes
        ' back as 0.
        If Width < 0 Then Width = 0
        If Height < 0 Then Height = 0
    End Sub

End Module
End Namespace
