' Copies or cuts several selected album pictures at once, converts picture-number markers when the
' result is pasted elsewhere, and rescales the shapes attached to a picture when it lands in a
' frame of a different size. The selection is held in m_SelectedPicNumArray, and
' GetSelectedPicNumArrayAttri classifies it. MultiPicCopy and MultiPicCut both start by calling
' CopyPageNumPicInfoFormat, which stores the live numbering format and the source temp data folder
' in tmCutPageNumPicInfoFormat. MultiPicCopy then passes each selected picture to the album and
' mamezu copy routines with a progress form; MultiPicCut hands the removal to PreMultiPicCut,
' refreshes every view and records an undo entry. On paste, SetPageNumPicInfoFormat reads that
' stored format: a blank target adopts it, and a non-blank target has its pasted titles and
' comments rewritten through ExchangeTitleCommentPicNumFormat.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut

    ''' <summary>
    ''' MultiPicCopy sets the copy flag to True only after its loop has finished and the progress
    ''' form is closed.
    ''' </summary>
    Public m_FlagHasMultiCutPicInfo As Boolean = False
    Public m_FlagHasMultiCopyPicInfo As Boolean = False

    ''' <summary>
    ''' Jagged per-kind object buffers for the album side, with one outer element per selected
    ''' picture; MultiPicCopy calls SetJaggedArrays with the selection count before it copies
    ''' anything.
    ''' </summary>
    Public MultiAlbumYokoTextBoxObject()() As Object
    Public MultiAlbumTateTextBoxObject()() As Object
    Public MultiAlbumArrowObject()() As Object
    Public MultiAlbumEllipseObject()() As Object
    Public MultiAlbumRectObject()() As Object
    Public MultiAlbumLineObject()() As Object
    Public MultiAlbumBracketsObject()() As Object
    Public MultiAlbumCurlyBraceObject()() As Object
    Public MultiAlbumLeftBracketObject()() As Object

    Public MultiAlbumClipPicObject()() As Object

    Public MultiAlbumLineBalloonObject()() As Object
    Public MultiAlbumPolygonObject()() As Object
    Public MultiAlbumPoleObject()() As Object
    Public MultiAlbumGroupObject()() As Object
    Public MultiAlbumMeasureObject()() As Object
    Public MultiAlbumLeadObject()() As Object
    Public MultiAlbumAddLineObject()() As Object

    ''' <summary>
    ''' Mamezu counterparts of the album object buffers above, one array per shape kind.
    ''' </summary>
    Public MultiMamezuYokoTextBoxObject()() As Object
    Public MultiMamezuTateTextBoxObject()() As Object
    Public MultiMamezuArrowObject()() As Object
    Public MultiMamezuEllipseObject()() As Object
    Public MultiMamezuRectObject()() As Object
    Public MultiMamezuLineObject()() As Object
    Public MultiMamezuBracketsObject()() As Object
    Public MultiMamezuCurlyBraceObject()() As Object
    Public MultiMamezuLeftBracketObject()() As Object
    Public MultiMamezuLineBalloonObject()() As Object
    Public MultiMamezuPolygonObject()() As Object
    Public MultiMamezuPoleObject()() As Object
    Public MultiMamezuGroupObject()() As Object
    Public MultiMamezuMeasureObject()() As Object
    Public MultiMamezuLeadObject()() As Object
    Public MultiMamezuAddLineObject()() As Object
    Public MultiMamezuClipPicObject()() As Object

    ''' <summary>
    ''' Picture info for a multi-picture paste; in MM_MultiPic mode SetPageNumPicInfoFormat rewrites
    ''' the title and comment of every element.
    ''' </summary>
    Public MultitmCutPicInfo() As StructPicInfoEx
    ''' <summary>
    ''' Snapshot of the numbering format and source temp data folder path, filled by
    ''' CopyPageNumPicInfoFormat and compared with the paste target in SetPageNumPicInfoFormat.
    ''' </summary>
    Public tmCutPageNumPicInfoFormat As PageNumPicInfoFormat

    ''' <summary>
    ''' Selected picture numbers in selection order; the routines here sort a copy and never reorder
    ''' this array.
    ''' </summary>
    Public m_SelectedPicNumArray() As Integer

    Private emPicEdit As cAlbumPageEdit.EnumPageEdit

    ''' <summary>
    ''' Classifies the selection as none, one, consecutive or scattered. Examples: {5,3,4} sorts to
    ''' {3,4,5} and returns mm_Sequence; {2,5} returns mm_Random; a duplicate such as {4,4} also
    ''' returns mm_Random, because the second 4 is not 4+1.
    ''' </summary>
    Public Function GetSelectedPicNumArrayAttri() As EnumSelectedPicNumArrayAttri
        Dim msortPicArray() As Integer
        Dim j As Integer

        ' An upper bound of -1 means the selection is empty.
        If cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) = -1 Then
            Return EnumSelectedPicNumArrayAttri.mm_None

        End If


        If cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) = 0 Then

            Return EnumSelectedPicNumArrayAttri.mm_One

        End If

        ' Sorts a copy, so the caller's selection order stays untouched.
        ReDim msortPicArray(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0))

        Array.Copy(m_SelectedPicNumArray, msortPicArray, cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)

        Array.Sort(msortPicArray)

        Dim tmpPicNum As Integer = msortPicArray(0)

        For j = 0 To cDrawPicture.GetUbound(msortPicArray, 0)

            ' Each element must equal the previous one plus 1, and the first gap returns at once;
            ' the loop skips index 0, which only seeds tmpPicNum.
            If j > 0 Then
                If msortPicArray(j) <> tmpPicNum + 1 Then

                    GetSelectedPicNumArrayAttri = EnumSelectedPicNumArrayAttri.mm_Random

                    Return GetSelectedPicNumArrayAttri

                Else
                    tmpPicNum = msortPicArray(j)
                End If

            End If

        Next

        Return EnumSelectedPicNumArrayAttri.mm_Sequence

    End Function

    ''' <summary>
    ''' Copies every selected picture's album and mamezu data into the multi buffers and marks the
    ''' album dirty; it changes no page content.
    ''' </summary>
    Public Sub MultiPicCopy()

        Dim i As Integer
        Dim j As Integer
        Dim strMsg As String
        Dim tmpsortPicArray() As Integer
        Dim tmpI As Integer

        ' The format snapshot is taken first, so a later paste can convert number markers from
        ' this album's format.
        CopyPageNumPicInfoFormat()

        ' Clears the earlier single-picture cut data, page data and multi buffers, so only this
        ' copy remains held; the single buffer's PicNum is reset to 0 as well.
        DeleteCutPicInfoObject()
        DeleteCutMamezuPicInfoObject()

        tmCutPicInfo.PicNum = 0
        DeletePageInfoObject()

        DeleteMultiPicInfoObject()

        ' A sorted copy fixes the slot order no matter the order in which pictures were clicked.
        ReDim tmpsortPicArray(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0))
        Array.Copy(m_SelectedPicNumArray, tmpsortPicArray, cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)
        Array.Sort(tmpsortPicArray)

        SetJaggedArrays(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)


        ' j starts at the last slot, and the loop walks the sorted numbers from highest to lowest
        ' while decrementing j, so slot j receives the picture at sorted position j. Example:
        ' selection {7,2,4} sorts to {2,4,7}; slot 2 gets 7, slot 1 gets 4, slot 0 gets 2.
        j = cDrawPicture.GetUbound(tmpsortPicArray, 0)

        m_ProgressBarFrom = ProgressBarFrom.MM_MultiSelectedPicCopy

        If cAlbum1.IsFormShown("frmProgressBar") = False Then
            frmProgressBar.Show(cAlbum1.m_AlbumForm)
            Application.DoEvents()
        End If

        frmProgressBar.ProgressBar1.Value = 0
        frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1
        frmProgressBar.Label1.Text = 1 & "/" & (cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)

        For nIdx As Integer = cDrawPicture.GetUbound(tmpsortPicArray, 0) To 0 Step -1
            tmpI = tmpsortPicArray(nIdx)

            SubAlbumCopyPicInfo(tmpI, j)
            SubMamezuCopyPicInfo(tmpI, j)

            j = j - 1

            With frmProgressBar
                ' Normal steps add 1. On the last step the bar's Maximum is raised by one, Value
                ' is set to it, then both are stepped back, leaving Value equal to Maximum. With 3
                ' pictures, Value goes 0 to 1, then 1 to 2, then the else branch ends at Value 3
                ' and Maximum 3.
                If .ProgressBar1.Value + 1 < .ProgressBar1.Maximum Then
                    .ProgressBar1.Value += 1
                Else
                    .ProgressBar1.Maximum += 1
                    .ProgressBar1.Value = .ProgressBar1.Maximum
                    .ProgressBar1.Value -= 1
                    .ProgressBar1.Maximum -= 1

                    .ProgressBar1.Refresh()

                End If
                ' The label shows the next item's number, capped at Maximum. With 3 pictures
                ' (upper bound 2): after the first pass j is 1, so it shows 2/3; after the last
                ' pass j is -1, so 4 is capped to 3/3.
                .Label1.Text = Math.Min(cDrawPicture.GetUbound(tmpsortPicArray, 0) - j + 1, .ProgressBar1.Maximum) & "/" & .ProgressBar1.Maximum
            End With

            ' Lets the progress form repaint between pictures.
            Application.DoEvents()

        Next

        If cAlbum1.IsFormShown("frmProgressBar") = True Then
            frmProgressBar.Close()
        End If

        m_FlagHasMultiCopyPicInfo = True

        strMsg = "現在選択中の写真情報をコピーしました。"

        MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Applies the stored numbering format to the album at Index. When Index is the active album,
    ''' the live mPicNum and cPublicVar globals are used; otherwise the per-index tempAlbum arrays
    ''' of cAlbumMultiShow are used. tmpPasteKind selects which pasted texts are rewritten.
    ''' </summary>
    Public Sub SetPageNumPicInfoFormat(ByVal Index As Integer, ByVal tmpPasteKind As EnumPasteKind)
        Dim j As Integer
        Dim i As Integer

        Dim strFormatLeft As String
        Dim strFormatRight As String

        Dim tmpPageNum As Integer

        Dim tmpTitleShowOneSelect As mPicNum.EnumShowSelect
        Dim tmpCommentShowMultiSelect As Integer

        ' Any runtime error in this routine is skipped, and execution continues with the next
        ' statement.
        On Error Resume Next
        Dim tmpBlankPageFlag As Boolean
        Dim tmppath As String = tmCutPageNumPicInfoFormat.tmpAlbumTempDataFolderPath

        tmpBlankPageFlag = True

        '空白ページに貼り付ける場合、空白ページ扱いにする
        If Index = cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex) Then
            ' When the target's temp data folder matches the snapshot's source folder, the paste
            ' stays in the same album, so the format already matches and nothing is changed.
            If tmppath = cPublicVar.m_AlbumTempDataFolderPath Then
                Exit Sub
            End If


            ' Scans picture slots 1 through the total count; one non-empty entry means the target
            ' is not blank.
            For i = 1 To cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                If cPublicVar.PicArray(i) <> String.Empty Then

                    tmpBlankPageFlag = False
                    Exit For
                End If
            Next


        Else

            If tmppath = cAlbumMultiShow.tempAlbumTempDataFolderPath(Index) Then
                Exit Sub
            End If

            For i = 1 To cAlbumMultiShow.tempAlbumGetTotalKosu(Index, cAlbumMultiShow.tempAlbumTotalpageNum(Index))
                If cAlbumMultiShow.tempAlbumPicArray(Index)(i) <> String.Empty Then

                    tmpBlankPageFlag = False
                    Exit For
                End If
            Next


        End If

        ' A blank target takes the source format over wholesale, and no text is rewritten.
        If tmpBlankPageFlag = True Then


            ' If either stored delimiter is empty, nothing is adopted.
            If tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft = String.Empty Or _
                tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight = String.Empty Then

                Exit Sub
            End If

            If Index = cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex) Then
                With tmCutPageNumPicInfoFormat

                    mPicNum.m_TitleShowOneSelect = .tmCutTitleShowOneSelect
                    mPicNum.m_CommentShowMultiSelect = .tmCutCommentShowMultiSelect
                    mPicNum.m_StartNumKind = .tmCutStartNumKind
                    mPicNum.m_strPicNumFormatLeft = .tmCutstrPicNumFormatLeft
                    mPicNum.m_strPicNumFormatRight = .tmCutstrPicNumFormatRight
                    mPicNum.m_PicStartNum = tmCutPageNumPicInfoFormat.tmCutPicStartNum

                    ' Also writes the format into the style entry chosen by the first page's
                    ' layout style, sheet number and paper flag; the number format itself comes
                    ' from the current mPicNum value, not from the snapshot.
                    With cPublicVar.tmStyle(cPublicVar.tmPageInfo(1).tmLayoutStyle, cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(1).tmFlagSelectedPaper)

                        .tmstrPicNumFormatLeft = mPicNum.m_strPicNumFormatLeft
                        .tmstrPicNumFormatRight = mPicNum.m_strPicNumFormatRight
                        .tmPicStartNum = mPicNum.m_PicStartNum
                        .tmPicNumFormat = mPicNum.m_PicNumFormat
                        .tmTitleShowSelect = mPicNum.m_TitleShowOneSelect
                        .tmCommentShowSelect = mPicNum.m_CommentShowMultiSelect

                    End With


                End With
            Else
                With tmCutPageNumPicInfoFormat
                    cAlbumMultiShow.tempAlbumTitleShowOneSelect(Index) = .tmCutTitleShowOneSelect
                    cAlbumMultiShow.tempAlbumCommentShowMultiSelect(Index) = .tmCutCommentShowMultiSelect
                    cAlbumMultiShow.tempAlbumStartNumKind(Index) = .tmCutStartNumKind
                    cAlbumMultiShow.tempAlbumstrPicNumFormatLeft(Index) = .tmCutstrPicNumFormatLeft
                    cAlbumMultiShow.tempAlbumstrPicNumFormatRight(Index) = .tmCutstrPicNumFormatRight
                    cAlbumMultiShow.tempAlbumPicStartNum(Index) = tmCutPageNumPicInfoFormat.tmCutPicStartNum

                    With cAlbumMultiShow.tempAlbumStyles(cPublicVar.tmPageInfo(1).tmLayoutStyle, cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(1).tmFlagSelectedPaper, Index)
                        .tmstrPicNumFormatLeft = tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft
                        .tmstrPicNumFormatRight = tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight
                        .tmPicStartNum = tmCutPageNumPicInfoFormat.tmCutPicStartNum
                        .tmPicNumFormat = cAlbumMultiShow.tempAlbumPicNumFormat(Index)
                        .tmTitleShowSelect = tmCutPageNumPicInfoFormat.tmCutTitleShowOneSelect
                        .tmCommentShowSelect = tmCutPageNumPicInfoFormat.tmCutCommentShowMultiSelect
                    End With

                End With
            End If

        Else

            ' A non-blank target keeps its own format, and the pasted texts are converted to it
            ' instead.
            If Index = cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex) Then
                tmpTitleShowOneSelect = mPicNum.m_TitleShowOneSelect
                tmpCommentShowMultiSelect = mPicNum.m_CommentShowMultiSelect
                strFormatLeft = mPicNum.m_strPicNumFormatLeft
                strFormatRight = mPicNum.m_strPicNumFormatRight
            Else
                tmpTitleShowOneSelect = cAlbumMultiShow.tempAlbumTitleShowOneSelect(Index)
                tmpCommentShowMultiSelect = cAlbumMultiShow.tempAlbumCommentShowMultiSelect(Index)
                strFormatLeft = cAlbumMultiShow.tempAlbumstrPicNumFormatLeft(Index)
                strFormatRight = cAlbumMultiShow.tempAlbumstrPicNumFormatRight(Index)
            End If


            ' Comments are converted only when both the source and target comment modes include a
            ' picture number according to CommentIncludePicNum.
            If cAlbumMultiShow.CommentIncludePicNum(tmCutPageNumPicInfoFormat.tmCutCommentShowMultiSelect) And _
                cAlbumMultiShow.CommentIncludePicNum(tmpCommentShowMultiSelect) Then


                ' MM_OnePic rewrites the single cut buffer and MM_MultiPic rewrites each multi
                ' buffer element; any other kind hands the page-level rewrite to cAlbumPageEdit
                ' with mm_ExComment.
                If tmpPasteKind = EnumPasteKind.MM_OnePic Then

                    ExchangeTitleCommentPicNumFormat(tmCutPicInfo.CommentString, tmCutPicInfo.RTFCommentString, _
                        tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft, tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight, _
                        strFormatLeft, strFormatRight)

                ElseIf tmpPasteKind = EnumPasteKind.MM_MultiPic Then


                    For i = 0 To cDrawPicture.GetUbound(MultitmCutPicInfo, 0)

                        ExchangeTitleCommentPicNumFormat(MultitmCutPicInfo(i).CommentString, MultitmCutPicInfo(i).RTFCommentString, _
                            tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft, tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight, _
                            strFormatLeft, strFormatRight)

                    Next

                Else

                    cAlbumPageEdit.ExChangePageTitleCommentPicNumFormat(tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft, tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight, _
                        strFormatLeft, strFormatRight, cPublicVar.EnumPHFTC.mm_ExComment)

                End If

            End If

            ' Titles follow the same rule as comments, checked through TitleIncludePicNum, and use
            ' mm_ExTitle for page-level pastes.
            If cAlbumMultiShow.TitleIncludePicNum(tmCutPageNumPicInfoFormat.tmCutTitleShowOneSelect) And _
               cAlbumMultiShow.TitleIncludePicNum(tmpTitleShowOneSelect) Then

                If tmpPasteKind = EnumPasteKind.MM_OnePic Then

                    ExchangeTitleCommentPicNumFormat(tmCutPicInfo.TitleString, tmCutPicInfo.RTFTitleString, _
                        tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft, tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight, _
                        strFormatLeft, strFormatRight)

                ElseIf tmpPasteKind = EnumPasteKind.MM_MultiPic Then


                    For i = 0 To cDrawPicture.GetUbound(MultitmCutPicInfo, 0)

                        ExchangeTitleCommentPicNumFormat(MultitmCutPicInfo(i).TitleString, MultitmCutPicInfo(i).RTFTitleString, _
                            tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft, tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight, _
                            strFormatLeft, strFormatRight)

                    Next

                Else


                    cAlbumPageEdit.ExChangePageTitleCommentPicNumFormat(tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft, tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight, _
                                                                            strFormatLeft, strFormatRight, cPublicVar.EnumPHFTC.mm_ExTitle)

                End If

            End If

        End If

        cAlbum1.SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Replaces the first picture-number marker in a text with the new delimiters. Both strings are
    ''' ByRef, so fields of array elements are updated in place. Example: with old "(" ")" and new
    ''' "[" "]", if GetPicNumFormat finds "(12)" in "A (12) B", stripping one left and one right
    ''' delimiter leaves "12", Val gives 12, and the text becomes "A [12] B".
    ''' </summary>
    Public Sub ExchangeTitleCommentPicNumFormat(ByRef strTextArray As String, ByRef strRTFTextArray As String, _
                                             ByVal OldstrFormatLeft As String, ByVal OldstrFormatRight As String, _
                                             ByVal NewstrFormatLeft As String, ByVal NewstrFormatRight As String)

        Dim OldPicNumString As String
        Dim reString As String
        Dim tmpstring As String
        Dim tmpPos As Integer
        Dim tmpNum As Integer
        Dim strKatakana As String = String.Empty
        ' A hidden rich text box, created per call and disposed at the end, used only to produce
        ' RTF from plain text.
        Dim RTFTextBox As New RichTextBoxEx

        With RTFTextBox

            tmpstring = strTextArray


            If tmpstring <> String.Empty Then

                OldPicNumString = mPicNum.GetPicNumFormat(tmpstring, OldstrFormatLeft, OldstrFormatRight, strKatakana)

                ' An empty result from GetPicNumFormat means no marker was found, and both strings
                ' are left unchanged.
                If OldPicNumString <> String.Empty Then

                    tmpPos = tmpstring.IndexOf(OldPicNumString)

                    If tmpPos >= 0 Then

                        reString = Replace(OldPicNumString, OldstrFormatLeft, String.Empty, 1, 1)
                        reString = Replace(reString, OldstrFormatRight, String.Empty, 1, 1)

                        ' Val reads leading digits, so text that is not numeric becomes 0.
                        tmpNum = CInt(Val(reString))

                        reString = NewstrFormatLeft & tmpNum.ToString & NewstrFormatRight

                        reString = Replace(tmpstring, OldPicNumString, reString, 1, 1)

                        strTextArray = reString
                        ' The old RTF is discarded because it still holds the old marker. It is
                        ' rebuilt from plain text only when CheckShiftJIS returns False for the
                        ' original text; otherwise it stays empty.
                        strRTFTextArray = String.Empty

                        If cCheckShiftJIF.CheckShiftJIS(tmpstring) = False Then

                            .Text = strTextArray

                            strRTFTextArray = .Rtf

                        End If

                    End If

                End If

            End If

        End With

        RTFTextBox.Dispose()


        cAlbum1.SetAlbumDirty()


    End Sub

    ''' <summary>
    ''' Stores the live numbering settings and the current temp data folder path;
    ''' SetPageNumPicInfoFormat uses the path to recognise a paste into the same album.
    ''' </summary>
    Public Sub CopyPageNumPicInfoFormat()

        tmCutPageNumPicInfoFormat.tmCutTitleShowOneSelect = mPicNum.m_TitleShowOneSelect
        tmCutPageNumPicInfoFormat.tmCutCommentShowMultiSelect = mPicNum.m_CommentShowMultiSelect
        tmCutPageNumPicInfoFormat.tmCutStartNumKind = mPicNum.m_StartNumKind
        tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatLeft = mPicNum.m_strPicNumFormatLeft
        tmCutPageNumPicInfoFormat.tmCutstrPicNumFormatRight = mPicNum.m_strPicNumFormatRight
        tmCutPageNumPicInfoFormat.tmCutPicStartNum = mPicNum.m_PicStartNum
        tmCutPageNumPicInfoFormat.tmPicNumFormat = mPicNum.m_PicNumFormat
        tmCutPageNumPicInfoFormat.tmpAlbumTempDataFolderPath = cPublicVar.m_AlbumTempDataFolderPath

        cAlbum1.SetAlbumDirty()
    End Sub

    ''' <summary>
    ''' Cuts the selected pictures. The format snapshot is taken before PreMultiPicCut, so it
    ''' reflects the settings in effect at cut time. The routine then closes any progress form,
    ''' refreshes layout, pictures, status strip, thumbnails, page view and tab text, and records an
    ''' MM_PicCut undo entry.
    ''' </summary>
    Public Sub MultiPicCut()

        CopyPageNumPicInfoFormat()
        PreMultiPicCut()

        If cAlbum1.IsFormShown("frmProgressBar") = True Then
            frmProgressBar.Close()
        End If

        cAlbum1.m_AlbumForm.LayoutChange()

        cAlbum1.PictureRenewal()

        cAlbum1.m_AlbumForm.PageBackPanel.Visible = True
        cAlbum1.AlbumStatusStripRefresh()

        cAlbum1.PictureChange()

        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If


        cAlbumPageViewLayout.RenewalPageView()

        cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, _
                                        cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, False)

        With cAlbum1.m_AlbumForm
            .MenuEnablePageHandle()

            ' When no pictures remain, the album submenu item and other picture menus are
            ' disabled.
            If cPublicVar.LastPicNum = 0 Then
                .mnuSubAlbum1(2).Enabled = False
                .MenuEnableFalse()
            End If
        End With

        cAlbum1.SetAlbumDirty()

        ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicCut, 0, 0)

    End Sub

    ''' <summary>
    ''' Rescales the album and mamezu shapes of picture OldPicNum by the size ratio between its old
    ''' page frame and the frame on NewPicNum's page. Example: an old frame of 100x80 and a new one
    ''' of 150x80 give scale factors of 1.5 and 1.0. Any exception is swallowed.
    ''' </summary>
    Public Sub SetAlbumMamezuAutoShapeAdjust(ByVal OldPicNum As Integer, ByVal NewPicNum As Integer)

        Dim tmpNewPicPageNum As Integer
        Dim tmpOldPicPageNum As Integer

        Dim tmpXmag As Single
        Dim tmpYmag As Single

        Dim tmpNewMemoPictureSize As SizeF
        Dim tmpOldMemoPictureSize As SizeF

        Dim tmpNewMamezuSize As SizeF
        Dim tmpOldMamezuSize As SizeF

        Try

            ' An old number beyond the picture count has no page, so nothing is adjusted.
            If OldPicNum > cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then
                Exit Sub
            End If

            tmpOldPicPageNum = cPageAttribute.GetPicPageNum(OldPicNum)

            ' A new number past the end maps to the last page.
            If NewPicNum <= cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum) Then

                tmpNewPicPageNum = cPageAttribute.GetPicPageNum(NewPicNum)
            Else
                tmpNewPicPageNum = cPublicVar.m_TotalpageNum
            End If

            cAlbumObjectDraw.GetAlbumPictureSize(tmpOldPicPageNum, tmpOldMemoPictureSize, cPublicVar.m_FlagPaperSize, True)
            cAlbumLayout.GetMamezuRealSize(tmpOldPicPageNum, tmpOldMamezuSize, cPublicVar.m_FlagPaperSize)

            cAlbumObjectDraw.GetAlbumPictureSize(tmpNewPicPageNum, tmpNewMemoPictureSize, cPublicVar.m_FlagPaperSize, True)
            cAlbumLayout.GetMamezuRealSize(tmpNewPicPageNum, tmpNewMamezuSize, cPublicVar.m_FlagPaperSize)

            ' Scaling is skipped when the old size has a zero side, which avoids division by zero,
            ' or when both sizes are equal. Album and mamezu sizes are checked independently.
            If ((tmpOldMemoPictureSize.Width <> 0) And (tmpOldMemoPictureSize.Height <> 0)) _
                And ((tmpOldMemoPictureSize.Width <> tmpNewMemoPictureSize.Width) Or _
                     (tmpOldMemoPictureSize.Height <> tmpNewMemoPictureSize.Height)) Then

                tmpXmag = tmpNewMemoPictureSize.Width / tmpOldMemoPictureSize.Width
                tmpYmag = tmpNewMemoPictureSize.Height / tmpOldMemoPictureSize.Height


                cAlbumObjectArray.ObjectSizeAdjust(cAlbumObjectArray.EnumObjectArray.mm_arrAlbumObject, tmpXmag, tmpYmag, OldPicNum, True)

            End If

            If ((tmpOldMamezuSize.Width <> 0) And (tmpOldMamezuSize.Height <> 0)) _
                And ((tmpOldMamezuSize.Width <> tmpNewMamezuSize.Width) Or _
                     (tmpOldMamezuSize.Height <> tmpNewMamezuSize.Height)) Then

                tmpXmag = tmpNewMamezuSize.Width / tmpOldMamezuSize.Width
                tmpYmag = tmpNewMamezuSize.Height / tmpOldMamezuSize.Height


                cAlbumObjectArray.ObjectSizeAdjust(cAlbumObjectArray.EnumObjectArray.mm_arrMamezuObject, tmpXmag, tmpYmag, OldPicNum, True)

            End If

            cAlbum1.SetAlbumDirty()

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Same rescaling as SetAlbumMamezuAutoShapeAdjust, but the caller supplies the old picture and
    ''' mamezu sizes, and shapes are found by NewPicNum, the slot where the pasted picture now sits.
    ''' Exceptions are swallowed.
    ''' </summary>
    Public Sub SetPastedAlbumMamezuAutoShapeAdjust(ByVal NewPicNum As Integer, ByVal tmpOldPictureSize As SizeF, ByVal tmpOldMamezuSize As SizeF)

        Dim tmpNewPicPageNum As Integer
        Dim tmpXmag As Single
        Dim tmpYmag As Single

        Dim tmpNewMemoPictureSize As SizeF
        Dim tmpNewMamezuSize As SizeF

        Try

            tmpNewPicPageNum = cPageAttribute.GetPicPageNum(NewPicNum)

            cAlbumObjectDraw.GetAlbumPictureSize(tmpNewPicPageNum, tmpNewMemoPictureSize, cPublicVar.m_FlagPaperSize, True)
            cAlbumLayout.GetMamezuRealSize(tmpNewPicPageNum, tmpNewMamezuSize, cPublicVar.m_FlagPaperSize)

            ' A zero old size or an unchanged size leaves the shapes as they are.
            If ((tmpOldPictureSize.Width <> 0) And (tmpOldPictureSize.Height <> 0)) _
                And ((tmpOldPictureSize.Width <> tmpNewMemoPictureSize.Width) Or _
                     (tmpOldPictureSize.Height <> tmpNewMemoPictureSize.Height)) Then

                tmpXmag = tmpNewMemoPictureSize.Width / tmpOldPictureSize.Width
                tmpYmag = tmpNewMemoPictureSize.Height / tmpOldPictureSize.Height


                cAlbumObjectArray.ObjectSizeAdjust(cAlbumObjectArray.EnumObjectArray.mm_arrAlbumObject, tmpXmag, tmpYmag, NewPicNum, True)

            End If

            If ((tmpOldMamezuSize.Width <> 0) And (tmpOldMamezuSize.Height <> 0)) _
                And ((tmpOldMamezuSize.Width <> tmpNewMamezuSize.Width) Or _
                     (tmpOldMamezuSize.Height <> tmpNewMamezuSize.Height)) Then

                tmpXmag = tmpNewMamezuSize.Width / tmpOldMamezuSize.Width
                tmpYmag = tmpNewMamezuSize.Height / tmpOldMamezuSize.Height


                cAlbumObjectArray.ObjectSizeAdjust(cAlbumObjectArray.EnumObjectArray.mm_arrMamezuObject, tmpXmag, tmpYmag, NewPicNum, True)

            End If

            cAlbum1.SetAlbumDirty()

        Catch

        End Try

    End Sub

End Module
End Namespace
