' Renders the form's photo bitmap and its drawn shape objects onto one off-screen canvas, then
' writes that canvas to a file whose format comes from the save path's extension.
' DrawAndSavePictureWithAutoShape builds the canvas with GDI calls on a GDI+ Bitmap's device
' context. It then asks MakeObjectDrawOrder for a Z-order table, draws each object in slot order,
' and hands the result to SavehBitmap. For JPEG the canvas is first copied into a 24-bit DIB
' section handle; for BMP, GIF, PNG and TIFF the managed Bitmap itself is passed. SavehBitmap
' routes JPEG through dummy file names when paths hold characters outside Shift JIS, can lower
' quality toward a size target, and falls back to a second JPEG writer when the first does not
' return 1; both save methods report success as whether a file exists at the requested path.
#Region "Option"
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
#End Region

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

#Region "フィールド&メンバー"

#End Region

#Region "オートshapeを含めた写真編集を行う展開"
    '写真を表示している展開
    Private Function DrawAndSavePictureWithAutoShape(ByVal strSaveFilePath As String, ByVal FlagOverWrite As Boolean) As Boolean

        ' Builds the composite image at scale 1.0 and saves it to strSaveFilePath; FlagOverWrite
        ' is only passed through to SavehBitmap. Returns False after a failed DIB step, a failed
        ' save or any exception, otherwise whether a file exists at the target path.
        Dim tBitmapEx As cPublicVar.BitmapEx
        Dim bmi As cPublicVar.BITMAPINFO

        Dim ptr As Integer
        Dim hDIBBitmap As Integer
        Dim Org_hMemDevice As Integer
        Dim resDIBBitmap As Integer
        Dim OrghMemDevice As Integer
        Dim OldResDIBBitmap As Integer
        Dim OldDIBBitmap As Integer
        Dim bmp As System.Drawing.Bitmap
        Dim barea As cAPIFunctions.RECTEx


        Dim g As System.Drawing.Graphics = Nothing

        Dim PaperSizeBitmapSrc_hDC As Integer
        Dim BrushHwnd As Integer
        Dim SaveBrushHwnd As Integer
        Dim SaveStretchMode As Integer
        Dim err_Renamed As Integer
        Dim picinfo As String

        '表示スケール
        Dim ViewScale As Single


        ' Scale 1.0 goes both to SetPicturePosOnCanvas and to each object draw, so shapes are
        ' placed against the photo's own pixel size.
        ViewScale = 1.0#

        hDIBBitmap = 0
        OldDIBBitmap = 0
        OldResDIBBitmap = 0

        ''１ページの時
        bmp = Nothing

        ' Path of the photo's source file; SavehBitmap receives it as strSrcFilePath and hands it
        ' to the JPEG writers.
        picinfo = emstrFolderPath & emstrFileName

        Try
            ' Fills tBitmapEx from the form's hBitmap handle; its bmWidth and bmHeight set the
            ' image size used below.
            err_Renamed = cAPIFunctions.GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), tBitmapEx)

            '出力する座標位置と描画サイズ
            Dim drawX As Integer
            Dim drawY As Integer
            Dim drawWidth As Integer
            Dim drawHeight As Integer

            '画像の幅と高さにはスクロールバーの幅分が加算されているため
            '下記のように設定

            '画像の幅と高さどちらとも実際の比率値にする
            Dim imgWidth As Integer = tBitmapEx.bmWidth
            Dim imgHeight As Integer = tBitmapEx.bmHeight

            'JPEG保存する座標位置と描画サイズ
            drawWidth = imgWidth
            drawHeight = imgHeight
            ' drawWidth and drawHeight start as the image size and, with drawX and drawY, go
            ' through SetPicturePosOnCanvas before the canvas Bitmap is sized from them, so the
            ' canvas size and the image offset both come out of that call.
            Call SetPicturePosOnCanvas(drawX, drawY, imgWidth, imgHeight, drawWidth, drawHeight, ViewScale)

            bmp = New System.Drawing.Bitmap(drawWidth, drawHeight)

            ' barea spans the whole canvas; it is used for the background fill and passed to every
            ' object draw.
            Call cAPIFunctions.SetRect(barea, 0, 0, drawWidth, drawHeight)

            '描画デバイスコンテキストを設定する
            g = System.Drawing.Graphics.FromImage(bmp)
            g.Clear(System.Drawing.Color.Black)
            ' From here the canvas is drawn through this raw device context; each branch of the
            ' extension Select releases it back to g before g is disposed or the Bitmap is saved.
            PaperSizeBitmapSrc_hDC = g.GetHdc.ToInt32

            ' Full-canvas PatBlt with a fixed raster code; the background brush fill right after
            ' covers the same rectangle.
            err_Renamed = cAPIFunctions.PatBlt(PaperSizeBitmapSrc_hDC, 0, 0, drawWidth, drawHeight, &HFF0062)

            '背景色を設定する
            BrushHwnd = cAPIFunctions.CreateSolidBrush(cPublicVar.m_ThumbNailPicEditBackColor)
            SaveBrushHwnd = cAPIFunctions.SelectObject(PaperSizeBitmapSrc_hDC, BrushHwnd)
            cAPIFunctions.FillRect(PaperSizeBitmapSrc_hDC, barea, BrushHwnd)
            cAPIFunctions.SelectObject(PaperSizeBitmapSrc_hDC, SaveBrushHwnd)
            cAPIFunctions.DeleteObject(BrushHwnd)

            ' A temporary memory DC holds the form's hBitmap as the copy source; the previous
            ' object is selected back before the DC is deleted.
            OrghMemDevice = cAPIFunctions.CreateCompatibleDC(PaperSizeBitmapSrc_hDC)
            resDIBBitmap = cAPIFunctions.SelectObject(OrghMemDevice, hBitmap)
            ' The stretch mode is saved and restored around the copy, so the canvas DC keeps its
            ' previous mode for the object drawing.
            SaveStretchMode = cAPIFunctions.SetStretchBltMode(PaperSizeBitmapSrc_hDC, 4)
            cAPIFunctions.SetBrushOrgEx(PaperSizeBitmapSrc_hDC, 0, 0, 0)
            ' The copy is at the image's own size, so nothing is stretched.
            err_Renamed = cAPIFunctions.BitBlt(PaperSizeBitmapSrc_hDC, drawX,
             drawY, imgWidth, imgHeight, OrghMemDevice, 0, 0, cAPIFunctions.SRCCOPY)
            cAPIFunctions.SetStretchBltMode(PaperSizeBitmapSrc_hDC, SaveStretchMode)
            cAPIFunctions.SelectObject(OrghMemDevice, resDIBBitmap)
            cAPIFunctions.DeleteDC(OrghMemDevice)

            ''最背面、一番前にZorderされているオブジェクトZorderメニューのz_back（z_front）で選択するため他級表示描画されているので，

            Dim ObjectDrawOrderNum() As Integer
            Dim ObjectDrawKind() As mObjectCommon.EnumObjectSelect
            Dim MaxZorderNum As Integer

            'Zオーダー最大値
            MaxZorderNum = mObjectCommon.MaxZorder(0)

            If MaxZorderNum >= 1 Then
                ' One slot per Z-order rank, indices 0 to MaxZorderNum - 1; MakeObjectDrawOrder
                ' fills slot Zorder - 1 with the object's collection index and kind.
                ReDim ObjectDrawOrderNum(MaxZorderNum - 1)
                ReDim ObjectDrawKind(MaxZorderNum - 1)

                Call MakeObjectDrawOrder(ObjectDrawOrderNum, ObjectDrawKind)
                Dim k As Integer
                ' Slots are drawn in rising index order, so each later slot paints over the
                ' earlier ones. Example: slot 0 = (2, mm_Rect) and slot 1 = (1, mm_Ellipse) draw
                ' rectangle 2 first and ellipse 1 over it.
                For k = 0 To MaxZorderNum - 1
                    Call DrawThumbNailPicObjectByZorder(0, g, PaperSizeBitmapSrc_hDC, ViewScale, ObjectDrawOrderNum(k), ObjectDrawKind(k), barea, 0, 0)
                Next k
            End If

            Dim strEx As String
            ' The format branch is chosen from this extension; an extension matched by no Case
            ' writes nothing.
            strEx = cAlbum1.GetKAKUTYOSI(strSaveFilePath)
            Select Case strEx
                Case ".JPG", ".JPEG"

                    'BITMAP直で保存する場合

                    bmi.Initialize()
                    bmi.bmiHeader.biSize = Marshal.SizeOf(bmi.bmiHeader)
                    bmi.bmiHeader.biBitCount = 24
                    bmi.bmiHeader.biHeight = drawHeight
                    bmi.bmiHeader.biWidth = drawWidth
                    bmi.bmiHeader.biPlanes = 1
                    bmi.bmiHeader.biCompression = 0

                    ' ptr receives the pixel pointer but is not read again here; a zero handle
                    ' means creation failed and leads to the cleanup branch below.
                    hDIBBitmap = cAPIFunctions.CreateDIBSection(PaperSizeBitmapSrc_hDC, bmi, 0, ptr, 0, 0)

                    'DIBオブジェクトが作成された場合
                    If hDIBBitmap <> 0 Then
                        OrghMemDevice = cAPIFunctions.CreateCompatibleDC(PaperSizeBitmapSrc_hDC)
                        Org_hMemDevice = cAPIFunctions.CreateCompatibleDC(PaperSizeBitmapSrc_hDC)

                        ' The HDC is released and g disposed before GetHbitmap, so the handle is
                        ' made from the finished canvas with all GDI drawing in it.
                        g.ReleaseHdc(PaperSizeBitmapSrc_hDC)
                        PaperSizeBitmapSrc_hDC = 0
                        g.Dispose()
                        g = Nothing

                        ' GetHbitmap returns a new GDI bitmap that this code must delete, which
                        ' happens once it is copied into the DIB. bmp is disposed here, so Nothing
                        ' reaches SavehBitmap, whose JPEG branch does not use it.
                        OldResDIBBitmap = bmp.GetHbitmap.ToInt32
                        bmp.Dispose()
                        bmp = Nothing

                        '既にある製作サンプル用HBitmapを破棄
                        If OldResDIBBitmap = 0 Then
                            cAPIFunctions.DeleteObject(hDIBBitmap)
                            hDIBBitmap = 0
                            cAPIFunctions.DeleteDC(OrghMemDevice)
                            cAPIFunctions.DeleteDC(Org_hMemDevice)
                            DrawAndSavePictureWithAutoShape = False
                            Exit Function
                        End If
                        ' The canvas copy goes into one memory DC and the DIB into the other, so
                        ' BitBlt can copy between them; the previous selections are kept for
                        ' restoring.
                        resDIBBitmap = cAPIFunctions.SelectObject(OrghMemDevice, OldResDIBBitmap)
                        OldDIBBitmap = cAPIFunctions.SelectObject(Org_hMemDevice, hDIBBitmap)

                        'DIB領域をクリアする
                        err_Renamed = cAPIFunctions.PatBlt(Org_hMemDevice, 0, 0, drawWidth, drawHeight, &HFF0062)
                        If err_Renamed = 0 Then

                            Call cAPIFunctions.SetRect(barea, 0, 0, drawWidth, drawHeight)
                            BrushHwnd = cAPIFunctions.CreateSolidBrush(RGB(255, 255, 255))
                            SaveBrushHwnd = cAPIFunctions.SelectObject(Org_hMemDevice, BrushHwnd)
                            cAPIFunctions.FillRect(Org_hMemDevice, barea, BrushHwnd)
                            cAPIFunctions.SelectObject(Org_hMemDevice, SaveBrushHwnd)
                            cAPIFunctions.DeleteObject(BrushHwnd)
                        End If
                        err_Renamed = cAPIFunctions.BitBlt(Org_hMemDevice, 0, 0, drawWidth, drawHeight, OrghMemDevice, 0, 0, cAPIFunctions.SRCCOPY)

                        ' Previous objects are selected back before each DC is deleted; the DIB
                        ' handle itself survives for the save.
                        cAPIFunctions.SelectObject(Org_hMemDevice, OldDIBBitmap)
                        cAPIFunctions.DeleteDC(Org_hMemDevice)
                        cAPIFunctions.SelectObject(OrghMemDevice, resDIBBitmap)
                        cAPIFunctions.DeleteDC(OrghMemDevice)
                        cAPIFunctions.DeleteObject(OldResDIBBitmap)
                        OldResDIBBitmap = 0
                    Else

                        ' DIB creation failed: the canvas DC, Graphics and Bitmap are released,
                        ' and False is returned without writing a file.
                        g.ReleaseHdc(PaperSizeBitmapSrc_hDC)
                        PaperSizeBitmapSrc_hDC = 0
                        g.Dispose()
                        g = Nothing
                        bmp.Dispose()
                        bmp = Nothing

                        DrawAndSavePictureWithAutoShape = False
                        Exit Function

                    End If

                    'BITMAP直で保存する場合
                    If SavehBitmap(hDIBBitmap, bmp, strSaveFilePath, picinfo, FlagOverWrite) = False Then
                        cAPIFunctions.DeleteObject(hDIBBitmap)
                        DrawAndSavePictureWithAutoShape = False
                        Exit Function
                    End If
                    cAPIFunctions.DeleteObject(hDIBBitmap)

                Case ".BMP", ".TIF", ".TIFF", ".GIF", ".PNG"

                    ' Non-JPEG formats save the managed Bitmap itself, so only the DC and Graphics
                    ' are released here; hDIBBitmap is still 0 when passed.
                    g.ReleaseHdc(PaperSizeBitmapSrc_hDC)
                    PaperSizeBitmapSrc_hDC = 0
                    g.Dispose()
                    g = Nothing

                    If SavehBitmap(hDIBBitmap, bmp, strSaveFilePath, picinfo, FlagOverWrite) = False Then
                        bmp.Dispose()
                        DrawAndSavePictureWithAutoShape = False
                        Exit Function
                    End If
                    bmp.Dispose()

                Case Else
                    ' Unmatched extension: only the DC and Graphics are released, and the return
                    ' below reports whether a file already sits at the path.
                    g.ReleaseHdc(PaperSizeBitmapSrc_hDC)
                    g.Dispose()
            End Select

            ' The result is file existence at the target path, not a check of what was written; a
            ' file already present there also yields True.
            Return My.Computer.FileSystem.FileExists(strSaveFilePath)
        Catch ex As Exception
            ' Any exception shows its message in a box and returns False.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
    'BitmapをGDI＋で保存する展開
    Private Function SavehBitmap(ByVal hBitmap As Integer, ByVal bmp As System.Drawing.Bitmap, ByVal strSaveFilePath As String, _
                                 ByVal strSrcFilePath As String, ByVal FlagOverWrite As Boolean) As Boolean

        '----- DIBセクションBITMAPを保存する --------

        Dim strEx As String
        ' Writes the image to strSaveFilePath by extension: JPEG through SaveBmpAsJpeg with
        ' hBitmap and the source path, BMP/GIF/PNG through Bitmap.Save, TIFF through SaveAsTiff on
        ' a handle made from bmp. The JPEG branch may swap both paths for dummy names and restores
        ' them before the final existence check, so the result refers to the caller's path.
        Dim FlagChangeFileName As Boolean
        Dim FileBackupPath As String = String.Empty ''非ShiftJIS漢字文字化け対策退避用の元ファイルパス
        Dim SaveBackupPath As String = String.Empty ''非ShiftJIS漢字文字化け対策退避用の保存ファイルパス
        Dim FlagSrcFileChange As Boolean
        Dim DummyFileToSavePath As String
        ' Result code of the JPEG writers; 1 is taken as success by the rename and cleanup steps,
        ' and any other value, including the initial 0 when no size type matches, triggers the
        ' fallback writer.
        Dim retint As Integer

        FlagChangeFileName = False
        FlagSrcFileChange = False
        Try
            ' Upper-cased so the Case labels match whatever the case; "photo.jpg" gives ".JPG".
            strEx = System.IO.Path.GetExtension(strSaveFilePath).ToUpper

            Select Case strEx
                Case ".JPG", ".JPEG"

                    Dim DummyFilePath As String
                    Dim FlagThumbnailRecreate As Boolean

                    If FlagOverWrite = False Then

                        ' Not overwriting: the target name is swapped only when it has characters
                        ' outside Shift JIS and GetOneAndOnlyName returns a non-empty name;
                        ' otherwise the original path stays and FlagChangeFileName stays False.
                        If cCheckShiftJIF.CheckShiftJIS(strSaveFilePath) = False Then
                            'strSaveFilePath に Shift JIS で表現できない文字がある
                            '上書きでない用途ならば、保存ファイル名をダミー名で代替する
                            ''end sub を回避するため
                            SaveBackupPath = strSaveFilePath
                            DummyFileToSavePath = mFileSaveReName.GetOneAndOnlyName(strSaveFilePath)
                            If DummyFileToSavePath <> String.Empty Then
                                strSaveFilePath = DummyFileToSavePath
                                FlagChangeFileName = True
                            End If
                        End If

                        ' A source path with characters outside Shift JIS is replaced by a copy in
                        ' the same folder named photomasterphotomaster plus the source's
                        ' extension; for "x.jpg" that is "photomasterphotomaster.jpg".
                        ' FlagSrcFileChange marks the copy for deletion after the save.
                        If cCheckShiftJIF.CheckShiftJIS(strSrcFilePath) = False Then
                            'strSrcFilePath に Shift JIS で表現できない文字がある
                            '元ファイルをダミー名でコピーして代替する
                            ''end sub を回避するため
                            FileBackupPath = strSrcFilePath
                            DummyFilePath = cDrawPicture.GetParentFolderPath(strSrcFilePath)
                            ' A separator is appended only when the folder path does not already
                            ' end with one.
                            If DummyFilePath.Substring(DummyFilePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                                DummyFilePath = DummyFilePath & cPublicVar.m_strPathSeparatorChar
                            End If
                            ' strEx is reused for the source extension; the Select Case has
                            ' already been evaluated, so the branch does not change.
                            strEx = IO.Path.GetExtension(strSrcFilePath)
                            DummyFileToSavePath = DummyFilePath & "photomasterphotomaster" & strEx
                            cDrawPicture.DummyFileCopy(strSrcFilePath, DummyFileToSavePath)
                            strSrcFilePath = DummyFileToSavePath
                            FlagSrcFileChange = True
                        End If
                    Else
                        ' Overwriting: SaveBackupPath is always set, and the source is copied to
                        ' the dummy name whatever its characters. FlagSrcFileChange stays False
                        ' here, so the overwrite cleanup below removes the copy instead.
                        SaveBackupPath = strSaveFilePath
                        If cCheckShiftJIF.CheckShiftJIS(strSaveFilePath) = False Then
                            'strSaveFilePath に Shift JIS で表現できない文字がある
                            '保存ファイル名をダミー名で代替する
                            ''end sub を回避するため
                            DummyFileToSavePath = mFileSaveReName.GetOneAndOnlyName(strSaveFilePath)
                            If DummyFileToSavePath <> String.Empty Then
                                strSaveFilePath = DummyFileToSavePath
                                FlagChangeFileName = True
                            End If
                        End If
                        FileBackupPath = strSrcFilePath
                        DummyFilePath = cDrawPicture.GetParentFolderPath(strSrcFilePath)
                        If DummyFilePath.Substring(DummyFilePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                            DummyFilePath = DummyFilePath & cPublicVar.m_strPathSeparatorChar
                        End If
                        strEx = IO.Path.GetExtension(strSrcFilePath)
                        DummyFileToSavePath = DummyFilePath & "photomasterphotomaster" & strEx
                        cDrawPicture.DummyFileCopy(strSrcFilePath, DummyFileToSavePath)
                        strSrcFilePath = DummyFileToSavePath
                    End If


                    ' Passed as False to every SaveBmpAsJpeg call.
                    FlagThumbnailRecreate = False

                    'JPEG保存は専用ルーチンにて行う
                    If (emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None) Then
                        retint = cDrawPicture.SaveBmpAsJpeg(strSaveFilePath, hBitmap, strSrcFilePath, emPicInfo.x_dencity, emPicInfo.y_dencity, _
                        emPicInfo.quality, FlagThumbnailRecreate, True, True, emSubSampling, emJPEGProgressive)
                    ElseIf (emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality) Then
                        retint = cDrawPicture.SaveBmpAsJpeg(strSaveFilePath, hBitmap, strSrcFilePath, emPicInfo.x_dencity, emPicInfo.y_dencity, _
                        emSaveQuality, FlagThumbnailRecreate, True, True, emSubSampling, emJPEGProgressive)
                    ElseIf (emResizedFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize) Then

                        Dim SaveFileSize As Single
                        Dim FileSize As Single
                        Dim Quality As Integer
                        Dim InfoFile As System.IO.FileInfo

                        ' The target is emSaveFileSize times 1024, compared with the file length
                        ' plus 1023, divided by 1024.
                        SaveFileSize = emSaveFileSize * 1024.0F

                        ' Quality starts at 95 and drops by 2 per pass, so passes run at 95, 93, …
                        ' 1, at most 48 of them. The loop stops at the first file under the target
                        ' or after quality 1, keeping that last file even if it is still over.
                        Quality = 95

                        Me.Cursor = Cursors.WaitCursor

                        Do

                            retint = cDrawPicture.SaveBmpAsJpeg(strSaveFilePath, hBitmap, strSrcFilePath, emPicInfo.x_dencity, emPicInfo.y_dencity, _
                            Quality, FlagThumbnailRecreate, True, True, emSubSampling, emJPEGProgressive)

                            ' Each pass re-reads the length of the file just written; if no file
                            ' exists, FileInfo.Length throws and the Catch reports it. Example:
                            ' 600,000 bytes gives (600000 + 1023) / 1024 ≈ 586.9, which keeps
                            ' looping for a target of 512.
                            InfoFile = New System.IO.FileInfo(strSaveFilePath)
                            FileSize = InfoFile.Length
                            FileSize = (InfoFile.Length + 1023) / 1024.0

                            Quality = Quality - 2

                        Loop While FileSize >= SaveFileSize And Quality >= 1
                        Me.Cursor = Cursors.Default
                    End If

                    '保存回避ファイルを元のファイル名に戻す
                    If FlagOverWrite = False Then
                        If FlagChangeFileName = True Then

                            If retint = 1 Then
                                Call cDrawPicture.SafelyFileDelete(SaveBackupPath)
                                Dim fileName As String = System.IO.Path.GetFileName(SaveBackupPath)
                                If cDrawPicture.SafelyFileReName(strSaveFilePath, fileName, False) Then

                                    retint = 1

                                Else

                                    retint = 0
                                    Call cDrawPicture.SafelyFileDelete(strSaveFilePath)

                                End If

                            End If

                            strSaveFilePath = SaveBackupPath

                        End If
                        ' The dummy source copy is deleted and the original source path restored,
                        ' so the fallback writer and the final check use the caller's paths.
                        If FlagSrcFileChange = True Then

                            If My.Computer.FileSystem.FileExists(strSrcFilePath) = True Then
                                cDrawPicture.SafelyFileDelete(strSrcFilePath)
                            End If
                            strSrcFilePath = FileBackupPath

                        End If

                    Else

                        ' Overwrite case: the same rename as above for a swapped target name.
                        If FlagChangeFileName = True Then

                            If retint = 1 Then
                                Call cDrawPicture.SafelyFileDelete(SaveBackupPath)
                                Dim fileName As String = System.IO.Path.GetFileName(SaveBackupPath)
                                If cDrawPicture.SafelyFileReName(strSaveFilePath, fileName, False) Then

                                    retint = 1

                                Else

                                    retint = 0
                                    Call cDrawPicture.SafelyFileDelete(strSaveFilePath)

                                End If

                            End If

                            strSaveFilePath = SaveBackupPath

                        End If

                        ' The dummy source copy is deleted only after a successful write, and
                        ' errors from that delete are swallowed; strSrcFilePath is restored in
                        ' either case.
                        If My.Computer.FileSystem.FileExists(strSrcFilePath) = True Then
                            Try
                                If retint = 1 Then
                                    cDrawPicture.SafelyFileDelete(strSrcFilePath)
                                End If
                            Catch
                            End Try
                        End If
                        strSrcFilePath = FileBackupPath

                    End If

                    '既存の方式（VB6）
                    If retint = 0 Then

                        Call cAlbum1.SaveJPGByVBNET(hBitmap, strSrcFilePath, strSaveFilePath)
                    End If

                Case ".BMP"
                    ' BMP, GIF and PNG take the photo's x and y densities as the Bitmap's
                    ' resolution before saving, then dispose bmp.
                    bmp.SetResolution(emPicInfo.x_dencity, emPicInfo.y_dencity)
                    bmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
                    bmp.Dispose()
                Case ".GIF"
                    bmp.SetResolution(emPicInfo.x_dencity, emPicInfo.y_dencity)
                    bmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Gif)
                    bmp.Dispose()
                Case ".PNG"
                    bmp.SetResolution(emPicInfo.x_dencity, emPicInfo.y_dencity)
                    bmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                    bmp.Dispose()
                Case ".TIF", ".TIFF"
                    Dim Resulution As Integer

                    ' TIFF takes only the x density as its single resolution value.
                    Resulution = emPicInfo.x_dencity

                    ' The caller passes no handle on this path (hBitmap 0): one is made from bmp.
                    hBitmap = bmp.GetHbitmap.ToInt32
                    retint = cDrawPicture.SaveAsTiff(strSaveFilePath, hBitmap, Resulution, 0)
                    ' The handle made from bmp is deleted after SaveAsTiff; retint is not checked,
                    ' so success is judged by the file existing.
                    cAPIFunctions.DeleteObject(hBitmap)


            End Select

            ' Checked against strSaveFilePath after the JPEG branch has restored it, so a file
            ' left under a dummy name does not count.
            Return My.Computer.FileSystem.FileExists(strSaveFilePath)
        Catch ex As Exception
            ' Any exception, including one from measuring a missing JPEG in the size loop, shows
            ' its message and returns False.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try


    End Function
    'オブジェクト選択の表示（ＣＺオーダーにより選択,表示）
    Private Sub MakeObjectDrawOrder(ByRef ObjectDrawOrderNum() As Integer, ByRef ObjectDrawKind() As mObjectCommon.EnumObjectSelect)

        '**********************************************************************************
        '   機能：描画するオブジェクトをオブジェクトのＣＺオーダーにより選択する。背面から描画
        '
        '   引数：ByRef ObjectDrawOrderNum() As Integer  ：オブジェクトＣＯＬＬＥＣＴＩＯＮ配列番号（オブジェクト追加順）
        '         ByRef ObjectDrawKind() As EnumObjectSelect ：オブジェクトの種類
        '
        '   戻値：なし
        '
        '   機能説明：最背面、一番前にＺオーダーされているオブジェクトをＺオーダーメニューのｚ_back（z_front）で
        '           　選択するため他級表示描画されている。
        '**********************************************************************************

        Dim NowActivePictureBoxNo As Integer
        ' Fills the caller-sized arrays so that slot Zorder - 1 holds an object's 1-based
        ' collection index and its kind, across fourteen object kinds read in a fixed order. A
        ' slot is written only when Zorder - 1 does not exceed the value GetUbound returns for the
        ' array. On a shared Zorder the object read later wins; unclaimed slots keep index 0 and
        ' the enum's zero value. Example: rectangle 2 with Zorder 1 and ellipse 1 with Zorder 3
        ' fill slots 0 and 2.
        Dim i, ObjNum As Integer
        Dim targetObj As Object
        Dim ZorderNum As Integer

        ' Picture box 0 is read throughout, matching the 0 the caller passes to MaxZorder and to
        ' each object draw.
        NowActivePictureBoxNo = 0

        ''****************************************************************************************
        ''＊＊Zorder最背面より四角描画
        ''****************************************************************************************

        ObjNum = mRectObject.RectNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            ' Items are fetched by the string key of their 1-based number, "1" to ObjNum; a
            ' Nothing result is skipped.
            targetObj = mRectObject.colRect(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ' Zorder is read late-bound and taken as 1-based: Zorder 1 lands in slot 0, and
                ' only the upper end is compared before indexing.
                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Rect
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より括弧描画
        ''****************************************************************************************

        ObjNum = mBracketsObject.BracketsNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mBracketsObject.colBrackets(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Brackets
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より波括弧描画
        ''****************************************************************************************

        ObjNum = mCurlyBraceObject.CurlyBraceNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mCurlyBraceObject.colCurlyBrace(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_CurlyBrace
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より左に弧括弧描画
        ''****************************************************************************************

        ObjNum = mLeftBracketObject.LeftBracketNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mLeftBracketObject.colLeftBracket(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_LeftBracket
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より直線描画
        ''****************************************************************************************

        ObjNum = mLineObject.LineNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mLineObject.colLine(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Line
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より矢印描画
        ''****************************************************************************************

        ObjNum = mArrowObject.ArrowNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mArrowObject.colArrow(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then
                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Arrow
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より楕円枠を描画
        ''****************************************************************************************

        ObjNum = mEllipseObject.EllipseNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            ' i.ToString gives the same key text as CStr(i) in the other loops.
            targetObj = mEllipseObject.colEllipse(NowActivePictureBoxNo).Item(i.ToString)

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Ellipse
                End If

                targetObj = Nothing
            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より縦型テキストボックスを描画
        ''****************************************************************************************

        ObjNum = mTateTextBoxObject.TateTextBoxNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mTateTextBoxObject.colTateTextBox(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_TateTextBox
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より横型テキストボックスを描画
        ''****************************************************************************************

        ObjNum = mYokoTextBoxObject.YokoTextBoxNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mYokoTextBoxObject.colYokoTextBox(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より吹き出し枠を描画
        ''****************************************************************************************

        ObjNum = mLineBalloonObject.LineBalloonNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mLineBalloonObject.colLineBalloon(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_LineBalloon
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面よりクリップ画像を描画
        ''****************************************************************************************

        ObjNum = mClipPicObject.ClipPicNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            ' Clip pictures are read after the balloon, text and line kinds, so they take any slot
            ' shared with those.
            targetObj = mClipPicObject.colClipPic(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_ClipPic
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より多角形を描画
        ''****************************************************************************************

        ObjNum = mPolygonObject.PolygonNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mPolygonObject.colPolygon(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Polygon
                End If

                targetObj = Nothing

            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より支柱を描画
        ''****************************************************************************************

        ObjNum = mPoleObject.PoleNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mPoleObject.colPole(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Pole
                End If

                targetObj = Nothing
            End If

        Next i

        ''****************************************************************************************
        ''＊＊Zorder最背面より引き出し線を描画
        ''****************************************************************************************

        ObjNum = mLeadObject.LeadNum(NowActivePictureBoxNo)

        For i = 1 To ObjNum

            targetObj = mLeadObject.colLead(NowActivePictureBoxNo).Item(CStr(i))

            If Not targetObj Is Nothing Then

                ZorderNum = targetObj.Zorder

                ' Lead objects are read last, so they take any Z-order slot shared with an object
                ' of an earlier kind.
                If ZorderNum - 1 <= cDrawPicture.GetUbound(ObjectDrawOrderNum, 0) Then
                    ObjectDrawOrderNum(ZorderNum - 1) = i
                    ObjectDrawKind(ZorderNum - 1) = mObjectCommon.EnumObjectSelect.mm_Lead
                End If

                targetObj = Nothing

            End If

        Next i

    End Sub
#End Region

End Class
End Namespace
