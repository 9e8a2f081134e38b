' Builds a 5-by-8 grid of clickable color swatches inside PanelColor and applies the chosen swatch
' as either the font color or the border line color of the focused header, footer, title, comment,
' Mamezu or picture element. ArrangeLabelColor must run before any click; LabelColor_Click reads
' the swatch's Tag, hides the panel and uses m_ColorSelect to pick DoFontColor or
' DoBorderLineColor. Both of those find the current page's tmStyle slot, repaint the preview
' buttons and push the color into the album. The form also gates the cover dialog and runs a
' spreadsheet export whose .xls path can loop back through a warning dialog, using the object
' scans at the end.
Option Strict Off
Option Explicit On

Imports CustomTabControl

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each swatch's array index and Tag are row*8+col, so LabelColor and retColor need at least 40
    ''' entries. Example: row 2, column 3 gives index 19.
    ''' </summary>
    Private Sub ArrangeLabelColor()
        Dim i, j As Integer

        'カラーラベル設定
        For i = 0 To 4 '行
            For j = 0 To 7 '列
                LabelColor(i * 8 + j) = New Label
                With LabelColor(i * 8 + j)
                    ' Each call creates new Label instances and adds them to PanelColor with their
                    ' own Click handler.
                    PanelColor.Controls.Add(LabelColor(i * 8 + j))
                    AddHandler LabelColor(i * 8 + j).Click, AddressOf LabelColor_Click
                    .Visible = True
                    ' LabelColor_Click reads this Tag back to learn which palette entry was
                    ' clicked.
                    .Tag = i * 8 + j
                    .BorderStyle = BorderStyle.Fixed3D
                End With
            Next
        Next i
        ' The second pass places the swatches as 15-pixel squares on a 20-pixel pitch, leaving a
        ' 5-pixel gap. Example: i=2, j=3 gives Left = MaxStep+60 and Top = 55.
        For i = 0 To 4 '行
            For j = 0 To 7 '列
                With LabelColor(i * 8 + j)
                    .Left = MaxStep + j * 20
                    .Top = 15 + i * 20
                    .Width = 15
                    .Height = 15
                    ' Palette entry n always paints label n, so the tooltip order below follows
                    ' retColor's row-major order.
                    .BackColor = cAlbum2.ToColor(retColor(i * 8 + j))
                    .Visible = True
                End With
            Next
        Next i

        ' The width runs from column 0 to the right edge of column 7: (MaxStep+140+15) - MaxStep =
        ' 155, plus IconColWidth. For the height, label 39 sits in row 4, so Top = 95 and its
        ' bottom edge is 110, plus MaxStep.
        PanelColor.Width = LabelColor(7).Left + LabelColor(7).Width - LabelColor(0).Left + IconColWidth
        PanelColor.Height = LabelColor(39).Top + LabelColor(39).Height + MaxStep


        ' Tooltips are assigned by index in the same row-major order, so 0 to 7 are the first row
        ' and 39 is the last swatch.
        ToolTip1.SetToolTip(LabelColor(0), "黒")
        ToolTip1.SetToolTip(LabelColor(1), "茶")
        ToolTip1.SetToolTip(LabelColor(2), "オリーブ")
        ToolTip1.SetToolTip(LabelColor(3), "濃い緑")
        ToolTip1.SetToolTip(LabelColor(4), "濃い青緑")
        ToolTip1.SetToolTip(LabelColor(5), "濃い青")
        ToolTip1.SetToolTip(LabelColor(6), "インディゴ")
        ToolTip1.SetToolTip(LabelColor(7), "80%灰色")
        ToolTip1.SetToolTip(LabelColor(8), "濃い赤")
        ToolTip1.SetToolTip(LabelColor(9), "オレンジ")
        ToolTip1.SetToolTip(LabelColor(10), "濃い黄")
        ToolTip1.SetToolTip(LabelColor(11), "緑")
        ToolTip1.SetToolTip(LabelColor(12), "青緑")
        ToolTip1.SetToolTip(LabelColor(13), "青")
        ToolTip1.SetToolTip(LabelColor(14), "ブルーグレー")
        ToolTip1.SetToolTip(LabelColor(15), "50%灰色")
        ToolTip1.SetToolTip(LabelColor(16), "赤")
        ToolTip1.SetToolTip(LabelColor(17), "薄いオレンジ")
        ToolTip1.SetToolTip(LabelColor(18), "ライム")
        ToolTip1.SetToolTip(LabelColor(19), "シーグリーン")
        ToolTip1.SetToolTip(LabelColor(20), "アクア")
        ToolTip1.SetToolTip(LabelColor(21), "薄い青")
        ToolTip1.SetToolTip(LabelColor(22), "紫")
        ToolTip1.SetToolTip(LabelColor(23), "40%灰色")
        ToolTip1.SetToolTip(LabelColor(24), "ピンク")
        ToolTip1.SetToolTip(LabelColor(25), "ゴールド")
        ToolTip1.SetToolTip(LabelColor(26), "黄")
        ToolTip1.SetToolTip(LabelColor(27), "明るい緑")
        ToolTip1.SetToolTip(LabelColor(28), "水色")
        ToolTip1.SetToolTip(LabelColor(29), "スカイブルー")
        ToolTip1.SetToolTip(LabelColor(30), "プラム")
        ToolTip1.SetToolTip(LabelColor(31), "25%灰色")
        ToolTip1.SetToolTip(LabelColor(32), "ローズ")
        ToolTip1.SetToolTip(LabelColor(33), "ベージュ")
        ToolTip1.SetToolTip(LabelColor(34), "薄い黄")
        ToolTip1.SetToolTip(LabelColor(35), "薄い緑")
        ToolTip1.SetToolTip(LabelColor(36), "薄い水色")
        ToolTip1.SetToolTip(LabelColor(37), "ペールブルー")
        ToolTip1.SetToolTip(LabelColor(38), "ラベンダー")
        ToolTip1.SetToolTip(LabelColor(39), "白")

    End Sub
    ''' <summary>
    ''' Runs when a swatch is clicked. It converts the palette position into an album color index
    ''' and hands off to the font or line routine.
    ''' </summary>
    Private Sub LabelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tag holds the boxed Integer that ArrangeLabelColor set.
        Dim ColorIndex As Integer = CInt(CType(sender, Label).Tag)
        ' Hiding the panel and clearing FlagPanelColorShow together keeps PanelColorVisibleFalse's
        ' guard in step with what is on screen.
        PanelColor.Visible = False
        FlagPanelColorShow = False

        ' Any m_ColorSelect value other than mm_FontColor is treated as a line color selection.
        If m_ColorSelect = EnumColorSelect.mm_FontColor Then
            ' DoFontColor and DoBorderLineColor read these m_Album*ColorIndex fields, so they must
            ' be set before the call.
            m_AlbumFontColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(ColorIndex)
            DoFontColor()
        Else
            m_AlbumLineColorIndex = cAlbum1.GetAlbumIndexFromColorIndex(ColorIndex)
            DoBorderLineColor()
        End If
    End Sub
    ''' <summary>
    ''' Applies m_AlbumFontColorIndex to the focused text element. It either formats it immediately
    ''' or writes the color into the page's style record.
    ''' </summary>
    Private Sub DoFontColor()
        Dim LayoutStyle As Integer, SelectedPicSheetNum As Integer
        Dim FlagSelectedPaper As Integer
        Dim SelectedPageNum As Integer
        ' On a single-page layout the left page number is the target; on a spread it is the page
        ' the user selected.
        If LayoutType = LayoutPage.SinglePage Then
            SelectedPageNum = m_PageNumL
        Else
            SelectedPageNum = m_SelectedPageNum
        End If
        ' These three values together address the tmStyle slot that belongs to this page.
        LayoutStyle = tmPageInfo(SelectedPageNum).tmLayoutStyle
        SelectedPicSheetNum = tmPageInfo(SelectedPageNum).tmSelectedPicSheetNum
        FlagSelectedPaper = tmPageInfo(SelectedPageNum).tmFlagSelectedPaper

        ' Both preview buttons show the new color. Refresh repaints them now rather than waiting
        ' for the next paint cycle.
        With Me.PicFontButton2
            .BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(m_AlbumFontColorIndex))
        End With

        With Me.PicFontButton3
            .BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(m_AlbumFontColorIndex))
        End With

        Me.PicFontButton2.Refresh()
        Me.PicFontButton3.Refresh()

        ' Records that the latest font change was a color change, together with its index.
        m_emFontSetting = FontSetting.mm_FontColor
        m_FontColorIndex = m_AlbumFontColorIndex
        ' When m_FlagAllCtrlFormatChange is False, the focused box is formatted through cAlbum2
        ' and m_FlagTextFormatChanged is set. When it is True, the color goes into tmStyle and the
        ' whole page is changed through AlbumCharFormatChange, and that flag is not set here.
        If Not m_FlagAllCtrlFormatChange Then
            If Me.FlagHGetFocus Then
                cAlbum2.TextHeaderFooterAlign(TextBoxType.HeaderType)
            ElseIf Me.FlagFGetFocus Then
                cAlbum2.TextHeaderFooterAlign(TextBoxType.FooterType)
            ElseIf Me.FlagTGetFocus Then
                cAlbum2.ExTitleAlign()
            ElseIf Me.FlagCGetFocus Then
                cAlbum2.ExCommentAlign()
            End If
            ' HFTCGetFocus runs even when none of the four focus flags is set.
            HFTCGetFocus()
            m_FlagTextFormatChanged = True
        Else
            If Me.FlagHGetFocus Then
                tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmHeaderFont.tmFontColor = m_AlbumFontColorIndex
                cAlbum1.AlbumCharFormatChange(SelectedPageNum, FontSetting.mm_FontColor, TextBoxType.HeaderType)
            ElseIf Me.FlagFGetFocus Then
                tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmFooterFont.tmFontColor = m_AlbumFontColorIndex
                cAlbum1.AlbumCharFormatChange(SelectedPageNum, FontSetting.mm_FontColor, TextBoxType.FooterType)
            ElseIf Me.FlagTGetFocus Then
                tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmTitleFont.tmFontColor = m_AlbumFontColorIndex
                cAlbum1.AlbumCharFormatChange(SelectedPageNum, FontSetting.mm_FontColor, TextBoxType.TitleType)
            ElseIf Me.FlagCGetFocus Then
                tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmCommentFont.tmFontColor = m_AlbumFontColorIndex
                cAlbum1.AlbumCharFormatChange(SelectedPageNum, FontSetting.mm_FontColor, TextBoxType.CommentType)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies m_AlbumLineColorIndex to the focused element's style record and to one or two
    ''' m_AlbumAngleInfo entries, then refreshes the page panel.
    ''' </summary>
    Private Sub DoBorderLineColor()
        Dim i As Integer, LayoutStyle As Integer, SelectedPicSheetNum As Integer
        Dim FlagSelectedPaper As Integer
        Dim Left1Angle As Integer, Right1Angle As Integer
        Dim SelectedPageNum As Integer
        If LayoutType = LayoutPage.SinglePage Then
            SelectedPageNum = m_PageNumL
        Else
            SelectedPageNum = m_SelectedPageNum
        End If
        ' Left1Angle is the side of the selected page. Right1Angle is the facing side that shares
        ' the change, or -1 when no second entry is updated. Example: if the left page 4 and page
        ' 5 share a layout, both mm_Left and mm_Right are updated; if they differ, only mm_Left
        ' is.
        If LayoutType = LayoutPage.SinglePage Then
            Left1Angle = EnumAngle.mm_Single
            Right1Angle = -1
        Else
            If SelectedPageNum = m_PageNumL Then
                Left1Angle = EnumAngle.mm_Left
                If IsLayoutDifferent(SelectedPageNum, SelectedPageNum + 1) Then
                    Right1Angle = -1
                Else
                    Right1Angle = EnumAngle.mm_Right
                End If
            Else
                ' When the selected page is the right one it is compared with the previous page,
                ' and Right1Angle then holds mm_Left despite its name.
                Left1Angle = EnumAngle.mm_Right
                If IsLayoutDifferent(SelectedPageNum, SelectedPageNum - 1) Then
                    Right1Angle = -1
                Else
                    Right1Angle = EnumAngle.mm_Left
                End If
            End If
        End If

        LayoutStyle = tmPageInfo(SelectedPageNum).tmLayoutStyle
        SelectedPicSheetNum = tmPageInfo(SelectedPageNum).tmSelectedPicSheetNum
        FlagSelectedPaper = tmPageInfo(SelectedPageNum).tmFlagSelectedPaper

        With Me.PicLineButton2
            .BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(m_AlbumLineColorIndex))
        End With
        With Me.PicLineButton3
            .BackColor = cAlbum2.ToColor(cAlbum1.GetAlbumRGBColor(m_AlbumLineColorIndex))
        End With

        Me.PicLineButton2.Refresh()
        Me.PicLineButton3.Refresh()

        ' The focus flags are tested in the order header, footer, title, comment, Mamezu, picture,
        ' and the first True one wins. Each branch sets the undo button text before it changes the
        ' style record.
        If Me.FlagHGetFocus Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)
            tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmHeaderFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(Left1Angle).tmpHeaderStyleColor = m_AlbumLineColorIndex
            If Right1Angle <> -1 Then
                m_AlbumAngleInfo(Right1Angle).tmpHeaderStyleColor = m_AlbumLineColorIndex
            End If

            cAlbum1.PagePanelRefresh()
        ElseIf Me.FlagFGetFocus Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)
            tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmFooterFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(Left1Angle).tmpFooterStyleColor = m_AlbumLineColorIndex
            If Right1Angle <> -1 Then
                m_AlbumAngleInfo(Right1Angle).tmpFooterStyleColor = m_AlbumLineColorIndex
            End If
            cAlbum1.PagePanelRefresh()
        ElseIf Me.FlagTGetFocus Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(EnumPHFTC.mm_ExTitle)
            tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmTitleFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(Left1Angle).tmpTitleStyleColor = m_AlbumLineColorIndex
            If Right1Angle <> -1 Then
                m_AlbumAngleInfo(Right1Angle).tmpTitleStyleColor = m_AlbumLineColorIndex
            End If
            cAlbum1.PagePanelRefresh()
        ElseIf Me.FlagCGetFocus Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(EnumPHFTC.mm_ExComment)
            tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmCommentFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(Left1Angle).tmpCommentStyleColor = m_AlbumLineColorIndex
            If Right1Angle <> -1 Then
                m_AlbumAngleInfo(Right1Angle).tmpCommentStyleColor = m_AlbumLineColorIndex
            End If
            cAlbum1.PagePanelRefresh()
        ElseIf Me.FlagMamezuGetFocus Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(EnumPHFTC.mm_ExMamezu)
            tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmMamezuFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(Left1Angle).tmpMamezuStyleColor = m_AlbumLineColorIndex
            If Right1Angle <> -1 Then
                m_AlbumAngleInfo(Right1Angle).tmpMamezuStyleColor = m_AlbumLineColorIndex
            End If
            cAlbum1.PagePanelRefresh()
            ' The Mamezu controls are repainted one by one after the panel refresh.
            For i = 0 To GetUbound(Me.ExMamezu, 0) - 1
                Me.ExMamezu(i).Refresh()
            Next i
        ElseIf Me.FlagPicGetFocus Then
            mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(EnumPHFTC.mm_ExPic)
            tmStyle(LayoutStyle, SelectedPicSheetNum, FlagSelectedPaper).tmPicFont.tmStyleColor = m_AlbumLineColorIndex
            m_AlbumAngleInfo(Left1Angle).tmpPicStyleColor = m_AlbumLineColorIndex
            If Right1Angle <> -1 Then
                m_AlbumAngleInfo(Right1Angle).tmpPicStyleColor = m_AlbumLineColorIndex
            End If
            cAlbum1.PagePanelRefresh()
        End If
        ' The album is marked dirty and text-format-changed even when no focus flag matched.
        cAlbum1.SetAlbumDirty()
        m_FlagTextFormatChanged = True
    End Sub
    ''' <summary>
    ''' A click on the tool strip closes an open color palette.
    ''' </summary>
    Private Sub ToolStrip1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelColorVisibleFalse()
    End Sub
    ''' <summary>
    ''' Acts only when FlagPanelColorShow says the palette is open.
    ''' </summary>
    Private Sub PanelColorVisibleFalse()
        If FlagPanelColorShow = True Then
            PanelColor.Visible = False
            FlagPanelColorShow = False
        End If
    End Sub
    '表紙設定ボタン
    Private Sub 表紙設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 表紙設定.Click
        ' The palette closes first, even if the cover dialog is then refused.
        PanelColorVisibleFalse()
        ' The cover dialog stays blocked while drawing, while a save or open is running, or in
        ' pre-print mode.
        If m_FlagDraw = True Or m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If m_FlagPrePrint Then
            Return
        End If
        My.Forms.frmCover.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The busy check here returns before the dialog routine runs. ShowExcelSaveDialog repeats it
    ''' for other callers.
    ''' </summary>
    Private Sub Excel保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excel保存.Click
        If m_FlagAlbumSaveOrOpenBusy Then
            Return
        End If
        ShowExcelSaveDialog()
    End Sub
    ''' <summary>
    ''' Public entry point for the export. It runs the guard checks, then shows frmExcelSave, then
    ''' picks a folder or a file, then calls DoExcelSave. Every cancel or failed check leaves
    ''' through Exit Sub or Return without saving.
    ''' </summary>
    Public Sub ShowExcelSaveDialog()
        Dim DefaultName As String, Messa As String
        Dim SaveFileName2 As String = String.Empty
        PanelColorVisibleFalse()
        If m_FlagDraw = True Or m_FlagAlbumSaveOrOpenBusy = True Then
            Exit Sub
        End If
        If m_FlagPrePrint Then
            Return
        End If
        ' If the report DLL check fails, the routine returns silently with no message.
        If cAlbum1.IsVBReportDllExists() = False Then
            Return
        End If
        ' With nothing printable, the user gets a message saying there is no album data that can
        ' be saved.
        If CanPrint() = False Then
            Messa = "保存可能なアルバムデータがありません。"
            System.Windows.Forms.MessageBox.Show(Messa, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' If SetGroupOutPut returns False for the spreadsheet output kind, the export aborts.
        If SetGroupOutPut(EnumOutPut.MM_Excel) = False Then
            Exit Sub
        End If
        Try
            ' frmExcelSave reports its result through m_ReturnDialog rather than the ShowDialog
            ' return value.
            frmExcelSave.ShowDialog()
            If m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            System.Windows.Forms.Application.DoEvents()


            Dim tmpExcelVersion As EnumExcelVersion
            Dim FolderPathStr As String
            Dim RetryFileName As String = String.Empty
' Retry target. When the user declines the .xls warning, control jumps back here with
' RetryFileName set, so the file dialog reopens prefilled with that name.
SaveLabel_1:
            ' The version is read again on every pass, including retries.
            tmpExcelVersion = GetExcelVersion()
            Dim SaveFileName As String
            '個別シートごとに保存を選択した場合 

            If m_CPSelection = EnumSheet.mm_GroupEveryFile Then
                ' In per-file group mode the user picks a folder, not a file, and SaveFileName2
                ' becomes that folder path.
                FolderPathStr = String.Empty
                SaveFileName = m_ExcelSaveFolderPath
                ' If the remembered folder no longer exists, the browse dialog starts from the
                ' documents path instead.
                If DirectoryExists(SaveFileName) = False Then
                    SaveFileName = m_strMyDocumentsPath
                End If
                ' A trailing separator is stripped before browsing, for example "C:\Out\" becomes
                ' "C:\Out". It is added back below, so the stored folder path always ends with the
                ' separator.
                If SaveFileName.Substring(SaveFileName.Length - 1, 1) = m_strPathSeparatorChar Then
                    SaveFileName = SaveFileName.Substring(0, SaveFileName.Length - 1)
                End If

                FolderPathStr = GetFolderPathFromBrowseInfo(Me, SaveFileName)
                ' An empty result means the browse dialog was cancelled.
                If FolderPathStr = String.Empty Then

                    Exit Sub

                End If
                If FolderPathStr.Substring(FolderPathStr.Length - 1, 1) <> m_strPathSeparatorChar Then
                    FolderPathStr = FolderPathStr & m_strPathSeparatorChar
                End If
                If DirectoryExists(FolderPathStr) Then
                    DefaultName = FolderPathStr
                    m_ExcelSaveFolderPath = FolderPathStr
                    SaveFileName2 = DefaultName

                    m_ExcelVersion = tmpExcelVersion

                Else
                    Messa = "パスが存在しません。"
                    System.Windows.Forms.MessageBox.Show(Messa, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Else
                ' In the single-file branch, the suggested name comes first from RetryFileName,
                ' then from m_ExcelSaveFileName. Failing those, it uses the album or frame name,
                ' but only if that kind's save-as flag is set.
                Dim dlg As New SaveFileDialog
                Dim defalutFileName As String = String.Empty
                dlg.InitialDirectory = m_ExcelSaveFolderPath

                If m_ExcelSaveFileName = String.Empty Then
                    If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                        defalutFileName = m_AlbumName
                    Else
                        defalutFileName = m_AlbumFrameName
                    End If
                    Dim defalutFileNameFlag As Boolean
                    If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                        defalutFileNameFlag = m_AlbumSaveAs
                    Else
                        defalutFileNameFlag = m_AlbumFrameSaveAs
                    End If
                    If defalutFileNameFlag And Not (defalutFileName = String.Empty) Then
                        SaveFileName = defalutFileName
                    Else
                        SaveFileName = String.Empty
                    End If
                Else
                    SaveFileName = m_ExcelSaveFileName
                End If
                If RetryFileName <> String.Empty Then
                    SaveFileName = RetryFileName
                End If

                ' For mm_Excel2007 and later, the filter list starts with the name's current
                ' extension, so FilterIndex 1 preselects it. GetKAKUTYOSI's result is compared
                ' with uppercase extensions. Example: "trip.xls" puts .xls first, while "trip"
                ' becomes "trip.xlsx".
                If tmpExcelVersion >= EnumExcelVersion.mm_Excel2007 Then
                    If SaveFileName <> String.Empty Then
                        If (GetKAKUTYOSI(SaveFileName)) = ".XLSX" Then
                            dlg.DefaultExt = ".xlsx"
                            dlg.Filter = "Excelブック(*.xlsx)|*.xlsx|Excel97-2003ブック(*.xls)|*.xls"
                            dlg.FileName = SaveFileName
                        ElseIf (GetKAKUTYOSI(SaveFileName)) = ".XLS" Then
                            dlg.DefaultExt = ".xls"
                            dlg.Filter = "Excel97-2003ブック(*.xls)|*.xls|Excelブック(*.xlsx)|*.xlsx"
                            dlg.FileName = SaveFileName
                        Else
                            dlg.DefaultExt = ".xlsx"
                            dlg.Filter = "Excelブック(*.xlsx)|*.xlsx|Excel97-2003ブック(*.xls)|*.xls"
                            dlg.FileName = SaveFileName & ".xlsx"
                        End If
                    Else
                        dlg.DefaultExt = ".xlsx"
                        dlg.Filter = "Excelブック(*.xlsx)|*.xlsx|Excel97-2003ブック(*.xls)|*.xls"
                        dlg.FileName = String.Empty
                    End If
                Else
                    ' Older versions offer only .xls plus all files, and ".xls" is appended unless
                    ' the name already ends with it.
                    dlg.Filter = "Excelファイル(*.xls)|*.xls|すべてのファイル(*.*)|*.*"
                    dlg.DefaultExt = ".xls"
                    If SaveFileName <> String.Empty Then
                        If (GetKAKUTYOSI(SaveFileName)) = ".XLS" Then
                            dlg.FileName = SaveFileName
                        Else
                            dlg.FileName = SaveFileName & ".xls"
                        End If
                    Else
                        dlg.FileName = String.Empty
                    End If
                End If

                dlg.FilterIndex = 1
                dlg.Title = "Excelファイルへの保存"
                dlg.OverwritePrompt = True
                dlg.CheckPathExists = True
                dlg.RestoreDirectory = True
                If dlg.ShowDialog() = DialogResult.OK Then

                    SaveFileName2 = dlg.FileName
                    ' Choosing .xls on mm_Excel2007 or later while diagonal or vertical measures,
                    ' or angled leads, exist brings up the warning. No returns to the file dialog;
                    ' any other answer proceeds in mm_Excel97 format. Any other extension takes
                    ' the detected version.
                    If GetKAKUTYOSI(SaveFileName2) = ".XLS" Then
                        If tmpExcelVersion >= EnumExcelVersion.mm_Excel2007 Then
                            If IsMeasureOrLeadObjectExists() Then
                                MessageBeep(48)
                                frmExcelSaveAlarm.ShowDialog()
                                System.Windows.Forms.Application.DoEvents()
                                If m_ReturnDialog = System.Windows.Forms.DialogResult.No Then
                                    ' Only the file name is kept, so the reopened dialog starts
                                    ' again from InitialDirectory.
                                    RetryFileName = System.IO.Path.GetFileName(SaveFileName2)
                                    GoTo SaveLabel_1
                                Else
                                    m_ExcelVersion = EnumExcelVersion.mm_Excel97
                                End If
                            Else
                                m_ExcelVersion = EnumExcelVersion.mm_Excel97
                            End If
                        Else
                            m_ExcelVersion = EnumExcelVersion.mm_Excel97
                        End If
                    Else
                        m_ExcelVersion = GetExcelVersion()
                    End If
                    dlg.Dispose()
                Else
                    dlg.Dispose()
                    Exit Sub
                End If
            End If

            ' An open album thumbnail form is closed before DoExcelSave runs.
            If frmAlbumThumbNailShown() = True Then
                frmAlbumThumbnail.Close()
            End If
            DoExcelSave(SaveFileName2)

            ' After a save attempt, and on any exception, m_CPSelection returns to mm_OneSheet.
            m_CPSelection = EnumSheet.mm_OneSheet
        Catch ex As Exception
            m_CPSelection = EnumSheet.mm_OneSheet
            System.Windows.Forms.MessageBox.Show(ex.Message, "Excelファイル保存", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' After an error the report component's progress dialog option is switched back on.
            PrintPreviewForm.XlsxReport1.Option.ProgressDialog = True
        End Try
    End Sub
    ''' <summary>
    ''' Scans every album tab and returns True at the first measured line whose measure type is
    ''' diagonal or vertical, or the first lead with a non-zero Angle. The current tab's objects are
    ''' reloaded through SetObject before the normal returns. Any exception yields False.
    ''' </summary>
    Private Function IsMeasureOrLeadObjectExists() As Boolean
        Dim k As Integer, i As Integer

        Dim LowerBound As Integer = 0
        Dim TmpUbound As Integer
        Dim ObjNum As Integer
        Dim LayoutIndex As Integer
        Dim TmpM As cMeasure
        Dim ObjL As cLine
        Dim ObjE As cLead
        Try
            ' The current tab is put through AlbumMultiShowRestoreData and RestoreObject before
            ' the loop starts switching tabs with SetObject.
            AlbumMultiShowRestoreData(m_AlbumTabIndex, True)
            Call RestoreObject(GetAlbumIndex(m_AlbumTabIndex))

            For k = 0 To m_AlbumTabNum - 1
                Dim SelectedAlbumTabIndex As Integer = GetAlbumIndex(k)
                ' After SetObject, the tab's counts and collections are read at index LowerBound
                ' (0).
                SetObject(SelectedAlbumTabIndex)

                TmpUbound = GetUbound(tempAlbumPicArray(SelectedAlbumTabIndex), 0)
                ' Layouts are numbered from 1 to the upper bound of the tab's tempAlbumPicArray.
                For LayoutIndex = 1 To TmpUbound
                    ObjNum = cAlbumObjectArray.LineArray(LowerBound, LayoutIndex)
                    For i = 1 To ObjNum
                        ' Object keys are (LayoutIndex-1)*1000 plus the object number, as text.
                        ' Example: layout 2, object 15 gives "1015".
                        ObjL = m_colLine(LowerBound).Item(CStr((LayoutIndex - 1) * 1000 + i))
                        If ObjL Is Nothing Then Continue For
                        If ObjL.FlagMeasured = True Then
                            ' The linked measure uses the same layout offset with the line's
                            ' MeasureObjNum.
                            TmpM = m_colMeasure(LowerBound).Item(CStr((LayoutIndex - 1) * 1000 + ObjL.MeasureObjNum))
                            If TmpM Is Nothing Then Continue For
                            ' Measured lines of any other measure type do not count.
                            If TmpM.Type = mMeasureObject.EnumMeasureType.MM_Diagonal Or TmpM.Type = mMeasureObject.EnumMeasureType.MM_Vert Then
                                ObjL = Nothing
                                TmpM = Nothing
                                SetObject(GetAlbumIndex(m_AlbumTabIndex))
                                Return True
                            End If
                            TmpM = Nothing
                        End If
                        ObjL = Nothing
                    Next i
                Next LayoutIndex


                For LayoutIndex = 1 To TmpUbound
                    ObjNum = cAlbumObjectArray.LeadArray(LowerBound, LayoutIndex)
                    For i = 1 To ObjNum
                        ObjE = CType(m_colLead(LowerBound).Item(CStr((LayoutIndex - 1) * 1000 + i)), cLead)
                        If ObjE Is Nothing Then Continue For

                        ' Any lead angle other than zero counts, in either direction.
                        If ObjE.Angle <> 0 Then
                            SetObject(GetAlbumIndex(m_AlbumTabIndex))
                            Return True
                        End If
                    Next i
                Next LayoutIndex

            Next k
            SetObject(GetAlbumIndex(m_AlbumTabIndex))
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' A broader scan than IsMeasureOrLeadObjectExists: any measured line, or any pole or lead at
    ''' all, returns True regardless of type or angle. It has no exception handler.
    ''' </summary>
    Private Function IsMeasureObjectExists() As Boolean
        Dim i As Integer, j As Integer

        Dim LowerBound As Integer = 0
        Dim TmpUbound As Integer
        Dim TmpObjCount As Integer
        Dim ObjNum As Integer
        Dim LayoutIndex As Integer
        Dim ObjL As cLine

        AlbumMultiShowRestoreData(m_AlbumTabIndex, True)
        Call RestoreObject(GetAlbumIndex(m_AlbumTabIndex))

        For i = 0 To m_AlbumTabNum - 1
            Dim SelectedAlbumTabIndex As Integer = GetAlbumIndex(i)
            SetObject(SelectedAlbumTabIndex)

            TmpUbound = GetUbound(tempAlbumPicArray(SelectedAlbumTabIndex), 0)
            For LayoutIndex = 1 To TmpUbound
                ObjNum = cAlbumObjectArray.LineArray(LowerBound, LayoutIndex)
                For j = 1 To ObjNum
                    ObjL = m_colLine(LowerBound).Item(CStr((LayoutIndex - 1) * 1000 + j))
                    If ObjL Is Nothing Then Continue For
                    If ObjL.FlagMeasured = True Then
                        ObjL = Nothing
                        SetObject(GetAlbumIndex(m_AlbumTabIndex))
                        Return True
                    End If
                    ObjL = Nothing
                Next j

            Next LayoutIndex

            For LayoutIndex = 1 To TmpUbound
                ' Pole and lead counts are summed per layout. Example: 0 poles and 1 lead gives 1,
                ' which returns True.
                TmpObjCount = cAlbumObjectArray.PoleArray(LowerBound, LayoutIndex) + _
                            cAlbumObjectArray.LeadArray(LowerBound, LayoutIndex)
                If TmpObjCount >= 1 Then
                    SetObject(GetAlbumIndex(m_AlbumTabIndex))
                    Return True
                End If
            Next LayoutIndex
        Next i
        SetObject(GetAlbumIndex(m_AlbumTabIndex))
        Return False

    End Function
End Class
End Namespace
