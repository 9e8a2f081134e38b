' Builds the thumbnails for an album being opened, copies its clip and Mamezu image files into the
' temporary album folder, and checks that every picture the album lists is in that folder. The
' three copy and check routines walk pages 1 to TotalKosu. Each records missing files in
' m_ReadingResult, m_FlagPicMissing and intErrorNo. Unless m_Flag続行 is set, each shows
' frmErrorDialog and reads m_ReturnDialog, and Cancel ends that routine early. They share global
' tables (PicArray, m_AlbumThumbBitmap, m_colClipPic, ClipPicArray and the Mamezu arrays) and
' rewrite them as entries are renumbered, dropped or recovered. The thumbnail routine reads its
' images from cPublicVar.m_AlbumTempDataFolderPath.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew

    '全部―処理を続行するかどうか
    'エラー対象データの名称
    '復元可能画像ファイル関連-------------------------------------------------------------
    '復元処理を行うかの指定（ダイアログで指定）
    '同じ名前のファイルが複数存在した場合の元ファイル(オリジナル)のパス情報ファイル名（変更前と変更後のパス情報がセットされている）
    'のパス
    '復元の結果

    '-------------------------------------------------------------------------------

    ' 各エントリの最初の画像をサムネイルイメージに変換し、SOURCEコピー画像ファイルで上書きして、
    ' テンポラリのサムネイルイメージ配列にセットする（配列にはハンドルのみセット)
    '
    Public Sub MakeAlbumThumbNailWhenOpenFile()
        Dim next_picNo, i As Integer
        ' Receives the width and height of each loaded bitmap from GetBitmapObject; those are the
        ' source size for the stretch.
        Dim udtBitmap As cPublicVar.BitmapEx
        Dim nextPicName As String

        Dim udtBitmapInfo As cPublicVar.BITMAPINFO
        udtBitmapInfo = New cPublicVar.BITMAPINFO
        Dim posNo As Short
        Dim PageNo As Integer
        Dim i_Srr As Integer
        Dim Flag_Draw, FlagProgressBar As Boolean
        ' This Graphics only supplies a device context compatible with the panel. Every exit path
        ' releases its HDC before disposing it, because a Graphics stays locked while its HDC is
        ' out.
        Dim hGraphics As Graphics = Thumbnail.PicPanel.CreateGraphics()
        '保存するためのコピー画像のハンドル
        Dim hDestDib, hSrcDib, wXDestOld, wYDestOld, hdcDest, hdcSrc, lpDIBBits As Integer
        Dim drawBits, drawWidth, drawHeight As Integer
        Dim tmpRect As cAPIFunctions.RECTEx
        Dim hBrush, hbrushOld As Integer
        Dim strThmbFolderPath As String

        Dim upper_destX, upper_destY, upper_destWidth, upper_destHeight, retint2 As Integer

        Dim ex2 As System.Exception

        Dim TotalKosu As Integer
        Dim hdcCompatible As Integer
        Dim hdcCompatible_oldBitmap As Integer

        Dim stretchMode As Integer

        Dim rc As Integer

        ' The loop below reads PicArray and fills m_AlbumThumbBitmap for indices 1 to this count.
        TotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        ' HALFTONE averages source pixels when StretchBlt shrinks an image, which gives smoother
        ' thumbnails than the default stretch mode at some cost in speed.
        stretchMode = HALFTONE

        Dim frmProgBar As frmProgressBar
        Try
            ' The progress form is used only when there is at least one entry to draw.
            If TotalKosu >= 1 Then
                FlagProgressBar = True
            Else
                FlagProgressBar = False
            End If
            ' Cleared before the loop, so only a break requested during this run stops it; the
            ' flag is polled after each picture.
            cPublicVar.m_FlagBreak = False
            If FlagProgressBar Then

                cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MakeAlbumThumbnail
                ' frmProgBar points at the default form instance only for setup and is dropped;
                ' later code addresses the default instance frmProgressBar directly.
                frmProgBar = frmProgressBar
                frmProgressBar.Show(cAlbum1.m_AlbumForm)
                Call frmProgBar.Refresh()
                frmProgBar.ProgressBar1.Maximum = TotalKosu
                frmProgBar.ProgressBar1.Value = 0
                ' The label starts at "1/N" and the percent at "(0%)". The abort button is hidden
                ' while this runs and made visible again on each exit that closes the form.
                frmProgBar.Label1.Text = CStr(1) & "/" & TotalKosu.ToString
                frmProgBar.lblPercent.Text = "(0%)"
                frmProgBar.btnAbort.Visible = False
                frmProgBar = Nothing
            End If
            ' Handles from a previous call are freed with DeleteObject before the ReDim below
            ' discards them; otherwise those GDI bitmaps would stay allocated with nothing
            ' referring to them.
            For i = 0 To cDrawPicture.GetUbound(cPublicVar.m_AlbumThumbBitmap, 0)
                If cPublicVar.m_AlbumThumbBitmap(i).hBitmap <> 0 Then
                    Call DeleteObject(cPublicVar.m_AlbumThumbBitmap(i).hBitmap)
                    cPublicVar.m_AlbumThumbBitmap(i).hBitmap = 0
                    cPublicVar.m_AlbumThumbBitmap(i).strFileName = String.Empty
                End If
            Next
            If TotalKosu > 0 Then
                ' ReDim gives indices 0 to TotalKosu. Index 0 stays empty because entries are
                ' numbered from 1.
                ReDim cPublicVar.m_AlbumThumbBitmap(TotalKosu)
            Else
                ' With no entries there is nothing to draw. No HDC has been taken yet, so
                ' disposing the Graphics is the only cleanup.
                hGraphics.Dispose()
                Exit Sub
            End If
            '個々の画像をサムネイルイメージ化する
            udtBitmapInfo.Initialize()

            ' biSize must hold the header's marshalled size so GDI knows which header layout
            ' follows. A positive biHeight makes the DIB bottom-up. 24 bits with BI_RGB means
            ' uncompressed three-byte pixels, so every thumbnail has the same ThumbNailWidth by
            ' ThumbNailHeight shape.
            udtBitmapInfo.bmiHeader.biSize = Marshal.SizeOf(udtBitmapInfo.bmiHeader)
            udtBitmapInfo.bmiHeader.biBitCount = 24
            udtBitmapInfo.bmiHeader.biHeight = ThumbNailHeight
            udtBitmapInfo.bmiHeader.biWidth = ThumbNailWidth
            udtBitmapInfo.bmiHeader.biPlanes = 1
            udtBitmapInfo.bmiHeader.biCompression = BI_RGB

            ' GetHdc locks hGraphics until ReleaseHdc. The IntPtr is narrowed to Integer to match
            ' the Integer handles used with the GDI calls here.
            hdcDest = hGraphics.GetHdc().ToInt32()
            ' These settings stay on hdcDest for the whole loop, including the calls to
            ' Thumbnail.DrawFileIcon that receive it.
            Call SetTextColor((hdcDest), (FromColor(Color.Black)))
            ' MM_TEXT makes one logical unit one pixel.
            Call SetBkMode((hdcDest), (TRANSPARENT))
            Call SetMapMode((hdcDest), (MM_TEXT))

            ' Read once, so every picture in this run is loaded with the same m_FlagUseExifPic
            ' setting.
            Flag_Draw = cPublicVar.m_FlagUseExifPic

            For next_picNo = 1 To TotalKosu
                nextPicName = cPublicVar.PicArray(next_picNo)
                ' The name is stored even when empty, so each slot lines up with PicArray. Empty
                ' names leave hBitmap at 0.
                cPublicVar.m_AlbumThumbBitmap(next_picNo).strFileName = nextPicName
                If nextPicName <> String.Empty Then
                    'サムネイルサイズを無視してオリジナルな（オリジナルに近い）イメージ画像を
                    'コピーとしてサムネイルイメージ（このサムネイルイメージフォームに常時ロードされている）
                    'にセットする
                    'PIC_orgからコピーして作成されたテンポラリのアルバムフォルダにはオリジナルな画像系のファイルのみしかないことに注意
                    'しかし、一時作業フォルダに移してオリジナルから取得した画像イメージはサムネイルサイズを無視してオリジナルそのままの
                    'イメージを作成する為に少々時間がかかる。その為レスポンスが低下する。
                    'ここの処理は、アルバムを開くタイミングでの処理であり１度だけ（通常は）実施されるので、無難なレスポンスでも許されると
                    'とらえる。
                    'また、その他（通常の更新、表示内容の変更、印刷などの場合の本体サムネイルイメージ作成処理はでは、本来オリジナルからサムネイルイメージ
                    'を作成する本来の仕組みを採用している
                    'これに依り、テンポラリフォルダでは、サムネイルフォルダは機能しなくなったが、必要がなくなった訳ではない。
                    rc = DrawPic(cPublicVar.m_AlbumTempDataFolderPath & nextPicName, i_Srr, ThumbNailWidth, ThumbNailHeight, Flag_Draw, drawBits, drawWidth, drawHeight, False, False)
                    ' Only rc = 0 with a nonzero i_Srr is drawn as a scaled image. Both rc = 0
                    ' with i_Srr = 0 and any nonzero rc get the file icon instead.
                    If rc = 0 Then
                        If i_Srr <> 0 Then
                            ' The loaded bitmap goes into a memory DC so StretchBlt can read from
                            ' it. The DC's previous bitmap is kept so it can be restored before
                            ' DeleteDC.
                            hdcCompatible = CreateCompatibleDC((hdcDest))
                            hdcCompatible_oldBitmap = SelectObject(hdcCompatible, i_Srr)
                            GetBitmapObject(i_Srr, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), udtBitmap)
                            wXDestOld = udtBitmap.bmWidth
                            wYDestOld = udtBitmap.bmHeight

                            ' The output arguments go X, width, Y, height, and the thumbnail size
                            ' is passed height before width; keep that order when editing.
                            Thumbnail.PicRect(upper_destX, upper_destWidth, upper_destY, upper_destHeight, wXDestOld, wYDestOld, ThumbNailHeight, ThumbNailWidth)


                            ' A new DIB section is made for each picture. Its handle is owned by
                            ' m_AlbumThumbBitmap and is freed at the start of the next call to
                            ' this routine.
                            hDestDib = CreateDIBSection((hdcDest), (udtBitmapInfo), (DIB_RGB_COLORS), lpDIBBits, 0, 0)
                            If hDestDib <> 0 Then
                                '保存するためのコピー画像を作成する
                                hdcSrc = CreateCompatibleDC((hdcDest))
                                ' hSrcDib keeps the bitmap hdcSrc held before, despite its name,
                                ' so it can be selected back before the DC is deleted.
                                hSrcDib = SelectObject(hdcSrc, hDestDib)
                                Call SetRect(tmpRect, 0, 0, ThumbNailWidth, ThumbNailHeight)
                                ' The whole thumbnail is first filled light gray (224, 224, 224),
                                ' so any part outside the rectangle from PicRect shows as a gray
                                ' margin.
                                hBrush = CreateSolidBrush(RGB(224, 224, 224))
                                hbrushOld = SelectObject(hdcSrc, hBrush)
                                Call FillRect(hdcSrc, tmpRect, hBrush)
                                ' The brush is deselected before DeleteObject because a GDI object
                                ' still selected into a DC should not be deleted.
                                Call SelectObject(hdcSrc, hbrushOld)
                                Call DeleteObject(hBrush)

                                SetStretchBltMode((hdcSrc), (stretchMode))
                                ' After switching a DC to HALFTONE stretching, GDI expects the
                                ' brush origin to be set again; (0, 0) aligns it with the bitmap's
                                ' corner.
                                SetBrushOrgEx((hdcSrc), (0), (0), (0))

                                ' Copies the whole source (0, 0, wXDestOld, wYDestOld) into the
                                ' PicRect rectangle. retint2 is not checked, so a failed blit
                                ' leaves only the gray fill in the stored thumbnail.
                                retint2 = StretchBlt((hdcSrc), (upper_destX), (upper_destY), (upper_destWidth), (upper_destHeight), (hdcCompatible), (0), (0), (wXDestOld), (wYDestOld), (SRCCOPY))
                                Call SelectObject(hdcSrc, hSrcDib)
                                Call DeleteDC(hdcSrc)

                                ' Only a successfully created DIB is stored; if CreateDIBSection
                                ' fails, the slot keeps hBitmap 0.
                                cPublicVar.m_AlbumThumbBitmap(next_picNo).hBitmap = hDestDib
                            End If
                            ' Cleanup order matters: the old bitmap is selected back, then the DC
                            ' is deleted, and only then is the loaded bitmap i_Srr deleted, once
                            ' it is no longer selected anywhere.
                            Call SelectObject(hdcCompatible, hdcCompatible_oldBitmap)
                            Call DeleteDC(hdcCompatible)
                            Call DeleteObject(i_Srr)

                        Else
                            ' A DIB of thumbnail size is still created, so the entry has a bitmap
                            ' handle even though no image was loaded.
                            hDestDib = CreateDIBSection(hdcDest, udtBitmapInfo, DIB_RGB_COLORS, lpDIBBits, 0, 0)
                            '2011.1.12 modified
                            If hDestDib <> 0 Then
                                'エラーファイル識別用アイコンをセットする
                                Thumbnail.DrawFileIcon(cPublicVar.m_AlbumTempDataFolderPath & nextPicName, hDestDib, hdcDest)
                                cPublicVar.m_AlbumThumbBitmap(next_picNo).hBitmap = hDestDib
                            End If
                        End If
                    Else
                        ' Same handling as the i_Srr = 0 branch, reached when DrawPic returns
                        ' nonzero.
                        hDestDib = CreateDIBSection(hdcDest, udtBitmapInfo, DIB_RGB_COLORS, lpDIBBits, 0, 0)
                        If hDestDib <> 0 Then
                            'エラーファイル識別用アイコンをセットする
                            Thumbnail.DrawFileIcon(cPublicVar.m_AlbumTempDataFolderPath & nextPicName, hDestDib, hdcDest)
                            cPublicVar.m_AlbumThumbBitmap(next_picNo).hBitmap = hDestDib
                        End If
                    End If
                End If
                ' DoEvents lets the progress form repaint and gives a break request the chance to
                ' set m_FlagBreak before it is checked below.
                System.Windows.Forms.Application.DoEvents()
                If FlagProgressBar Then
                    With frmProgressBar
                        .ProgressBar1.Value += 1
                        .Label1.Text = next_picNo.ToString & "/" & TotalKosu.ToString
                        ' CInt rounds: with TotalKosu 3, picture 1 shows 33% (33.3) and picture 2
                        ' shows 67% (66.7).
                        .lblPercent.Text = "(" & CInt(next_picNo / TotalKosu * 100).ToString & "%)"
                        ' On a break, entries after next_picNo keep hBitmap 0 and entries already
                        ' made are kept. The HDC is released before the Graphics is disposed.
                        If cPublicVar.m_FlagBreak Then
                            Call hGraphics.ReleaseHdc(hdcDest)
                            hGraphics.Dispose()
                            .btnAbort.Visible = True
                            .Hide()
                            .Close()
                            Exit Sub
                        End If
                    End With
                End If

            Next
            ' hdcDest is zeroed after release, so the Catch block does not release it a second
            ' time if closing the form throws.
            If hdcDest <> 0 Then
                Call hGraphics.ReleaseHdc(hdcDest)
                hdcDest = 0
            End If
            hGraphics.Dispose()
            If FlagProgressBar Then
                frmProgressBar.btnAbort.Visible = True
                frmProgressBar.Hide()
                frmProgressBar.Close()
            End If
            Call System.Windows.Forms.Application.DoEvents()
        Catch ex As System.Exception
            'キャンセルを実行
            If hdcDest <> 0 Then
                ' Any exception ends the run without rethrowing. Thumbnails already made stay in
                ' m_AlbumThumbBitmap and the rest keep hBitmap 0.
                Call hGraphics.ReleaseHdc(hdcDest)
            End If
            hGraphics.Dispose()

            ' The form is closed only when it is open, since the exception may come before it is
            ' shown or after it was closed.
            If IsFormShown("frmProgressBar") Then
                Call frmProgressBar.Hide()
                Call frmProgressBar.Close()
            End If
        End Try
    End Sub

    '関数名: CopyClipPicForOpen
    '
    '機能: ドロップウインドに挿入した画像フォルダの画像ファイルを一時フォルダにコピーする
    '　　　ただし、ファイル名は前半を除き書き換える。
    '
    '引数: String tmpAlbumFolderPath   ;一時フォルダ名
    '      int TotalKosu              ;合計頁数
    '
    '戻り値:  成功の場合は True
    '
    Public Function CopyClipPicForOpen(ByVal tmpAlbumFolderPath As String, ByVal TotalKosu As Integer, ByVal FlagAlbumAdd As Boolean) As Boolean
        Dim RetBool As Boolean
        Dim PicConut, newPicCount As Integer
        Dim next_PageNo, boardNo As Integer

        Dim mm_colClipPic As cClipPic
        Dim FileName, OldOrNewPicFileName As String
        Dim DestFolderPath, SourceFolderPath, NewPicFilePath As String
        Dim next_PageNo2, OrgTotalKosu, next_PicNo As Integer

        ' The source path gets a trailing separator so file names can be appended directly. The
        ' destination drops the last character of ClipFolder and any trailing separator, and the
        ' separator is added back at each use.
        SourceFolderPath = tmpAlbumFolderPath & cAlbumObjectDraw.ClipFolder
        DestFolderPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder.Substring(0, cAlbumObjectDraw.ClipFolder.Length - 1)

        If SourceFolderPath.Substring(SourceFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            SourceFolderPath = SourceFolderPath & cPublicVar.m_strPathSeparatorChar
        End If

        If DestFolderPath.Substring(DestFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            DestFolderPath = DestFolderPath.Substring(0, DestFolderPath.Length - 1)
        End If

        ' The first pass handles collection 0 of m_colClipPic, whose per-page counts are in
        ' ClipPicArray(0, page); the second pass repeats the same steps for collection 1.
        For next_PageNo = 1 To TotalKosu
            PicConut = cAlbumObjectArray.ClipPicArray(0, next_PageNo)
            For boardNo = 1 To PicConut
                ' Keys are (page - 1) * 1000 + board number as a string, so page 3, board 2 is
                ' "2002". A key that is absent returns Nothing from the Hashtable and is skipped.
                mm_colClipPic = cAlbumObjectDraw.m_colClipPic(0)(CStr((next_PageNo - 1) * 1000 + boardNo))
                If mm_colClipPic Is Nothing Then
                    Continue For
                End If
                'ファイルの存在をチェック
                NewPicFilePath = SourceFolderPath & mm_colClipPic.FileName
                ' A missing source file is counted and then goes to the error handling and removal
                ' below, with no copy attempted.
                If System.IO.File.Exists(NewPicFilePath) = False Then
                    m_ReadingResult.MissingClipPicNum = m_ReadingResult.MissingClipPicNum + 1
                    m_FlagPicMissing = True
                    mFileSave.intErrorNo = mFileSave.ErrorFaultNO.ClipPicMissing
                Else
                    If FlagAlbumAdd Then 'アルバムを追加している場合
                        'アルバムの再生時の場合は、基本的にエントリごとで番号を付け直し一時アルバムフォルダに保存するが
                        'アルバム追加時の場合は、アルバムに存在する番号の続きで新規番号を付け直す。
                        'その為にはアルバム内における最後の新規ピクチャNoを取得する必要がある
                        '但し、抹消されている可能性があるので連続番号になるとは限らない。

                        newPicCount = cAlbumObjectArray.GetClipPicEntryNum
                        'アルバムのサイズがゼロの場合は
                        If newPicCount = 0 Then
                            newPicCount = cAlbumObjectArray.GetMaxClipPicNum
                        End If
                        ' When adding an album the clip is renamed before copying, so the
                        ' destination file and the stored FileName use the new name while the
                        ' source keeps the old one. Number 12 gives "c00012.jpg" for a bitmap and
                        ' "c00012.emf" otherwise.
                        If mm_colClipPic.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                            OldOrNewPicFileName = "c" & newPicCount.ToString("00000") & ".jpg"
                            mm_colClipPic.FileName = OldOrNewPicFileName
                        Else
                            OldOrNewPicFileName = "c" & newPicCount.ToString("00000") & ".emf"
                            mm_colClipPic.FileName = OldOrNewPicFileName
                        End If
                    End If
                    'コピーファイルがすでにあるならコピーは行わない（同じアルバムのコピーの場合）
                    If System.IO.File.Exists(DestFolderPath & cPublicVar.m_strPathSeparatorChar & mm_colClipPic.FileName) = True Then
                        ' A destination file that already exists is treated as copied and the
                        ' entry is kept.
                        GoTo NextPIC
                    End If

                    ' Success also keeps the entry; only a failed copy continues to the error
                    ' handling.
                    RetBool = mFileSave.CopyFileByVBNet(NewPicFilePath, DestFolderPath & cPublicVar.m_strPathSeparatorChar & mm_colClipPic.FileName)

                    If RetBool = True Then
                        GoTo NextPIC
                    End If
                    intErrorNo = mFileSave.ErrorFaultNO.CopyFailure
                End If
                ' With m_Flag続行 set, no dialog appears and the failing entry is removed silently.
                ' Otherwise the answer to frmErrorDialog is read from m_ReturnDialog.
                If m_Flag続行 = False Then

                    cAlbum1.m_AlbumForm.Cursor = Cursors.Default
                    ' strErrorData is set to the clip's current FileName before the dialog opens.
                    strErrorData = mm_colClipPic.FileName
                    cAPIFunctions.MessageBeep(MB_ICONEXCLAMATION)
                    frmErrorDialog.ShowDialog()
                    System.Windows.Forms.Application.DoEvents()
                    If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                        If IsFormShown("frmPicStatus") Then
                            Call frmPicStatus.Close()
                        End If
                        m_Flag続行 = False
                        ' Cancel empties both clip collections and reallocates ClipPicArray
                        ' without Preserve, which zeroes every page count. The album then has no
                        ' clip pictures, and the function still returns True.
                        For next_PageNo2 = 0 To 1
                            If cAlbumObjectDraw.m_colClipPic(next_PageNo2) IsNot Nothing Then
                                cAlbumObjectDraw.m_colClipPic(next_PageNo2).Clear()
                            End If
                            If cAlbumObjectDraw.m_colClipPic(next_PageNo2) Is Nothing Then
                                cAlbumObjectDraw.m_colClipPic(next_PageNo2) = New Hashtable
                            End If
                        Next next_PageNo2
                        ReDim cAlbumObjectArray.ClipPicArray(1, TotalKosu)
                        Return True
                    End If
                End If
                cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor
                ' Removing an entry closes the gap on its page: with keys "2001" to "2005",
                ' dropping "2002" moves "2003" to "2005" down to "2002" to "2004".
                cAlbumObjectDraw.m_colClipPic(0).Remove(CStr((next_PageNo - 1) * 1000 + boardNo))
                ' Reads the count before it is decremented, so every later board on the page is
                ' shifted.
                OrgTotalKosu = ClipPicArray(0, next_PageNo)
                For next_PicNo = boardNo + 1 To OrgTotalKosu
                    mm_colClipPic = cAlbumObjectDraw.m_colClipPic(0)(CStr((next_PageNo - 1) * 1000 + next_PicNo))
                    If mm_colClipPic IsNot Nothing Then
                        cAlbumObjectDraw.m_colClipPic(0).Remove(CStr((next_PageNo - 1) * 1000 + next_PicNo))
                        cAlbumObjectDraw.m_colClipPic(0).Add(CStr((next_PageNo - 1) * 1000 + next_PicNo - 1), mm_colClipPic)
                        mm_colClipPic = Nothing
                    End If
                Next next_PicNo
                PicConut = PicConut - 1
                cAlbumObjectArray.ClipPicArray(0, next_PageNo) = PicConut
                ' boardNo is stepped back so the next pass looks at the same number, which now
                ' holds the shifted entry. The For bound was fixed when the loop started, so the
                ' extra passes at the end find no key and are skipped.
                boardNo = boardNo - 1
NextPIC:
                mm_colClipPic = Nothing
            Next boardNo
        Next next_PageNo
        For next_PageNo = 1 To TotalKosu
            ' Same steps as the first pass, applied to collection 1 and ClipPicArray(1, page).
            PicConut = cAlbumObjectArray.ClipPicArray(1, next_PageNo)
            For boardNo = 1 To PicConut
                mm_colClipPic = cAlbumObjectDraw.m_colClipPic(1)(CStr((next_PageNo - 1) * 1000 + boardNo))
                If mm_colClipPic Is Nothing Then
                    Continue For
                End If
                'クリップボードで黒板内書の場合・・・
                If mm_colClipPic.m_cBKBoard IsNot Nothing Then
                    ' Entries with an m_cBKBoard are left untouched: not checked, copied or
                    ' removed.
                    Continue For
                End If
                'ファイルの存在をチェック
                NewPicFilePath = SourceFolderPath & mm_colClipPic.FileName
                If System.IO.File.Exists(NewPicFilePath) = False Then
                    m_ReadingResult.MissingClipPicNum = m_ReadingResult.MissingClipPicNum + 1
                    m_FlagPicMissing = True
                    mFileSave.intErrorNo = mFileSave.ErrorFaultNO.ClipPicMissing
                Else
                    If FlagAlbumAdd Then 'アルバムを追加している場合
                        'アルバムの再生時の場合は、基本的にエントリごとで番号を付け直し一時アルバムフォルダに保存するが
                        'アルバム追加時の場合は、アルバムに存在する番号の続きで新規番号を付け直す。
                        'その為にはアルバム内における最後の新規ピクチャNoを取得する必要がある
                        '但し、抹消されている可能性があるので連続番号になるとは限らない。

                        newPicCount = cAlbumObjectArray.GetClipPicEntryNum
                        'アルバムのサイズがゼロの場合は
                        If newPicCount = 0 Then
                            newPicCount = cAlbumObjectArray.GetMaxClipPicNum
                        End If
                        If mm_colClipPic.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                            OldOrNewPicFileName = "c" & newPicCount.ToString("00000") & ".jpg"
                            mm_colClipPic.FileName = OldOrNewPicFileName
                        Else
                            OldOrNewPicFileName = "c" & newPicCount.ToString("00000") & ".emf"
                            mm_colClipPic.FileName = OldOrNewPicFileName
                        End If
                    End If
                    'コピーファイルがすでにあるならコピーは行わない（同じアルバムのコピーの場合）
                    If System.IO.File.Exists(DestFolderPath & cPublicVar.m_strPathSeparatorChar & mm_colClipPic.FileName) = True Then
                        GoTo NextPIC1
                    End If

                    RetBool = mFileSave.CopyFileByVBNet(NewPicFilePath, DestFolderPath & cPublicVar.m_strPathSeparatorChar & mm_colClipPic.FileName)

                    If RetBool = True Then
                        GoTo NextPIC1
                    End If
                    intErrorNo = mFileSave.ErrorFaultNO.CopyFailure
                End If
                If m_Flag続行 = False Then
                    cAlbum1.m_AlbumForm.Cursor = Cursors.Default
                    strErrorData = mm_colClipPic.FileName
                    cAPIFunctions.MessageBeep(MB_ICONEXCLAMATION)
                    frmErrorDialog.ShowDialog()
                    System.Windows.Forms.Application.DoEvents()
                    If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                        If IsFormShown("frmPicStatus") Then
                            Call frmPicStatus.Close()
                        End If
                        m_Flag続行 = False
                        For next_PageNo2 = 0 To 1
                            If cAlbumObjectDraw.m_colClipPic(next_PageNo2) IsNot Nothing Then
                                cAlbumObjectDraw.m_colClipPic(next_PageNo2).Clear()
                            End If
                            If cAlbumObjectDraw.m_colClipPic(next_PageNo2) Is Nothing Then
                                cAlbumObjectDraw.m_colClipPic(next_PageNo2) = New Hashtable
                            End If
                        Next next_PageNo2
                        ReDim cAlbumObjectArray.ClipPicArray(1, TotalKosu)
                        Return True
                    End If
                End If
                cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor
                ' The removal and key shift work as in the first pass, on collection 1.
                cAlbumObjectDraw.m_colClipPic(1).Remove(CStr((next_PageNo - 1) * 1000 + boardNo))
                OrgTotalKosu = cAlbumObjectArray.ClipPicArray(1, next_PageNo)
                For next_PicNo = boardNo + 1 To OrgTotalKosu
                    mm_colClipPic = cAlbumObjectDraw.m_colClipPic(1)(CStr((next_PageNo - 1) * 1000 + next_PicNo))
                    If mm_colClipPic IsNot Nothing Then
                        cAlbumObjectDraw.m_colClipPic(1).Remove(CStr((next_PageNo - 1) * 1000 + next_PicNo))
                        cAlbumObjectDraw.m_colClipPic(1).Add(CStr((next_PageNo - 1) * 1000 + next_PicNo - 1), mm_colClipPic)
                        mm_colClipPic = Nothing
                    End If
                Next next_PicNo
                PicConut = PicConut - 1
                cAlbumObjectArray.ClipPicArray(1, next_PageNo) = PicConut
                boardNo = boardNo - 1
NextPIC1:
                mm_colClipPic = Nothing
            Next boardNo
        Next next_PageNo

        ' Every path that finishes this function, Cancel included, returns True.
        Return True

    End Function

    '関数名: CopyMamezuPicForOpen
    '
    '機能: アルバムに向けに、豆図画像フォルダの画像ファイルを一時フォルダにコピーする
    '　　　ただし、ファイル名は前後を除き書き換える。
    '
    '引数: String tmpAlbumFolderPath   ;一時フォルダ名
    '      int TotalKosu              ;合計頁数
    '
    '戻り値:  成功の場合は True
    '
    Public Function CopyMamezuPicForOpen(ByVal tmpAlbumFolderPath As String, ByVal TotalKosu As Integer, ByVal FlagAlbumAdd As Boolean) As Boolean
        Dim RetBool As Boolean
        Dim SourceFolderPath, DestFolderPath, FilePath As String
        Dim next_PageNo, next_PageNo2 As Integer
        Dim maxMamezuNum As Integer
        Dim newPicName As String

        ' Starts from the stored maximum. The value is written back at the end and on Cancel, so
        ' numbers handed out during an album add carry on from there next time.
        maxMamezuNum = cAlbumMamezuArray.m_MaxMamezuNum
        SourceFolderPath = tmpAlbumFolderPath & cAlbumMamezuArray.MamezuFolder
        ' The source and destination folders are built the same way as for clip pictures.
        DestFolderPath = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder.Substring(0, cAlbumMamezuArray.MamezuFolder.Length - 1)

        If SourceFolderPath.Substring(SourceFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            SourceFolderPath = SourceFolderPath & cPublicVar.m_strPathSeparatorChar
        End If

        If DestFolderPath.Substring(DestFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            DestFolderPath = DestFolderPath.Substring(0, DestFolderPath.Length - 1)
        End If
        For next_PageNo = 1 To TotalKosu
            ' Only pages with MamezuShowArray True have a file. Other pages get their name cleared
            ' and their size reset to MM_Large.
            If cAlbumMamezuArray.MamezuShowArray(next_PageNo) = True Then
                FilePath = SourceFolderPath & cAlbumMamezuArray.MamezuPicArray(next_PageNo)
                'ファイルの存在をチェック
                If System.IO.File.Exists(FilePath) = False Then
                    ' A missing file is counted and then goes to the error handling and removal
                    ' below, with no copy attempted.
                    m_ReadingResult.MissingMamezuNum = m_ReadingResult.MissingMamezuNum + 1
                    m_FlagPicMissing = True
                    mFileSave.intErrorNo = mFileSave.ErrorFaultNO.MamezuMissing
                Else
                    If FlagAlbumAdd Then
                        maxMamezuNum = maxMamezuNum + 1
                        ' The first six characters are replaced. With maxMamezuNum at 13 the name
                        ' starts "d00013", followed by the old name from its seventh character.
                        ' Names shorter than six characters throw.
                        newPicName = "d" & maxMamezuNum.ToString("00000") & cAlbumMamezuArray.MamezuPicArray(next_PageNo).Substring(6)
                        cAlbumMamezuArray.MamezuPicArray(next_PageNo) = newPicName
                    End If
                    'コピーファイルがすでにあるならコピーは行わない（同じアルバムのコピーの場合）
                    If System.IO.File.Exists(DestFolderPath & cPublicVar.m_strPathSeparatorChar & cAlbumMamezuArray.MamezuPicArray(next_PageNo)) = True Then
                        ' A destination file that already exists counts as copied.
                        GoTo NextPIC
                    End If

                    RetBool = mFileSave.CopyFileByVBNet(FilePath, DestFolderPath & cPublicVar.m_strPathSeparatorChar & cAlbumMamezuArray.MamezuPicArray(next_PageNo))

                    If RetBool = True Then
                        GoTo NextPIC
                    End If
                    intErrorNo = mFileSave.ErrorFaultNO.CopyFailure
                End If

                ' With m_Flag続行 set, a failed page is cleared without asking.
                If m_Flag続行 = False Then
                    cAlbum1.m_AlbumForm.Cursor = Cursors.Default
                    ' Drops the first six characters of the name, which after an album-add rename
                    ' is the "d" and five-digit prefix; "d00013rest" shows as "rest".
                    strErrorData = cAlbumMamezuArray.MamezuPicArray(next_PageNo).Substring(6)
                    cAPIFunctions.MessageBeep(MB_ICONEXCLAMATION)
                    frmErrorDialog.ShowDialog()
                    System.Windows.Forms.Application.DoEvents()
                    If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                        If IsFormShown("frmPicStatus") Then
                            Call frmPicStatus.Close()
                        End If
                        m_Flag続行 = False
                        ' Cancel clears this page and every later page, leaves earlier pages as
                        ' already processed, and returns True.
                        For next_PageNo2 = next_PageNo To TotalKosu
                            cAlbumMamezuArray.MamezuShowArray(next_PageNo2) = False
                            cAlbumMamezuArray.MamezuPicArray(next_PageNo2) = String.Empty
                            cAlbumMamezuArray.MamezuSizeArray(next_PageNo2) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
                        Next next_PageNo2
                        cAlbumMamezuArray.m_MaxMamezuNum = maxMamezuNum
                        Return True
                    End If
                End If
                cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor
                ' Without Cancel, only the failing page loses its Mamezu: it is hidden, its name
                ' is cleared and its size returns to MM_Large.
                cAlbumMamezuArray.MamezuShowArray(next_PageNo) = False
                cAlbumMamezuArray.MamezuPicArray(next_PageNo) = String.Empty
                cAlbumMamezuArray.MamezuSizeArray(next_PageNo) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
            Else
                cAlbumMamezuArray.MamezuPicArray(next_PageNo) = String.Empty
                cAlbumMamezuArray.MamezuSizeArray(next_PageNo) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
            End If
NextPIC:
        Next next_PageNo

        ' Closes a search progress form that was opened elsewhere, if it is still shown.
        If IsFormShown("frmSearchProgressBar") Then
            Call frmSearchProgressBar.Close()
        End If
        cAlbumMamezuArray.m_MaxMamezuNum = maxMamezuNum

        Return True

    End Function

    Public Function CheckAlbumPicForOpen(ByVal TotalKosu As Integer) As Boolean
        Dim next_PageNo As Integer
        Dim PicName, SourceFolderPath As String
        Dim RecoveryResult As EnumRecoveryResult
        Dim picFileNameTmp As String
        Dim strArray() As String
        Dim alertPictureRecovery As Boolean
        Dim one_success As Boolean
        Dim result As String

        ' Allows the warning about failed recovery to appear at most once per call.
        alertPictureRecovery = True
        SourceFolderPath = cPublicVar.m_AlbumTempDataFolderPath
        If SourceFolderPath.Substring(SourceFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            SourceFolderPath = SourceFolderPath.Substring(0, SourceFolderPath.Length - 1)
        End If
        ' The folder is listed once, and each expected path is checked against that list instead
        ' of asking the file system page by page.
        strArray = System.IO.Directory.GetFiles(SourceFolderPath & cPublicVar.m_strPathSeparatorChar, "*", IO.SearchOption.TopDirectoryOnly)

        For next_PageNo = 1 To TotalKosu
            If PicArray(next_PageNo) <> String.Empty Then
                ' Counts add up per entry: with 5 entries where 3 are found, 1 is recovered and 1
                ' is not, TotalPicNum is 5, ReadPicNum 4, RecoveryPicNum 1 and MissingPicNum 1.
                m_ReadingResult.TotalPicNum = m_ReadingResult.TotalPicNum + 1
                If PicFileExists(strArray, SourceFolderPath & cPublicVar.m_strPathSeparatorChar & PicArray(next_PageNo)) Then
                    m_ReadingResult.ReadPicNum = m_ReadingResult.ReadPicNum + 1
                Else
                    m_FlagPicMissing = True
                    mFileSave.intErrorNo = mFileSave.ErrorFaultNO.PictureMissing
' Control jumps back here when automatic recovery finds no original path or a recovery reports
' mm_FileMissing. Both paths first force m_Flag続行 False, so the dialog appears again for the same
' page.
SearchFile:
                    If m_Flag続行 = False Then
                        ' Drops the first five characters of the stored name, the same part
                        ' dropped when the name is passed to manual recovery.
                        strErrorData = PicArray(next_PageNo).Substring(5)
                        ' m_OrgPathInfoFilePath is set before the dialog opens, from the stored
                        ' picture name.
                        m_OrgPathInfoFilePath = GetPicOrgFilePath(PicArray(next_PageNo))
                        cAPIFunctions.MessageBeep(MB_ICONEXCLAMATION)
                        frmErrorDialog.ShowDialog()
                        System.Windows.Forms.Application.DoEvents()
                        ' Cancel is the only way this function returns False; it also clears
                        ' cAlbumLayout.m_FlagDraw.
                        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then
                            If IsFormShown("frmSearchProgressBar") Then
                                Call frmSearchProgressBar.Close()
                            End If
                            cAlbumLayout.m_FlagDraw = False
                            Return False
                        End If
                    End If
                    ' Recovery runs only while intErrorNo still equals PictureMissing.
                    If intErrorNo = mFileSave.ErrorFaultNO.PictureMissing Then
                        ' With no recovery selected, the entry is counted as missing and its
                        ' PicArray slot is cleared.
                        If m_RetPicRecoveryOption = EnumPicRecoveryOption.mm_NoRecovery Then
                            m_ReadingResult.MissingPicNum = m_ReadingResult.MissingPicNum + 1
                            GoTo NextPic
                        ElseIf m_RetPicRecoveryOption = EnumPicRecoveryOption.mm_ManualRecovery Then
                            ' Manual recovery passes the name without its first five characters as
                            ' the file to look for and the full stored name as the name to
                            ' restore.
                            RecoveryResult = RecoveryCopyAndRename(SourceFolderPath, PicArray(next_PageNo).Substring(5), PicArray(next_PageNo))
                        ElseIf m_RetPicRecoveryOption = EnumPicRecoveryOption.mm_AutoRecovery Then
                            ' Automatic recovery looks for a file named like the recorded original
                            ' path.
                            m_OrgPathInfoFilePath = GetPicOrgFilePath(PicArray(next_PageNo))
                            If m_OrgPathInfoFilePath = String.Empty Then
                                m_Flag続行 = False
                                GoTo SearchFile
                            End If
                            picFileNameTmp = System.IO.Path.GetFileName(m_OrgPathInfoFilePath)
                            RecoveryResult = mFileOpenNew.RecoveryCopyAndRename(SourceFolderPath, picFileNameTmp, PicArray(next_PageNo))
                        End If
                        ' A successful recovery keeps the PicArray entry by jumping past the
                        ' clearing step. The success message appears only when m_Flag続行 is False.
                        If RecoveryResult = EnumRecoveryResult.mm_Success Then
                            If m_Flag続行 = False Then
                                result = "元画像ファイル(" & strErrorData & ")が見つかり、一時フォルダ内の画像の復元に成功しました。" & ControlChars.NewLine & "引き続き、画像データのチェックを続行します。"
                                MessageBox.Show(result, "復元成功" & Space(1) & "(" & strErrorData & ")", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                            m_ReadingResult.RecoveryPicNum = m_ReadingResult.RecoveryPicNum + 1
                            m_ReadingResult.ReadPicNum = m_ReadingResult.ReadPicNum + 1
                            GoTo NextPage
                        ElseIf RecoveryResult = EnumRecoveryResult.mm_FileMissing Then
                            m_Flag続行 = False
                            GoTo SearchFile
                        Else
                            ' Any other result counts the picture as missing, shows the warning
                            ' the first time only, and clears the entry.
                            m_ReadingResult.MissingPicNum = m_ReadingResult.MissingPicNum + 1
                            If alertPictureRecovery Then
                                MessageBox.Show("復元時に一時フォルダへのコピーまたはリネームに失敗した場合は、以降自動的に「空白」欄にします", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                alertPictureRecovery = False
                            End If
                            GoTo NextPic
                        End If
                    End If

NextPic:
                    ' Clearing the name leaves this slot blank in the opened album.
                    cPublicVar.PicArray(next_PageNo) = String.Empty
                End If
            End If
NextPage:
        Next next_PageNo
        '画像データの最終ピクチャ番号を記録する
        LastPicNum = GetLastPicNum()


        ' True means every page was checked. LastPicNum has been refreshed by this point, after
        ' any entries were cleared above.
        Return True
    End Function


End Module
End Namespace
