' Shows a preview of a saved album's first page without disturbing the album currently open.
' AlbumPreview snapshots the shared style tables, loads the selected album data through
' AlbumFileOpen, and renders page 1 into a GDI bitmap. It then puts the shared variables and style
' tables back. DrawAlbumPreview later stretches that bitmap onto a PictureBox. The bitmap handle
' in m_hAlbumPreviewBitmap is owned by this module and is freed before each rebuild.
' ReStoretmStyle must follow a successful StoretmStyle, because it reads the snapshot and then
' discards it.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbumAddPreview

    ''' <summary>
    ''' GDI handle of the rendered preview, where zero means no bitmap. DrawAlbumPreview does
    ''' nothing while it is zero, and GethAlbumPreviewBitmap frees and replaces it.
    ''' </summary>
    Public m_hAlbumPreviewBitmap As Integer
    Public AlbumPreviewBitmapHeight As Single = 400

    ''' <summary>
    ''' Gives the short side A4 proportions (210:297): 400 * 210 / 297 = 282.83, which CInt later
    ''' rounds to 283. It is evaluated once at module initialisation, so changing the height
    ''' afterwards does not update the width.
    ''' </summary>
    Public AlbumPreviewBitmapWidth As Single = AlbumPreviewBitmapHeight * 210 / 297

    Private tempFlagTYArray As Boolean

    Private tempSelectedTabNum As Integer
    Private tempLastPicNum As Integer
    Private tempTotalpageNum As Integer
    Private tempFlagPaperSize As Integer

    Private tempPicArray() As String
    Private tempTitleArray() As String
    Private tempCommentArray() As String
    Private tempHeaderArray() As String         'ヘッダー文字配列
    Private tempFooterArray() As String         'フッター文字配列
    Private tempRTFCommentArray() As String
    Private tempRTFTitleArray() As String
    Private tempRTFHeaderArray() As String      'RTFヘッダー文字配列
    Private tempRTFFooterArray() As String      'RTFフッター文字配列
    Private tempPageInfo() As PageInfo
    Private tempPicInfo() As AlbumPicInfo

    Private tempIndexSize As EnumIndexSize
    Private tempIndexContents As EnumIndexContents
    Private tempIndexFontName As Integer
    Private tempIndexFontBold As Boolean
    Private tempIndexFontSize As Integer
    Private tempIndexFontColorIndex As Integer

    Private tempMamezuPicArray() As String
    Private tempMamezuShowArray() As Boolean
    Private tempMamezuSizeArray() As cAlbumMamezuArray.EnumMamezuSize

    Private tempSelectedPicSheetNum As Integer
    Private tempFlagSelectedPaper As Integer

    Private tempPageNumFormat As String
    Private tempPageStartNum As Integer
    Private tempOptWH As Boolean
    Private tempFlagKeisenShow As Boolean
    Private tempFlagYohakuShow As Boolean
    Private tempTitleShowSelect As Integer
    Private tempCommentShowSelect As Integer
    Private tempFileExtention As Integer
    Private tempPicNumFormat As Integer
    Private tempstrPicNumFormatLeft As String
    Private tempstrPicNumFormatRight As String
    Private tempPicStartNum As Integer
    Private tempPictureDateFormat As Integer
    Private tempFlagDatePrefix As Boolean
    Private tempstrDatePrefix As String
    Private tempFlagShowNumber As Boolean
    Private tempFlagTBSelect As Boolean
    Private tempFlagPosition As Integer

    ''' <summary>
    ''' Ten entries each (indexes 0 to 9).
    ''' </summary>
    Private tempLmargin(9) As Integer
    Private tempRmargin(9) As Integer
    Private tempUmargin(9) As Integer
    Private tempDmargin(9) As Integer

    Private tempTBSpace As Integer
    Private tempLRSpace As Integer
    Private tempNumFontName As Integer
    Private tempNumFontSize As Integer
    Private tempNumberInfomation(9) As NumberInformation        'ページ09.08.13 番号情報を管理

    Private tempShowSelectOrder(GetMaxEnumShowSelectOrder(GetType(EnumShowSelectOrder))) As EnumShowSelectOrder '表示順 09.15.15

    ''' <summary>
    ''' 21 by 6 entries (0 to 20, 0 to 5).
    ''' </summary>
    Private tempRegWordArray(20, 5) As String            '登録メモ09.05.06
    Private tempRegWordGroupName(5) As String            '登録メモ09.05.06
    Private tempRegWordTabTC As Integer                  '登録メモ09.05.06
    Private tempRegWordTabHF As Integer                  '登録メモ09.05.06
    Private tempFlagGroupListShow(5) As Boolean          '09.06.12

    Private tempFlagPageFolder As Boolean       '09.06.30
    Private tempFlagPageRoll As Boolean         '09.06.30

    Private tempFlagShowCover As Boolean                '表紙を挿入する
    Private tempFlagCoverShowCheck(9) As Boolean        '項目の表示をするか否か
    Private tempCoverItemIndex(9) As Integer            '表紙の設定項目
    Private tempCoverContents(9) As String              '表紙項目の内容
    Private tempLayoutType As LayoutPage                '印刷向き
    Private tempCoverTitleIndex As Integer              'タイトル
    Private tempCoverTitleCandidates() As String        'タイトルの表示候補 (No.24)
    Private tempCoverItemCandidates() As String         '表示項目の候補 (No.50)
    Private tempCoverOuterLineIndex As Integer          '表紙外枠表示　No.38
    Private tempCoverOuterLineBoldIndex As Integer      '表紙外枠太字　No.38
    Private tempCoverTitleFontNameIndex As Integer      'タイトルフォントインデックス番号
    Private tempCoverTitleFontSizeIndex As Integer      'タイトルフォントサイズインデックス番号
    Private tempCoverTitleFontBoldIndex As Integer      'タイトルのBold
    Private tempCoverTitleUnderLineIndex As Integer     'タイトルのUnderL
    Private tempCoverItemFontNameIndex As Integer       '表示項目フォントインデックス番号 (No.50)
    Private tempCoverItemFontSizeIndex As Integer       '表示項目フォントサイズインデックス番号 (No.50)
    Private tempCoverItemFontBoldIndex As Integer       '表示項目フォントBold (No.50)
    Private tempCoverItemAlignIndex As Integer          '表示項目の位置のインデックス (No.50)
    Private tempCoverItemWidthIndex As Integer          '表示項目の幅のインデックス (No.50)
    Private tempCoverItemUnderLineIndex As Integer      '表示項目の下線 (No.50)
    Private tempCoverContentsFontNameIndex As Integer   '内容フォントインデックス番号 (No.50)
    Private tempCoverContentsFontSizeIndex As Integer   '内容フォントサイズインデックス番号 (No.50)
    Private tempCoverContentsFontBoldIndex As Integer   '内容フォントBold (No.50)
    Private tempCoverContentsAlignIndex As Integer      '内容の位置のインデックス (No.50)
    Private tempCoverContentsWidthIndex As Integer      '内容の幅のインデックス (No.50)
    Private tempCoverContentsUnderLineIndex As Integer  '内容の下線 (No.50)
    Private tempFlagCoverPrintOrientation As Integer    '07.27.01
    Private tempFlagStepByStepInput As Boolean

    Private tempOptPicInfoIndex As Integer
    Private tempOptInsertTargetIndex As Integer
    Private tempSATUEIBIFormatIndex As Integer
    Private tempCheckPrefixIndex As Integer
    Private tempstrPrefix As String
    Private tempSATUEIBIArrangeIndex As Integer
    Private tempstrFormat As String
    Private tempAlphaBlend As Integer
    Private tempSATUEIBIFontNameIndex As Integer
    Private tempSATUEIBIFlagFontBold As Boolean
    Private tempSATUEIBIFontSizeIndex As Integer
    Private tempSATUEIBIBackColorIndex As Integer
    Private tempSATUEIBIFontColorIndex As Integer
    Private tempFlagCommentAlign As Boolean
    Private tempFlagTCAlternated As Boolean

    Private tempMaxPicNum As Integer
    Private tempMaxMamezuNum As Integer

    Private tempAlbumThumbBitmap() As AlbumThumbBitmap                                                    'アルバムを複数選択したときに作成するサムネイルデータ16.09.12
    Private tempPicSizeRates() As cPicSizeRate.EnumPicSizeRate
    Private tempPicAlignH() As nAlignH
    Private tempPicAlignV() As nAlignV

    Private tempYokoTextBoxArray(,) As Integer
    Private tempTateTextBoxArray(,) As Integer
    Private tempArrowArray(,) As Integer
    Private tempEllipseArray(,) As Integer
    Private tempRectArray(,) As Integer
    Private tempLineArray(,) As Integer
    Private tempBracketsArray(,) As Integer
    Private tempCurlyBraceArray(,) As Integer
    Private tempLeftBracketArray(,) As Integer
    Private tempClipPicArray(,) As Integer
    Private tempLineBalloonArray(,) As Integer
    Private tempPolygonArray(,) As Integer
    Private tempPoleArray(,) As Integer
    Private tempGroupArray(,) As Integer
    Private tempMeasureArray(,) As Integer
    Private tempLeadArray(,) As Integer
    Private tempAddLineArray(,) As Integer

    ''' <summary>
    ''' Two slots (0 and 1) per shape kind. EraseModuleVarForBackUpDataRead calls Clear on both, so
    ''' both must hold Hashtable instances by then.
    ''' </summary>
    Private tempcolYokoTextBox(1) As Hashtable
    Private tempcolTateTextBox(1) As Hashtable
    Private tempcolArrow(1) As Hashtable
    Private tempcolEllipse(1) As Hashtable
    Private tempcolRect(1) As Hashtable
    Private tempcolLine(1) As Hashtable
    Private tempcolBrackets(1) As Hashtable
    Private tempcolCurlyBrace(1) As Hashtable
    Private tempcolLeftBracket(1) As Hashtable
    Private tempcolClipPic(1) As Hashtable
    Private tempcolLineBalloon(1) As Hashtable
    Private tempcolPolygon(1) As Hashtable
    Private tempcolPole(1) As Hashtable
    Private tempcolGroup(1) As Hashtable
    Private tempcolMeasure(1) As Hashtable
    Private tempcolLead(1) As Hashtable
    Private tempcolAddLine(1) As Hashtable
    ''' <summary>
    ''' Indexed (layout 0–3, number 0–5, picture 0–9) by StoretmStyle. ReStoretmStyle copies it back
    ''' and then sets it to Nothing.
    ''' </summary>
    Private tempLayoutName(,,) As String
    Private tempStyle(,,) As StyleInfo
    Private tempPageNumL As Integer
    Private tempFlagAllBKSame As Boolean
    Private tempPicNumUserFormatArray() As String

    Public m_AddstrAlbumPath As String                                                                  'アルバムデータファイル名
    Public m_AddstrAlbumFolderPath As String                                                            'アルバムデータフォルダパス
    Private emStartPicNum As Integer
    Private emEndPicNum As Integer

    Public m_TotalValidGroupNum As Integer

    ''' <summary>
    ''' Maps the paper code 0–4 to a label; for example, 2 yields "B4" and 4 yields the user-defined
    ''' label. Any other code returns an empty string.
    ''' </summary>
    Public Function GetstrPaperSize() As String
        Select Case m_FlagPaperSize
            Case 0 : Return "A4"
            Case 1 : Return "A3"
            Case 2 : Return "B4"
            Case 3 : Return "B5"
            Case 4 : Return "ユーザー定義"
            Case Else : Return String.Empty
        End Select
    End Function

    Public Sub DrawAlbumPreview(ByVal Pict As PictureBox, ByVal g As Drawing.Graphics)
        If m_hAlbumPreviewBitmap = 0 Then Exit Sub
        Dim TempBitmap As BitmapEx
        Dim nRet As Integer
        Dim TmpBAYOH As Integer
        Dim TmpWIDTH As Integer
        Dim TmpHeight As Integer
        Dim hBGDC As Integer
        Dim hBGBMPOld As Integer
        Dim g2hDC As Integer     '05.17.18

        ' Reads the bitmap's pixel size into TempBitmap; that size becomes the source rectangle
        ' for StretchBlt.
        nRet = GetBitmapObject(m_hAlbumPreviewBitmap, System.Runtime.InteropServices.Marshal.SizeOf(TempBitmap), TempBitmap)
        TmpWIDTH = TempBitmap.bmWidth
        TmpHeight = TempBitmap.bmHeight
        ' While the HDC is held, the Graphics object must not be used for GDI+ drawing; ReleaseHdc
        ' at the end returns it.
        g2hDC = g.GetHdc
        ' A memory DC compatible with the target is needed so the preview bitmap can be selected
        ' into it as the copy source.
        hBGDC = CreateCompatibleDC(g2hDC)
        hBGBMPOld = SelectObject(hBGDC, m_hAlbumPreviewBitmap)
        ' HALFTONE gives smoother results when shrinking or enlarging. The previous mode is kept
        ' in TmpBAYOH and restored right after the copy.
        TmpBAYOH = SetStretchBltMode(g2hDC, HALFTONE)
        ' SRCCOPY is the GDI raster operation for a plain copy.
        nRet = StretchBlt(g2hDC, 0, 0, Pict.ClientRectangle.Width, Pict.ClientRectangle.Height, hBGDC, 0, 0, TmpWIDTH, TmpHeight, cAPIFunctions.SRCCOPY)
        SetStretchBltMode(g2hDC, TmpBAYOH)
        ' Selecting the old bitmap back before DeleteDC leaves the preview bitmap free, so it
        ' stays valid for the next paint and for DeletehAlbumPreviewBitmap.
        SelectObject(hBGDC, hBGBMPOld)
        DeleteDC(hBGDC)
        g.ReleaseHdc(g2hDC)
    End Sub

    ''' <summary>
    ''' Takes the same two snapshots as AlbumPreview, album data first and then style tables. If
    ''' either fails, EraseArray discards what was stored. RestoreAlbumDataForBackUpDataFail is the
    ''' matching undo.
    ''' </summary>
    Public Sub StoreAlbumDataForBackUpDataRead()
        If Not StoreAlbumData() Then
            EraseArray()
            Exit Sub

        End If
        ' Runs only after StoreAlbumData succeeded, so a style snapshot never exists without the
        ' album data snapshot.
        If Not StoretmStyle() Then
            EraseArray()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Must follow a successful StoretmStyle, because ReStoretmStyle reads tempLayoutName and
    ''' tempStyle and then sets them to Nothing.
    ''' </summary>
    Public Sub RestoreAlbumDataForBackUpDataFail()
        ResetAlbumPublicVar(EnumAddPreview.mm_AlbumPreview)
        ReStoretmStyle()
    End Sub

    ''' <summary>
    ''' Releases the snapshot arrays and collections by setting them to Nothing.
    ''' </summary>
    Public Sub EraseModuleVarForBackUpDataRead()
        Dim i As Integer
        ''09.06.05************************************************************************************
        tempPicArray = Nothing
        tempTitleArray = Nothing
        tempCommentArray = Nothing
        tempHeaderArray = Nothing        'ヘッダー文字配列
        tempFooterArray = Nothing        'フッター文字配列
        tempRTFCommentArray = Nothing
        tempRTFTitleArray = Nothing
        tempRTFHeaderArray = Nothing      'RTFヘッダー文字配列
        tempRTFFooterArray = Nothing      'RTFフッター文字配列
        tempMamezuPicArray = Nothing
        tempMamezuShowArray = Nothing
        tempMamezuSizeArray = Nothing
        tempPicSizeRates = Nothing
        tempPicAlignH = Nothing
        tempPicAlignV = Nothing
        tempPicInfo = Nothing
        ' Both Hashtable slots of every shape kind are emptied first and then dropped.
        For i = 0 To 1

            tempcolYokoTextBox(i).Clear()
            tempcolTateTextBox(i).Clear()
            tempcolArrow(i).Clear()
            tempcolEllipse(i).Clear()
            tempcolRect(i).Clear()
            tempcolLine(i).Clear()
            tempcolBrackets(i).Clear()
            tempcolCurlyBrace(i).Clear()
            tempcolLeftBracket(i).Clear()
            tempcolClipPic(i).Clear()
            tempcolLineBalloon(i).Clear()
            tempcolPolygon(i).Clear()
            tempcolPole(i).Clear()
            tempcolGroup(i).Clear()
            tempcolMeasure(i).Clear()
            tempcolLead(i).Clear()       '高速メモリにコレクション
            tempcolAddLine(i).Clear()    '高速メモリにコレクション

            tempcolYokoTextBox(i) = Nothing
            tempcolTateTextBox(i) = Nothing
            tempcolArrow(i) = Nothing
            tempcolEllipse(i) = Nothing
            tempcolRect(i) = Nothing
            tempcolLine(i) = Nothing
            tempcolBrackets(i) = Nothing
            tempcolCurlyBrace(i) = Nothing
            tempcolLeftBracket(i) = Nothing
            tempcolClipPic(i) = Nothing
            tempcolLineBalloon(i) = Nothing
            tempcolPolygon(i) = Nothing
            tempcolPole(i) = Nothing
            tempcolGroup(i) = Nothing
            tempcolMeasure(i) = Nothing
            tempcolLead(i) = Nothing       '高速メモリにコレクション
            tempcolAddLine(i) = Nothing    '高速メモリにコレクション
        Next i

        tempYokoTextBoxArray = Nothing
        tempTateTextBoxArray = Nothing
        tempArrowArray = Nothing
        tempEllipseArray = Nothing
        tempRectArray = Nothing
        tempLineArray = Nothing
        tempBracketsArray = Nothing
        tempCurlyBraceArray = Nothing
        tempLeftBracketArray = Nothing
        tempClipPicArray = Nothing
        tempLineBalloonArray = Nothing
        tempPolygonArray = Nothing
        tempPoleArray = Nothing
        tempGroupArray = Nothing
        tempMeasureArray = Nothing
        tempLeadArray = Nothing
        tempAddLineArray = Nothing
        ' The style snapshot is dropped as well, so ReStoretmStyle cannot be used after this call
        ' until StoretmStyle runs again.
        tempLayoutName = Nothing
        tempStyle = Nothing

    End Sub


    Public Sub AlbumPreview()
        Dim albumPath As String = String.Empty
        Dim albumFolderPath As String = String.Empty
        Dim tmpPath As String
        Dim nFile As Integer
        Dim groupIndex As Integer
        Dim tmpFlagItemsCheck() As Boolean
        Dim realGroupNumArray() As Integer
        Dim GroupFolderName() As String
        Dim realGroupNum As Integer
        Dim tempCurrentGroupNum As Integer
        Dim strTmp As String
        Dim strTmp2 As String

        groupIndex = 0
        tmpFlagItemsCheck = Nothing
        realGroupNumArray = Nothing
        GroupFolderName = Nothing
        '
        'グループリストボックスから選択されたパスを取得する
        Thumbnail.GetSelectedListViewPath(albumPath, albumFolderPath)

        ' Checks the selected album file first, so nothing is snapshotted or loaded for a missing
        ' file.
        If Not System.IO.File.Exists(albumPath) Then
            MessageBox.Show("アルバムデータファイルが見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        'アルバムデータを一旦格納する
        If Not StoreAlbumData() Then
            ' A failed snapshot is discarded and the preview stops before any album data is
            ' loaded.
            EraseArray()
            Exit Sub

        End If
        ' The style tables are saved so ReStoretmStyle can put them back after AlbumFileOpen and
        ' rendering replace them.
        If Not StoretmStyle() Then
            EraseArray()
            Exit Sub

        End If

        'アルバムデータのバージョン名を取得する
        Dim strVersionName As String = String.Empty
        ' The version name decides below whether the album file itself is used or a group's data
        ' file is searched for.
        If Not GetAlbumVersionName(albumPath, strVersionName) Then
            EraseArray()
            Exit Sub

        End If
        '
        'パス名の設定
        '
        strTmp = String.Empty
        strTmp2 = String.Empty
        ' Guarantees a trailing separator so the concatenations below form valid paths.
        If albumFolderPath.Substring(albumFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then albumFolderPath = albumFolderPath & m_strPathSeparatorChar
        'ProVer2.08.23以降のバージョンでは複数グループの場合指定フォルダは含まず指定フォルダ内の各グループのアルバムデータから調べる
        'ProVer2.08.23以降の各グループのアルバムデータのバージョン名はProVer2.08.21以前のデータのバージョンネームとなっているから
        'チェックしてはいけない
        '
        'INSERT START P.79-3
        '
        GetGroupAlbumDataInfo(albumPath, groupIndex, tmpFlagItemsCheck, GroupFolderName, realGroupNumArray, realGroupNum, False)

        '
        'ProVer2.08.23以降
        If IsVersionNameOver(strVersionName, "ProVer2.08.23", String.Empty) Then
            ' When groupIndex is above 1, each group's data sits in its own subfolder named after
            ' the group. For group "G1" the candidate is albumFolderPath & "G1" & separator & "G1"
            ' plus the album data extension. The first group whose file exists is used.
            If groupIndex > 1 Then
                'グループ別アルバムデータの場合

                For nFile = 0 To realGroupNum - 1
                    tmpPath = albumFolderPath & GroupFolderName(nFile) & m_strPathSeparatorChar & GroupFolderName(nFile) & GetAlbumDataExt()
                    If My.Computer.FileSystem.FileExists(tmpPath) Then
                        '09.06.07アルバムデータファイルが見つかった時
                        strTmp = tmpPath
                        strTmp2 = albumFolderPath & GroupFolderName(nFile) & m_strPathSeparatorChar
                        Exit For
                    End If

                Next nFile
            Else
                ' Otherwise group data files sit directly in the album folder, named by
                ' GroupFolderName entries picked through realGroupNumArray. The folder path stays
                ' unchanged.
                For nFile = 0 To realGroupNum - 1
                    '該当するグループに所属するアルバムデータをチェック

                    tmpPath = albumFolderPath & GroupFolderName(realGroupNumArray(nFile)) & GetAlbumDataExt()
                    If My.Computer.FileSystem.FileExists(tmpPath) Then
                        '09.06.07アルバムデータファイルが見つかった時
                        strTmp = tmpPath
                        strTmp2 = albumFolderPath
                        Exit For
                    End If

                Next nFile
            End If
        Else
            ' For data older than the version checked above, the selected file and folder are used
            ' as they are.
            strTmp = albumPath
            strTmp2 = albumFolderPath
        End If

        '
        'INSERT END
        '
        If strTmp2 = String.Empty Then
            ' strTmp2 is still empty when no group data file was found in either loop.
            MessageBox.Show("アルバムデータファイルが見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The shared preview folder path is set so later loading and rendering read images
        ' relative to this folder.
        m_PreviewAlbumFolderPath = strTmp2

        ' Ensures a trailing separator on the shared preview folder path as well.
        If cPublicVar.m_PreviewAlbumFolderPath.Substring(m_PreviewAlbumFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then m_PreviewAlbumFolderPath = m_PreviewAlbumFolderPath & m_strPathSeparatorChar

        '2017/04/26
        '
        '現在のグループ番号を保管
        tempCurrentGroupNum = cAlbumMultiShow.m_AlbumTabIndex


        '2017/04/26
        'アルバムデータファイルを取り込む
        If AlbumFileOpen(strTmp, strTmp2, False, False, False, True, False) = 0 Then

            ' A return value of 0 means the load failed. The same cleanup as the success path
            ' runs: cursor, tab index, busy flag, public variables and style tables are restored,
            ' but no bitmap is rendered.
            cAlbum1.m_AlbumForm.Cursor = Cursors.Default
            MessageBox.Show("アルバムデータの読み込みに失敗しました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The tab index saved before loading is written back in both outcomes, so the
            ' thumbnail screen stays on the group it showed.
            cAlbumMultiShow.m_AlbumTabIndex = tempCurrentGroupNum


            m_FlagReadAlbumDataBusy = False
            ResetAlbumPublicVar(EnumAddPreview.mm_AlbumPreview)
            ReStoretmStyle()
            Exit Sub                      '10.05.10
        End If

        cAlbum1.m_AlbumForm.Cursor = Cursors.Default

        'サムネイル画面で表示しているグループに戻す
        cAlbumMultiShow.m_AlbumTabIndex = tempCurrentGroupNum
        ' Clears the busy flag before the form and bitmap work below.
        m_FlagReadAlbumDataBusy = False

        ' The layout name is looked up from page 1's layout style, sheet number and paper flag,
        ' the same page that DrawTemplate renders.
        With frmAlbumPreview
            .lblAlbumDataName.Text = Space(1) & System.IO.Path.GetFileNameWithoutExtension(albumPath)
            .lblLayoutName.Text = Space(1) & cPublicVar.tmLayoutName(cPublicVar.tmPageInfo(1).tmLayoutStyle, cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(1).tmFlagSelectedPaper)
            .lblAlbumDataName.Refresh()
            .lblLayoutName.Refresh()

        End With

        ' Pictures are read from the album folder only while the bitmap is rendered. The source is
        ' then switched back to the temp folder.
        m_PicFromWhere = EnumPicFromWhere.MM_AlbumFolder
        GethAlbumPreviewBitmap()
        m_PicFromWhere = EnumPicFromWhere.MM_TempFolder
        '2017/04/26
        ResetAlbumPublicVar(EnumAddPreview.mm_AlbumPreview)

        '2017/04/26
        ' ＜*＞cPublicVarの変数を復元
        ReStoretmStyle()

    End Sub

    ''' <summary>
    ''' Frees the GDI bitmap and zeroes the handle, so a second call does nothing and
    ''' DrawAlbumPreview skips drawing.
    ''' </summary>
    Public Sub DeletehAlbumPreviewBitmap()
        If m_hAlbumPreviewBitmap <> 0 Then
            Call DeleteObject(m_hAlbumPreviewBitmap)
            m_hAlbumPreviewBitmap = 0
        End If
    End Sub

    ''' <summary>
    ''' Always frees the previous bitmap first, so rebuilding does not leak a handle even when
    ''' creation fails below.
    ''' </summary>
    Public Sub GethAlbumPreviewBitmap()
        DeletehAlbumPreviewBitmap()
        Dim tmpRect As RECTEx

        ' A portrait view box gets a portrait bitmap of 283×400; otherwise the sides are swapped
        ' to 400×283.
        If frmAlbumPreview.PicView.Width < frmAlbumPreview.PicView.Height Then
            SetRect(tmpRect, 0, 0, CInt(AlbumPreviewBitmapWidth), CInt(AlbumPreviewBitmapHeight))
        Else
            SetRect(tmpRect, 0, 0, CInt(AlbumPreviewBitmapHeight), CInt(AlbumPreviewBitmapWidth))
        End If
        m_hAlbumPreviewBitmap = cAlbumPageSlideLayout.GethBitmap(tmpRect)
        ' A zero handle means creation failed; the method stops and DrawAlbumPreview draws
        ' nothing.
        If m_hAlbumPreviewBitmap = 0 Then
            Exit Sub
        End If
        '2017/04/27
        DrawTemplate(m_hAlbumPreviewBitmap, 1, True)

    End Sub

    ''' <summary>
    ''' Chooses a template routine by the page's layout style, 1 to 4. Any other value draws nothing
    ''' and leaves the bitmap as created.
    ''' </summary>
    Private Sub DrawTemplate(ByVal hBitmap As Integer, ByVal tmpPageNum As Integer, ByVal FlagQuality As Boolean)
        Select Case cPageAttribute.GetLayoutStyle(tmpPageNum)
            Case 1 : cAlbumPageSlideLayout.TemplateDraw1(hBitmap, tmpPageNum, FlagQuality, True)
            Case 2 : cAlbumPageSlideLayout.TemplateDraw2(hBitmap, tmpPageNum, FlagQuality, True)
            Case 3 : cAlbumPageSlideLayout.TemplateDraw3(hBitmap, tmpPageNum, FlagQuality, True)
            Case 4 : cAlbumPageSlideLayout.TemplateDraw4(hBitmap, tmpPageNum, FlagQuality, True)  'ページ
        End Select
    End Sub
    ''' <summary>
    ''' Copies all 4×6×10 = 240 entries of both style tables into freshly sized arrays, replacing
    ''' any earlier snapshot. On an exception it shows the message and returns False.
    ''' </summary>
    Private Function StoretmStyle() As Boolean
        Dim Layout As Integer
        Dim Num As Integer
        Dim PicNum As Integer
        Try
            ReDim tempLayoutName(3, 5, 9)
            ReDim tempStyle(3, 5, 9)

            For Layout = 0 To 3
                For Num = 0 To 5
                    For PicNum = 0 To 9
                        tempLayoutName(Layout, Num, PicNum) = tmLayoutName(Layout, Num, PicNum)
                        tempStyle(Layout, Num, PicNum) = tmStyle(Layout, Num, PicNum)
                    Next PicNum
                Next Num
            Next Layout
            Return True
        Catch Except As Exception
            System.Windows.Forms.MessageBox.Show(Except.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies the snapshot back into the shared tables, the inverse of StoretmStyle.
    ''' </summary>
    Private Sub ReStoretmStyle()
        Dim Layout As Integer
        Dim Num As Integer
        Dim PicNum As Integer
        For Layout = 0 To 3
            For Num = 0 To 5
                For PicNum = 0 To 9
                    tmLayoutName(Layout, Num, PicNum) = tempLayoutName(Layout, Num, PicNum)
                    tmStyle(Layout, Num, PicNum) = tempStyle(Layout, Num, PicNum)
                Next PicNum
            Next Num
        Next Layout

        ' Dropping the snapshot frees it; a new StoretmStyle is required before the next restore.
        tempLayoutName = Nothing
        tempStyle = Nothing
    End Sub


    '
    '概要:指定フォルダ直下に存在するアルバムデータファイルの用紙サイズがアルバムの
    '　　 グループのアルバムデータの用紙サイズに１つでも一致するものがあるかを調べる(09.08.04)
    '
    '引数: strFolderPath=検索するフォルダパス
    '　　 strAlbumPaperSize=アルバムのグループの用紙サイズ
    '　　 GroupFolderName=グループフォルダー名
    '
    '戻り値: True=用紙サイズがアルバムの用紙サイズと一致するアルバムデータが含まれている
    '　　　: False=用紙サイズがアルバムの用紙サイズと一致するアルバムデータが含まれていない
    '
    Private Function DoesAlbumGroupContainMatchingPaperSize(ByVal strFolderPath As String, ByVal strAlbumPaperSize As String, _
                                       ByVal GroupFolderName() As String) As Boolean
        Dim listFile As String
        Dim TmpPaperSize As String
        Dim nFile As Integer


        ' Adds a trailing separator so the group subfolder paths concatenate correctly.
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then strFolderPath = strFolderPath & m_strPathSeparatorChar
        ' Checks m_AlbumTabNum groups, so GroupFolderName needs at least that many entries. Each
        ' group's file is expected at folder\group\group plus the album data extension.
        For nFile = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            listFile = strFolderPath & GroupFolderName(nFile) & m_strPathSeparatorChar & GroupFolderName(nFile) & GetAlbumDataExt()

            If My.Computer.FileSystem.FileExists(listFile) Then
                Dim tmpVersionName As String = String.Empty
                ' Missing files, unreadable versions and empty version names are skipped rather
                ' than failing the search.
                If Not GetAlbumVersionName(listFile, tmpVersionName) Then Continue For
                If tmpVersionName = String.Empty Then Continue For

                TmpPaperSize = ReadAlbumDataPaperSize(tmpVersionName, listFile)
                ' An exact string match on the first group found returns True at once; False only
                ' after every group was checked.
                If strAlbumPaperSize = TmpPaperSize Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    '指定ファイルと同じフォルダにあるアルバムデータファイルのパスを取得する
    Private Function GetALBFilePath(ByVal strFilePath As String) As String
        Dim tmpFolder As String
        Dim tmpFileExt As String
        Dim tmpFileList() As String
        Dim nFile As Integer
        ' The folder of the given file gets a trailing separator before its files are listed.
        tmpFolder = System.IO.Path.GetDirectoryName(strFilePath)
        If tmpFolder.Substring(tmpFolder.Length - 1, 1) <> m_strPathSeparatorChar Then tmpFolder = tmpFolder & m_strPathSeparatorChar

        ' Only files directly in that folder are searched, not subfolders.
        tmpFileList = System.IO.Directory.GetFiles(tmpFolder, "*", System.IO.SearchOption.TopDirectoryOnly)
        For nFile = 0 To GetUbound(tmpFileList, 0)
            tmpFileExt = System.IO.Path.GetExtension(tmpFileList(nFile))
            ' Extensions are compared after ToUpper, so case differences still match. The first
            ' match in GetFiles order is returned.
            If tmpFileExt.ToUpper = GetAlbumDataExt.ToUpper Then Return tmpFileList(nFile)
        Next nFile

        ' An empty string means no album data file exists in that folder.
        Return String.Empty

    End Function

End Module
End Namespace
