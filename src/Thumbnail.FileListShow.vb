' Fills the list-mode thumbnail view's per-file date, pixel-size and file-size strings, drawing
' each visible detail row as it goes, and keeps a numbered per-folder list file so a later visit
' can read these values instead of reopening every image. ThumbNailFileListShow looks the current
' folder up in a table file, chooses to read, rewrite or create its list file, then loops over the
' file entries. Each entry comes from the list file or is computed through SubSetPicInfo and
' GetFileSizeEx and written back. After each DoEvents the loop checks shared flags (completion,
' form closed, break) and releases its font and device context before any exit. Smaller members
' rebuild one thumbnail bitmap with its list strings, delete a folder's catalog file, build
' per-type icon bitmaps, build catalog file names and find a free index.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    'インデックス配列 0 ベース  Listviewのインデックスとピクチャーのインデックスが対応
    'すなわち、LargeIcons の  L(0)と LargeIcons(0)が対応
    ' L(1)と LargeIcons(1)が対応
    ' : : :
    'Largeiconsのア イテムを削除しようとした場合 ずれ発生
    'No2 の Largeiconsのアイテムを正しく削除したい場合は
    ' L(0)から L(1)＝ L(2)として L(2)＝2と 上書きし
    ' 削除すればよい
    'L(0) = 0  0番目の情報を0番目のLargeiconsに表示中
    'L(1) = 1  1番目の情報を1番目のLargeiconsに表示中
    'L(2) = 3  3番目の情報を2番目のLargeiconsに表示中 2番目には表示されていない
    'L(3) = 4  4番目の情報を3番目のLargeiconsに表示中 3番目には表示されていない
    'L(4) = 8  8番目の情報を4番目のLargeiconsに表示中 4番目には表示されていない
    'L(5) = 10 10番目の情報を5番目のLargeiconsに表示中 5番目には表示されていない
    'L(6) = 3   再び3番目の情報を6番目に表示
    '全ての写真数
    '写真の数(フォルダーを含まず)
    '現在のフォルダー内のフォルダーの数

    'フォルダーのアイコン数は１つのみ  通常

    Private Const ToolTipWidth As Integer = 400

    ''' <summary>
    ''' Reports width, height and a date string for one file. The out values start at 0, 0 and
    ''' empty, so a missing file returns exactly those. Only the extensions .JPG and .JPEG, as
    ''' GetKAKUTYOSI returns them, take the date path. Any other extension gets only its size from
    ''' GetPicSizeEx and an empty date.
    ''' </summary>
    Private Sub SubSetPicInfo(ByVal tmpFilePath As String, ByRef nWidth As Integer, ByRef nHeight As Integer, ByRef strPicDate As String)
        Dim tmpVar As String
        Dim tmpResult As Integer
        Dim i As Integer
        Dim tmpStr1 As String
        Dim DateTimeOriginal As String
        Dim DateTimeDigitized As String
        Dim DateTime As String
        Dim IntYear As String
        Dim IntMonth As String
        Dim IntHour As String
        Dim IntMinutes As String
        Dim IntSecond As String

        Dim strTemp As String
        Dim strFile As String
        Dim strItemDateTime As String

        strFile = tmpFilePath
        strItemDateTime = GetKAKUTYOSI(strFile)

        strTemp = String.Empty
        strPicDate = String.Empty

        tmpVar = String.Empty


        nWidth = 0
        nHeight = 0

        If File.Exists(strFile) = False Then
            GoTo NoDateTable
        End If

        If strItemDateTime = ".JPG" Or strItemDateTime = ".JPEG" Then

            ' GetTimeSizeInfo writes into a buffer of 30 NUL characters. A nonzero result means it
            ' succeeded, and gGetStrFromBuffer then cuts the text at the NULs.
            DateTimeOriginal = New String(ChrW(0), 30)
            tmpResult = GetTimeSizeInfo(strFile, DateTimeOriginal, nWidth, nHeight)

            If tmpResult <> 0 Then
                '\0を除去
                DateTimeOriginal = gGetStrFromBuffer(DateTimeOriginal)
                ' Date and time are split at the first space. With no space, tmpVar stays empty
                ' and no date is reported.
                i = DateTimeOriginal.IndexOf(Space(1))
                If i >= 0 Then
                    DateTimeDigitized = String.Empty
                    IntYear = String.Empty
                    IntMonth = String.Empty
                    IntHour = String.Empty
                    IntMinutes = String.Empty
                    IntSecond = String.Empty


                    tmpStr1 = DateTimeOriginal.Substring(0, i)

                    ' Mid$ is 1-based, so position i + 1 is the space itself and the time part
                    ' keeps its leading space. For example, "2020:05:01 12:34:56" gives i = 10,
                    ' tmpStr1 = "2020:05:01" and DateTime = " 12:34:56".
                    DateTime = Mid$(DateTimeOriginal, i + 1)
                    DateDevide(tmpStr1, DateTimeDigitized, IntYear, IntMonth)
                    TimeDevideEx(DateTime, IntHour, IntMinutes, IntSecond)

                    ' Val returns 0 for text that is not numeric, so the string is built only when
                    ' the second and third date fields read as nonzero numbers. For example,
                    ' fields 2020, 5, 1 and 12, 34, 56 give "2020/05/01 12:34:56".
                    If Val(IntYear) <> 0 And Val(IntMonth) <> 0 Then
                        tmpVar = Val(DateTimeDigitized).ToString("####0") & "/" & Val(IntYear).ToString("00") & "/" & Val(IntMonth).ToString("#00") & Space(1) & Val(IntHour).ToString("00") & ":" & Val(IntMinutes).ToString("00") & ":" & Val(IntSecond).ToString("00")

                    End If
                End If
            End If

            ' When the read fails or the format check above rejects the date, tmpVar is still
            ' empty, and that empty string is returned as the date.
            strPicDate = tmpVar
        Else
            GetPicSizeEx(strFile, nWidth, nHeight)
            strPicDate = String.Empty

        End If

NoDateTable:
    End Sub

    'ListModeで リストview をテキスト変更
    Private Sub ListThumbNailImageTextChange(ByVal hWnd As Integer, ByVal strText As String, ByVal itemIndex As Integer, ByVal ColumnIndex As Integer, ByVal ImageIndex As Integer)
        ' The text becomes bytes in the encoding cAlbum1 supplies, and the item's text pointer is
        ' set to the first byte. The mask includes LVIF_IMAGE, so the item's icon index changes
        ' together with its label.
        Dim chArr() As Byte
        Dim enc As System.Text.Encoding = cAlbum1.GetPhotomasEncodingShift_JisOnly()
        chArr = enc.GetBytes(strText)

        Dim lvi As mListViewCompare.LVITEM

        lvi.iItem = itemIndex
        lvi.mask = mListViewCompare.LVIF_TEXT Or mListViewCompare.LVIF_IMAGE
        lvi.iImage = ImageIndex
        lvi.iSubItem = ColumnIndex
        lvi.pszText = PointerOfByte(chArr(0))
        mListViewCompare.ListView_SetItem(hWnd, lvi)


    End Sub

    'ListModeで リストview をテキスト変更
    Private Sub ListThumbNailTextChange(ByVal hWnd As Integer, ByVal strText As String, ByVal itemIndex As Integer, ByVal ColumnIndex As Integer)
        ' Same as ListThumbNailImageTextChange except that only LVIF_TEXT is in the mask, so the
        ' item's image index is left as it was.
        Dim chArr() As Byte
        Dim enc As System.Text.Encoding = cAlbum1.GetPhotomasEncodingShift_JisOnly()
        chArr = enc.GetBytes(strText)

        Dim lvi As mListViewCompare.LVITEM

        lvi.iItem = itemIndex
        lvi.mask = mListViewCompare.LVIF_TEXT

        lvi.iSubItem = ColumnIndex
        lvi.pszText = PointerOfByte(chArr(0))
        mListViewCompare.ListView_SetItem(hWnd, lvi)

    End Sub

    ''' <summary>
    ''' Adds the separator when the folder path lacks it, then appends the entry number zero-padded
    ''' to seven digits. For example, folder "C:\Cat" and entry 42 give "C:\Cat\0000042.phm". An
    ''' empty folder path makes Substring throw.
    ''' </summary>
    Public Function GetCatalogFilePath(ByVal CatalogFolderPath As String, ByVal EntryNum As Integer) As String
        Dim filepath As String

        If (CatalogFolderPath.Substring(CatalogFolderPath.Length - 1, 1) <> m_strPathSeparatorChar) Then
            CatalogFolderPath = CatalogFolderPath + m_strPathSeparatorChar
        End If

        filepath = CatalogFolderPath & String.Format("{0:D7}", EntryNum) & ".phm"

        GetCatalogFilePath = filepath
    End Function

    ''' <summary>
    ''' Builds the same seven-digit name as GetCatalogFilePath but with the .dat extension. This is
    ''' the name used for per-folder list files.
    ''' </summary>
    Public Function GetCatalogListFilePath(ByVal CatalogListFolderPath As String, ByVal EntryNum As Integer) As String
        Dim filepath As String
        If (CatalogListFolderPath.Substring(CatalogListFolderPath.Length - 1, 1) <> m_strPathSeparatorChar) Then
            CatalogListFolderPath = CatalogListFolderPath + m_strPathSeparatorChar
        End If

        filepath = CatalogListFolderPath & String.Format("{0:D7}", EntryNum) & ".dat"

        GetCatalogListFilePath = filepath
    End Function

    ''' <summary>
    ''' Returns True only when every file entry was processed. It returns False when the completion
    ''' flag or form-closed flag is seen, when a break is requested, or when an exception occurs.
    ''' Display positions from tmpintFolderKen to tmpintTotalken - 1 are files. Their slot in the
    ''' ListThumb arrays is the position minus tmpintFolderKen, and their name in strMyFile is that
    ''' slot plus one.
    ''' </summary>
    Private Function ThumbNailFileListShow(ByVal tmpintFileKen As Integer, ByVal tmpintFolderKen As Integer, ByVal tmpintTotalken As Integer, ByVal CatalogListFolderPath As String, ByVal FlagDoEvents As Boolean, Optional ByVal FlagReset As Boolean = True) As Boolean

        Dim hFont As Integer
        Dim hOldFont As Integer
        Dim FontName As String
        Dim FontSize As Integer
        Dim fontwidth As Integer
        Dim i As Integer
        Dim nWidth As Integer
        Dim nHeight As Integer

        Dim strFilePath As String

        Dim ItemName As String
        Dim ItemDateTime As String

        Dim hdc As Integer
        Dim strFile As String

        Dim PicIndex As Integer
        Dim TargetOldPos As Integer
        Dim CatalogFileNum As Integer
        Dim FlagReadList As Boolean

        Dim tmpResult As Integer
        Dim CatalogListTableFilePath As String
        Dim CatalogListFileNum As Integer

        Dim Mygraphics As Graphics

        ItemName = String.Empty
        ItemDateTime = String.Empty


        ' This Graphics supplies the device context used for the font and the detail rows. The
        ' Finally block disposes it on every exit, the early Returns included.
        Mygraphics = PicPanel.CreateGraphics()

        Try
            SetbtnBreakText(True)
            If FlagFolderMinimized = False Then
                SetBtnThumbNailVisible(False)
            End If

            m_FlagThumbNailShowStepByStep = False
            btnThumbNailRefresh.Enabled = True

            ' A nonzero file count selects the list-file logic. With no files, nothing is read
            ' from or written to a list file.
            If tmpintFileKen Then  '
                'F5 Refreshでこの条件は常に成立する

                CatalogListTableFilePath = GetListCatalogTableListFilePath(CatalogListFolderPath)
                If DirectoryExists(CatalogListFolderPath) = False Then
                    Directory.CreateDirectory(CatalogListFolderPath)
                End If

                CatalogListFileNum = 0

                ' A table whose check returns zero or less is treated as unusable, and every list
                ' file in the folder is deleted. CatalogListFileNum keeps the value the check
                ' returned.
                If File.Exists(CatalogListTableFilePath) Then
                    CatalogListFileNum = CatalogTableCheck(CatalogListTableFilePath)
                    If CatalogListFileNum <= 0 Then
                        DeleteAllCatalogListFile(CatalogListFolderPath)
                    End If
                End If

                emFlagCatalogListOpen = False

                'カタログリストファイルがあるか調べる
                If File.Exists(CatalogListTableFilePath) Then
                    'リストテーブルにフォルダーが登録されているか検査
                    CatalogFileNum = GetCatalogFileNum(CatalogListTableFilePath, mstrPath)

                    ' The folder is not registered yet. It takes the number GetEntryNum gives, or
                    ' the list-file count plus one when that number is 0. The folder is then added
                    ' to the table and a new list file is opened for writing, so every entry will
                    ' be computed.
                    If CatalogFileNum <= 0 Then

                        CatalogFileNum = GetEntryNum(CatalogListTableFilePath)
                        If CatalogFileNum = 0 Then
                            CatalogFileNum = CatalogListFileNum + 1
                        End If

                        FlagReadList = False

                        emCatalogListFilePath = GetCatalogListFilePath(CatalogListFolderPath, CatalogFileNum)

                        AppendCatalogTable(CatalogListTableFilePath, mstrPath, CatalogFileNum)
                        'リストファイルの作成
                        emFlagCatalogListOpen = WriteOpenCatalogListFile(emCatalogListFilePath, mstrPath, intFileKen, emListFileHandle)
                    Else

                        emCatalogListFilePath = GetCatalogListFilePath(CatalogListFolderPath, CatalogFileNum)
                        If File.Exists(emCatalogListFilePath) Then
                            Dim intEntryKen As Integer
                            cDrawPicture.GetCatalogListInfo(emCatalogListFilePath, intEntryKen)

                            ' An existing list is reused only when the current file count lies
                            ' within MaxStep of the count stored in it. For example, a stored
                            ' count of 100 accepts file counts from 100 - MaxStep to 100 +
                            ' MaxStep. Outside that range the list is rewritten.
                            If tmpintFileKen <= intEntryKen + MaxStep And tmpintFileKen >= intEntryKen - MaxStep Then

                                tmpResult = ReadOpenCatalogListFile(emCatalogListFilePath, mstrPath)
                                If tmpResult Then
                                    'リスト書き込みは必要なし
                                    FlagReadList = True
                                Else
                                    'リスト書き込みを行う
                                    FlagReadList = False
                                    emFlagCatalogListOpen = WriteOpenCatalogListFile(emCatalogListFilePath, mstrPath, tmpintFileKen, emListFileHandle)
                                End If
                            Else
                                'リスト書き込みを行う
                                FlagReadList = False
                                emCatalogListFilePath = GetCatalogListFilePath(CatalogListFolderPath, CatalogFileNum)
                                emFlagCatalogListOpen = WriteOpenCatalogListFile(emCatalogListFilePath, mstrPath, tmpintFileKen, emListFileHandle)
                            End If
                        Else

                            FlagReadList = False
                            emCatalogListFilePath = GetCatalogListFilePath(CatalogListFolderPath, CatalogFileNum)
                            emFlagCatalogListOpen = WriteOpenCatalogListFile(emCatalogListFilePath, mstrPath, tmpintFileKen, emListFileHandle)

                        End If
                    End If
                Else
                    ' There is no table file, so all list files are cleared and a new table is
                    ' opened. The list file number is CatalogListFileNum + 1, which is 1 when no
                    ' table was found above.
                    DeleteAllCatalogListFile(CatalogListFolderPath)
                    'カタログリストテーブルファイル（全部入り）がない

                    FlagReadList = False

                    emCatalogListFilePath = GetCatalogListFilePath(CatalogListFolderPath, CatalogListFileNum + 1)
                    OpenCatalogTable(CatalogListTableFilePath, mstrPath)
                    'リストファイルの作成
                    emFlagCatalogListOpen = WriteOpenCatalogListFile(emCatalogListFilePath, mstrPath, tmpintFileKen, emListFileHandle)
                End If

            Else '
                'ListMode & DetailWindowスクロール
                FlagReadList = False
                ' Without files no list file is open, so the loop below never calls SaveListData.
                emFlagCatalogListOpen = False
            End If

            ' The bar starts at the folder count because folders come first in the display order
            ' and count as already done.
            With ProgressBar1
                .Minimum = 0
                .Maximum = tmpintTotalken
                .Value = tmpintFolderKen
                .Visible = FlagDoEvents
                .Refresh()
            End With


            ' When resetting, L is rebuilt. With folders present, Preserve keeps the folder
            ' positions at the front, and every file position is then set to itself. Without
            ' FlagReset, the arrays keep their values, so rows already filled are skipped below
            ' and only the header is redrawn.
            If FlagReset Then
                If tmpintFolderKen Then
                    ReDim Preserve L(0 To tmpintTotalken - 1)
                Else
                    ReDim L(0 To tmpintTotalken - 1)
                End If

                If tmpintFileKen > 0 Then
                    ' PicNumStorage gets one slot more than the file count.
                    ReDim PicNumStorage(0 To tmpintFileKen)

                    ReDim Preserve ThumbFileName(0 To tmpintTotalken - 1)

                    '' listview
                    ReDim ListThumbPicDate(0 To tmpintFileKen - 1)
                    ReDim ListThumbPicSize(0 To tmpintFileKen - 1)

                    ReDim ListThumbFileSize(0 To tmpintFileKen - 1)

                    For i = 0 To GetUbound(ListThumbFileSize, 0)
                        '' listview
                        ListThumbFileSize(i) = String.Empty
                    Next
                End If
                For i = tmpintFolderKen To tmpintTotalken - 1
                    L(i) = i
                Next i
            End If

            hdc = Mygraphics.GetHdc()


            FontName = "MS Pゴシック"


            FontSize = GetThumbNailFontSize()

            fontwidth = ToolTipWidth

            ' The point size is scaled to pixels with CPointToPixelY before it becomes the font
            ' height.
            FontSize = FontSize * CPointToPixelY

            ' ToolTipWidth goes into CreateFont's weight slot, so 400 gives normal weight. The 1
            ' in the charset slot is DEFAULT_CHARSET.
            hFont = CreateFont(FontSize, 0, 0, 0, fontwidth, 0, 0, 0, 1, 0, 0, 0, 0, FontName)
            hOldFont = SelectObject(hdc, hFont)

            ' The header and its grid lines are drawn only on a non-reset pass.
            If FlagReset = False Then
                Call DrawListHeader(hdc)
                Call DrawListHeaderLattice(hdc)
            End If

            '' listview
            SetThumbFileName(L)


            For i = tmpintFolderKen To tmpintTotalken - 1

                '' listview
                If ListThumbFileSize(i - tmpintFolderKen) <> String.Empty Then
                    GoTo SkipReadFile
                End If

                ' strMyFile is indexed from 1, hence the + 1.
                strFile = strMyFile(i - tmpintFolderKen + 1)
                TargetOldPos = L(i)

                ' In recycle-bin mode strMyFile already holds full paths, so the folder path is
                ' not added.
                If m_FlagRecycleBin = False Then
                    strFilePath = mstrPath & strFile
                Else

                    strFilePath = strFile
                End If


                'リストを読み込む
                If FlagReadList Then

                    '' listview
                    ItemDateTime = New String(ChrW(0), 30)
                    ' Fixed 30-character NUL buffers are filled by GetListData and then trimmed
                    ' with gGetStrFromBuffer.
                    ItemName = New String(ChrW(0), 30)

                    ' An exception from the lookup is handled like result -1: the entry is
                    ' recomputed and appended.
                    Try
                        tmpResult = GetListData(strFile, nHeight, nWidth, ItemDateTime, ItemName)
                    Catch
                        tmpResult = -1
                    End Try

                    ' Result 1 is a hit in the list file. Any result other than 1 or -1 leaves the
                    ' row's strings unchanged.
                    If tmpResult = 1 Then
                        ItemDateTime = gGetStrFromBuffer(ItemDateTime)
                        ItemName = gGetStrFromBuffer(ItemName)

                        If ItemDateTime <> String.Empty Then
                            ListThumbPicDate(i - tmpintFolderKen) = ItemDateTime
                        Else
                            ListThumbPicDate(i - tmpintFolderKen) = Space(1)
                        End If

                        If ItemName <> String.Empty Then
                            ListThumbFileSize(i - tmpintFolderKen) = ItemName
                        Else
                            ListThumbFileSize(i - tmpintFolderKen) = Space(1)
                        End If

                        ' Unlike the other branches, there is no single-space fallback here, so a
                        ' zero size leaves the size slot as it was.
                        If nHeight <> 0 And nWidth <> 0 Then
                            ListThumbPicSize(i - tmpintFolderKen) = nHeight.ToString & "×" & nWidth.ToString
                        End If

                    ElseIf tmpResult = -1 Then

                        ' On a miss the mapping is released and the values are computed from the
                        ' file. Note that nHeight and nWidth go into SubSetPicInfo's width and
                        ' height slots, so nHeight holds the width. The string nHeight × nWidth
                        ' therefore reads width × height, the same order OneThumbNailRefresh uses.
                        CatalogListFileUnMap()
                        SubSetPicInfo(strFilePath, nHeight, nWidth, ItemDateTime)

                        If ItemDateTime <> String.Empty Then
                            ListThumbPicDate(i - tmpintFolderKen) = ItemDateTime
                        Else
                            ListThumbPicDate(i - tmpintFolderKen) = Space(1)
                        End If

                        If nHeight <> 0 And nWidth <> 0 Then
                            ListThumbPicSize(i - tmpintFolderKen) = nHeight.ToString & "×" & nWidth.ToString
                        Else
                            ListThumbPicSize(i - tmpintFolderKen) = Space(1)
                        End If

                        ' ItemName is reused to carry the file-size string, and that string is
                        ' what gets saved as the entry's name field.
                        ItemName = GetFileSizeEx(strFilePath)
                        If ItemName <> String.Empty Then
                            ListThumbFileSize(i - tmpintFolderKen) = GetFileSizeEx(strFilePath)
                        Else
                            ListThumbFileSize(i - tmpintFolderKen) = Space(1)
                        End If


                        ' The entry is appended, and the list is reopened for reading so later
                        ' files can hit it again. If reopening fails, the remaining files go
                        ' through the compute branch.
                        tmpResult = SaveForAppendListData(emCatalogListFilePath, mstrPath, strFile, nHeight, nWidth, ItemDateTime, ItemName)

                        tmpResult = ReadOpenCatalogListFile(emCatalogListFilePath, mstrPath)
                        If tmpResult Then
                            'リスト書き込みは必要なし
                            FlagReadList = True

                        Else
                            'リスト書き込みを行う
                            FlagReadList = False

                        End If
                    End If
                Else
                    'エントリーを新規に作成しなければならない
                    SubSetPicInfo(strFilePath, nHeight, nWidth, ItemDateTime)

                    If ItemDateTime <> String.Empty Then
                        ListThumbPicDate(i - tmpintFolderKen) = ItemDateTime
                    Else
                        ListThumbPicDate(i - tmpintFolderKen) = Space(1)
                    End If
                    If nHeight <> 0 And nWidth <> 0 Then
                        ListThumbPicSize(i - tmpintFolderKen) = nHeight.ToString & "×" & nWidth.ToString
                    Else
                        ListThumbPicSize(i - tmpintFolderKen) = Space(1)
                    End If
                    ItemName = GetFileSizeEx(strFilePath)
                    If ItemName <> String.Empty Then
                        ListThumbFileSize(i - tmpintFolderKen) = GetFileSizeEx(strFilePath)
                    Else
                        ListThumbFileSize(i - tmpintFolderKen) = Space(1)
                    End If

                    ' Computed values are saved only when a list file was opened for writing
                    ' above.
                    If emFlagCatalogListOpen Then
                        tmpResult = SaveListData(strFile, nHeight, nWidth, ItemDateTime, ItemName, emListFileHandle)
                    End If
                End If

SkipReadFile:

                ' Only rows inside the visible window m_PicRow to m_PicRow + intThumbKen - 1 are
                ' drawn, with PicIndex giving the row inside that window. For example, m_PicRow 20
                ' and intThumbKen 15 draw i = 25 at row 5 but skip i = 40.
                If i - m_PicRow >= 0 And i - m_PicRow <= intThumbKen - 1 Then
                    PicIndex = i - m_PicRow

                    Call DrawDetail(hdc, PicIndex, L(i), i)


                End If

                If i + 1 <= ProgressBar1.Maximum Then
                    ProgressBar1.Value = i + 1
                End If

                ' DoEvents lets the UI run, and that can set the completion, closed or break flags
                ' tested just below.
                Application.DoEvents()

                ' Exits early when the completion flag was set from outside. The exits differ in
                ' cleanup: this one unmaps the list file, the closed exit closes it, and the break
                ' exit also restores the buttons and progress bar and marks the view as shown.
                If FlagThumbNailShowCompleted Then
                    If hFont Then
                        SelectObject(hdc, hOldFont)
                        DeleteObject(hFont)
                        hFont = 0
                    End If

                    If hdc Then
                        Mygraphics.ReleaseHdc(hdc)
                        hdc = 0
                    End If
                    CatalogListFileUnMap()

                    m_FlagDraw = False
                    FlagPaint = False
                    Return False
                End If

                If FlagFormClosed Then
                    Call CloseCatalogListDataFile()
                    If hFont Then
                        SelectObject(hdc, hOldFont)
                        DeleteObject(hFont)
                        hFont = 0
                    End If

                    If hdc Then
                        Mygraphics.ReleaseHdc(hdc)
                        hdc = 0
                    End If
                    m_FlagDraw = False
                    FlagPaint = False
                    Return False
                End If

                If m_FlagBreak Then
                    If hFont Then
                        SelectObject(hdc, hOldFont)
                        DeleteObject(hFont)
                        hFont = 0
                    End If

                    If hdc Then
                        Mygraphics.ReleaseHdc(hdc)
                        hdc = 0
                    End If

                    ProgressBar1.Visible = False
                    ProgressBar1.Refresh()

                    SetbtnBreakText(False)
                    If FlagFolderMinimized = False Then
                        SetBtnThumbNailVisible(True)
                    End If
                    Call CloseCatalogListDataFile()
                    CollectionPIDLFree()

                    FlagFolderThumbNailShown = True
                    m_FlagBreak = False
                    FlagPaint = False
                    m_FlagDraw = False
                    FlagListThumbNailShown = True
                    PicPanel.Refresh()

                    Return False
                End If

            Next

            ' Normal end: the list file is closed and the progress bar and break button are hidden
            ' before the font and device context are released.
            Call CloseCatalogListDataFile()

            ProgressBar1.Visible = False
            ProgressBar1.Refresh()
            btnBreak.Visible = False
            btnBreak.Refresh()

            If hFont Then
                SelectObject(hdc, hOldFont)
                DeleteObject(hFont)
                hFont = 0
            End If

            If hdc Then
                Mygraphics.ReleaseHdc(hdc) : hdc = 0
            End If
            If FlagFolderMinimized = False Then
                SetBtnThumbNailVisible(True)
            End If

            m_FlagDraw = False
            FlagPaint = False

            FlagListThumbNailShown = True
            FlagThumbNailShowCompleted = True
            Return True


        Catch
            ' On any exception the list file is closed and GDI objects are released.
            ' FlagThumbNailShowCompleted is set, so a later pass sees the run as finished.
            Call CloseCatalogListDataFile()
            If hFont Then
                SelectObject(hdc, hOldFont)
                DeleteObject(hFont)
                hFont = 0
            End If

            If hdc Then
                Mygraphics.ReleaseHdc(hdc) : hdc = 0
                Mygraphics.Dispose()
            End If
            ProgressBar1.Visible = False
            ProgressBar1.Refresh()
            FlagThumbNailShowCompleted = True

            m_FlagDraw = False
            FlagPaint = False

            Return False
        Finally
            Mygraphics.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Destroys every nonzero icon handle, then drops both arrays. They must be rebuilt before any
    ''' further use.
    ''' </summary>
    Private Sub DeleteFolderhIcon()
        Dim iIconIndex As Integer

        For iIconIndex = 0 To GetUbound(FolderhIcon, 0)
            If FolderhIcon(iIconIndex) Then
                DestroyIcon(FolderhIcon(iIconIndex))
                FolderhIcon(iIconIndex) = 0
            End If
        Next

        FolderhIcon = Nothing
        FolderhIconIndex = Nothing
    End Sub
    ''' <summary>
    ''' Builds one GDI bitmap per file type. A single bitmap the size of the JPG1 icon is cleared to
    ''' white, the type's icon is drawn at 0,0, and GetHbitmap takes a snapshot. GetHbitmap creates
    ''' a new handle each time, so every slot owns an independent copy, and disposing hBitmap
    ''' afterwards leaves the copies intact.
    ''' </summary>
    Private Sub SetFilehBitmap()
        Dim iIconIndex As EnumIconIndex
        Dim hBitmap As Bitmap
        Dim myGraphics As Graphics
        Dim width As Integer
        Dim height As Integer

        width = My.Resources.JPG1.Width
        height = My.Resources.JPG1.Height
        hBitmap = New Bitmap(width, height)
        myGraphics = Graphics.FromImage(hBitmap)

        myGraphics.Clear(System.Drawing.Color.White)
        myGraphics.DrawIcon(My.Resources.JPG1, 0, 0)

        iIconIndex = EnumIconIndex.mm_JPEG
        FilehBitmap(iIconIndex) = CInt(hBitmap.GetHbitmap())

        myGraphics.Clear(System.Drawing.Color.White)
        myGraphics.DrawIcon(My.Resources.BMP1, 0, 0)
        iIconIndex = EnumIconIndex.mm_BMP
        FilehBitmap(iIconIndex) = CInt(hBitmap.GetHbitmap())

        myGraphics.Clear(System.Drawing.Color.White)
        myGraphics.DrawIcon(My.Resources.TIF1, 0, 0)
        iIconIndex = EnumIconIndex.mm_TIF
        FilehBitmap(iIconIndex) = CInt(hBitmap.GetHbitmap())

        myGraphics.Clear(System.Drawing.Color.White)
        myGraphics.DrawIcon(My.Resources.GIF1, 0, 0)
        iIconIndex = EnumIconIndex.mm_GIF
        FilehBitmap(iIconIndex) = CInt(hBitmap.GetHbitmap())

        myGraphics.Clear(System.Drawing.Color.White)
        myGraphics.DrawIcon(My.Resources.PNG1, 0, 0)
        iIconIndex = EnumIconIndex.mm_PNG
        FilehBitmap(iIconIndex) = CInt(hBitmap.GetHbitmap())

        ' The HEIC slot is filled only when HEICIcon has been loaded; otherwise it keeps its
        ' previous value.
        If HEICIcon IsNot Nothing Then
            myGraphics.Clear(System.Drawing.Color.White)
            myGraphics.DrawIcon(HEICIcon, 0, 0)
            iIconIndex = EnumIconIndex.mm_HEIC
            FilehBitmap(iIconIndex) = CInt(hBitmap.GetHbitmap())
        End If

        hBitmap.Dispose()
        myGraphics.Dispose()
    End Sub

    Public Sub SetThumbAddedArray()
        ' With a total of zero, ThumbAdded is not resized and keeps its previous contents.
        If intTotalKen >= 1 Then
            ReDim ThumbAdded(0 To intTotalKen - 1)
        End If
    End Sub

    Public Sub DeleteCatalogFile(ByVal strFolderPath As String)
        Dim CatalogThumbFolderPath As String
        Dim SaveListFilePath As String
        Dim CatalogNum As Integer
        Dim PhotoCatalogFilePath As String


        ' The separator is added so the key passed to GetCatalogFileNum ends with it.
        If (strFolderPath.Substring(strFolderPath.Length - 1, 1) <> m_strPathSeparatorChar) Then
            strFolderPath = strFolderPath + m_strPathSeparatorChar
        End If

        CatalogThumbFolderPath = GetCatalogThumbFolderPath()

        'サムネールカタログ方式で見つけるケースがある
        SaveListFilePath = GetThumbCatalogTableListFilePath(CatalogThumbFolderPath)
        'リストテーブルにフォルダーが登録されているか検査
        If File.Exists(SaveListFilePath) Then
            ' Only the folder's .phm catalog file is removed, and any delete error is ignored. The
            ' table entry for the folder is left as it is.
            CatalogNum = GetCatalogFileNum(SaveListFilePath, strFolderPath)

            If CatalogNum > 0 Then
                PhotoCatalogFilePath = GetCatalogFilePath(CatalogThumbFolderPath, CatalogNum)
                If File.Exists(PhotoCatalogFilePath) Then
                    Try
                        My.Computer.FileSystem.DeleteFile(PhotoCatalogFilePath)
                    Catch
                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the bitmap for display slot Q(TargetDIndex) from strMyFile(TargetstrMyfileKen). In
    ''' list mode it also recomputes that file's date, size and file-size strings. The old bitmap
    ''' handle is deleted first, and the new one becomes owned by ThumbBitmap.
    ''' </summary>
    Public Sub OneThumbNailRefresh(ByVal TargetDIndex As Integer, ByVal TargetstrMyfileKen As Integer)

        Dim PicIndex As Integer
        Dim TargetOldPos As Integer
        Dim TargetName As String
        Dim TargetFilePath As String


        '' listview
        Dim listNheight As Integer
        Dim listNwidth As Integer
        Dim listItemName As String
        Dim tmpStr As String
        Dim listTmpStr As String

        Dim tmpintFolderKen As Integer
        '' listview(ここまで)

        Dim hBitmap As Integer
        Dim nHeight As Integer
        Dim nWidth As Integer

        Dim Mygraphics As Graphics = Nothing
        Dim hdc As Integer

        Dim tmpBmp As BITMAPINFO

        Dim hMemDC As Integer
        Dim OldObj As Integer
        Dim bm As BitmapEx

        Dim hMemDC1 As Integer
        Dim OldObj1 As Integer
        Dim OldDIB1 As Integer


        Dim hBrush As Integer
        Dim OldBrush As Integer
        Dim rctl As RECTEx

        Dim intDimgW As Integer
        Dim intDimgH As Integer
        Dim LRetval As Integer
        Dim bits As Integer
        Dim intDestW As Integer
        Dim intDestH As Integer
        Dim intDestPosX As Integer
        Dim intDestPosY As Integer
        Dim hBmp As Integer
        Dim ReturnVal As Integer

        tmpintFolderKen = intFolderKen

        ' Bitmap work happens only when Q has at least one element.
        If GetUbound(Q, 0) >= 0 Then
            Mygraphics = PicPanel.CreateGraphics()
            hdc = Mygraphics.GetHdc()

            TargetOldPos = Q(TargetDIndex)

            TargetName = strMyFile(TargetstrMyfileKen)
            TargetFilePath = mstrPath & TargetName
            If FlagDate Then
                ThumbDateTime(TargetOldPos) = File.GetLastWriteTime(mstrPath & TargetName)
            End If
            If ThumbBitmap(TargetOldPos) Then
                DeleteObject(ThumbBitmap(TargetOldPos))
                ThumbBitmap(TargetOldPos) = 0
            End If

            tmpBmp.Initialize()
            ' A 24-bit, uncompressed MyW × MyH DIB header. The positive height makes the section
            ' bottom-up.
            tmpBmp.bmiHeader.biSize = Marshal.SizeOf(tmpBmp.bmiHeader)
            tmpBmp.bmiHeader.biBitCount = 24
            tmpBmp.bmiHeader.biHeight = MyH
            tmpBmp.bmiHeader.biWidth = MyW

            tmpBmp.bmiHeader.biPlanes = 1
            tmpBmp.bmiHeader.biCompression = 0

            ' DrawPic returns a source bitmap handle, plus the picture's size and bit depth. That
            ' handle is deleted at the end of this branch once it has been copied.
            ReturnVal = DrawPic(TargetFilePath, hBitmap, MyW, MyH, m_FlagUseExifPic, nWidth, nHeight, bits, True, False)
            If hBitmap Then


                ThumbBitCount(TargetOldPos) = bits
                ThumbPicSize(TargetOldPos) = nWidth.ToString & "×" & nHeight.ToString


                'After getting picture information, Render to hBimap.
                hMemDC = CreateCompatibleDC(hdc)
                OldObj = SelectObject(hMemDC, hBitmap)

                GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(BitmapEx)), bm)

                intDimgW = bm.bmWidth
                intDimgH = bm.bmHeight
                ' PicRect derives the destination rectangle inside MyW × MyH from the source
                ' bitmap's width and height.
                Call PicRect(intDestPosX, intDestW, intDestPosY, intDestH, intDimgW, intDimgH, MyH, MyW)

                hBmp = CreateDIBSection(hdc, tmpBmp, 0, OldDIB1, 0, 0)
                If hBmp Then
                    hMemDC1 = CreateCompatibleDC(hdc)
                    OldObj1 = SelectObject(hMemDC1, hBmp)
                    SetRect(rctl, 0, 0, MyW, MyH)

                    ' The new DIB is first filled with gray 224,224,224, and then the picture is
                    ' stretched into the rectangle PicRect gave.
                    hBrush = CreateSolidBrush(RGB(224, 224, 224))
                    OldBrush = SelectObject(hMemDC1, hBrush)
                    FillRect(hMemDC1, rctl, hBrush)
                    SelectObject(hMemDC1, OldBrush)
                    DeleteObject(hBrush)

                    SetStretchBltMode(hMemDC1, PicQuality)
                    SetBrushOrgEx(hMemDC1, 0, 0, 0)

                    LRetval = StretchBlt(hMemDC1, intDestPosX, intDestPosY, intDestW, intDestH, hMemDC, 0, 0, intDimgW, intDimgH, SRCCOPY)
                    SelectObject(hMemDC1, OldObj1)
                    DeleteDC(hMemDC1)
                    ThumbBitmap(TargetOldPos) = hBmp


                End If
                SelectObject(hMemDC, OldObj)
                DeleteDC(hMemDC)
                DeleteObject(hBitmap)
            Else
                ' When no picture could be decoded, the file's icon is drawn into a blank DIB
                ' instead.
                hBmp = CreateDIBSection(hdc, tmpBmp, 0, OldDIB1, 0, 0)
                If hBmp Then
                    Call DrawFileIcon(mstrPath & TargetName, hBmp, hdc)
                    ThumbBitmap(TargetOldPos) = hBmp
                End If
            End If

            Mygraphics.ReleaseHdc(hdc)
            hdc = 0
            Mygraphics.Dispose()
        End If

        '' listview
        '現在のサムネールインデックス
        If m_ThumbNailMode = EnumThumbNailMode.MM_ListMode Then
            ' L maps a display position to an entry index, and subtracting the folder count gives
            ' the slot in the ListThumb arrays. For example, 3 folders and L(7) = 9 give slot 6.
            PicIndex = L(TargetDIndex) - tmpintFolderKen

            TargetName = strMyFile(TargetstrMyfileKen)
            TargetFilePath = mstrPath & TargetName
            tmpStr = TargetFilePath
            listTmpStr = String.Empty

            ' Here width and height go into their own slots, so the string below reads width ×
            ' height.
            SubSetPicInfo(tmpStr, listNwidth, listNheight, listTmpStr)

            If listTmpStr <> String.Empty Then
                ListThumbPicDate(PicIndex) = listTmpStr
            Else
                ListThumbPicDate(PicIndex) = Space(1)
            End If


            If listNheight <> 0 And listNwidth <> 0 Then
                ListThumbPicSize(PicIndex) = listNwidth.ToString & "×" & listNheight.ToString
            Else
                ListThumbPicSize(PicIndex) = Space(1)
            End If

            '' listview
            listItemName = GetFileSizeEx(TargetFilePath)
            If listItemName <> String.Empty Then
                ListThumbFileSize(PicIndex) = GetFileSizeEx(TargetFilePath)
            Else
                ListThumbFileSize(PicIndex) = Space(1)
            End If
        End If

        '' listview(ここまで)

    End Sub

    ''' <summary>
    ''' Returns the first integer missing above the smallest value in D, working on a sorted copy so
    ''' D is left unchanged. For example, {0,1,3} gives 2, {0,1,2} gives 3, {5,7} gives 6 and
    ''' {1,1,2} gives 3. Values below the minimum are never returned, so {2,3} gives 4.
    ''' </summary>
    Private Function GetTargetIndex(ByVal D() As Integer) As Integer
        Dim SortedD(GetUbound(D, 0)) As Integer
        Dim i As Integer

        Array.Copy(D, SortedD, GetUbound(D, 0) + 1)
        Array.Sort(SortedD)

        For i = 0 To GetUbound(SortedD, 0) - 1
            If SortedD(i) + 1 < SortedD(i + 1) Then
                Return SortedD(i) + 1
            End If
        Next

        ' With no gap between consecutive sorted values, the result is one past the largest value.
        Return SortedD(GetUbound(SortedD, 0)) + 1
    End Function

End Class

End Namespace
