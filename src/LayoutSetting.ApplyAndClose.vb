' Applies the layout chosen in this dialog to the other album tabs, and handles the cancel and
' close paths. SetOtherGroupApply visits every album tab except the current one. For each, it
' loads that tab's data into the shared cPublicVar, cAlbum1 and mPicNum state, writes in the
' dialog's style, number and paper settings, resizes the per-page and per-picture arrays, stores
' the tab back and records an undo entry; at the end it reloads the current tab. btnCancel_Click
' copies the em* snapshot fields back into the shared tables, while FormClosing and FormClosed
' clear the size fields and detach the control event handlers. IsLayoutChanged,
' GetEqualPageInfoPageNum and SetPaperSizeLimitAndSo read the shared page-info array to decide
' whether the layout changed, which page matches slot 0, and whether the paper combo must be
' locked.
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutSetting
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' N and NN index the first two dimensions of tmStyle, and emFlagSelectedPaper indexes the
    ''' third. The chosen style entry and number info are captured before the loop because
    ''' AlbumMultiShowSetData replaces the shared tables with each tab's own; the captured values
    ''' are then written into every tab.
    ''' </summary>
    Private Sub SetOtherGroupApply(ByVal N As Integer, ByVal NN As Integer)
        Dim id As Integer
        Dim i As Integer
        Dim tmStrTate2 As String
        Dim tmStrTate As String
        Dim OldNumberInfomation As cPublicVar.NumberInformation
        Dim tmpStyleInfo As cPublicVar.StyleInfo
        Dim FromPrinterDeviceName2 As String
        Dim FromTate2 As String
        Dim FromYoko2 As Single
        Dim FromTate As Single
        Dim FromPrinterDeviceName As String
        tmpStyleInfo = cPublicVar.tmStyle(N, NN, emFlagSelectedPaper)
        OldNumberInfomation = cPublicVar.tmNumberInfomation(emFlagSelectedPaper)
        ' User-paper values are taken from the current tab before any switch, so that other tabs
        ' receive them. FromYoko2 holds mUserTate and FromTate holds mUserYoko, and the
        ' custom-paper branch puts each one back into the same field it came from.
        FromPrinterDeviceName2 = cPublicVar.UserPaperPrinterDeviceName
        FromTate2 = cPublicVar.m_UserPaperName
        FromYoko2 = cPublicVar.mUserTate
        FromTate = cPublicVar.mUserYoko
        FromPrinterDeviceName = cPrinterSetting.PrinterDeviceName
        ' The current tab (m_AlbumTabIndex) is skipped because the dialog's settings already apply
        ' to it.
        For id = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If id <> cAlbumMultiShow.m_AlbumTabIndex Then
                Try
                    ' From here until AlbumMultiShowRestoreData, every shared field refers to tab
                    ' id.
                    cAlbumMultiShow.AlbumMultiShowSetData(id)

                    ' The Olds sizes are computed from the tab's own m_FlagPaperSize before it is
                    ' overwritten with emFlagPaperSize. They then serve as the "old" side when
                    ' objects are rescaled at the end of the tab's update.
                    cAlbum1.SetPicMamezuSize(cAlbum1.m_OldsPictureSize, cAlbum1.m_OldsMamezuSize, cPublicVar.m_FlagPaperSize)

                    ' The tab's own style and number entries are replaced with the ones captured
                    ' before the loop. The flags and mPicNum fields below are then read from the
                    ' replaced entry.
                    cPublicVar.tmStyle(N, NN, emFlagSelectedPaper) = tmpStyleInfo
                    cPublicVar.tmNumberInfomation(emFlagSelectedPaper) = OldNumberInfomation
                    Dim As0 As Integer
                    Dim As1 As Integer
                    Dim As2 As Integer
                    As0 = N
                    As1 = NN
                    As2 = emFlagSelectedPaper
                    cPublicVar.m_FlagYohakuShow = cPublicVar.tmStyle(As0, As1, As2).tmYohakuShow
                    cPublicVar.m_FlagKeisenShow = cPublicVar.tmStyle(As0, As1, As2).tmKeisenShow
                    cPublicVar.m_FlagCommentKeisenDraw = cPublicVar.m_FlagKeisenShow

                    mPicNum.m_TitleShowOneSelect = cPublicVar.tmStyle(As0, As1, As2).tmTitleShowSelect
                    mPicNum.m_CommentShowMultiSelect = cPublicVar.tmStyle(As0, As1, As2).tmCommentShowSelect
                    mPicNum.m_FileExtention = cPublicVar.tmStyle(As0, As1, As2).tmFileExtention
                    mPicNum.m_PictureDateFormat = cPublicVar.tmStyle(As0, As1, As2).tmPictureDateFormat
                    mPicNum.m_FlagDatePrefix = cPublicVar.tmStyle(As0, As1, As2).tmFlagDatePrefix
                    mPicNum.m_strDatePrefix = cPublicVar.tmStyle(As0, As1, As2).tmstrDatePrefix
                    mPicNum.m_strPicNumFormatLeft = cPublicVar.tmStyle(As0, As1, As2).tmstrPicNumFormatLeft
                    mPicNum.m_strPicNumFormatRight = cPublicVar.tmStyle(As0, As1, As2).tmstrPicNumFormatRight
                    mPicNum.m_PicStartNum = cPublicVar.tmStyle(As0, As1, As2).tmPicStartNum
                    mPicNum.m_PicNumFormat = cPublicVar.tmStyle(As0, As1, As2).tmPicNumFormat

                    ' These dialog-wide values (em* fields and check boxes) are applied to every
                    ' tab in the same way.
                    cPublicVar.m_FlagCommentAlign = emFlagCommentAlign
                    cPublicVar.m_FlagTYArray = emFlagTYArray
                    cPublicVar.m_FlagTCAlternated = CheckTCAlternated.Checked
                    ' The page-number check box sets the global flag and the number-info entry
                    ' together so that the two stay in agreement.
                    If CheckPageNumber.Checked Then
                        cPublicVar.m_FlagShowNumber = True
                        cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmFlagShowNumber = True
                    Else
                        cPublicVar.m_FlagShowNumber = False
                        cPublicVar.tmNumberInfomation(emFlagSelectedPaper).tmFlagShowNumber = False
                    End If
                    ' The remaining number settings come from the restored OldNumberInfomation
                    ' entry, not from the controls.
                    As0 = emFlagSelectedPaper
                    cPublicVar.m_FlagTBSelect = cPublicVar.tmNumberInfomation(As0).tmFlagTBSelect
                    cPublicVar.m_FlagPosition = cPublicVar.tmNumberInfomation(As0).tmFlagPosition
                    cPublicVar.m_TBSpace = cPublicVar.tmNumberInfomation(As0).tmTBSpace
                    cPublicVar.m_LRSpace = cPublicVar.tmNumberInfomation(As0).tmLRSpace
                    cPublicVar.m_NumFontName = cPublicVar.tmNumberInfomation(As0).tmNumFontName
                    cPublicVar.m_NumFontSize = cPublicVar.tmNumberInfomation(As0).tmNumFontSize

                    Dim HeaderFooterKosuBefore As Integer
                    Dim tmpHeaderFooterKosuBefore As Integer
                    ' The page count and header-array upper bound are recorded before the paper
                    ' and page attributes change. They are compared later to decide whether
                    ' header/footer data must be shrunk or added.
                    HeaderFooterKosuBefore = cPublicVar.m_TotalpageNum
                    tmpHeaderFooterKosuBefore = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
                    cPublicVar.m_FlagPaperSize = emFlagPaperSize
                    cPublicVar.m_TYFlag = emTYFlag
                    cPublicVar.m_FlagSelectedPaper = emFlagSelectedPaper
                    ' For paper flag 4, the tab's current printer and paper name are saved in
                    ' tmStrTate2 and tmStrTate, then replaced with the values captured from the
                    ' current tab.
                    If cPublicVar.m_FlagPaperSize = 4 Then
                        tmStrTate2 = cPublicVar.UserPaperPrinterDeviceName
                        tmStrTate = cPublicVar.m_UserPaperName
                        cPublicVar.m_UserPaperName = FromTate2
                        cPublicVar.mUserTate = FromYoko2
                        cPublicVar.mUserYoko = FromTate
                        cPrinterSetting.PrinterDeviceName = FromPrinterDeviceName
                        cPublicVar.UserPaperPrinterDeviceName = FromPrinterDeviceName2
                        cPublicVar.m_DefaultUserPaperName = cPublicVar.m_UserPaperName
                        ' The user layout is reset and margins 8 and 9 are readjusted only when
                        ' the printer or the paper name actually differs from the tab's previous
                        ' one.
                        If tmStrTate2 <> FromPrinterDeviceName2 Or tmStrTate <> FromTate2 Then
                            cDrawPicture.SetDefaultUserLayoutSetting()
                            cAlbum1.AdjustMargin(8, cPublicVar.mUserTate, cPublicVar.mUserYoko)
                            cAlbum1.AdjustMargin(9, cPublicVar.mUserTate, cPublicVar.mUserYoko)
                        End If
                    End If

                    ' LayoutStyle is one-based while N is zero-based; for example, N = 2 stores 3.
                    ' IsLayoutChanged compares against N + 1 for the same reason.
                    cPublicVar.LayoutStyle = N + 1
                    cPublicVar.m_SelectedTabNum = N
                    cPublicVar.m_SelectedPicSheetNum = NN

                    ' Slot 0 of tmPageInfo holds the selected layout, while pages occupy slots 1
                    ' to m_TotalpageNum. GetEqualPageInfoPageNum compares those pages against slot
                    ' 0.
                    cPublicVar.tmPageInfo(0).tmLayoutStyle = N
                    cPublicVar.tmPageInfo(0).tmSelectedPicSheetNum = NN
                    cPublicVar.tmPageInfo(0).tmFlagSelectedPaper = emFlagSelectedPaper
                    cAlbum1.SetPageAttributeEx(N, NN, emFlagSelectedPaper, True)
                    ' The left page number is 1 for SinglePage and Single_DoublePage and 0 for any
                    ' other layout type, and the selection always returns to page 1.
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        cPublicVar.m_PageNumL = 1
                    ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                        cPublicVar.m_PageNumL = 1
                    Else
                        cPublicVar.m_PageNumL = 0
                    End If
                    cPublicVar.m_SelectedPageNum = 1

                    Dim PicKosu As Integer
                    Dim i2 As Integer
                    Dim tmp As Integer
                    ' When LastPicNum is nonzero, the existing m_TotalpageNum is kept and the
                    ' arrays are resized to fit it. Otherwise, the page count is rebuilt from the
                    ' layout type.
                    If cPublicVar.LastPicNum <> 0 Then
                        ' If the page count dropped, ReserveHeaderFooterArray runs before ReDim
                        ' Preserve truncates the header and footer arrays.
                        If HeaderFooterKosuBefore > cPublicVar.m_TotalpageNum Then
                            cAlbum1.ReserveHeaderFooterArray()
                        End If
                        ' Picture arrays run from index 0 to PicKosu. ReDim Preserve keeps the old
                        ' entries and the loop blanks only the new slots: with tmp = 5 and PicKosu
                        ' = 8, slots 6, 7 and 8 become empty. If PicKosu is smaller than tmp, the
                        ' loop does not run and the array is truncated.
                        PicKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                        tmp = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
                        ReDim Preserve cPublicVar.PicArray(PicKosu)
                        For i2 = tmp + 1 To PicKosu
                            cPublicVar.PicArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.TitleArray, 0)
                        ReDim Preserve cPublicVar.TitleArray(PicKosu)
                        For i2 = tmp + 1 To PicKosu
                            cPublicVar.TitleArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.CommentArray, 0)
                        ReDim Preserve cPublicVar.CommentArray(PicKosu)
                        For i2 = tmp + 1 To PicKosu
                            cPublicVar.CommentArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
                        ' Header and footer arrays are sized by page count, not picture count.
                        ' Each RTF array is resized alongside its plain array, and its new slots
                        ' are filled using the plain array's old bound.
                        ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
                        ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
                        For i2 = tmp + 1 To cPublicVar.m_TotalpageNum
                            cPublicVar.HeaderArray(i2) = String.Empty
                            cPublicVar.RTFHeaderArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.FooterArray, 0)
                        ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
                        ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
                        For i2 = tmp + 1 To cPublicVar.m_TotalpageNum
                            cPublicVar.FooterArray(i2) = String.Empty
                            cPublicVar.RTFFooterArray(i2) = String.Empty
                        Next i2
                        ' If the page count grew, AddHeaderFooterArray receives the old header
                        ' upper bound so it can work on the added pages.
                        If HeaderFooterKosuBefore < cPublicVar.m_TotalpageNum Then
                            cAlbum1.AddHeaderFooterArray(tmpHeaderFooterKosuBefore)
                        End If
                    Else
                        ' With LastPicNum zero, the page count becomes 1 for SinglePage and 2
                        ' otherwise. For example, a two-page layout gives tmPageInfo slots 0 to 2,
                        ' with page 2 assigned from page 1.
                        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                            cPublicVar.m_TotalpageNum = 1
                        Else
                            cPublicVar.m_TotalpageNum = 2
                        End If
                        ReDim Preserve cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)
                        cPublicVar.tmPageInfo(1).tmLayoutStyle = N
                        cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum = NN
                        cPublicVar.tmPageInfo(1).tmFlagSelectedPaper = emFlagSelectedPaper

                        For i = 2 To cPublicVar.m_TotalpageNum
                            cPublicVar.tmPageInfo(i) = cPublicVar.tmPageInfo(1)
                        Next i

                        PicKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                        tmp = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
                        ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
                        ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
                        For i2 = tmp + 1 To cPublicVar.m_TotalpageNum    '新しいページデータを初期化します。
                            cPublicVar.HeaderArray(i2) = String.Empty
                            cPublicVar.RTFHeaderArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.FooterArray, 0)
                        ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
                        ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
                        For i2 = tmp + 1 To cPublicVar.m_TotalpageNum    '新しいページデータを初期化します。
                            cPublicVar.FooterArray(i2) = String.Empty
                            cPublicVar.RTFFooterArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
                        ReDim Preserve cPublicVar.PicArray(PicKosu)
                        For i2 = tmp + 1 To PicKosu    '新しいページデータを初期化します。
                            cPublicVar.PicArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.CommentArray, 0)
                        ReDim Preserve cPublicVar.CommentArray(PicKosu)
                        For i2 = tmp + 1 To PicKosu    '新しいページデータを初期化します。
                            cPublicVar.CommentArray(i2) = String.Empty
                        Next i2
                        tmp = cDrawPicture.GetUbound(cPublicVar.TitleArray, 0)
                        ReDim Preserve cPublicVar.TitleArray(PicKosu)
                        For i2 = tmp + 1 To PicKosu    '新しいページデータを初期化します。
                            cPublicVar.TitleArray(i2) = String.Empty
                        Next i2
                    End If


                    ' The object, RTF, size-rate and title/comment arrays are rebuilt only after
                    ' every array has its final size; size rates are reset over their whole range.
                    cAlbumObjectArray.SetAlbumObjectArray()
                    cPageAttribute.SetRTFArray()
                    cPicSizeRate.ResetPicSizeRateArray(0, cDrawPicture.GetUbound(cPicSizeRate.m_PicSizeRates, 0))
                    mPicNum.TCShowSelectChangeFromTemp(PicKosu)

                    ' The new sizes are computed for emFlagPaperSize, and every object from 1 to
                    ' the total picture count is scaled from the old sizes to the new ones.
                    cAlbum1.SetPicMamezuSize(cAlbum1.m_sPictureSize, cAlbum1.m_sMamezuSize, emFlagPaperSize)
                    cAlbumObjectArray.ObjectSizeAdjustByPicByPic(1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum), cAlbum1.m_sPictureSize, cAlbum1.m_OldsPictureSize, cAlbum1.m_sMamezuSize, cAlbum1.m_OldsMamezuSize)


                    ' The modified shared state is written back to tab id before the undo entry is
                    ' reserved for that tab. If an exception occurs anywhere in a tab's update, it
                    ' is caught, the restore and undo steps are skipped, and the loop moves on to
                    ' the next tab.
                    cAlbumMultiShow.AlbumMultiShowRestoreData(id, True)
                    mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(id, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LayoutSetting, 0, 0)
                Catch
                End Try
            End If
        Next id
        ' The current tab is reloaded last, so the shared state refers to it again after the loop.
        cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
    End Sub


    ''' <summary>
    ''' The result is True whenever the dialog was opened from AddPic or Menu. From Button, it is
    ''' True if the layout style, the sheet or the paper differs; for example, LayoutStyle 3 with N
    ''' = 2 and unchanged sheet and paper gives False. It is False for any other origin.
    ''' </summary>
    Private Function IsLayoutChanged(ByVal N As Integer, ByVal NN As Integer, ByVal tmpFlagSelectedPaper As Integer) As Boolean
        Dim ReturnBoolean As Boolean

        ReturnBoolean = False
        If cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromAddPic Or cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu Then
            ReturnBoolean = True
        ElseIf cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton Then
            If cPublicVar.LayoutStyle <> N + 1 Then
                ReturnBoolean = True
            End If
            If cPublicVar.m_SelectedPicSheetNum <> NN Then
                ReturnBoolean = True
            End If
            If cPublicVar.m_FlagSelectedPaper <> tmpFlagSelectedPaper Then
                ReturnBoolean = True

            End If
        End If
        IsLayoutChanged = ReturnBoolean
    End Function


    ''' <summary>
    ''' The result is the first page from 1 upward whose page info equals slot 0. If none matches it
    ''' falls back to the last page, and when m_TotalpageNum is 0 the loop does not run and 0 is
    ''' returned.
    ''' </summary>
    Private Function GetEqualPageInfoPageNum() As Integer
        Dim i As Integer
        For i = 1 To cPublicVar.m_TotalpageNum
            If cPageAttribute.IsPageInfoEqual(cPublicVar.tmPageInfo(i), cPublicVar.tmPageInfo(0)) = True Then
                GetEqualPageInfoPageNum = i
                Exit Function
            End If
        Next i
        GetEqualPageInfoPageNum = cPublicVar.m_TotalpageNum
    End Function

    ''' <summary>
    ''' Cancel discards the dialog's edits by copying the em* snapshots back over the shared style,
    ''' name, number and picture-number settings.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        cAlbum1.DoOpacity(Me)
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Dim N As Integer
        Dim i As Integer
        ' The shared style tables are 4 by 6 by 10 here, although SetLimit touches only paper
        ' indices 0 to 7.
        For N = 0 To 3
            For i = 0 To 5
                For j = 0 To 9
                    cPublicVar.tmStyle(N, i, j) = emStyle(N, i, j)
                    cPublicVar.tmLayoutName(N, i, j) = emLayoutName(N, i, j)
                Next j
            Next i
        Next N

        ' Number info is restored for all ten paper indices.
        For N = 0 To 9
            cPublicVar.tmNumberInfomation(N) = emNumberInfomation(N)
        Next N

        mPicNum.m_PictureDateFormat = emPictureDateFormat
        mPicNum.m_strDatePrefix = emstrDatePrefix
        mPicNum.m_FlagDatePrefix = emFlagDatePrefix
        mPicNum.m_FileExtention = emFileExtention
        mPicNum.m_PicNumFormat = emPicNumFormat
        mPicNum.m_strPicNumFormatLeft = emstrPicNumFormatLeft
        mPicNum.m_strPicNumFormatRight = emstrPicNumFormatRight
        mPicNum.m_PicStartNum = emPicStartNum

        ' The page panel is refreshed after restoring. Close then raises FormClosing followed by
        ' FormClosed.
        cAlbum1.PagePanelRefresh()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moving the pointer over a back sheet selects that control.
    ''' </summary>
    Private Sub BackSheet1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BackSheet1.MouseMove
        BackSheet1.Select()
    End Sub

    Private Sub BackSheet2_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BackSheet2.MouseMove
        BackSheet2.Select()
    End Sub

    Private Sub BackSheet3_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BackSheet3.MouseMove
        BackSheet3.Select()
    End Sub

    Private Sub BackSheet4_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles BackSheet4.MouseMove
        BackSheet4.Select()
    End Sub

    ''' <summary>
    ''' A Tag of 0 clears emFlagCommentAlign and any other Tag sets it. The handler exits before the
    ''' form is shown or while FlagOption is set; the Tag is converted before those checks.
    ''' </summary>
    Private Sub Option3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim N As Integer
        Dim mG As Graphics

        N = CInt(DirectCast(sender, RadioButton).Tag)
        If FlagfrmShown = False Then Exit Sub
        If FlagOption = True Then Exit Sub

        ' Both buttons of a group raise CheckedChanged, so only the one becoming checked does any
        ' work.
        If DirectCast(sender, RadioButton).Checked Then
            If N = 0 Then
                emFlagCommentAlign = False
            Else
                emFlagCommentAlign = True
            End If

            ' TabIndicate picks which back sheet to clear and realign. Each Graphics object comes
            ' from CreateGraphics and is disposed right after Clear paints the sheet in its back
            ' color.
            Select Case TabIndicate
                Case 0
                    mG = BackSheet1.CreateGraphics
                    mG.Clear(BackSheet1.BackColor)
                    mG.Dispose()
                    PicAlignment1()
                Case 1

                    mG = BackSheet2.CreateGraphics
                    mG.Clear(BackSheet2.BackColor)
                    mG.Dispose()
                    PicAlignment2()
                Case 2

                    mG = BackSheet3.CreateGraphics
                    mG.Clear(BackSheet3.BackColor)
                    mG.Dispose()
                    PicAlignment3()
                Case 3

                    mG = BackSheet4.CreateGraphics
                    mG.Clear(BackSheet4.BackColor)
                    mG.Dispose()
                    PicAlignment4()
            End Select
            ShowPicSize()
        End If
    End Sub

    ''' <summary>
    ''' The paper combo is first made editable and then locked through SetLimit. From Button,
    ''' locking happens only when some pair of adjacent pages differs; for example, pages 1 and 2
    ''' equal but 2 and 3 different locks it. With one page the loop does not run. From AddPic or
    ''' Menu it is always locked.
    ''' </summary>
    Private Sub SetPaperSizeLimitAndSo()
        Dim i As Integer
        ComboPaper.ReadOnly = False
        Dim tmFlag As Boolean
        tmFlag = False
        If cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromButton Then
            For i = 1 To cPublicVar.m_TotalpageNum - 1
                If Not cPageAttribute.IsPageInfoEqual(cPublicVar.tmPageInfo(i), cPublicVar.tmPageInfo(i + 1)) Then
                    tmFlag = True
                    Exit For
                End If
            Next i
            If tmFlag Then SetLimit()
        ElseIf cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromAddPic Then
            SetLimit()
        ElseIf cPublicVar.LayoutSettingChangeFromWhere = cPublicVar.EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu Then
            SetLimit()
        End If


    End Sub
    ''' <summary>
    ''' FlagCombo is True only while SelectedIndex is set to the current paper flag. The current
    ''' title and comment show selections are then written into every tmStyle entry for paper
    ''' indices 0 to 7.
    ''' </summary>
    Private Sub SetLimit()
        Dim i As Integer
        Dim ii As Integer
        FlagCombo = True
        ComboPaper.SelectedIndex = cPublicVar.m_FlagPaperSize
        ComboPaper.ReadOnly = True
        FlagCombo = False
        For iii = 0 To 7
            For i = 0 To 3
                For ii = 0 To 5
                    cPublicVar.tmStyle(i, ii, iii).tmTitleShowSelect = mPicNum.m_TitleShowOneSelect
                    cPublicVar.tmStyle(i, ii, iii).tmCommentShowSelect = mPicNum.m_CommentShowMultiSelect
                Next ii
            Next i
        Next iii
    End Sub

    ''' <summary>
    ''' Handlers are detached from six picture boxes in each of the four sheet arrays and from two
    ''' buttons in each of the three option arrays. PicSheet_DoubleClick is the one handler shared
    ''' by all sheets.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        For i2 = 0 To 5
            Dim tmpPictureBox As PictureBox
            tmpPictureBox = PicSheet1(i2)
            RemoveHandler PicSheet1(i2).MouseDown, AddressOf Me.PicSheet1_MouseDown
            RemoveHandler PicSheet1(i2).MouseMove, AddressOf Me.PicSheet1_MouseMove
            RemoveHandler PicSheet1(i2).DoubleClick, AddressOf Me.PicSheet_DoubleClick
            RemoveHandler PicSheet1(i2).Paint, AddressOf Me.PicSheet1_Paint
            tmpPictureBox = Nothing
        Next i2
        For i2 = 0 To 5
            Dim tmpPictureBox As PictureBox
            tmpPictureBox = PicSheet2(i2)
            RemoveHandler PicSheet2(i2).MouseDown, AddressOf Me.PicSheet2_MouseDown
            RemoveHandler PicSheet2(i2).MouseMove, AddressOf Me.PicSheet2_MouseMove
            RemoveHandler PicSheet2(i2).DoubleClick, AddressOf Me.PicSheet_DoubleClick
            RemoveHandler PicSheet2(i2).Paint, AddressOf Me.PicSheet2_Paint
            tmpPictureBox = Nothing
        Next i2
        For i2 = 0 To 5
            Dim tmpPictureBox As PictureBox
            tmpPictureBox = PicSheet3(i2)
            RemoveHandler PicSheet3(i2).MouseDown, AddressOf Me.PicSheet3_MouseDown
            RemoveHandler PicSheet3(i2).MouseMove, AddressOf Me.PicSheet3_MouseMove
            RemoveHandler PicSheet3(i2).DoubleClick, AddressOf Me.PicSheet_DoubleClick
            RemoveHandler PicSheet3(i2).Paint, AddressOf Me.PicSheet3_Paint
            tmpPictureBox = Nothing
        Next i2
        For i2 = 0 To 5
            Dim tmpPictureBox As PictureBox
            tmpPictureBox = PicSheet4(i2)
            RemoveHandler PicSheet4(i2).MouseDown, AddressOf Me.PicSheet4_MouseDown
            RemoveHandler PicSheet4(i2).MouseMove, AddressOf Me.PicSheet4_MouseMove
            RemoveHandler PicSheet4(i2).DoubleClick, AddressOf Me.PicSheet_DoubleClick
            RemoveHandler PicSheet4(i2).Paint, AddressOf Me.PicSheet4_Paint
            tmpPictureBox = Nothing
        Next i2
        For i2 = 0 To 1
            Dim tmpRadioButton As RadioButton
            tmpRadioButton = OptTY(i2)
            RemoveHandler OptTY(i2).CheckedChanged, AddressOf Me.OptTY_CheckedChanged
            tmpRadioButton = Nothing
        Next i2
        For i2 = 0 To 1
            Dim tmpRadioButton As RadioButton
            tmpRadioButton = Option2(i2)
            RemoveHandler Option2(i2).CheckedChanged, AddressOf Me.Option2_CheckedChanged
            tmpRadioButton = Nothing
        Next i2
        For i2 = 0 To 1
            Dim tmpRadioButton As RadioButton
            tmpRadioButton = Option3(i2)
            RemoveHandler Option3(i2).CheckedChanged, AddressOf Me.Option3_CheckedChanged
            tmpRadioButton = Nothing
        Next i2
    End Sub

    ''' <summary>
    ''' FormClosed runs after FormClosing, so the window state was already stored before it is reset
    ''' to Normal here.
    ''' </summary>
    Private Sub LayoutSetting_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ControlHandlerDispose()
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
    End Sub


    ''' <summary>
    ''' WindowState is saved here, before FormClosed changes a minimized window back to Normal, so a
    ''' minimized state is recorded as Minimized. All four size fields are cleared.
    ''' </summary>
    Private Sub LayoutSetting_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        cAlbum1.DoOpacity(Me)
        FlagfrmShown = False
        cPublicVar.m_LayoutSettingWindowState = Me.WindowState
        cAlbum1.m_sPictureSize = Nothing
        cAlbum1.m_sMamezuSize = Nothing
        cAlbum1.m_OldsPictureSize = Nothing
        cAlbum1.m_OldsMamezuSize = Nothing

    End Sub


End Class
End Namespace
