' Copies the selected photos into an album folder and resizes each one on the way, following the
' album's resize settings. PicFileResize walks the selection and gives every output a zero-padded
' sequence prefix taken from the caller's counter. It then calls GetAlbumResizedFile, which
' stretches the picture into a GDI DIB section of the target size and passes it to
' MakeResizedFile. When that fails, the original is copied instead. CheckFileSizeAndCopy and
' FileCopyAndRename put the original back when the resized file came out larger than it.
' SavehBitmap and SaveJPGByVBNET write a GDI bitmap handle to disk according to its extension,
' with GDI+ as the JPEG fallback.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Management
Imports FreePhotomasterPro.NET.cAPIFunctions
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1


    Private m_hWork As IntPtr

    ''' <summary>
    ''' Returns False when the user cancels, and also when the destination is the source folder,
    ''' because that early exit leaves the function's default result. It returns True otherwise,
    ''' even when some files failed. tmpMaxPicNum is ByRef, so the caller gets back the next free
    ''' number. The i-th selected picture (1-based) goes to album slot IntWk + i - 1.
    ''' </summary>
    Public Function PicFileResize(ByVal strDestFolderPath As String, ByVal IntWk As Integer, ByRef tmpMaxPicNum As Integer) As Boolean
        Dim i As Integer
        Dim errCnt As Integer = 0
        Dim errCnt2 As Integer = 0
        Dim PicNumStorage As Integer
        Dim FlagFileCopy As Boolean
        Dim FlagStatusForm As Boolean
        Dim strSrcFilePath As String
        Dim strDestFilePath As String
        Dim strKakutyosi As String
        Dim FlagHEICMessageShown As Boolean
        Dim CountNum As Integer = m_SelectedTotalNum
        Dim strAlbumCopySourceFolderPath As String = cDrawPicture.mstrPath
        Dim FlagStatusDisplaySpeed As Integer
        ' Both branches use 10, so the progress form appears whenever 10 or more pictures are
        ' selected, whether or not the source is a portable device.
        If mWPD.IsWPD(Thumbnail.m_Csh1.Path) Then
            FlagStatusDisplaySpeed = 10
        Else
            FlagStatusDisplaySpeed = 10
        End If
        If CountNum >= FlagStatusDisplaySpeed Then
            FlagStatusForm = True
        Else
            FlagStatusForm = False
        End If
        If FlagStatusForm = True Then
            empicStatusFrom = picStatusFrom.MM_FileCopy
            ' The progress form is owned by whichever window is acting as the album form, so it
            ' stays in front of that window.
            If m_AlbumForm Is My.Forms.m_Thumbnail Then
                frmPicStatus.Show(CType(Thumbnail, System.Windows.Forms.IWin32Window))
            Else
                frmPicStatus.Show(CType(frmAlbum, System.Windows.Forms.IWin32Window))
            End If
            frmPicStatus.Refresh()


            ' DoEvents lets the newly shown form paint before the loop starts occupying the UI
            ' thread.
            System.Windows.Forms.Application.DoEvents()
        End If
        FlagHEICMessageShown = False
        ' The separator is appended before the comparison, so a same-folder copy is detected only
        ' when cDrawPicture.mstrPath also ends with the separator.
        strDestFolderPath = strDestFolderPath & m_strPathSeparatorChar
        If strAlbumCopySourceFolderPath = strDestFolderPath Then
            If FlagStatusForm = True Then
                frmPicStatus.Close()
            End If
            Exit Function
        End If

        Dim FileNameWork As String

        For i = 1 To CountNum
            ' PicNumStorage maps the i-th selected item to a picture index, and strMyFile is
            ' indexed one past that index.
            PicNumStorage = cPublicVar.PicNumStorage(i)
            FileNameWork = cDrawPicture.strMyFile(PicNumStorage + 1)
            strSrcFilePath = strAlbumCopySourceFolderPath & FileNameWork

            strKakutyosi = GetKAKUTYOSI(strSrcFilePath)
            ' The first HEIC/HEIF file also shows the notice. Each one is converted to JPEG first,
            ' and strSrcFilePath then names the converted file. A skipped
            ' file uses no number, because tmpMaxPicNum is advanced only after this point.
            If strKakutyosi = ".HEIC" Or strKakutyosi = ".HEIF" Then
                If FlagHEICMessageShown = False Then
                    mWPD.ShowHEICMessage()
                    FlagHEICMessageShown = True
                End If
                If mWPD.GetConvertedHEICToJPEGFile(strSrcFilePath) = False Then
                    Continue For
                End If
                FileNameWork = Path.GetFileName(strSrcFilePath)
            End If

            ' With tmpMaxPicNum = 42 and FileNameWork "IMG_0001.JPG", the destination is
            ' <folder>\00042IMG_0001.JPG. D5 sets only a minimum, so numbers above 99999 simply
            ' get more digits.
            strDestFilePath = strDestFolderPath & String.Format("{0:D5}", tmpMaxPicNum) &
                    FileNameWork

            ' The number is consumed before the resize attempt. It is given back below only when
            ' neither the resize nor the fallback copy produced a file, so the numbers stay
            ' gapless.
            tmpMaxPicNum = tmpMaxPicNum + 1

            ' The last argument is the album slot, which the auto-resize size calculation uses.
            FlagFileCopy = GetAlbumResizedFile(strSrcFilePath,
                                               strDestFilePath,
                                               cAlbumMultiShow.m_AlbumTabIndex,
                                               IntWk + i - 1)


            ' A failed resize falls back to copying the original bytes. errCnt counts resize
            ' failures, and errCnt2 counts the subset where the fallback copy failed as well.
            If FlagFileCopy = False Then
                errCnt += 1
                mFileSave.CopyFile(strSrcFilePath, strDestFilePath)
                If My.Computer.FileSystem.FileExists(strDestFilePath) = False Then
                    ''コピー失敗時はテーブルデータを変更しないで次へ
                    tmpMaxPicNum -= 1
                    errCnt2 += 1
                Else
                    ''コピーが成功した時のみコピー先のファイル名で、テーブルデータを更新する
                    Call SetAlbumPicInfo(IntWk + i - 1, PicArray(IntWk + i - 1), cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1), m_FlagExcludePicNum)
                End If
            Else
                ' Both success paths register the slot with the same path, built from
                ' cDrawPicture.mstrPath and the strMyFile entry for this selection.
                Call SetAlbumPicInfo(IntWk + i - 1, PicArray(IntWk + i - 1), cDrawPicture.mstrPath & cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1), m_FlagExcludePicNum)
            End If

            If FlagStatusForm = True Then
                System.Windows.Forms.Application.DoEvents()
                ' Progress is the fraction done, e.g. i = 5 of CountNum = 20 gives 0.25.
                UpdateStatus(frmPicStatus.PicStatus, CSng(i) / CountNum)
                ' Cancel is polled only while the progress form is shown, right after DoEvents has
                ' let a click be handled. A cancel resets the album form and redraws, then returns
                ' False without the summary message or SetAlbumDirty; files already written stay
                ' in place.
                If m_FlagBreak = True Then
                    frmPicStatus.Close()
                    m_FlagDraw = False
                    m_FlagPrePrint = False
                    m_AlbumForm.NewlyReset()

                    PictureRenewal()
                    PicFileResize = False
                    Exit Function
                End If
            End If
        Next
        If FlagStatusForm = True Then
            frmPicStatus.Close()
        End If
        ' The message covers three cases: every fallback copy succeeded (errCnt2 = 0), some failed
        ' (errCnt > errCnt2), or all failed. For example, errCnt 3 with errCnt2 1 gives the
        ' partial-failure text.
        If errCnt >= 1 Then
            Dim tmpMess As String
            If errCnt2 = 0 Then
                tmpMess = errCnt.ToString & "枚の写真のリサイズに失敗しましたので、元サイズのままコピーして追加しました。"
            Else
                If errCnt > errCnt2 Then
                    tmpMess = errCnt.ToString & "枚の写真のリサイズに失敗しましたので、元サイズのままコピーして追加しようとしましたが、" & vbCrLf &
                    "そのうち" & errCnt2.ToString & "枚のコピーに失敗し、アルバム欄に追加できませんでした。"
                Else
                    tmpMess = errCnt.ToString & "枚の写真のリサイズに失敗しましたので、元サイズのままコピーして追加しようとしましたが、" & vbCrLf &
                "すべてコピーに失敗し、アルバム欄に追加できませんでした。"
                End If


                ' The OneDrive hint is added only when at least one fallback copy failed and the
                ' source path contains "OneDrive", matched case-sensitively.
                If strAlbumCopySourceFolderPath.IndexOf("OneDrive") >= 0 Then
                    tmpMess = tmpMess & vbCrLf &
                    "■失敗の原因(推定)" & vbCrLf &
                    "何らかの理由により、OneDrive内の写真にアクセスが出来なくなったためと推定されます。" & vbCrLf &
                    vbCrLf &
                    "■対策" & vbCrLf &
                    "「One Drive」内の写真フォルダを、別のフォルダに移し替えて再試行する。" & vbCrLf &
                    "例えば、C:\Users\(ユーザー名)\Documents内に移動する等。"
                End If
            End If

            MessageBox.Show(tmpMess, _
             "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' Runs whenever the loop finishes, even if every file failed.
        SetAlbumDirty()
        PicFileResize = True
    End Function

    ''' <summary>
    ''' Writes strDestFilePath from strSrcFilePath at the size given by the panorama or normal
    ''' resize setting. Returns True when a file was written or copied, and False on any load, GDI
    ''' or write failure. JPEGs are sized from their header before loading. Other formats, and JPEGs
    ''' whose header can't be read, are passed to DrawPic with a 0 × 0 target and sized from what it
    ''' reports. The desktop DC taken here is released on every return path.
    ''' </summary>
    Public Function GetAlbumResizedFile(ByVal strSrcFilePath As String,
                                        ByVal strDestFilePath As String,
                                        ByVal tmpTabIndex As Integer,
                                        ByVal PicNum As Integer) As Boolean

        Dim setbltbit As Integer
        Dim stWidth As Integer
        Dim stHeight As Integer
        Dim sv As cPublicVar.BitmapEx
        Dim BMPnfo As cPublicVar.BITMAPINFO
        Dim W32DC As Integer
        Dim hBMP As Integer
        Dim hDIB As Integer
        Dim BMPc As Integer
        Dim DIBc As Integer
        Dim hDCc As Integer
        Dim hDCp As Integer
        Dim mode1 As Integer
        BMPnfo = New cPublicVar.BITMAPINFO()
        Dim hWnd As Integer
        Dim WinRetVal As Integer
        Dim lpDIBits As Integer
        Dim FlagSetResizedFileName As Boolean
        Dim Return_Val As Boolean
        Dim dstx As Integer
        Dim dsty As Integer
        Dim dstw As Integer
        Dim dsth As Integer

        Dim BMPRet As Integer
        hWnd = GetDesktopWindow()

        W32DC = cPictureShow.GetDC(hWnd)
        Dim strKakutyosi As String
        Dim defHeight As Integer
        Dim defWidth As Integer
        strKakutyosi = GetKAKUTYOSI(strSrcFilePath)
        Dim FlagResizeOverDisable As Boolean


        Dim SrcPicFilePath As String
        Dim strInfoFilePath As String
        Dim SrcHeight As Integer
        Dim SrcWidth As Integer
        Dim JPGInfoError As Integer
        Dim JPGInfo_SK As cAPIFunctions.PictureInfo = Nothing
        Dim ResizeSetting As cPublicVar.ResizeSetting

        If strKakutyosi = ".JPG" OrElse strKakutyosi = ".JPEG" Then
            ' A path that Shift-JIS can't represent is read through a temporary copy with a unique
            ' name, which is deleted right after JPGInfo.
            If Not CheckShiftJIS(strSrcFilePath) Then
                SrcPicFilePath = GetOneAndOnlyName(strSrcFilePath)
                If SrcPicFilePath <> String.Empty Then
                    DummyFileCopy(strSrcFilePath, SrcPicFilePath)
                    strInfoFilePath = SrcPicFilePath
                    JPGInfoError = JPGInfo(strInfoFilePath, 0, 0, JPGInfo_SK)
                    Try
                        My.Computer.FileSystem.DeleteFile(strInfoFilePath)
                    Catch

                    End Try
                End If
            Else
                JPGInfoError = JPGInfo(strSrcFilePath, 0, 0, JPGInfo_SK)
            End If


            SrcWidth = JPGInfo_SK.width
            SrcHeight = JPGInfo_SK.height
            If JPGInfoError = 0 And SrcWidth <> 0 And SrcHeight <> 0 Then
                ' The separate panorama setting is used only when that option is on and the
                ' proportions count as panoramic.
                If m_AlbumResizeSetting.FlagPanoramaSetting Then
                    If IsPanoramaPhoto(SrcWidth, SrcHeight) = False Then
                        ResizeSetting = m_AlbumResizeSetting.PicResizeSetting
                    Else
                        ResizeSetting = m_AlbumResizeSetting.PanoramaResizeSetting
                    End If
                Else
                    ResizeSetting = m_AlbumResizeSetting.PicResizeSetting
                End If

                If m_AlbumResizeAuto_UserSetting = EnumAlbumResizeMethod.MM_Auto Then
                    ' In auto mode the box is computed for this tab, slot and quality index before
                    ' the mode checks below read it.
                    CalcAutoResizedPicSize(tmpTabIndex, PicNum, m_PicQualityIndex, ResizeSetting.bW, ResizeSetting.bH)
                End If

                ' OptionIndex 0 keeps the original size, 10 scales by a ratio, and any other value
                ' fits the picture into a bW × bH box.
                If ResizeSetting.OptionIndex = 0 Then
                    'cmbPicture.SelectedIndex = 0の時　(リサイズをしない）
                    defHeight = 0
                    defWidth = 0
                    ' With no target file size, keeping the original size is a plain copy and the
                    ' picture is never decoded.
                    If ResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None Then
                        cPictureShow.ReleaseDC(hWnd, W32DC)
                        Return mFileSave.CopyFile(strSrcFilePath, strDestFilePath)

                    End If

                ElseIf ResizeSetting.OptionIndex = 10 Then
                    defHeight = 0
                    defWidth = 0
                Else
                    ' The box follows the picture's orientation: a 1200 × 900 box stays 1200 × 900
                    ' for a landscape photo and becomes 900 × 1200 for a portrait or square one.
                    If SrcWidth > SrcHeight Then
                        defWidth = ResizeSetting.bW
                        defHeight = ResizeSetting.bH
                    Else
                        defWidth = ResizeSetting.bH
                        defHeight = ResizeSetting.bW
                    End If

                    ' A picture already inside the box is not enlarged; e.g. 800 × 600 in a 1200 ×
                    ' 900 box is copied as is unless a file-size target applies.
                    If SrcWidth <= defWidth And SrcHeight <= defHeight Then
                        'リサイズ機能を適用しない場合
                        If ResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None Then
                            cPictureShow.ReleaseDC(hWnd, W32DC)
                            ' The paths are compared case-insensitively; when they match, the file
                            ' is already in place.
                            If strSrcFilePath.ToLower = strDestFilePath.ToLower Then
                                Return True

                            Else

                                Return mFileSave.CopyFile(strSrcFilePath, strDestFilePath)
                            End If
                        End If
                    End If
                End If

            Else
                defHeight = 0
                defWidth = 0
                ' A header error or a zero dimension clears the extension, so after DrawPic this
                ' JPEG takes the non-JPEG sizing path.
                strKakutyosi = String.Empty
            End If

        Else
            defHeight = 0
            defWidth = 0
        End If

        ' DrawPic loads the picture into the GDI bitmap handle hBMP. Its SrcWidth, SrcHeight and
        ' setbltbit arguments are then used as the source size and bit depth. A nonzero result or
        ' a null handle means failure.
        WinRetVal = DrawPic(strSrcFilePath, hBMP, defWidth, defHeight, False, SrcWidth, SrcHeight, setbltbit, True, True)
        If WinRetVal = 0 AndAlso hBMP <> 0 Then
            ' For non-JPEG sources the resize setting is chosen only here, from the dimensions
            ' DrawPic reported, and no auto-resize calculation is applied.
            If strKakutyosi <> ".JPG" AndAlso strKakutyosi <> ".JPEG" Then
                If m_AlbumResizeSetting.FlagPanoramaSetting Then
                    If IsPanoramaPhoto(SrcWidth, SrcHeight) = False Then
                        ResizeSetting = m_AlbumResizeSetting.PicResizeSetting
                    Else
                        ResizeSetting = m_AlbumResizeSetting.PanoramaResizeSetting
                    End If
                Else
                    ResizeSetting = m_AlbumResizeSetting.PicResizeSetting
                End If
                defWidth = ResizeSetting.bW
                defHeight = ResizeSetting.bH
                stWidth = SrcWidth
                stHeight = SrcHeight
            Else

                ' For JPEGs the stretch source size is read from the loaded bitmap itself, since
                ' the blit's source rectangle must match the bitmap that was actually loaded.
                BMPRet = GetBitmapObject(hBMP, Marshal.SizeOf(sv), sv)
                stWidth = sv.bmWidth
                stHeight = sv.bmHeight
            End If

            FlagResizeOverDisable = ResizeSetting.FlagResizeOverDisable
            ' For OptionIndex 10 the factor is (20 − IntRatioIndex) / 20, so index 5 turns 4000 ×
            ' 3000 into 3000 × 2250; assigning to Integer rounds the result.
            If ResizeSetting.OptionIndex = 0 Then
                dsth = SrcHeight
                dstw = SrcWidth
            ElseIf ResizeSetting.OptionIndex = 10 Then
                Dim tmpRatio As Single
                tmpRatio = (20 - ResizeSetting.IntRatioIndex) / 20
                dstw = tmpRatio * SrcWidth
                dsth = tmpRatio * SrcHeight
            Else
                If SrcWidth > SrcHeight Then
                    defWidth = ResizeSetting.bW
                    defHeight = ResizeSetting.bH
                Else
                    defWidth = ResizeSetting.bH
                    defHeight = ResizeSetting.bW
                End If

                ' GetPicRect fits stWidth × stHeight into the oriented box and yields the
                ' destination size in dstw and dsth.
                GetPicRect(dstx, dstw, dsty, dsth, _
                    stWidth, stHeight, defHeight, defWidth)
            End If
            ' Below 16 bits, a JPEG keeps a palette only at 8 bits; any other low depth is
            ' promoted to 24-bit.
            If setbltbit < 16 Then
                If strKakutyosi = ".JPG" Or strKakutyosi = ".JPEG" Then
                    If setbltbit = 8 Then
                        'グレースケール・ビットマップでなく、256色に設定する。
                    Else

                        setbltbit = 24

                    End If
                End If
            End If
            ' A positive biHeight gives a bottom-up DIB, and biCompression 0 means uncompressed
            ' RGB. CreateDIBSection allocates the pixel memory, which belongs to hDIB.
            With BMPnfo
                .Initialize()
                .bmiHeader.biSize = Marshal.SizeOf(.bmiHeader)
                .bmiHeader.biBitCount = setbltbit
                .bmiHeader.biHeight = dsth
                .bmiHeader.biWidth = dstw
                .bmiHeader.biPlanes = 1
                .bmiHeader.biCompression = 0
            End With

            hDIB = CreateDIBSection(W32DC, BMPnfo, 0, lpDIBits, 0, 0)
            If hDIB Then
                If setbltbit < 16 Then
                    If strKakutyosi = ".JPG" Or strKakutyosi = ".JPEG" Then
                        ' For palettized JPEG and TIFF targets, the loaded bitmap's palette is
                        ' copied into the new section so the indexed pixels keep their colours.
                        DIBSectionAttachPalette(hBMP, hDIB)
                    Else
                        If strKakutyosi = ".TIF" Or strKakutyosi = ".TIFF" Then
                            DIBSectionAttachPalette(hBMP, hDIB)
                        End If

                    End If

                End If

                ' Each handle is selected into its own memory DC. The previously selected objects
                ' are kept so they can be put back before the DCs are deleted.
                BMPc = CreateCompatibleDC(W32DC)
                hDCc = SelectObject(BMPc, hBMP)
                DIBc = CreateCompatibleDC(W32DC)
                hDCp = SelectObject(DIBc, hDIB)
                ' &HFF0062 is the WHITENESS raster operation, which clears the target to white. If
                ' PatBlt fails, a white brush does the same job.
                BMPRet = PatBlt(DIBc, 0, 0, dstw, dsth, &HFF0062)
                If BMPRet = 0 Then
                    Dim src As RECTEx

                    SetRect(src, 0, 0, dstw, dsth)
                    Dim toru As Integer
                    Dim saki As Integer
                    toru = CreateSolidBrush(RGB(255, 255, 255))
                    saki = SelectObject(DIBc, toru)
                    FillRect(DIBc, src, toru)
                    SelectObject(DIBc, saki)
                    DeleteObject(toru)
                End If
                ' Mode 4 is HALFTONE, which averages source pixels when shrinking. The brush
                ' origin has to be reset after choosing this mode.
                mode1 = SetStretchBltMode(DIBc, 4)
                SetBrushOrgEx(DIBc, 0, 0, 0)
                ' Sources of 4000 pixels or more on either side are stretched in bands instead of
                ' one call. With dsth 900 and stHeight 6000, destination rows 0–300 come from
                ' source rows 0–2000, and the next 600 rows come from the remaining 4000. Only the
                ' last call's result is checked.
                If stWidth < 4000 And stHeight < 4000 Then
                    BMPRet = StretchBlt(DIBc, 0, 0, dstw, dsth, _
                    BMPc, 0, 0, stWidth, stHeight, cAPIFunctions.SRCCOPY)
                Else
                    Dim Y_1 As Integer
                    Dim Y_2 As Integer
                    Y_1 = dsth / 3
                    Y_2 = stHeight / 3
                    BMPRet = StretchBlt(DIBc, 0, 0, dstw, Y_1, _
                    BMPc, 0, 0, stWidth, Y_2, cAPIFunctions.SRCCOPY)
                    BMPRet = StretchBlt(DIBc, 0, Y_1, dstw, Y_1 * 2, _
                    BMPc, 0, Y_2, stWidth, Y_2 * 2, cAPIFunctions.SRCCOPY)
                    BMPRet = StretchBlt(DIBc, 0, dsth - 2 * Y_1, dstw, dsth, _
                    BMPc, 0, stHeight - 2 * Y_2, stWidth, stHeight, cAPIFunctions.SRCCOPY)
                End If
                ' The original stretch mode and objects are restored before the DCs are deleted
                ' and the desktop DC is released. hBMP is freed because its pixels now live in the
                ' DIB.
                SetStretchBltMode(DIBc, mode1)
                SelectObject(DIBc, hDCp)
                DeleteDC(DIBc)
                SelectObject(BMPc, hDCc)
                DeleteDC(BMPc)
                cPictureShow.ReleaseDC(hWnd, W32DC)
                DeleteObject(hBMP)
                ' MakeResizedFile writes the DIB to the destination using the chosen setting, and
                ' the DIB is deleted straight after, whatever the result.
                If BMPRet = 1 Then
                    FlagSetResizedFileName = MakeResizedFile(strSrcFilePath, strDestFilePath, hDIB, ResizeSetting)
                    DeleteObject(hDIB)
                    If FlagSetResizedFileName = False Then
                        Return_Val = False
                    Else
                        '2018/05/08リサイズ機能を適用しない場合で
                        'ファイルのコピーを行う場合でも元より大きくなったら
                        'コピーしないように改造
                        If FlagResizeOverDisable = True Then
                            ' CheckFileSizeAndCopy may swap the result for the original file; True
                            ' is returned either way.
                            CheckFileSizeAndCopy(strSrcFilePath, strDestFilePath)
                        End If
                        Return True
                    End If
                Else
                    DeleteObject(hDIB)
                    Return_Val = False
                End If
            Else
                DeleteObject(hBMP)
                cPictureShow.ReleaseDC(hWnd, W32DC)
                Return_Val = False

            End If
        Else
            DeleteObject(hBMP)
            cPictureShow.ReleaseDC(hWnd, W32DC)
            Return_Val = False
        End If
        ' Each failure path reaches this point with False after freeing the handles it had
        ' created.
        Return Return_Val
    End Function

    ''' <summary>
    ''' Replaces strDestFilePath with a copy of the original when the written file is larger, e.g.
    ''' 2.3 MB after resizing a 2.0 MB original. An unreadable source length counts as 0 and an
    ''' unreadable destination length as 1. So a missing source causes any non-empty destination to
    ''' be replaced, and a missing destination is left alone unless the source is empty.
    ''' </summary>
    Public Sub CheckFileSizeAndCopy(ByVal strSrcFilePath As String,
                               ByVal strDestFilePath As String)

        Dim mFInfo As FileInfo
        Dim SrcLength As Single
        Dim DestLength As Single
        Try
            mFInfo = New FileInfo(strSrcFilePath)
            SrcLength = mFInfo.Length
        Catch
            SrcLength = 0
        End Try
        Try
            mFInfo = New FileInfo(strDestFilePath)
            DestLength = mFInfo.Length
        Catch
            DestLength = 1
        End Try
        If DestLength > SrcLength Then
            ' リサイズ処理した後のファイルが元ファイルよりりサイズが大きくなる場合


            Try
                ' The resized file is removed first because FileCopyAndRename renames its copy to
                ' this same name.
                My.Computer.FileSystem.DeleteFile(strDestFilePath)
                FileCopyAndRename(strSrcFilePath, strDestFilePath)

            Catch

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Puts a copy of the source into the destination's folder under the destination's file name:
    ''' it copies the file under its own name, then renames it. For example, C:\a\IMG.JPG to
    ''' D:\b\00042IMG.JPG copies to D:\b\IMG.JPG, which is then renamed 00042IMG.JPG. When both
    ''' folders are the same, nothing is copied and the source file itself is renamed.
    ''' </summary>
    Public Sub FileCopyAndRename(ByVal strSrcFilePath As String,
                                 ByVal strDestFilePath As String)
        Dim strSrcFolder As String
        Dim strDestFolder As String
        Dim Scrstrings As String
        Dim Deststrings As String
        Dim strCopySrcFilePath As String
        Dim FileAttri As FileAttributes
        '2016/12/03元ファイルをコピー先フォルダーにコピーし、ファイル名を変更
        strSrcFolder = GetParentFolderPath(strSrcFilePath)
        ' Trailing separators are stripped so the case-insensitive folder comparison works and the
        ' rebuilt path below has exactly one separator.
        If strSrcFolder.Substring(strSrcFolder.Length - 1, 1) = m_strPathSeparatorChar Then
            strSrcFolder = strSrcFolder.Substring(0, strSrcFolder.Length - 1)
        End If
        strDestFolder = GetParentFolderPath(strDestFilePath)
        If strDestFolder.Substring(strDestFolder.Length - 1, 1) = m_strPathSeparatorChar Then
            strDestFolder = strDestFolder.Substring(0, strDestFolder.Length - 1)
        End If

        Scrstrings = Path.GetFileName(strSrcFilePath)
        If strSrcFolder.ToLower <> strDestFolder.ToLower Then
            ReTryCopyFileByVBNET( _
            strSrcFilePath, strDestFolder)
        End If

        strCopySrcFilePath = strDestFolder & m_strPathSeparatorChar & Scrstrings
        Try

            ' A read-only attribute on the copy is cleared so later writes to it are not blocked;
            ' any error here is ignored.
            FileAttri = File.GetAttributes(strCopySrcFilePath)
            If CBool(FileAttri And FileAttributes.ReadOnly) Then
                File.SetAttributes(strCopySrcFilePath, FileAttri And Not FileAttributes.ReadOnly)
            End If
        Catch

        End Try


        Deststrings = Path.GetFileName(strDestFilePath)
        Call SafelyFileReName(strCopySrcFilePath, Deststrings, False)

    End Sub

    ''' <summary>
    ''' Saves hBitmap as a JPEG at strSaveFilePath with GDI+'s default encoder settings. If
    ''' strSrcFilePath exists, every metadata property item is copied over from it. Returns 1 on
    ''' success, and 0 when no bitmap can be built or any step throws. Both Bitmap objects are
    ''' disposed on every path.
    ''' </summary>
    Public Function SaveJPGByVBNET(ByVal hBitmap As Integer _
            , ByVal strSrcFilePath As String, ByVal strSaveFilePath As String) As Integer
        ' strSaveFilePathをJPEGで保存
        Dim entbmp As Bitmap = Nothing
        Dim srcbmp As Bitmap = Nothing
        Try
            If My.Computer.FileSystem.FileExists(strSrcFilePath) = True Then
                srcbmp = New Bitmap(strSrcFilePath)
            End If
            entbmp = GetBitmapImage(hBitmap)
            If entbmp Is Nothing Then
                If srcbmp IsNot Nothing Then
                    srcbmp.Dispose()
                End If
                Return 0
            End If


            If srcbmp IsNot Nothing Then
                If (srcbmp.PropertyItems Is Nothing) = False And srcbmp.PropertyItems.Length > 0 Then
                    Dim tmpPropItem As System.Drawing.Imaging.PropertyItem
                    For Each tmpPropItem In srcbmp.PropertyItems
                        entbmp.SetPropertyItem(tmpPropItem)
                    Next
                End If
                ' The source is disposed before saving because a GDI+ Bitmap keeps its file open,
                ' which would block saving over that same path.
                srcbmp.Dispose()
                srcbmp = Nothing
            End If
            entbmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Jpeg)
            entbmp.Dispose()
            Return 1
        Catch
            If srcbmp IsNot Nothing Then
                srcbmp.Dispose()
            End If
            If entbmp IsNot Nothing Then
                entbmp.Dispose()
            End If
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Writes hBitmap to strSaveFilePath as JPEG, BMP, GIF, PNG or TIFF according to the extension,
    ''' then stamps it with the source file's last-write time. A zero handle does nothing. Any
    ''' exception ends the method silently, so callers get no sign of failure.
    ''' </summary>
    Public Sub SavehBitmap(ByVal hBitmap As Integer _
    , ByVal strSaveFilePath As String, ByVal strSrcFilePath As String _
    , ByVal SaveQuality As Integer, ByVal FlagSaveExifWithoutEdit As Boolean)

        'hBitmapをstrSaveFilePathに拡張子を判定し、TIF、JPG、BMPとして保存する。
        'strSaveFilePathに設定されているあらかじめ設定されているファイル名の
        'パスのフォルダーに保存する。
        Dim entbmp As Bitmap
        Dim strChangeFileName As String
        Dim strShiftJISBackUpPicPath As String = String.Empty
        Dim FlagShiftJIS_PicChanged As Boolean = False

        Try

            Dim picExt As String
            Dim tmpJIFInfo As cAPIFunctions.PictureInfo
            Dim ErrDetect1 As Integer
            Dim JifXdencity As Integer
            Dim SrcFileLastWriteTime As DateTime
            Dim strSrcShiftJISBackUpPicPath As String = String.Empty
            Dim FlagJIFSrcPicChanged As Boolean = False
            If hBitmap Then
                picExt = System.IO.Path.GetExtension(strSaveFilePath).ToUpper()
                ' The time is read before the source can be swapped for a temporary copy, so the
                ' original file's timestamp is the one applied at the end.
                SrcFileLastWriteTime = File.GetLastWriteTime(strSrcFilePath)
                'Saveキック
                Select Case picExt
                    Case ".JPG", ".JPEG"
                        Dim SavedFileName As String

                        ' A save path that Shift-JIS can't encode is swapped for a unique
                        ' temporary name. After a successful save, the intended file is deleted
                        ' and the temporary file is renamed to it.
                        If CheckShiftJIS(strSaveFilePath) = False Then
                            strShiftJISBackUpPicPath = strSaveFilePath
                            SavedFileName = GetOneAndOnlyName(strSaveFilePath)
                            If SavedFileName <> String.Empty Then
                                strSaveFilePath = SavedFileName
                                FlagShiftJIS_PicChanged = True
                            End If
                        End If
                        ' The source is likewise read through a temporary copy, which is deleted
                        ' once the save has finished.
                        If CheckShiftJIS(strSrcFilePath) = False Then
                            strSrcShiftJISBackUpPicPath = strSrcFilePath
                            SavedFileName = GetOneAndOnlyName(strSrcFilePath)
                            If SavedFileName <> String.Empty Then
                                cDrawPicture.DummyFileCopy( _
                                    strSrcFilePath, SavedFileName)
                                strSrcShiftJISBackUpPicPath = strSrcFilePath
                                strSrcFilePath = SavedFileName
                                FlagJIFSrcPicChanged = True

                            End If
                        End If

                        ErrDetect1 = JPGInfo(strSrcFilePath, 0, 0, tmpJIFInfo)

                        ' Quality −1 reuses the source's own quality, raised to LowQuality if it
                        ' is lower, so a source saved at 85 is re-saved at 85. If the source
                        ' header can't be read, 95 is used.
                        If SaveQuality = -1 Then
                            If ErrDetect1 = 0 Then
                                SaveQuality = tmpJIFInfo.quality
                                If tmpJIFInfo.quality < LowQuality Then
                                    SaveQuality = LowQuality
                                End If
                            Else
                                SaveQuality = 95

                            End If

                        End If

                        ' Densities from the source header and 4:2:2 chroma subsampling go to the
                        ' native JPEG writer, whose result of 1 is treated as success.
                        ErrDetect1 = SaveBmpAsJpeg(strSaveFilePath, hBitmap, strSrcFilePath, tmpJIFInfo.x_dencity, tmpJIFInfo.y_dencity, SaveQuality, FlagSaveExifWithoutEdit, True, True, EnumSubSampling.MM_422, 0)


                        ''元の保存ファイル名に戻る
                        If FlagShiftJIS_PicChanged = True Then

                            ' If the temporary file can't be renamed, it is deleted and the save
                            ' counts as failed, so the GDI+ fallback below writes straight to the
                            ' restored intended path.
                            If ErrDetect1 = 1 Then
                                If (SafelyFileDelete(strShiftJISBackUpPicPath)) Then
                                    strChangeFileName = Path.GetFileName(strShiftJISBackUpPicPath)
                                    If SafelyFileReName(strSaveFilePath, strChangeFileName, False) Then
                                        ErrDetect1 = 1
                                    Else
                                        ErrDetect1 = 0
                                        Call SafelyFileDelete(strSaveFilePath)
                                    End If

                                Else
                                    ErrDetect1 = 0
                                End If

                            End If
                            strSaveFilePath = strShiftJISBackUpPicPath


                        End If

                        If FlagJIFSrcPicChanged Then
                            Try
                                If My.Computer.FileSystem.FileExists(strSrcFilePath) Then
                                    My.Computer.FileSystem.DeleteFile(strSrcFilePath)
                                End If
                            Catch

                            End Try
                            strSrcFilePath = strSrcShiftJISBackUpPicPath

                        End If
                        '保存に失敗したらVBNETを使って保存を試みる
                        If ErrDetect1 = 0 Then
                            SaveJPGByVBNET(hBitmap, strSrcFilePath, strSaveFilePath)

                        End If

                    Case ".BMP"
                        ' BMP, GIF and PNG are written directly by GDI+ with its default encoder
                        ' settings, without copying metadata from the source.
                        entbmp = GetBitmapImage(hBitmap)
                        entbmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
                        entbmp.Dispose()

                    Case ".GIF"
                        entbmp = GetBitmapImage(hBitmap)
                        entbmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Gif)
                        entbmp.Dispose()

                    Case ".PNG"
                        entbmp = GetBitmapImage(hBitmap)
                        entbmp.Save(strSaveFilePath, System.Drawing.Imaging.ImageFormat.Png)
                        entbmp.Dispose()

                    Case ".TIF", ".TIFF"
                        Dim tmpTIFInfo As cAPIFunctions.PictureInfo
                        ' TIFF output takes its resolution from the source file's horizontal
                        ' density.
                        ErrDetect1 = GetTiffPicInfo(strSrcFilePath, tmpTIFInfo, -1)
                        JifXdencity = tmpTIFInfo.x_dencity
                        ErrDetect1 = SaveAsTiff(strSaveFilePath, hBitmap, JifXdencity, 0)
                End Select
                ' Applied after every format branch, giving the saved file the source's
                ' modification time as it was before any temporary copy was made.
                File.SetLastWriteTime(strSaveFilePath, SrcFileLastWriteTime)
            End If



        Catch

        End Try

    End Sub

End Module
End Namespace
