' Supports appending pictures to an album and a few related settings lookups, all working on
' module-level album state such as LastPicNum, m_TotalpageNum, PicNumStorage, strMyFile and the
' header, footer and picture arrays. AddAtEnd is the main path: it works out which visible slots
' of the current view the new pictures fall into and draws them there. It then grows the page
' count and page arrays, fills PicArray, builds thumbnails and the object and RTF arrays, copies
' files into the temp folder and refreshes the view. CheckALMFile and CheckAppFileKind sort
' dropped paths by extension, and GetExcelVersion chains registry lookups,
' FindAssociatedExecutable and GetMajorVersion to classify the installed Excel.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Moves reserved header/footer entries into the HeaderArray slots above OldHeaderUbound, then
    ''' removes the used ones from the front of the reserve arrays. For example, with
    ''' OldHeaderUbound 3, HeaderArray ubound 5 and four reserve entries, slots 4 and 5 take reserve
    ''' 0 and 1, so Kosu is 2. Reserve 0 and 1 then become old reserve 2 and 3, and the reserve
    ''' arrays shrink to ubound 1. All four reserve arrays are indexed in step, so they must stay
    ''' the same length.
    ''' </summary>
    Public Sub AddHeaderFooterArray(ByVal OldHeaderUbound As Integer)

        Dim i As Integer, j As Integer
        Dim Kosu As Integer

        Kosu = 0
        ' When there are no reserve entries, nothing is copied and the reserve arrays are left
        ' untouched.
        If GetUbound(m_ReserveHeaderArray, 0) >= 0 Then
            For i = OldHeaderUbound + 1 To GetUbound(HeaderArray, 0)
                ' Copies only when both the target slot and the matching reserve index exist, so a
                ' reserve shorter than the new header range fills only the first slots.
                If GetUbound(HeaderArray, 0) >= i And i >= 0 And GetUbound(m_ReserveHeaderArray, 0) >= i - OldHeaderUbound - 1 And i - OldHeaderUbound - 1 >= 0 Then
                    HeaderArray(i) = m_ReserveHeaderArray(i - OldHeaderUbound - 1)
                    RTFHeaderArray(i) = m_ReserveRTFHeaderArray(i - OldHeaderUbound - 1)
                    FooterArray(i) = m_ReserveFooterArray(i - OldHeaderUbound - 1)
                    RTFFooterArray(i) = m_ReserveRTFFooterArray(i - OldHeaderUbound - 1)
                    Kosu = Kosu + 1
                End If
            Next i

            ' Shifts surviving reserve entries left by Kosu; indexes whose source would fall past
            ' the end are skipped here and cut off by the ReDim below.
            For i = 0 To GetUbound(m_ReserveHeaderArray, 0)
                If i >= 0 And GetUbound(m_ReserveHeaderArray, 0) >= i + Kosu And i + Kosu >= 0 Then
                    m_ReserveHeaderArray(i) = m_ReserveHeaderArray(i + Kosu)
                    m_ReserveRTFHeaderArray(i) = m_ReserveRTFHeaderArray(i + Kosu)
                    m_ReserveFooterArray(i) = m_ReserveFooterArray(i + Kosu)
                    m_ReserveRTFFooterArray(i) = m_ReserveRTFFooterArray(i + Kosu)
                End If
            Next i

            ' If every reserve entry was consumed, j is negative and the arrays are set to Nothing
            ' instead of being resized.
            j = GetUbound(m_ReserveHeaderArray, 0) - Kosu
            If j >= 0 Then
                ReDim Preserve m_ReserveHeaderArray(j)
                ReDim Preserve m_ReserveRTFHeaderArray(j)
                ReDim Preserve m_ReserveFooterArray(j)
                ReDim Preserve m_ReserveRTFFooterArray(j)
            Else
                m_ReserveHeaderArray = Nothing
                m_ReserveRTFHeaderArray = Nothing
                m_ReserveFooterArray = Nothing
                m_ReserveRTFFooterArray = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills 1-based per-slot picture and mamezu size arrays, sized to the total slot count, page
    ''' by page. A page's sizes are computed once for its first slot when it is page 1 or its layout
    ''' differs from the previous page, and copied to its other slots. Otherwise every slot copies
    ''' the previous page's last slot. For example, with 4 slots per page and the same layout, page
    ''' 2 fills slots 5 to 8 from slot 4.
    ''' </summary>
    Public Sub SetPicMamezuSize(ByRef tmpPictureSize() As SizeF, ByRef tmpMamezuSize() As SizeF, ByVal emFlagPaperSize As Integer)

        Dim TotalKosu As Integer
        Dim PastKosu As Integer
        Dim MaxKosu As Integer
        Dim JP As Integer
        Dim KP As Integer
        Dim tmpPage As Integer

        TotalKosu = GetTotalKosu(m_TotalpageNum)
        ReDim tmpPictureSize(TotalKosu)
        ReDim tmpMamezuSize(TotalKosu)

        Try

            For tmpPage = 1 To m_TotalpageNum
                ' PastKosu is the number of slots on all earlier pages, so this page's slots are
                ' PastKosu+1 through PastKosu+MaxKosu.
                MaxKosu = GetKosu(tmpPage)
                PastKosu = GetTotalKosu(tmpPage - 1)

                If tmpPage = 1 Then
                    GetAlbumPictureSize(tmpPage, tmpPictureSize(PastKosu + 1), emFlagPaperSize, True)
                    GetMamezuRealSize(tmpPage, tmpMamezuSize(PastKosu + 1), emFlagPaperSize)

                    For KP = PastKosu + 2 To PastKosu + MaxKosu
                        tmpPictureSize(KP) = tmpPictureSize(PastKosu + 1)
                        tmpMamezuSize(KP) = tmpMamezuSize(PastKosu + 1)
                    Next

                ElseIf IsLayoutDifferent(tmpPage, tmpPage - 1) Then
                    'ページでレイアウトが異なる場合

                    GetAlbumPictureSize(tmpPage, tmpPictureSize(PastKosu + 1), emFlagPaperSize, True)
                    GetMamezuRealSize(tmpPage, tmpMamezuSize(PastKosu + 1), emFlagPaperSize)

                    For KP = PastKosu + 2 To PastKosu + MaxKosu
                        tmpPictureSize(KP) = tmpPictureSize(PastKosu + 1)
                        tmpMamezuSize(KP) = tmpMamezuSize(PastKosu + 1)
                    Next

                Else
                    ' Same layout as the previous page, so slot PastKosu (the previous page's last
                    ' slot) already holds the right sizes.
                    For KP = PastKosu + 1 To PastKosu + MaxKosu
                        tmpPictureSize(KP) = tmpPictureSize(PastKosu)
                        tmpMamezuSize(KP) = tmpMamezuSize(PastKosu)
                    Next

                End If

            Next

        Catch ex As Exception
            ' Any exception stops the loop after showing its message, so later slots keep their
            ' default sizes.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first path whose extension is ".ALM" while album data is the current kind, or
    ''' ".ALMT" while a template is, and puts that path in tmpAlbumPath. Extensions are compared
    ''' exactly with these uppercase literals, and any other path is skipped.
    ''' </summary>
    Public Function CheckALMFile(ByVal filePath() As String, ByRef tmpAlbumPath As String) As Boolean

        Dim tmpPath As String
        Dim KAKU As String
        Dim JP As Integer

        If GetUbound(filePath, 0) = -1 Then Return False

        For JP = 1 To filePath.Length
            tmpPath = filePath(JP - 1)
            KAKU = GetKAKUTYOSI(tmpPath)

            Select Case KAKU
                Case ".ALM"
                    If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                        tmpAlbumPath = tmpPath
                        Return True
                    End If

                Case ".ALMT"
                    If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumTemplate Then
                        tmpAlbumPath = tmpPath
                        Return True
                    End If
            End Select
        Next

        Return False

    End Function

    ''' <summary>
    ''' Splits dropped paths into folders and accepted image files. A path with no extension is
    ''' treated as a folder. An image extension is kept only when its matching m_Flag setting is on.
    ''' Both output arrays are regrown from index 0, so any earlier content is replaced, and an
    ''' output with no matches is not touched at all.
    ''' </summary>
    Public Sub CheckAppFileKind(ByVal filePath() As String, ByRef tmpMyFile() As String, ByRef DirectoryPath() As String)

        Dim tmpPath As String
        Dim KAKU As String
        Dim JP As Integer, tmpKosu As Integer, DirKosu As Integer

        If GetUbound(filePath, 0) = -1 Then Exit Sub

        tmpKosu = 0
        DirKosu = 0

        For JP = 1 To filePath.Length
            tmpPath = filePath(JP - 1)
            KAKU = GetKAKUTYOSI(tmpPath)

            Select Case KAKU
                Case String.Empty
                    ReDim Preserve DirectoryPath(DirKosu)
                    DirectoryPath(DirKosu) = tmpPath
                    DirKosu = DirKosu + 1
                    ' Every rejected or folder path jumps to EndIF1 so it skips the append to
                    ' tmpMyFile below.
                    GoTo EndIF1

                Case ".JPG", ".JPEG"
                    If m_FlagJPEG = False Then
                        GoTo EndIF1
                    End If

                Case ".BMP"
                    If m_FlagBMP = False Then
                        GoTo EndIF1
                    End If

                Case ".GIF"
                    If m_FlagGIF = False Then
                        GoTo EndIF1
                    End If

                Case ".PNG"
                    If m_FlagPNG = False Then
                        GoTo EndIF1
                    End If

                Case ".TIF", ".TIFF"
                    If m_FlagTIFF = False Then
                        GoTo EndIF1
                    End If

                Case ".HEIC", ".HEIF"
                    If m_FlagHEIC = False Then
                        GoTo EndIF1
                    End If

                Case Else
                    GoTo EndIF1

            End Select

            ReDim Preserve tmpMyFile(tmpKosu)
            tmpMyFile(tmpKosu) = tmpPath
            tmpKosu = tmpKosu + 1
EndIF1:
        Next
    End Sub

    ''' <summary>
    ''' Appends the selected pictures after the album's last picture and redraws the visible slots
    ''' they land in. Returns False without changes when nothing is selected or the first-add path
    ''' fails. It also returns False when the current ME has entries, in which case AddAtEndAll's
    ''' result is returned instead.
    ''' </summary>
    Public Function AddAtEnd(ByVal form As System.Windows.Forms.Form) As Boolean
        Dim i As Integer
        Dim tmpLastPicNum As Integer
        Dim tmpTotalKosu As Integer
        Dim tmpPicNum As Integer
        Dim TJ As Integer
        Dim tmpPage As Integer
        Dim ICHI As Integer
        Dim KOSUM As Integer
        Dim TOTALKOSU As Integer
        Dim kk As Integer
        Dim tmpdk As Integer
        Dim k As Integer
        Dim LastPicPos As Integer
        Dim LastPicPage As Integer
        Dim FlagDoDoubleCopy As Boolean
        Dim j As Integer, j_Last As Integer
        Dim tmpSHFileOpStruct As SHFILEOPSTRUCT
        Dim tmpPicNumCount As Integer
        Dim tmpME As ME1.MES
        Dim tmpMEFlag As Boolean
        Dim FlagEnd As Boolean

        tmpSHFileOpStruct = Nothing

        ' With errors ignored, a failing statement is skipped and the rest of the steps still run,
        ' so a partial failure can still end in Return True.
        On Error Resume Next                       ' エラーを無視

        ' Outside a key mode, a pending ME with Num >= 1 hands the whole job to AddAtEndAll. In a
        ' key mode the ME list is cleared and tmpMEFlag causes the redo list to be cleared at the
        ' end.
        If KeyMode = KeyStatus.None Then
            tmpME = ME1.GetCurrentME()

            With tmpME
                If .Num >= 1 Then
                    Return AddAtEndAll()
                End If
            End With

            tmpMEFlag = False
        Else
            ME1.ClearMEAll()
            tmpMEFlag = True
        End If

        If m_SelectedTotalNum = 0 Then Exit Function

        ' An album with no pictures yet goes through PictureFirstAdd instead of the slot
        ' arithmetic below.
        If LastPicNum = 0 Then
            If Not PictureFirstAdd(-1) Then Exit Function
        Else
            form.Cursor = Cursors.WaitCursor
            ReSetAlbumSelectedFlag()

            tmpLastPicNum = LastPicNum
            tmpTotalKosu = m_TotalpageNum
            tmpPicNum = m_SelectedTotalNum
            ' tmpdk is one past the current m_MaxPicNum and is passed to SetPicArray for every new
            ' picture.
            tmpdk = m_MaxPicNum + 1
            tmpPage = m_PageNumL

            ' k is the number of slots in the current view and kk is the ExPic offset where
            ' drawing starts. In a two-page album showing page 0, only the right page is filled,
            ' so kk skips the left page's TOTALKOSU slots. For example, with 4 left and 6 right
            ' slots, drawing starts at ExPic(4) and k is 6.
            KOSUM = 0
            TOTALKOSU = GetKosu(tmpPage)

            If LayoutType = LayoutPage.SinglePage Then
                k = TOTALKOSU
                kk = 0
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                kk = 0
                KOSUM = GetKosu(m_PageNumL + 1)

                If tmpPage = m_TotalpageNum Then
                    k = TOTALKOSU
                Else
                    k = TOTALKOSU + KOSUM
                End If
            Else
                'ページアルバムの場合
                KOSUM = GetKosu(m_PageNumL + 1)

                If tmpPage = 0 Then
                    kk = TOTALKOSU
                    k = KOSUM

                ElseIf tmpPage = tmpTotalKosu Then
                    kk = 0
                    k = TOTALKOSU

                Else
                    kk = 0
                    k = TOTALKOSU + KOSUM

                End If
            End If

            ' TJ is the number of free visible slots after the last picture on its page. In
            ' two-page layouts LastPicPos is shifted by the previous page's visible count, so
            ' positions count across the whole spread. For example, with 5 visible on the left
            ' page and the last picture at 2 of 6 on the right, TJ is 4 and LastPicPos is 7.
            LastPicPos = GetPicPos(LastPicNum)
            LastPicPage = GetPicPageNum(LastPicNum)

            If LayoutType = LayoutPage.SinglePage Then
                TJ = GetVisibleKosu(LastPicPage) - LastPicPos
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                If LastPicPage Mod 2 = 0 Then
                    TJ = GetVisibleKosu(LastPicPage) - LastPicPos
                    LastPicPos = LastPicPos + GetVisibleKosu(LastPicPage - 1)
                Else
                    TJ = GetVisibleKosu(LastPicPage) - LastPicPos
                End If
            ElseIf LayoutType = LayoutPage.DoublePage Then
                If LastPicPage <> 1 And LastPicPage Mod 2 = 1 Then
                    TJ = GetVisibleKosu(LastPicPage) - LastPicPos
                    LastPicPos = GetVisibleKosu(LastPicPage - 1) + TOTALKOSU
                ElseIf LastPicPage Mod 2 = 0 Then
                    TJ = GetVisibleKosu(LastPicPage) - LastPicPos
                Else
                    TJ = GetVisibleKosu(LastPicPage) - LastPicPos
                End If
            End If

            ' FlagEnd is set when the page holding the last picture is part of the current view:
            ' page 1 for view 0, the last page for the last view, or either page of the spread
            ' otherwise.
            FlagEnd = False
            Select Case tmpPage
                Case 0
                    If LastPicPage = 1 Then
                        FlagEnd = True
                    End If
                Case tmpTotalKosu
                    If LastPicPage = tmpTotalKosu Then
                        FlagEnd = True
                    End If
                Case Else
                    If LastPicPage = tmpPage Or LastPicPage = tmpPage + 1 Then
                        FlagEnd = True
                    End If
            End Select

            If FlagEnd Then
                'アルバムの最後にあたるページにおいて、追加ファイルが１つ以上ある場合

                If LayoutType = LayoutPage.Single_DoublePage Then
                    If LastPicPage <> tmpTotalKosu And LastPicPage Mod 2 = 1 Then
                        TJ = TJ + KOSUM
                    End If
                ElseIf LayoutType = LayoutPage.DoublePage Then
                    If LastPicPage <> tmpTotalKosu And LastPicPage Mod 2 = 0 Then
                        TJ = TJ + KOSUM
                    End If
                End If

                ' If all new pictures fit, they end at LastPicPos plus their count; otherwise
                ' drawing stops at the view's last slot k. For example, with LastPicPos 7, TJ 4
                ' and 3 new pictures, ICHI is 10 and slots 8 to 10 are drawn.
                If tmpPicNum <= TJ Then
                    ICHI = tmpPicNum + LastPicPos
                Else
                    ICHI = k

                    If LayoutType = LayoutPage.Single_DoublePage Or LayoutType = LayoutPage.DoublePage Then
                        ' On the final page of a two-page layout, k is widened by the slots
                        ' GetAddKosu gives for the next page, and RightPageShow is called so the
                        ' overflow can be shown there.
                        If tmpPage = m_TotalpageNum Then
                            'Threadを停止させるのですこし時間がかかる
                            k = TOTALKOSU + GetAddKosu(tmpPage + 1)

                            If tmpPicNum <= (k - LastPicPos) Then
                                ICHI = tmpPicNum + LastPicPos
                            Else
                                ICHI = k
                            End If

                            RightPageShow()
                        End If
                    End If
                End If

                With m_AlbumForm
                    ' i is the 1-based index into the new selection; PicNumStorage(i) picks its
                    ' entry in strMyFile, which is read one index higher.
                    For j = LastPicPos + 1 To ICHI
                        i = j - LastPicPos
                        cPictureShow.PictureShow(.ExPic(j - 1 + kk), strMyFile(PicNumStorage(i) + 1), PictureFrom.MM_FromThumbnail, 0, True)
                    Next
                End With

                ' tmpPicNumCount is only computed when titles or comments include a picture
                ' number; otherwise 0 is passed on.
                If mPicNum.TitleShowSelectIncludePicNum() Or mPicNum.CommentShowSelectIncludePicNum() Then
                    tmpPicNumCount = mPicNum.PicNumCount(1, tmpLastPicNum)
                End If

                mPicNum.TCTextShowChange(LastPicPos + 1, ICHI, 1 - kk, LastPicPos, False, tmpPicNumCount)

            ElseIf tmpPage > LastPicPage Then
                'アルバムの最後にあたるページより先のページにおいて、追加ファイルが１つ以上ある場合

                TJ = GetTotalKosu(tmpPage - 1) + TJ - GetTotalKosu(LastPicPage)

                ' TJ was just turned into the number of new pictures that land before the current
                ' view. For example, 2 free slots on page 3 plus 6 slots on page 4 gives 8 when
                ' viewing page 5. In a single-page layout nothing is drawn unless more than TJ
                ' pictures are added, and ICHI is capped at k.
                If LayoutType = LayoutPage.SinglePage Then
                    If tmpPicNum > TJ Then
                        If tmpPicNum <= (TOTALKOSU + TJ) Then
                            ICHI = tmpPicNum - TJ
                        Else
                            ICHI = k
                        End If
                    End If
                Else
                    ' On the final page, pictures past this page's TOTALKOSU spill onto the next
                    ' page. k is then widened with GetAddKosu and RightPageShow is called, and
                    ' ICHI is capped at the widened k.
                    If tmpPage = tmpTotalKosu Then
                        If tmpPicNum > TJ And tmpPicNum <= TOTALKOSU + TJ Then
                            ICHI = tmpPicNum - TJ
                        ElseIf tmpPicNum > TOTALKOSU + TJ And tmpPicNum <= TJ + TOTALKOSU + KOSUM Then
                            k = TOTALKOSU + GetAddKosu(tmpTotalKosu + 1)

                            ICHI = tmpPicNum - TJ

                            RightPageShow()
                        ElseIf tmpPicNum > TJ + TOTALKOSU + KOSUM Then
                            k = TOTALKOSU + GetAddKosu(tmpTotalKosu + 1)
                            ICHI = k

                            RightPageShow()
                        End If

                    ElseIf tmpPage < tmpTotalKosu Then
                        If tmpPicNum > TJ And tmpPicNum <= k + TJ Then
                            ICHI = tmpPicNum - TJ
                        ElseIf tmpPicNum > k + TJ Then
                            ICHI = k
                        End If

                    End If

                End If

                With m_AlbumForm
                    ' Here the view starts empty, so slot j shows the new picture numbered j + TJ
                    ' in the selection.
                    For j = 1 To ICHI
                        cPictureShow.PictureShow(.ExPic(j - 1 + kk), strMyFile(PicNumStorage(j + TJ) + 1), PictureFrom.MM_FromThumbnail, 0, True)
                    Next
                End With

                If mPicNum.TitleShowSelectIncludePicNum() Or mPicNum.CommentShowSelectIncludePicNum() Then
                    tmpPicNumCount = mPicNum.PicNumCount(1, tmpLastPicNum) + TJ
                End If

                mPicNum.TCTextShowChange(1, ICHI, 1 - kk, -TJ, False, tmpPicNumCount)

            End If

            ' From here LastPicPos holds the old picture count and LastPicNum becomes the new
            ' total; for example, 12 existing plus 5 added gives 17.
            LastPicPos = tmpLastPicNum                     ' == m_MaxPicNum - m_SelectedTotalNum
            tmpLastPicNum = tmpPicNum + LastPicPos     ' == m_MaxPicNum
            LastPicNum = tmpLastPicNum

            LastPicPage = GetPicPageNum(tmpLastPicNum)
            ' In a page album a last picture on an odd page is counted as reaching the even page
            ' after it, so a whole spread is added.
            If LayoutType = LayoutPage.DoublePage Then
                'ページアルバムの場合
                If LastPicPage Mod 2 = 1 Then
                    '最後の写真が追加されたページで、左側のページにある場合
                    LastPicPage = LastPicPage + 1
                End If
            End If
            ' Pages are only added when the new last picture falls past the old page count. Page
            ' arrays are grown using the new and old page counts and the old slot total.
            If LastPicPage > tmpTotalKosu Then
                '最後の写真が追加されたページが、既存のページ数よりも大きい場合
                m_TotalpageNum = LastPicPage

                m_AlbumForm.LabelPageNumShow(tmpPage, m_TotalpageNum)

                If FlagDoDoubleCopy = False Then
                    AddArraySizeWithPageInfo(m_TotalpageNum, tmpTotalKosu, GetTotalKosu(tmpTotalKosu))
                End If
            End If

            'PicArray()のセット
            If mstrPath <> m_AlbumTempDataFolderPath Then
                ' New pictures take PicArray positions old count + 1 through old count +
                ' tmpPicNum, in selection order.
                For i = 1 To tmpPicNum
                    j = i + LastPicPos
                    SetPicArray(tmpdk, strMyFile(PicNumStorage(i) + 1), j)
                Next

            Else
                For i = 1 To tmpPicNum
                    j = i + LastPicPos
                    PicArray(j) = strMyFile(PicNumStorage(i) + 1)
                Next

            End If

            'AlbumTempDataFolderへのファイルコピー
            j_Last = 1 + LastPicPos
            ' Thumbnails, object and RTF arrays are built only after PicArray holds the new
            ' entries they read from.
            MakeAlbumThumbBitmapFromThumbNail(LastPicPos + 1, tmpPicNum)
            SetAlbumObjectArray()
            SetRTFArray()

            'PicTitle・Comment Array の初期化と設定
            j = tmpPicNum
            ' The offset -LastPicPos maps album positions back to 1-based selection indexes for
            ' the title and comment setup.
            mPicNum.TCShowSelectChangeFromThumbNail(1, j, -LastPicPos, 0)

            If LayoutType = LayoutPage.DoublePage Then
                'ページアルバムの場合
                DoDoublePage(True)
            End If

            ' j_Last is the first new picture position, so the temp-folder copy starts with the
            ' added pictures.
            FileCopyToAlbumTempFolder(j_Last)

            AlbumStatusStripRefresh()

            PictureChange()

            If IsFormShown("frmAlbumThumbNail") Then frmAlbumThumbnail.picThumbNailDetailRefresh()

            RenewalPageView()
            PageStripeVisible()
            form.Cursor = Cursors.Default

        End If
        ' The menu item is enabled on whichever form is acting as the album form.
        If LastPicNum > 0 Then
            If m_AlbumForm Is My.Forms.m_Thumbnail Then
                Thumbnail.mnuSubAlbum12.Enabled = True
            Else
                frmAlbum.mnuSubAlbum12.Enabled = True
            End If
        End If

        SetAlbumDirty()
        m_AlbumForm.MenuEnableFalse()
        m_AlbumForm.MenuEnablePageHandle()
        Thumbnail.SetThumbAdded()

        If tmpMEFlag Then
            ME1.RedoAllClear()
            ME1.SetEnableUndoRedoMenu()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Finds the Excel executable path and classifies it by file major version. It tries the
    ''' default value of the App Paths excel.exe key, first under the current user and then under
    ''' the local machine, and falls back to the program associated with ".xlsx". A path that cannot
    ''' be found or read gives major version 0, which classifies as mm_Excel97. A major version of
    ''' 15 gives mm_Excel2007, and 16 or above gives mm_Excel2016Over.
    ''' </summary>
    Public Function GetExcelVersion() As EnumExcelVersion
        Dim mout As EnumExcelVersion

        Dim version As String = String.Empty
        Dim exeName As String = "excel.exe"

        Dim key As RegistryKey = Registry.CurrentUser
        Dim tmpValue As String

        Try
            key = key.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\" & _
                                                        "App Paths\" & exeName, False)
            If key IsNot Nothing Then
                ' The key's default (unnamed) value is read, so version holds a path rather than a
                ' version number.
                tmpValue = CStr(key.GetValue(String.Empty))
                If tmpValue <> String.Empty Then
                    version = tmpValue.ToString
                End If
                key.Close()
            End If
        Catch
        End Try


        ' The machine-wide lookup runs only when the per-user one produced nothing; registry
        ' errors are swallowed in both.
        key = Registry.LocalMachine
        If String.IsNullOrEmpty(version) Then
            Try
                key = key.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\" & _
                                                            "App Paths\" & exeName, False)
                If key IsNot Nothing Then
                    tmpValue = CStr(key.GetValue(String.Empty))
                    If tmpValue <> String.Empty Then
                        version = tmpValue.ToString
                    End If
                    key.Close()
                End If
            Catch
            End Try
        End If

        If String.IsNullOrEmpty(version) Then
            version = FindAssociatedExecutable(".xlsx")
        End If

        Dim ver As Single

        ver = GetMajorVersion(version)

        If ver < 12 Then
            'Excel97, 2003
            mout = EnumExcelVersion.mm_Excel97

        ElseIf ver < 16 Then
            'Excel2007
            mout = EnumExcelVersion.mm_Excel2007

        Else
            mout = EnumExcelVersion.mm_Excel2016Over

        End If

        Return mout

    End Function

    ''' <summary>
    ''' Calls AssocQueryString twice: once with no buffer so max receives the needed size, and once
    ''' with a StringBuilder of that size. A zero size yields an empty string.
    ''' </summary>
    Public Function FindAssociatedExecutable(extName As String) As String

        Dim max As UInteger = 0
        'The first call is only used to get the maximum buffer size.
        AssocQueryString(AssocF.Init_IgnoreUnknown, AssocStr.Executable, extName, Nothing, Nothing, max)
        If max = 0 Then Return String.Empty
        Dim sb As New StringBuilder(CInt(max))
        AssocQueryString(AssocF.Init_IgnoreUnknown, AssocStr.Executable, extName, Nothing, sb, max)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Starts Excel through COM just to read its install folder. It adds a separator if the folder
    ''' lacks one and appends "excel.exe". Excel is quit and released on both success and failure,
    ''' and an empty string is returned when Excel cannot be created.
    ''' </summary>
    Private Function GetExcelPath() As String
        Dim ExcelObj As Excel.Application = Nothing
        Dim mout As String

        mout = String.Empty

        Try
            ExcelObj = New Excel.ApplicationClass

            mout = ExcelObj.Path

            If mout.Substring(mout.Length - 1, 1) <> m_strPathSeparatorChar Then
                mout = mout & m_strPathSeparatorChar
            End If

            mout = mout & "excel.exe"

            ExcelObj.Quit()
            Marshal.ReleaseComObject(ExcelObj)
            ExcelObj = Nothing
        Catch
            If ExcelObj IsNot Nothing Then
                ExcelObj.Quit()
                Marshal.ReleaseComObject(ExcelObj)
                ExcelObj = Nothing
            End If
        End Try

        Return mout
    End Function

    ''' <summary>
    ''' Returns the file's major version part, or 0 when the file does not exist or its version info
    ''' cannot be read.
    ''' </summary>
    Private Function GetMajorVersion(ByVal _path As String) As Single

        Dim mout As Single
        Dim _versionInfo As FileVersionInfo

        mout = 0

        If File.Exists(_path) Then
            Try
                _versionInfo = FileVersionInfo.GetVersionInfo(_path)
                mout = _versionInfo.FileMajorPart
            Catch
            End Try
        End If

        Return mout

    End Function

    ''' <summary>
    ''' A non-empty selection clears m_FlagAllCtrlFormatChange; with no selection the flag is set.
    ''' </summary>
    Public Sub SetAllCtrlFormatChangeOrNot(sender As RichTextBoxEx)
        If sender.SelectionLength > 0 Then
            m_FlagAllCtrlFormatChange = False
        Else
            m_FlagAllCtrlFormatChange = True
        End If
    End Sub

    ''' <summary>
    ''' Clamps the saved width and height down to the primary monitor size; smaller values are left
    ''' unchanged.
    ''' </summary>
    Public Sub CheckOldScaleWidthAndOldScaleHeight(ByRef OldScaleWidth As Integer, ByRef OldScaleHeight As Integer)

        Dim DisplayWidth As Integer, DisplayHeight As Integer
        DisplayWidth = SystemInformation.PrimaryMonitorSize.Width
        DisplayHeight = SystemInformation.PrimaryMonitorSize.Height

        If OldScaleWidth > DisplayWidth Then
            OldScaleWidth = DisplayWidth
        End If

        If OldScaleHeight > DisplayHeight Then
            OldScaleHeight = DisplayHeight
        End If

    End Sub

    ''' <summary>
    ''' Builds the backup status text, indented by five spaces, with the interval in minutes for
    ''' easy or full backup. Returns an empty string when backup is off.
    ''' </summary>
    Public Function GetBackUpInfo() As String

        If m_FlagDoAlbumBackUp Then
            If m_BackUpMethod = EnumBackUpMethod.MM_EasyBackUp Then
                Return Space(5) + "簡易バックアップ有効(" & GetBackUpIntervalMinites(m_BackUpIntervalIndex).ToString & "分間隔)"
            Else
                Return Space(5) + "完全バックアップ有効(" & GetBackUpIntervalMinites(m_BackUpIntervalIndex).ToString & "分間隔)"
            End If
        Else
            Return String.Empty
        End If

    End Function

End Module
End Namespace
