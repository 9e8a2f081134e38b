' Shows the photos whose level analysis asked for a correction, lets the user sort, reorder, reset
' and inspect them, and hands the edited list back. On load, the entries of
' m_LevelCorrectInfoArray whose kind is not MM_None are copied into emLevelCorrectInfoArray,
' sorted, and turned into ListView rows so that row i describes element i. Sorting, moving and
' resetting change both sides together to keep that pairing. Selecting exactly one row loads that
' photo into a before bitmap and an adjusted copy, and the two picture boxes paint them scaled.
' The public em fields and SetLevelCorrect carry values to and from the compare and preview
' dialogs, and m_ReturnDialog reports OK only when the confirm button copies the list back into
' the shared array.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Public Class frmAutoLevelCorrect

    ''' <summary>
    ''' Set after the first load, so later loads reuse the saved position, size and window state
    ''' instead of centring over the owner again.
    ''' </summary>
    Private FlagfrmAutoLevelCorrectOnceLoad As Boolean

    '前回終了時のフォームの位置・大きさ
    Private frmAutoLevelCorrectLeft As Integer, frmAutoLevelCorrectTop As Integer
    Private frmAutoLevelCorrectWidth As Integer, frmAutoLevelCorrectHeight As Integer
    ''' <summary>
    ''' Saved in FormClosed, while the bounds are saved in ResizeEnd, so maximizing without a drag
    ''' leaves the last normal bounds in place.
    ''' </summary>
    Private frmAutoLevelCorrectWindowState As FormWindowState

    '前回選択していたインデックス	
    Private emSelectedIndexArray() As Integer
    ''' <summary>
    ''' Compares LevelCorrectInfo entries by the Column and Order set on it; created in Load and
    ''' dropped in FormClosed.
    ''' </summary>
    Private LevelCorrectInfoArraySorter As LevelCorrectInfoArrayComparer

    'ソートオーダー
    Private emSortOrder(5) As SortOrder
    ''' <summary>
    ''' True while the column-click handler changes both combo boxes, so their SelectedIndexChanged
    ''' handlers return instead of sorting a second time.
    ''' </summary>
    Private FlagCombo As Boolean
    ''' <summary>
    ''' Recomputed by SetPanelListViewAndPanelThumbnail on every layout, so the value set in Load is
    ''' replaced before the list width is taken from it.
    ''' </summary>
    Private emListViewRatio As Single   'ListViewの幅の比率 GroupBox1に対してListViewが何割占めるか
    ''' <summary>
    ''' Fraction of the ListView width given to each column, in display order; both the six album
    ''' fractions and the five others add up to 0.95, so part of the width stays unassigned.
    ''' </summary>
    Private ColumnsWidth(5) As Single

    'プレビュー表示中の画像ファイル名
    Public emSelectedPicFileNames As String
    '変更ボタンで返されたガンマ補正レベル
    Public emSP As Integer
    Public emWP As Integer
    Public emrh As Integer
    Public emCh As Integer
    Public emKh As Single

    ''' <summary>
    ''' Tab index of the photo last loaded by MakehBitmap, copied from the entry's tmpTabIndex.
    ''' </summary>
    Public emTabIndex As Integer

    ''' <summary>
    ''' Stays False until Shown fires; Resize and both combo handlers do nothing before then, so
    ''' setting the combos during Load does not start a sort.
    ''' </summary>
    Private FlagFormShown As Boolean

    ''' <summary>
    ''' GDI bitmap handle of the photo as loaded; zero means none. It is freed only through
    ''' DeletehBitmap.
    ''' </summary>
    Public hBitmapCorrectBefore As Integer
    ''' <summary>
    ''' Copy of the before bitmap with the level, gamma and contrast steps applied; zero when no
    ''' single photo is previewed.
    ''' </summary>
    Public hBitmapCorrectAfter As Integer

    ''' <summary>
    ''' Filtered working copy of the analysis results; element i matches ListView row i, so every
    ''' reorder of rows has to be mirrored here.
    ''' </summary>
    Private emLevelCorrectInfoArray() As LevelCorrectInfo

    ''' <summary>
    ''' Set from the picture box that was double-clicked, just before the preview dialog opens.
    ''' </summary>
    Public Enum EnumPicKind
        MM_BeforeCorrect
        MM_AfterCorrect
    End Enum
    'PicBeforeの写真か、PicAfterの写真か
    Public emPicKind As EnumPicKind

    '
    'フォームが閉じられる時にDeleteObject
    '
    Private Sub DeletehBitmap()

        ' Each handle is zeroed after deletion, so a second call does nothing and the paint
        ' handlers skip the empty boxes.
        If hBitmapCorrectBefore <> 0 Then
            DeleteObject(hBitmapCorrectBefore)
            hBitmapCorrectBefore = 0
        End If
        If hBitmapCorrectAfter <> 0 Then
            DeleteObject(hBitmapCorrectAfter)
            hBitmapCorrectAfter = 0
        End If

    End Sub

    '
    '指定された写真をオープンし、hBitmapCorrectBefore・hBitmapCorrectAfterを作る
    '
    Private Sub MakehBitmap( _
            ByVal Index As Integer, _
            ByVal FlagDoRenewal As Boolean)

        Dim wwidth As Integer
        Dim hheight As Integer
        Dim FileSize As Integer
        Dim Ch As Integer
        Dim rh As Integer
        Dim WP As Integer
        Dim SP As Integer

        ' Previews only a single selection; no selection or several clear both bitmaps and the
        ' caption, and the refresh makes the boxes paint empty.
        If ListView1.SelectedItems.Count = 0 Or ListView1.SelectedItems.Count > 1 Then
            DeletehBitmap()
            emSelectedPicFileNames = String.Empty
            lblSelectedFileName.Text = "■プレビュー "
            PicBefore.Refresh()
            PicAfter.Refresh()
            Return
        End If

        ' An index outside the array, such as the -1 that callers pass when nothing is selected,
        ' also clears the preview.
        If Index < 0 Or Index > GetUbound(emLevelCorrectInfoArray, 0) Then
            DeletehBitmap()
            emSelectedPicFileNames = String.Empty
            lblSelectedFileName.Text = "■プレビュー "
            PicBefore.Refresh()
            PicAfter.Refresh()
            Return
        End If

        ' Without a forced renewal, a request for the photo already shown keeps the existing
        ' bitmaps; callers pass True after an entry's values change, because the file name alone
        ' stays the same then.
        If FlagDoRenewal = False Then
            If emSelectedPicFileNames = emLevelCorrectInfoArray(Index).strFileName Then
                Return
            End If
        End If

        ' Old handles are freed before new ones are made, so a failure below leaves zero handles
        ' rather than ones from the previous photo.
        DeletehBitmap()
        emSelectedPicFileNames = emLevelCorrectInfoArray(Index).strFileName
        emTabIndex = emLevelCorrectInfoArray(Index).tmpTabIndex

        Dim Knaoko As Integer
        Dim lResult As Integer
        Dim tmpRECTEx As cAPIFunctions.RECTEx
        Dim FilePath As String
        Dim FilePath2 As String
        Dim x_Offset As Integer, y_Offset As Integer
        Dim NewPoint() As Point
        Dim Gamma_Kh As Double
        Dim GammaLevel_Ch As Double

        ' For album entries the first five characters of strFileName are dropped for the caption,
        ' as ListViewReneal does for the rows; the full name is still used to build the file path
        ' below.
        If mAutoLevel.m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
            FilePath2 = emSelectedPicFileNames.Substring(5)
        Else
            FilePath2 = emSelectedPicFileNames
        End If

        lblSelectedFileName.Text = "■プレビュー (" & FilePath2 & ")"

        ' The folder is the album temp data folder for the entry's tab, cDrawPicture.mstrPath for
        ' thumbnails, or the parent folder of m_AutoLevelCorrectTargetFilePath, with a separator
        ' appended only when it does not already end in one.
        If mAutoLevel.m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
            FilePath2 = GetAlbumTempDataFolderPath(emLevelCorrectInfoArray(Index).tmpTabIndex)
        ElseIf mAutoLevel.m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Thumbnail Then
            'サムネイル
            FilePath2 = cDrawPicture.mstrPath
        Else
            FilePath2 = GetParentFolderPath(m_AutoLevelCorrectTargetFilePath)
            If FilePath2.Substring(FilePath2.Length - 1, 1) <> m_strPathSeparatorChar Then
                FilePath2 = FilePath2 & m_strPathSeparatorChar
            End If
        End If

        FilePath = FilePath2 & emLevelCorrectInfoArray(Index).strFileName

        wwidth = PicBefore.ClientRectangle.Width
        hheight = PicBefore.ClientRectangle.Height

        ' DrawPic fills hBitmapCorrectBefore; a zero handle afterwards ends the method with only a
        ' refresh, leaving both boxes blank.
        lResult = DrawPic(FilePath, hBitmapCorrectBefore, 0, 0, False, 0, _
                    FileSize, Knaoko, False, False)

        If hBitmapCorrectBefore = 0 Then
            PicBefore.Refresh()
            PicAfter.Refresh()
            Exit Sub
        End If

        ' The two points are clamped into 0..255 before use, e.g. an SP of -3 becomes 0 and a WP
        ' of 300 becomes 255; rh and Ch are used unclamped.
        SP = emLevelCorrectInfoArray(Index).SP
        WP = emLevelCorrectInfoArray(Index).WP
        rh = emLevelCorrectInfoArray(Index).rh
        Ch = emLevelCorrectInfoArray(Index).Ch
        If SP < 0 Then SP = 0
        If SP > 255 Then SP = 255
        If WP < 0 Then WP = 0
        If WP > 255 Then WP = 255

        ' The adjustments work on a separate copy, so the before box keeps the unaltered photo; a
        ' zero copy is reported as lack of memory.
        hBitmapCorrectAfter = CopyDIBSection(hBitmapCorrectBefore)

        If hBitmapCorrectAfter = 0 Then
            MessageBox.Show("メモリが不足しています。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            PicBefore.Refresh()
            PicAfter.Refresh()
            Exit Sub
        End If

        ' Every adjustment call below gets zero offsets, the single element of NewPoint and the
        ' emptied rectangle.
        x_Offset = 0
        ReDim NewPoint(0)
        y_Offset = 0
        SetRectEmpty(tmpRECTEx)

        ' Starts at 1 so that skipping the level step counts as success.
        lResult = 1
        ' Level correction runs only when it is enabled and the entry lies inside the configured
        ' limits: SP above MinBrightLevel or WP below MaxBrightLevel. A zero result stops here, so
        ' the gamma step is not applied either.
        If m_LevelCorrectCondition.FlagDoAutoLevelCorrect = True AndAlso _
                (SP > m_LevelCorrectCondition.MinBrightLevel Or _
                 WP < m_LevelCorrectCondition.MaxBrightLevel) Then
            lResult = AdjustLinearContrast(hBitmapCorrectAfter, SP, WP, tmpRECTEx, y_Offset, NewPoint(0), x_Offset)
            If lResult = 0 Then
                PicBefore.Refresh()
                PicAfter.Refresh()
                Exit Sub
            End If
        End If

        ' Gamma factor from rh: rh = 50 gives 0.5^-1 = 2, rh = -50 gives 0.5 and rh = 0 gives 1,
        ' so every 50 steps of rh doubles or halves it.
        Gamma_Kh = 0.5 ^ (-rh / 50)
        GammaLevel_Ch = Ch
        ' The gamma step and the contrast step with Ch run together, and only when gamma
        ' correction is enabled and |rh| is above GammaMinCorrectLevel; with a minimum of 5, rh =
        ' -5 is skipped and rh = -6 is applied.
        If m_LevelCorrectCondition.FlagDoGammaCorrect Then
            If Math.Abs(rh) > m_LevelCorrectCondition.GammaMinCorrectLevel Then
                lResult = AdjustGamma(hBitmapCorrectAfter, Gamma_Kh, tmpRECTEx, y_Offset, NewPoint(0), x_Offset)
                lResult = AdjustContrast(hBitmapCorrectAfter, GammaLevel_Ch, tmpRECTEx, y_Offset, NewPoint(0), x_Offset)
            End If
        End If

        ' Both boxes repaint through their Paint handlers, which call DrawhBitmap with the new
        ' handles.
        PicBefore.Refresh()
        PicAfter.Refresh()

    End Sub

    '
    'PictureDraw
    '
    Private Sub DrawhBitmap(ByVal g As Graphics, ByVal Pict As PictureBox, _
                    ByVal hBitmap As Integer)

        Dim xx As Integer, yy As Integer, wwidth As Integer, hheight As Integer
        Dim wwidth_T As Integer, hheight_T As Integer
        Dim HDC As Integer
        Dim hDCMemory As Integer
        Dim hOldBitmap As Integer
        Dim Source As cPublicVar.BitmapEx
        Dim SorceWidth_T As Integer, SorceHeight_T As Integer
        Dim lResult As Integer

        ' A zero handle draws nothing and leaves the box's own background.
        If hBitmap = 0 Then Exit Sub

        wwidth = Pict.ClientRectangle.Width
        hheight = Pict.ClientRectangle.Height

        ' The device context is borrowed from the Graphics and has to be released at the end
        ' before the Graphics is used again.
        HDC = g.GetHdc()

        hDCMemory = CreateCompatibleDC(HDC)
        hOldBitmap = SelectObject(hDCMemory, hBitmap)

        ' Reads the bitmap's own width and height; PicRect combines them with the box size to give
        ' the destination rectangle xx, yy, wwidth_T, hheight_T, into which the whole source is
        ' stretched.
        GetBitmapObject(hBitmap, Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), Source)

        SorceWidth_T = Source.bmWidth
        SorceHeight_T = Source.bmHeight
        Call Thumbnail.PicRect(xx, wwidth_T, yy, hheight_T, SorceWidth_T, SorceHeight_T, hheight, wwidth)

        ' Stretch mode and brush origin are set on the target context before StretchBlt scales the
        ' source.
        Call SetStretchBltMode(HDC, 4)
        Call SetBrushOrgEx(HDC, 0, 0, 0)

        lResult = StretchBlt(HDC, xx, yy, wwidth_T, hheight_T, hDCMemory, _
                        0, 0, SorceWidth_T, SorceHeight_T, cAPIConst.SRCCOPY)

        ' The previous bitmap is selected back before DeleteDC, so the memory context is deleted
        ' without the photo still selected in it and the handle stays usable for the next paint.
        Call SelectObject(hDCMemory, hOldBitmap)
        Call DeleteDC(hDCMemory)
        Call g.ReleaseHdc(HDC)

    End Sub

    ''' <summary>
    ''' Saves only the window state here, then frees the bitmaps and empties the array and the list,
    ''' so the next Load rebuilds everything from m_LevelCorrectInfoArray.
    ''' </summary>
    Private Sub frmAutoLevelCorrect_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmAutoLevelCorrectWindowState = Me.WindowState

        LevelCorrectInfoArraySorter = Nothing

        DeletehBitmap()

        emLevelCorrectInfoArray = Nothing
        ListView1.SelectedItems.Clear()
        ListView1.Items.Clear()

    End Sub

    '
    ' ボタン表示位置コントロール
    '
    Private Sub CheckButtonVisible(ByVal btn As Button)
        ' Hides a button whose right edge passes the left edge of Label12, which the layout has
        ' just moved; e.g. a button with Left 300 and Width 60 is hidden once Label12.Left drops
        ' below 360.
        If Label12.Left < (btn.Left + btn.Width) Then
            btn.Visible = False
        Else
            btn.Visible = True
        End If
    End Sub

    '
    'ListViewパネル
    '
    Private Sub SetPanelListViewAndPanelThumbnail()

        Dim ThumbNailHeight As Integer
        Dim ThumbNailπWidth As Integer
        Dim SpaceBetweenListViewAndThumbnail As Integer

        SpaceBetweenListViewAndThumbnail = 5

        ' Starts from the height two preview boxes could have inside PanelThumbNail after their
        ' top offset, the arrow and 14 pixels of gaps, then reserves a 4:3 width for them.
        ThumbNailHeight = CInt((PanelThumbNail.ClientRectangle.Height - PicBefore.Top - PictArrow.Height - 12 - 2) / 2)

        ' Worked example: GroupBox width 800, box height 150 (so width 200) and PanelListView.Left
        ' 8 give a ratio of (800 - 200 - 8 - 5) / 800 = 0.73375 and a list width of 587 - 8 = 579.
        emListViewRatio = CSng(GroupBox1.ClientRectangle.Width - ThumbNailHeight * 4 / 3 - PanelListView.Left - SpaceBetweenListViewAndThumbnail) / GroupBox1.ClientRectangle.Width

        PanelListView.Width = CInt(emListViewRatio * GroupBox1.ClientRectangle.Width - PanelListView.Left)

        '右寄せ
        ComboSortOrder.Left = PanelListView.Left + PanelListView.Width - ComboSortOrder.Width
        ' The sort controls are right-aligned to the list's right edge, each placed left of the
        ' previous one with gaps of 2 and 1 pixels; the buttons to the left of Label12 are then
        ' checked for overlap.
        ComboSort.Left = ComboSortOrder.Left - ComboSort.Width - 2
        Label12.Left = ComboSort.Left - Label12.Width - 1

        CheckButtonVisible(btnBottom)
        CheckButtonVisible(btnDown)
        CheckButtonVisible(btnUp)
        CheckButtonVisible(btnTop)
        CheckButtonVisible(btnListViewlRefresh)
        CheckButtonVisible(btnAllReset)
        CheckButtonVisible(btnAllSelect)

        'ThumbNailパネル
        'GroupBox1.ClientRectangleのサイズは
        'PanelListView.Width + PanelListView.Left * 2 + PanelThumbNail.Width + SpaceBetweenListViewAndThumbnail
        'と等しい
        ThumbNailπWidth = GroupBox1.ClientRectangle.Width - 2 * PanelListView.Left - PanelListView.Width - SpaceBetweenListViewAndThumbnail

        ' The thumbnail panel takes the rest of the width, 800 - 2 * 8 - 579 - 5 = 200 in the
        ' example, and is placed 5 pixels right of the list, level with ComboSort.
        With PanelThumbNail
            .Top = ComboSort.Top
            .Left = PanelListView.Left + PanelListView.Width + SpaceBetweenListViewAndThumbnail
            .Width = ThumbNailπWidth
        End With

        ' Box height follows the panel width at 4:3, e.g. 200 gives 150, and the after box sits
        ' below the arrow with 6-pixel gaps above and below it.
        ThumbNailHeight = CInt(ThumbNailπWidth * 3 / 4)

        PicBefore.Left = 0
        PicBefore.Width = ThumbNailπWidth
        PicBefore.Height = ThumbNailHeight
        PictArrow.Top = PicBefore.Top + PicBefore.Height + 6
        PictArrow.Left = CInt(PicBefore.Left + (PicBefore.Width - PictArrow.Width) / 2)

        PicAfter.Left = 0
        PicAfter.Top = PictArrow.Top + PictArrow.Height + 6
        PicAfter.Width = ThumbNailπWidth
        PicAfter.Height = ThumbNailHeight
        Label13.Top = PicAfter.Top - Label13.Height - 2

        PanelListView.Refresh()
        PanelThumbNail.Refresh()
        PicBefore.Refresh()
        PicAfter.Refresh()

    End Sub

    '
    'フォームロード時
    '
    Private Sub frmAutoLevelCorrect_Load( _
            ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.Load

        Dim Knaoko As Integer

        Me.Opacity = 100

        FlagFormShown = False

        ' The first load centres the form over its owner and records its designed size; later
        ' loads use the values saved by ResizeEnd and FormClosed.
        If FlagfrmAutoLevelCorrectOnceLoad = False Then
            frmAutoLevelCorrectLeft = (Me.Owner.Left + (Me.Owner.Width - Me.Width) / 2)
            frmAutoLevelCorrectTop = (Me.Owner.Top + (Me.Owner.Height - Me.Height) / 2)
            frmAutoLevelCorrectWidth = Me.Width
            frmAutoLevelCorrectHeight = Me.Height
            frmAutoLevelCorrectWindowState = FormWindowState.Normal
            emListViewRatio = CSng(PanelListView.Left + PanelListView.Width) / GroupBox1.ClientRectangle.Width
            FlagfrmAutoLevelCorrectOnceLoad = True
        End If

        ' Every column's stored order starts ascending.
        For Knaoko = 0 To GetUbound(emSortOrder, 0)
            emSortOrder(Knaoko) = SortOrder.Ascending
        Next

        ComboSortOrder.SelectedIndex = 0
        ' The default sort column is index 3 for albums and 2 otherwise; in both ColumnModes
        ' arrays that is the WhitePoint column, matching the Column set on the sorter below. The
        ' change handler returns at this point because FlagFormShown is still False.
        If m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Album Then
            ComboSort.SelectedIndex = 3
        Else
            ComboSort.SelectedIndex = 2
        End If

        Me.SetBounds(frmAutoLevelCorrectLeft, frmAutoLevelCorrectTop, _
                frmAutoLevelCorrectWidth, frmAutoLevelCorrectHeight)
        Me.WindowState = frmAutoLevelCorrectWindowState

        lblSelectedFileName.Text = "■プレビュー "
        emSelectedPicFileNames = String.Empty

        ' Layout runs before SetListView because the column widths are taken from the ListView
        ' width, which follows PanelListView.
        Call SetPanelListViewAndPanelThumbnail()

        Dim TotalTargetPicKosu As Integer = GetTotalTargetPicNum(m_TargetPicForAutoLevelCorrect)
        Label1.Text = "解析完了(全" & TotalTargetPicKosu.ToString & "枚)。解析の結果、黒潰れもしくは白とびの補正が必要と判定される写真が見つかりました。"

        lblTotalPicNum.Text = "/全" & TotalTargetPicKosu.ToString & "枚"

        LevelCorrectInfoArraySorter = New LevelCorrectInfoArrayComparer

        '初期値設定
        If m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Album Then
            ' ColumnModes maps each ListView column index to a comparison; album lists have the
            ' extra GroupName column, so every later index shifts by one.
            LevelCorrectInfoArraySorter.ColumnModes = New LevelCorrectInfoArrayComparer.ComparerMode() _
                                    {LevelCorrectInfoArrayComparer.ComparerMode.FileName, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.GroupName, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.CorrectKind, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.WhitePoint, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.ShadowPoint, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.GammaPoint}

            LevelCorrectInfoArraySorter.Column = 3
        Else
            LevelCorrectInfoArraySorter.ColumnModes = New LevelCorrectInfoArrayComparer.ComparerMode() _
                                    {LevelCorrectInfoArrayComparer.ComparerMode.FileName, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.CorrectKind, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.WhitePoint, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.ShadowPoint, _
                                    LevelCorrectInfoArrayComparer.ComparerMode.GammaPoint}

            LevelCorrectInfoArraySorter.Column = 2
        End If

        LevelCorrectInfoArraySorter.Order = SortOrder.Ascending

        ' SetListView builds the filtered array and the rows, and ShowResult then counts from that
        ' array.
        Call SetListView()
        Call ShowResult()

        ' Cancel is the default outcome; only btnDoLinearContrast sets OK.
        m_ReturnDialog = DialogResult.Cancel

        FlagCombo = False

    End Sub

    ''' <summary>
    ''' Gives other forms the counts per correction kind taken from this form's filtered array,
    ''' including any edits made here.
    ''' </summary>
    Public Sub GetAutoLevelCorrectResultEx(ByRef NoCorrectKosu As Integer, _
                    ByRef BlackUnderExposureKosu As Integer, _
                    ByRef WhiteOverExposureKosu As Integer, _
                    ByRef BothCorrectKosu As Integer)

        Call GetAutoLevelCorrectResult(emLevelCorrectInfoArray, NoCorrectKosu, _
                    BlackUnderExposureKosu, WhiteOverExposureKosu, BothCorrectKosu)

    End Sub

    Private Sub ShowResult()
        Dim TotalCorrectPicKosu As Integer
        Dim BlackUnderExposureKosu As Integer
        Dim WhiteOverExposureKosu As Integer
        Dim BothCorrectKosu As Integer
        Dim NoCorrectKosu As Integer

        Call GetAutoLevelCorrectResult(emLevelCorrectInfoArray, NoCorrectKosu, _
                    BlackUnderExposureKosu, WhiteOverExposureKosu, BothCorrectKosu)

        ' The total covers only photos still needing correction, e.g. 3 black, 2 white and 1 both
        ' give 6; entries reset with btnNoCorrect drop out of it while staying in the list.
        TotalCorrectPicKosu = BlackUnderExposureKosu + WhiteOverExposureKosu + BothCorrectKosu

        lblBlackUnderExposureCorrectPicNum.Text = BlackUnderExposureKosu.ToString
        lblBlackUnderExposureCorrectPicNum.Refresh()

        lblWhiteOverExposureCorrectPicNum.Text = WhiteOverExposureKosu.ToString
        lblWhiteOverExposureCorrectPicNum.Refresh()

        lblBothCorrectPicNum.Text = BothCorrectKosu.ToString
        lblBothCorrectPicNum.Refresh()

        lblTotalCorrectPicNum.Text = TotalCorrectPicKosu.ToString
        lblTotalCorrectPicNum.Refresh()

        ' The result group title names the condition set chosen by m_LevelCorrectConditionAB.
        If m_LevelCorrectConditionAB = EnumLevelCorrectConditionAB.MM_A Then
            GroupBox2.Text = "解析結果【簡易補正】"
        Else
            GroupBox2.Text = "解析結果【標準補正】"
        End If
        GroupBox1.Text = "■補正が必要と判定した写真(全" & TotalCorrectPicKosu.ToString & "枚)"
        GroupBox1.Refresh()

    End Sub

    '
    'ListViewのセット
    '
    Private Sub SetListView()

        Dim Knaoko As Integer
        Dim ListViewWidth As Single
        Dim ImageListKnaoko As Integer

        Knaoko = 0

        ' Album lists have six columns and the others five; the fractions are chosen per layout
        ' and read in display order through Knaoko.
        If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
            ColumnsWidth(0) = 0.28
            ColumnsWidth(1) = 0.14
            ColumnsWidth(2) = 0.14
            ColumnsWidth(3) = 0.13
            ColumnsWidth(4) = 0.13
            ColumnsWidth(5) = 0.13
        Else
            ColumnsWidth(0) = 0.306
            ColumnsWidth(1) = 0.166
            ColumnsWidth(2) = 0.166
            ColumnsWidth(3) = 0.156
            ColumnsWidth(4) = 0.156
        End If

        With ListView1

            ' Owner drawing lets DrawColumnHeader paint the headers, while DrawSubItem hands the
            ' cells back to default drawing.
            .OwnerDraw = True

            '***************************
            'リストビュー設定 ここから
            '***************************

            '選択されているリストビュー項目をクリア
            'これをやらないと、ListViewにちゃんとした画像
            'が張り付かない
            'ただ、やはりこれやっても一部（一番上だったと思う・・・）の
            '画像張り付かない事象あり
            .SelectedItems.Clear()

            'アイコン
            .SmallImageList = ImageList1

            'グリッド表示有り
            .GridLines = True

            'フォーカスを失っても、選択項目を明示
            .HideSelection = False

            '１行選択可
            .FullRowSelect = True

            'リストビュー表示形式
            .View = System.Windows.Forms.View.Details
            ' Docking before reading .Width sizes the columns to the panel set by the layout step.
            .Dock = DockStyle.Fill

            .MultiSelect = True

            'ラベル編集なし
            .LabelEdit = False

            ListViewWidth = .Width

            'ＣＯＬＭＮ項目設定
            .Columns.Clear()
            ' Knaoko walks ColumnsWidth in step with the columns added, so the album-only group
            ' column takes the second fraction and shifts the rest.
            .Columns.Add("ファイル名", CInt(ListViewWidth * ColumnsWidth(Knaoko)), HorizontalAlignment.Left)
            Knaoko = Knaoko + 1
            If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
                .Columns.Add("グループ名", CInt(ListViewWidth * ColumnsWidth(Knaoko)), HorizontalAlignment.Center)
                Knaoko = Knaoko + 1
            End If
            .Columns.Add("補正種別", CInt(ListViewWidth * ColumnsWidth(Knaoko)), HorizontalAlignment.Center)
            Knaoko = Knaoko + 1
            .Columns.Add("レベル補正" & vbCrLf & "黒潰れ(WP)", CInt(ListViewWidth * ColumnsWidth(Knaoko)), HorizontalAlignment.Center)
            Knaoko = Knaoko + 1
            .Columns.Add("レベル補正" & vbCrLf & "白とび(SP)", CInt(ListViewWidth * ColumnsWidth(Knaoko)), HorizontalAlignment.Center)
            Knaoko = Knaoko + 1
            .Columns.Add("ガンマ補正" & vbCrLf & "黒潰れ(γh)", CInt(ListViewWidth * ColumnsWidth(Knaoko)), HorizontalAlignment.Center)

            .Visible = True

            '***************************
            'リストビュー設定 ここまで
            '***************************

            Call SetemLevelCorrectInfoArray()

            Call ListViewReneal()

            ' Starts with nothing selected or focused; Shown then selects the first row.
            .SelectedItems.Clear()

            For ImageListKnaoko = 0 To ListView1.Items.Count - 1
                .Items(ImageListKnaoko).Focused = False
                .Items(ImageListKnaoko).Selected = False
            Next ImageListKnaoko

            .Select()
            .Refresh()
        End With

    End Sub

    '
    'リストビューのヘッダーの幅の設定
    '
    Private Sub SetListViewHeaderWidth()

        Dim ListViewWidth As Single

        With ListView1
            ListViewWidth = .Width
            ' Reapplies the same fractions after a resize; the sixth column exists only in album
            ' lists.
            .Columns(0).Width = CInt(ListViewWidth * ColumnsWidth(0))
            .Columns(1).Width = CInt(ListViewWidth * ColumnsWidth(1))
            .Columns(2).Width = CInt(ListViewWidth * ColumnsWidth(2))
            .Columns(3).Width = CInt(ListViewWidth * ColumnsWidth(3))
            .Columns(4).Width = CInt(ListViewWidth * ColumnsWidth(4))
            If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
                .Columns(5).Width = CInt(ListViewWidth * ColumnsWidth(5))
            End If
            .Visible = True

            .Refresh()
        End With

    End Sub

    '
    'レベル補正の必要な写真をemLevelCorrectInfoArrayにセット
    '
    Private Sub SetemLevelCorrectInfoArray()

        Dim PicIndex As Integer
        Dim emLevelCorrectInfoArrayKosu As Integer

        emLevelCorrectInfoArrayKosu = 0
        ' Keeps only entries whose kind is not MM_None, growing the array one element at a time;
        ' kinds None, Black, None, Both give a two-element array holding the second and fourth
        ' entries.
        For PicIndex = 0 To GetUbound(m_LevelCorrectInfoArray, 0)
            If m_LevelCorrectInfoArray(PicIndex).LevelCorrectKind <> EnumLevelCorrectKind.MM_None Then
                ReDim Preserve emLevelCorrectInfoArray(emLevelCorrectInfoArrayKosu)
                emLevelCorrectInfoArray(emLevelCorrectInfoArrayKosu) = m_LevelCorrectInfoArray(PicIndex)
                emLevelCorrectInfoArrayKosu = emLevelCorrectInfoArrayKosu + 1
            End If
        Next

        ' Sorted with the initial column and order that Load set on the sorter.
        Array.Sort(emLevelCorrectInfoArray, LevelCorrectInfoArraySorter)

    End Sub

    '
    'LevelCorrectInfoArrayの内容に基づいてリストビューのItemsをセット
    '
    Private Sub ListViewReneal()

        Dim strLevelCorrectKindString As String
        Dim PicIndex As Integer
        Dim ListView1ItemsKnaoko As Integer

        ListView1ItemsKnaoko = 0

        With ListView1
            ' Rows are rebuilt in array order, so row i again matches element i; sub-items follow
            ' the header order of name, optional group, kind, WP, SP and rh, and any selection is
            ' lost.
            .Items.Clear()
            .BeginUpdate()
            If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
                For PicIndex = 0 To GetUbound(emLevelCorrectInfoArray, 0)
                    ' Album names drop their first five characters here, as in MakehBitmap's
                    ' caption.
                    .Items.Add(emLevelCorrectInfoArray(PicIndex).strFileName.Substring(5))
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(emLevelCorrectInfoArray(PicIndex).GroupName)
                    strLevelCorrectKindString = RetCorrectKindString(emLevelCorrectInfoArray(PicIndex).LevelCorrectKind)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(strLevelCorrectKindString)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(emLevelCorrectInfoArray(PicIndex).WP.ToString)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(emLevelCorrectInfoArray(PicIndex).SP.ToString)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(emLevelCorrectInfoArray(PicIndex).rh.ToString)
                    ListView1ItemsKnaoko = ListView1ItemsKnaoko + 1
                Next PicIndex
            Else
                For PicIndex = 0 To GetUbound(emLevelCorrectInfoArray, 0)
                    .Items.Add(emLevelCorrectInfoArray(PicIndex).strFileName)
                    strLevelCorrectKindString = RetCorrectKindString(emLevelCorrectInfoArray(PicIndex).LevelCorrectKind)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(strLevelCorrectKindString)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(emLevelCorrectInfoArray(PicIndex).WP.ToString)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(emLevelCorrectInfoArray(PicIndex).SP.ToString)
                    .Items.Item(ListView1ItemsKnaoko).SubItems.Add(emLevelCorrectInfoArray(PicIndex).rh.ToString)
                    ListView1ItemsKnaoko = ListView1ItemsKnaoko + 1
                Next PicIndex
            End If
            .EndUpdate()
        End With

    End Sub

    'リサイズ時
    Private Sub frmAutoLevelCorrect_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If FlagFormShown = False Then
            Exit Sub
        End If

        ' A minimized form skips layout, so sizes are not computed from a minimized client area.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        Call SetPanelListViewAndPanelThumbnail()
        Call SetListViewHeaderWidth()

    End Sub

    ''' <summary>
    ''' Bounds are saved only when a move or resize drag ends, for use by the next Load.
    ''' </summary>
    Private Sub frmAutoLevelCorrect_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        frmAutoLevelCorrectLeft = Me.Left
        frmAutoLevelCorrectTop = Me.Top
        frmAutoLevelCorrectWidth = Me.Width
        frmAutoLevelCorrectHeight = Me.Height

    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint

        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics)

        Dim p As New Pen(Color.Black, 1)
        Dim x1 As Single = Me.Label10.Left - 5
        ' Separator height sits midway between the bottom of lblBothCorrectPicNum and the top of
        ' lblTotalCorrectPicNum, e.g. a bottom of 112 and a top of 130 give 121.
        Dim y1 As Single = Me.lblBothCorrectPicNum.Top + Me.lblBothCorrectPicNum.Height _
                        + (Me.lblTotalCorrectPicNum.Top - Me.lblBothCorrectPicNum.Top - Me.lblBothCorrectPicNum.Height) / 2
        Dim x2 As Single = Me.Label8.Left + Me.Label8.Width
        Dim y2 As Single = y1

        'Horizontal Line
        e.Graphics.DrawLine(p, x1, y1, x2, y2)
        p.Dispose()

    End Sub

    Private Sub ComboSortOrder_SelectedIndexChanged( _
                ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles ComboSortOrder.SelectedIndexChanged

        Dim ComboBox1 As ComboBox
        Dim Column As Integer

        If Not FlagFormShown Then
            Exit Sub
        End If

        If FlagCombo Then
            Exit Sub
        End If

        ' Focus moves off the combo box before sorting.
        btnDoLinearContrast.Select()

        ' No sort while ComboSort has no selection.
        If Me.ComboSort.SelectedIndex = -1 Then
            Exit Sub
        End If

        Column = Me.ComboSort.SelectedIndex

        ComboBox1 = CType(sender, ComboBox)

        ' Index 0 means ascending and any other index descending, stored for the column currently
        ' chosen in ComboSort.
        If ComboBox1.SelectedIndex = 0 Then
            emSortOrder(Column) = SortOrder.Ascending
        Else
            emSortOrder(Column) = SortOrder.Descending
        End If

        Call ListViewSort(Column)

    End Sub

    Private Sub ComboSort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboSort.SelectedIndexChanged

        Dim Column As Integer
        Dim ComboBox1 As ComboBox

        If Not FlagFormShown Then
            Exit Sub
        End If

        If FlagCombo Then
            Exit Sub
        End If

        btnDoLinearContrast.Select()

        ComboBox1 = CType(sender, ComboBox)

        ' ComboSort's index is used directly as the ListView column index, and the order shown in
        ' ComboSortOrder replaces that column's stored order.
        Column = ComboBox1.SelectedIndex

        With ComboSortOrder
            If .SelectedIndex = 0 Then
                emSortOrder(Column) = SortOrder.Ascending
            Else
                emSortOrder(Column) = SortOrder.Descending
            End If

            Call ListViewSort(Column)

        End With

    End Sub

    '
    'リストビューのヘッダークリック
    '
    Private Sub ListView1_ColumnClick( _
            ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
            Handles ListView1.ColumnClick

        Dim Column As Integer

        With e

            ' Columns beyond the six slots of emSortOrder are ignored.
            If .Column > GetUbound(emSortOrder, 0) Then
                Exit Sub
            Else
                Column = .Column
            End If

            ' Clicking a header flips that column's stored order and mirrors column and order in
            ' the two combo boxes; FlagCombo keeps their handlers from sorting, so ListViewSort
            ' runs once afterwards. Clicking column 2 while it is ascending sorts it descending
            ' and shows index 1 in ComboSortOrder.
            FlagCombo = True

            ComboSort.SelectedIndex = .Column

            If emSortOrder(Column) = System.Windows.Forms.SortOrder.Ascending Then
                emSortOrder(Column) = System.Windows.Forms.SortOrder.Descending
                ComboSortOrder.SelectedIndex = 1
            Else
                emSortOrder(Column) = System.Windows.Forms.SortOrder.Ascending
                ComboSortOrder.SelectedIndex = 0
            End If

            FlagCombo = False

            Call ListViewSort(Column)

        End With

    End Sub

    ''' <summary>
    ''' Sorts the array, rebuilds the rows, then selects and focuses the first row and previews it,
    ''' because the rebuild drops the earlier selection.
    ''' </summary>
    Private Sub ListViewSort(ByVal column As Integer)

        'リストビューのソート処理
        LevelCorrectInfoArraySorter.Order = emSortOrder(column)
        LevelCorrectInfoArraySorter.Column = column
        Array.Sort(emLevelCorrectInfoArray, LevelCorrectInfoArraySorter)
        Call ListViewReneal()

        ListView1.Items(0).Selected = True
        ListView1.Items(0).Focused = True

        Call SetSelectedIndexArray()

        Dim Index As Integer
        If ListView1.SelectedItems.Count > 0 Then
            Index = ListView1.SelectedIndices(0)
        Else
            Index = -1
        End If

        Call MakehBitmap(Index, False)

    End Sub

    ''' <summary>
    ''' Keeps emSelectedIndexArray as the selected row indices in ascending order, which the move
    ''' buttons rely on. With no rows the previous contents are left in place; with rows but no
    ''' selection it is erased, which the move buttons treat as nothing selected.
    ''' </summary>
    Private Sub SetSelectedIndexArray()

        Dim ewwKnaoko As Integer

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        Erase emSelectedIndexArray

        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        For ewwKnaoko = 0 To ListView1.SelectedItems.Count - 1
            ReDim Preserve emSelectedIndexArray(ewwKnaoko)
            emSelectedIndexArray(ewwKnaoko) = ListView1.SelectedIndices(ewwKnaoko)
        Next

        '選択されている項目を(リストビューのアイテムの配列の)
        'インデックスで昇順にソート
        Array.Sort(emSelectedIndexArray)

    End Sub

    '
    'Form_ActivateからForm_Shownへ
    '
    Private Sub frmAutoLevelCorrect_Shown( _
                    ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles Me.Shown

        ' Turns on the handlers guarded by FlagFormShown, selects the first row if there is one,
        ' and forces the preview to build; with an empty list MakehBitmap just clears it.
        FlagFormShown = True

        Me.Refresh()

        With ListView1
            If .Items.Count >= 1 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                Call SetSelectedIndexArray()
            End If
            .Select()
        End With

        Call MakehBitmap(0, True)

        PicBefore.Refresh()
        PicAfter.Refresh()

    End Sub

    '
    'ListView1マウスダブルクリック
    '
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Double-clicking a row acts like the preview button.
        btnPreview.PerformClick()
    End Sub

    '
    'ListView1　ColumnHeaderデザイン
    '
    Private Sub ListView1_DrawColumnHeader(ByVal sender As Object, _
                        ByVal e As DrawListViewColumnHeaderEventArgs) _
                        Handles ListView1.DrawColumnHeader

        Dim format As New StringFormat()
        Dim fnt As Font
        Dim rc As Rectangle

        ' Header text is centred both ways within the header bounds, on a control-coloured
        ' background with a one-pixel line along the bottom.
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center

        e.DrawBackground()
        ' 背景を描く
        Using br As New SolidBrush(SystemColors.Control)
            e.Graphics.FillRectangle(br, _
                            e.Bounds)
        End Using

        ' 枠を描く
        Using pn As New Pen(SystemColors.ControlDark)
            e.Graphics.DrawLine(pn, _
                            e.Bounds.Left, e.Bounds.Bottom - 1, e.Bounds.Right, e.Bounds.Bottom - 1)
        End Using

        ' ヘッダーのテキストを描く
        fnt = New Font("MS UI Gothic", 9)
        rc = e.Bounds
        e.Graphics.DrawString(e.Header.Text, fnt, Brushes.Black, rc, format)
        ' The font and format are created for each header drawn and disposed here.
        fnt.Dispose()
        format.Dispose()

    End Sub

    Private Sub ListView1_DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles ListView1.DrawSubItem
        e.DrawDefault = True
    End Sub

    '
    'ListView1 選択項目変化
    '
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged

        Dim Index As Integer

        ' Fires for each item whose state changes; the preview follows only while exactly one row
        ' is selected, and the stored selection for several rows is rebuilt in MouseUp.
        If CType(sender, ListView).SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        Index = CType(sender, ListView).SelectedIndices(0)
        Call SetSelectedIndexArray()

        Call MakehBitmap(Index, False)

    End Sub

    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp

        Dim Item As ListViewItem
        Dim Control_Key As Keys
        Dim Index As Integer

        Control_Key = Control.ModifierKeys
        Item = CType(sender, ListView).GetItemAt(e.X, e.Y)

        ' A click on empty space clears the preview and the stored selection.
        If Item Is Nothing Then
            lblSelectedFileName.Text = "■プレビュー "
            DeletehBitmap()
            emSelectedPicFileNames = String.Empty
            PicBefore.Refresh()
            PicAfter.Refresh()
            Erase emSelectedIndexArray
            Exit Sub
        End If

        ' A Ctrl-click that deselects an item also takes focus off it.
        If (Control_Key And Keys.Control) = Keys.Control Then
            If Not Item.Selected Then
                Item.Focused = False
            End If
        End If

        ' The stored selection is rebuilt and the preview follows the first selected row; with
        ' several selected, MakehBitmap clears it.
        Call SetSelectedIndexArray()

        If ListView1.SelectedItems.Count > 0 Then
            Index = ListView1.SelectedIndices(0)
        Else
            Index = -1
        End If

        Call MakehBitmap(Index, False)

    End Sub

    ''' <summary>
    ''' Selects a row from outside this form, copies its values into the public em fields and
    ''' previews it; an out-of-range index is ignored, and other selected rows stay selected.
    ''' </summary>
    Public Sub SetSelectListView(ByVal Index As Integer)

        If Index < 0 Or Index > ListView1.Items.Count - 1 Then
            Exit Sub
        End If

        ListView1.Items(Index).Selected = True
        Call SetSelectedIndexArray()

        emSP = emLevelCorrectInfoArray(Index).SP
        emWP = emLevelCorrectInfoArray(Index).WP
        emrh = emLevelCorrectInfoArray(Index).rh
        emCh = emLevelCorrectInfoArray(Index).Ch
        emKh = emLevelCorrectInfoArray(Index).Kh

        Call MakehBitmap(Index, False)

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing this way reports Cancel and leaves the shared array untouched.
        m_ReturnDialog = DialogResult.Cancel
        Call DoOpacity(Me)
        Me.Close()
    End Sub

    Private Sub PicAfter_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicAfter.DoubleClick
        ' Opens the preview only for a single selection with an adjusted bitmap; emPicKind records
        ' which box was clicked, and focus returns to the list afterwards.
        If ListView1.SelectedItems.Count = 0 Or ListView1.SelectedItems.Count > 1 Then
            Exit Sub
        End If
        If hBitmapCorrectAfter = 0 Then
            Exit Sub
        End If

        emPicKind = EnumPicKind.MM_AfterCorrect
        frmAutoLevelCorrectPreview.ShowDialog(Me)

        ListView1.Select()

    End Sub

    Private Sub PicAfter_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicAfter.Paint

        ' Paints only while exactly one row is selected.
        If ListView1.SelectedItems.Count = 0 Or ListView1.SelectedItems.Count > 1 Then
            Exit Sub
        End If

        Call DrawhBitmap(e.Graphics, CType(sender, PictureBox), hBitmapCorrectAfter)

    End Sub

    Private Sub PicBefore_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicBefore.DoubleClick
        If ListView1.SelectedItems.Count = 0 Or ListView1.SelectedItems.Count > 1 Then
            Exit Sub
        End If
        If hBitmapCorrectBefore = 0 Then
            Exit Sub
        End If

        emPicKind = EnumPicKind.MM_BeforeCorrect
        frmAutoLevelCorrectPreview.ShowDialog(Me)

        ListView1.Select()

    End Sub

    Private Sub PicBefore_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicBefore.MouseHover

    End Sub

    Private Sub PicBefore_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicBefore.Paint

        If ListView1.SelectedItems.Count = 0 Or ListView1.SelectedItems.Count > 1 Then
            Exit Sub
        End If

        Call DrawhBitmap(e.Graphics, CType(sender, PictureBox), hBitmapCorrectBefore)

    End Sub

    Private Sub btnDoLinearContrast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDoLinearContrast.Click

        ' For thumbnail targets the save-folder dialog comes first, and Cancel there aborts
        ' without closing.
        If m_AutoLevelCorrectTargetPic = PicFromWhere.mm_Thumbnail Then
            frmAutoLevelCorrectThumbNailSaveFolderSetting.ShowDialog()
            If m_ReturnDialog = DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        Call DoOpacity(Me)

        m_ReturnDialog = DialogResult.OK
        ' The shared array is resized to this form's array length and overwritten with it, so it
        ' then holds only the listed photos, in list order and with their edited values, including
        ' those reset to MM_None.
        ReDim Preserve m_LevelCorrectInfoArray(GetUbound(emLevelCorrectInfoArray, 0))

        Array.Copy(emLevelCorrectInfoArray, m_LevelCorrectInfoArray, GetUbound(emLevelCorrectInfoArray, 0) + 1)

        Me.Close()

    End Sub

    Public Sub SetLevelCorrect()

        Dim Index As Integer
        Dim strLevelCorrectKindString As String
        Dim ListView1ItemsColumnsNum As Integer

        ' Works on the first selected row, so a row has to be selected when this is called.
        Index = ListView1.SelectedIndices(0)

        ' SetLevelCorrectInfo applies the public em values to the entry, which also sets its kind,
        ' read back just below.
        Call SetLevelCorrectInfo(emLevelCorrectInfoArray(Index), _
                        emSP, emWP, emrh, emCh, emKh)

        strLevelCorrectKindString = RetCorrectKindString(emLevelCorrectInfoArray(Index).LevelCorrectKind)

        ' The kind cell is sub-item 2 in album lists, after name and group, and 1 otherwise; the
        ' WP, SP and rh cells follow it.
        If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
            ListView1ItemsColumnsNum = 2
        Else
            ListView1ItemsColumnsNum = 1
        End If

        ListView1.Items(Index).SubItems.Item(ListView1ItemsColumnsNum).Text = strLevelCorrectKindString
        ListView1.Items(Index).SubItems.Item(ListView1ItemsColumnsNum + 1).Text = emWP.ToString
        ListView1.Items(Index).SubItems.Item(ListView1ItemsColumnsNum + 2).Text = emSP.ToString
        ListView1.Items(Index).SubItems.Item(ListView1ItemsColumnsNum + 3).Text = emrh.ToString

        Call ShowResult()

        If ListView1.SelectedItems.Count > 0 Then
            Index = ListView1.SelectedIndices(0)
        Else
            Index = -1
        End If

        ' Renewal is forced because the file name is unchanged while the values are not.
        Call MakehBitmap(Index, True)

    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click

        Dim Index As Integer

        If ListView1.SelectedItems.Count = 0 Or ListView1.SelectedItems.Count > 1 Then
            Exit Sub
        End If

        ' Needs one selected row and both bitmaps before the compare dialog opens.
        If hBitmapCorrectBefore = 0 Or hBitmapCorrectAfter = 0 Then
            Exit Sub
        End If

        Index = ListView1.SelectedIndices(0)

        ' The row's values go into the public em fields for the compare dialog.
        emSP = emLevelCorrectInfoArray(Index).SP
        emWP = emLevelCorrectInfoArray(Index).WP
        emrh = emLevelCorrectInfoArray(Index).rh
        emCh = emLevelCorrectInfoArray(Index).Ch
        emKh = emLevelCorrectInfoArray(Index).Kh

        frmAutoLevelCorrectCompare.ShowDialog(Me)

        ' Retry closes this form as well; OK and other results just return focus to the list.
        If m_ReturnDialog = DialogResult.OK Then
        ElseIf m_ReturnDialog = DialogResult.Retry Then
            Call DoOpacity(Me)
            Me.Close()
            Exit Sub
        End If

        ListView1.Select()

    End Sub

    Private Sub btnNoCorrect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoCorrect.Click

        Dim Index As Integer
        Dim Result As DialogResult
        Dim ListView1ItemsColumnsNum As Integer

        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Result = MessageBox.Show("選択写真を補正なしにします。よろしいですか？", _
                    "フリー版フォトマスターII Pro", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

        If Result = DialogResult.No Then
            Exit Sub
        End If

        ' Pending messages are handled once the message box has closed, before the loop rewrites
        ' the rows.
        System.Windows.Forms.Application.DoEvents()

        If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
            ListView1ItemsColumnsNum = 2
        Else
            ListView1ItemsColumnsNum = 1
        End If

        ' Each selected entry gets SP 0, WP 255, rh, Ch and Kh 0 and kind MM_None, and its cells
        ' are rewritten to match; the rows stay in the list.
        For Index = 0 To ListView1.SelectedIndices.Count - 1
            Dim Knaoko As Integer = ListView1.SelectedIndices(Index)

            emLevelCorrectInfoArray(Knaoko).SP = 0
            emLevelCorrectInfoArray(Knaoko).WP = 255
            emLevelCorrectInfoArray(Knaoko).rh = 0
            emLevelCorrectInfoArray(Knaoko).Ch = 0
            emLevelCorrectInfoArray(Knaoko).Kh = 0

            emLevelCorrectInfoArray(Knaoko).LevelCorrectKind = EnumLevelCorrectKind.MM_None

            ListView1.Items(Knaoko).SubItems(ListView1ItemsColumnsNum).Text = "補正なし"
            ListView1.Items(Knaoko).SubItems(ListView1ItemsColumnsNum + 1).Text = "255"
            ListView1.Items(Knaoko).SubItems(ListView1ItemsColumnsNum + 2).Text = "0"
            ListView1.Items(Knaoko).SubItems(ListView1ItemsColumnsNum + 3).Text = "0"

        Next Index

        ' Recounts, so the reset photos drop out of the totals, and forces the preview to rebuild
        ' with the reset values.
        Call ShowResult()

        If ListView1.SelectedItems.Count > 0 Then
            Index = ListView1.SelectedIndices(0)
        Else
            Index = -1
        End If

        Call MakehBitmap(Index, True)

    End Sub

    Private Sub btnAutoLevelCorrectCondition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoLevelCorrectCondition.Click

        ' Nothing opens unless the change notice is accepted; Retry from the condition dialog
        ' closes this form too.
        If AutoLevelConditionChangeNotice() = False Then
            Exit Sub
        End If

        frmAutoLevelCorrectCondition.ShowDialog()

        If m_ReturnDialog = DialogResult.Retry Then
            Call DoOpacity(Me)
            Me.Close()
        End If

        ListView1.Select()

    End Sub

    '
    'リストビューの全選択
    '
    Private Sub btnAllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllSelect.Click

        Dim Knaoko As Integer

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        With ListView1
            .BeginUpdate()
            For Knaoko = 0 To ListView1.Items.Count - 1
                .Items(Knaoko).Selected = True
            Next
            .EndUpdate()
            .Refresh()
            .Select()
        End With

        ' The stored selection is set directly to 0..n-1, and MakehBitmap(-1) clears the preview,
        ' which shows only single selections.
        ReDim emSelectedIndexArray(ListView1.Items.Count - 1)
        For Knaoko = 0 To ListView1.Items.Count - 1
            emSelectedIndexArray(Knaoko) = Knaoko
        Next

        Call MakehBitmap(-1, False)

    End Sub

    '
    'リストビューの全解除
    '
    Private Sub btnAllReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllReset.Click

        ListView1.SelectedItems.Clear()
        ListView1.Refresh()

        ' Erasing the stored selection disables the move buttons until something is selected
        ' again.
        Erase emSelectedIndexArray

        Call MakehBitmap(-1, False)

    End Sub

    '
    'リストビュー再表示
    '
    Private Sub btnListViewlRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListViewlRefresh.Click
        ' Rebuilds the rows from the array's current order and values.
        Call ListViewReneal()
    End Sub

    '
    'リストビュー項目を最上位に移動
    '
    Private Sub btnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTop.Click

        Dim Index As Integer

        If GetUbound(emSelectedIndexArray, 0) = -1 Then
            Exit Sub
        End If

        'リストビューアイテム選択配列をソート
        Array.Sort(emSelectedIndexArray)

        ' If the first selected row is already at the top, nothing moves.
        Index = emSelectedIndexArray(0)
        If Index = 0 Then
            ListView1.Select()
            Exit Sub
        End If

        ' Example: selected rows 2 and 5 move to rows 0 and 1 and keep their order.
        Index = 0

        'インデックスIndexにItem追加
        Call MoveSelectedListViewItemUpWard(Index)
        ListView1.Items(Index).EnsureVisible()

    End Sub

    '
    'emLevelCorrectInfoArrayのSrcIndexにある要素をDestIndexに移動する
    '
    Private Sub ExchangeemLevelCorrectInfoArrayItem(ByVal SrcIndex As Integer, _
                                ByVal DestIndex As Integer)

        ' Moves one element from SrcIndex to DestIndex and shifts the ones between, as RemoveAt
        ' then Insert do on the ListView. Example: [A,B,C,D] with source 2 and target 0 becomes
        ' [A,B,D,D] after the left shift, [A,A,B,D] after the right shift, then [C,A,B,D].
        Dim SrcLevelCorrectInfo As LevelCorrectInfo
        Dim SrcIndex_Work As Integer

        SrcLevelCorrectInfo = emLevelCorrectInfoArray(SrcIndex)

        For SrcIndex_Work = SrcIndex To GetUbound(emLevelCorrectInfoArray, 0) - 1
            emLevelCorrectInfoArray(SrcIndex_Work) = emLevelCorrectInfoArray(SrcIndex_Work + 1)
        Next

        For SrcIndex_Work = GetUbound(emLevelCorrectInfoArray, 0) - 1 To DestIndex Step -1
            emLevelCorrectInfoArray(SrcIndex_Work + 1) = emLevelCorrectInfoArray(SrcIndex_Work)
        Next

        emLevelCorrectInfoArray(DestIndex) = SrcLevelCorrectInfo

    End Sub

    ''' <summary>
    ''' Takes the selected rows in ascending order and inserts them at k, k+1 and so on; each source
    ''' is at or below its target and later sources lie further down, so moving one row leaves the
    ''' remaining source indices unchanged. Each move is mirrored in the array, and
    ''' emSelectedIndexArray must be sorted first.
    ''' </summary>
    Private Sub MoveSelectedListViewItemUpWard(ByVal k As Integer)

        Dim tmpItem As ListViewItem
        Dim SrcIndex As Integer
        Dim Accume As Integer

        ListView1.Select()

        With ListView1
            For Accume = 0 To GetUbound(emSelectedIndexArray, 0)
                SrcIndex = emSelectedIndexArray(Accume)

                .Items(SrcIndex).Selected = False
                .Items(SrcIndex).Focused = False
                tmpItem = .Items(SrcIndex)
                .Items.RemoveAt(SrcIndex)
                .Items.Insert(k, tmpItem)
                .Items(k).Selected = True
                Call ExchangeemLevelCorrectInfoArrayItem(SrcIndex, k)
                k = k + 1
            Next Accume
        End With

        Call SetSelectedIndexArray()

        ListView1.Select()

    End Sub

    ''' <summary>
    ''' Mirror of the upward move: takes the selected rows from the last one back, inserting at k,
    ''' k-1 and so on. With 10 rows, [1,4] and k 5, row 4 goes to 5 and then row 1 goes to 4.
    ''' </summary>
    Private Sub MoveSelectedListViewItemDownWard(ByVal k As Integer)

        Dim ewwKnaoko As Integer
        Dim tmpItem As ListViewItem
        Dim SrcIndex As Integer

        ListView1.Select()

        With ListView1
            For ewwKnaoko = GetUbound(emSelectedIndexArray, 0) To 0 Step -1
                SrcIndex = emSelectedIndexArray(ewwKnaoko)

                .Items(SrcIndex).Selected = False
                .Items(SrcIndex).Focused = False
                tmpItem = .Items(SrcIndex)
                .Items.RemoveAt(SrcIndex)
                .Items.Insert(k, tmpItem)
                .Items(k).Selected = True
                Call ExchangeemLevelCorrectInfoArrayItem(SrcIndex, k)
                k = k - 1
            Next

        End With

        Call SetSelectedIndexArray()

        ListView1.Select()

    End Sub

    '
    'リストビュー項目を一つ上に移動
    '
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

        Dim k As Integer

        If GetUbound(emSelectedIndexArray, 0) = -1 Then
            Exit Sub
        End If

        'リストビューアイテム選択配列をソート
        Array.Sort(emSelectedIndexArray)

        'インデックスkが一番上に選択されていたら(=0)何にもしないで終了
        k = emSelectedIndexArray(0)
        ' Nothing moves when the first selected row is already row 0.
        If k = 0 Then
            ListView1.Select()
            Exit Sub
        End If

        'インデックスkは-1
        k = k - 1

        'インデックスkにItem追加
        Call MoveSelectedListViewItemUpWard(k)

        ListView1.Items(k).EnsureVisible()

    End Sub

    '
    'リストビュー項目を一つ下に移動
    '
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click

        Dim Knaoko As Integer

        If GetUbound(emSelectedIndexArray, 0) = -1 Then
            Exit Sub
        End If

        'リストビューアイテム選択配列をソート
        Array.Sort(emSelectedIndexArray)

        ' Uses the last selected row; with 10 rows and [1,4] selected, k becomes 5 and the rows
        ' end up at 4 and 5.
        Knaoko = emSelectedIndexArray(GetUbound(emSelectedIndexArray, 0))
        If Knaoko = ListView1.Items.Count - 1 Then
            ListView1.Select()
            Exit Sub
        End If

        Knaoko = Knaoko + 1

        'インデックスKnaokoにItem追加
        Call MoveSelectedListViewItemDownWard(Knaoko)

        ListView1.Items(Knaoko).EnsureVisible()

    End Sub

    '
    'リストビュー項目を一番下に移動
    '
    Private Sub btnBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBottom.Click

        Dim Knaoko As Integer

        If GetUbound(emSelectedIndexArray, 0) = -1 Then
            Exit Sub
        End If

        'リストビューアイテム選択配列をソート
        Array.Sort(emSelectedIndexArray)

        ' Nothing moves if the last selected row is already the bottom one.
        Knaoko = emSelectedIndexArray(GetUbound(emSelectedIndexArray, 0))
        If Knaoko = ListView1.Items.Count - 1 Then
            ListView1.Select()
            Exit Sub
        End If

        Knaoko = ListView1.Items.Count - 1

        'インデックスKnaokoにItem追加
        Call MoveSelectedListViewItemDownWard(Knaoko)

        ' With 10 rows and [1,4] selected, the rows end up at 8 and 9, and the view scrolls to 9 -
        ' 1 = 8, the top of the moved block.
        ListView1.Items(Knaoko - GetUbound(emSelectedIndexArray, 0)).EnsureVisible()

    End Sub

    Private Sub btnhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnhelp.Click
        frmAutoLevelCorrectHelp.ShowDialog()
    End Sub

    Private Sub btnDoLinearContrast_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnDoLinearContrast.Paint
        ' The confirm button gets its icon drawn over the normal button painting.
        btnOKDrawIcon(CType(sender, Button), e.Graphics)
    End Sub

    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        ' The close button gets its icon drawn the same way.
        btnCancelDrawIcon(CType(sender, Button), e.Graphics)

    End Sub

End Class
End Namespace
