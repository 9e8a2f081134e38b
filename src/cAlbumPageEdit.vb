' Moves and copies album pages, either within the current group or into another group, and
' rewrites the picture-number format markers held in stored titles and comments. Every page move
' works as a delete followed by an add: SubPageDelete removes the source range, and SubPageAdd
' inserts the pages after a computed page, with emPageEdit set first to name the kind of edit. For
' work across groups, AlbumMultiShowRestoreData for one group and AlbumMultiShowSetData for the
' other bracket the add, and the reverse pair runs afterwards, while cAlbumLayout.m_FlagDraw stays
' True. The source range, destination page, direction and destination group are read from
' cPublicVar.m_PageMoveInfo. After an edit, picture numbers in titles and comments are refreshed
' when they are shown, the album is marked changed, an undo entry is reserved, and a backup runs
' when backups are enabled.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

    Private PicYokoTextBoxObject()() As Object
    Private PicTateTextBoxObject()() As Object
    Private PicArrowObject()() As Object
    Private PicEllipseObject()() As Object
    Private PicRectObject()() As Object
    Private PicLineObject()() As Object
    Private PicBracketsObject()() As Object
    Private PicCurlyBraceObject()() As Object
    Private PicLeftBracketObject()() As Object
    Private PicLineBalloonObject()() As Object
    Private PicClipPicObject()() As Object
    Private PicPolygonObject()() As Object
    Private PicPoleObject()() As Object
    Private PicGroupObject()() As Object
    Private PicMeasureObject()() As Object
    Private PicLeadObject()() As Object
    Private PicAddLineObject()() As Object
    '********************************************************************************
    '　内容　サブページ変型時使用するサブルチン
    '********************************************************************************
    Private SubPicYokoTextBoxObject()() As Object
    Private SubPicTateTextBoxObject()() As Object
    Private SubPicArrowObject()() As Object
    Private SubPicEllipseObject()() As Object
    Private SubPicRectObject()() As Object
    Private SubPicLineObject()() As Object
    Private SubPicBracketsObject()() As Object
    Private SubPicCurlyBraceObject()() As Object
    Private SubPicLeftBracketObject()() As Object
    Private SubPicLineBalloonObject()() As Object
    Private SubPicPolygonObject()() As Object
    Private SubPicPoleObject()() As Object
    Private SubPicGroupObject()() As Object
    Private SubPicMeasureObject()() As Object
    Private SubPicLeadObject()() As Object
    Private SubPicAddLineObject()() As Object
    Private SubPicClipPicObject()() As Object
    Private emPicArray() As String
    ''' <summary>
    ''' Titles and comments are stored in a plain form and an RTF form at matching indices, so a
    ''' change to one index must be made to both forms; ExChangePageTitleCommentPicNumFormat passes
    ''' each pair together.
    ''' </summary>
    Private emTitleArray() As String
    Private emCommentArray() As String
    Private emRTFTitleArray() As String
    Private emRTFCommentArray() As String
    Private emHeaderArray() As String
    Private emFooterArray() As String
    Private emRTFHeaderArray() As String
    Private emRTFFooterArray() As String
    Private emMamezuPicArray() As String
    Private emMamezuShowArray() As Boolean
    Private emMamezuSizeArray() As cAlbumMamezuArray.EnumMamezuSize
    Private emPageInfo() As cPublicVar.PageInfo
    Private emPicSizeRates() As cPicSizeRate.EnumPicSizeRate
    Private emPicAlignH() As mObjectCommon.nAlignH
    Private emPicAlignV() As mObjectCommon.nAlignV
    Private emAlbumThumbBitmap() As cPublicVar.AlbumThumbBitmap
    Private emAlbumTempDataFolderPath As String
    Private emAlbumPicInfo() As cPublicVar.AlbumPicInfo
    '元データプロジェクトフォルダ
    Public AlbumWorkFolder As String
    Private m_PageLength As Integer
    ''' <summary>
    ''' Holds the kind of page edit in progress. The code here sets it to MM_Move or MM_Copy just
    ''' before each SubPageAdd call, and always before that call.
    ''' </summary>
    Private emPageEdit As EnumPageEdit
    Public m_HasCutPageInfo As Boolean = False
    Public m_HasCopyPageInfo As Boolean = False
    ''' <summary>
    ''' Replaces the old left/right picture-number format markers with the new pair, either in every
    ''' stored title or in every stored comment. Titles are chosen only when tmpPHFTCSelect is
    ''' mm_ExTitle, and any other value works on the comments. Both branches take their index range
    ''' from emTitleArray, so the comment arrays must be at least as long as the title array.
    ''' </summary>
    Public Sub ExChangePageTitleCommentPicNumFormat(ByVal OldstrFormatLeft As String, ByVal OldstrFormatRight As String, ByVal NewstrFormatLeft As String, ByVal NewstrFormatRight As String, ByVal tmpPHFTCSelect As cPublicVar.EnumPHFTC)
        Dim i As Integer

        For i = 0 To cDrawPicture.GetUbound(emTitleArray, 0)
            If tmpPHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                ExchangeTitleCommentPicNumFormat(emTitleArray(i), emRTFTitleArray(i), OldstrFormatLeft, OldstrFormatRight, NewstrFormatLeft, NewstrFormatRight)
            Else
                ExchangeTitleCommentPicNumFormat(emCommentArray(i), emRTFCommentArray(i), OldstrFormatLeft, OldstrFormatRight, NewstrFormatLeft, NewstrFormatRight)
            End If
        Next
        ' The album is marked changed after the loop, whether or not any text contained the old
        ' format.
        SetAlbumDirty()

    End Sub
    ''' <summary>
    ''' Returns True when the destination group already has a page whose layout style, paper flag
    ''' and sheet number all equal those of tmpPageInfo. A match on only one or two of these fields
    ''' does not count.
    ''' </summary>
    Private Function IsLayoutUsedInOtherGroup(ByVal tmpPageInfo As cPublicVar.PageInfo, ByVal tmpDragOverTabIndex As Integer) As Boolean
        Dim i As Integer
        ' Scans every page info of the destination group. An empty destination therefore gives
        ' False, so the caller copies the layout.
        For i = 0 To cDrawPicture.GetUbound(tempAlbumPageInfo(tmpDragOverTabIndex), 0)
            If tmpPageInfo.tmLayoutStyle = tempAlbumPageInfo(tmpDragOverTabIndex)(i).tmLayoutStyle And _
                tmpPageInfo.tmFlagSelectedPaper = tempAlbumPageInfo(tmpDragOverTabIndex)(i).tmFlagSelectedPaper And _
                tmpPageInfo.tmSelectedPicSheetNum = tempAlbumPageInfo(tmpDragOverTabIndex)(i).tmSelectedPicSheetNum Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Copies, into the destination group's slots of tempAlbumStyles, each layout style entry that
    ''' the source group's pages use and the destination group does not have yet. The fourth index
    ''' of tempAlbumStyles selects the group, and the other three come from the page info. Entry 0
    ''' of the source must exist, because it is read directly.
    ''' </summary>
    Private Sub LayoutMoveToOtherAlbumPage(ByVal tmpAlbumTabIndex As Integer, ByVal tmpDragOverTabIndex As Integer)
        Dim tmpPage As Integer
        Dim tmpLayoutStyle As Integer
        Dim tmpPaper As Integer
        Dim i As Integer
        ' Entry 0 is handled on its own because the loop below compares each entry with the one
        ' before it, and it starts at 1.
        If IsLayoutUsedInOtherGroup(tempAlbumPageInfo(tmpAlbumTabIndex)(0), tmpDragOverTabIndex) = True Then
            GoTo Level30
        End If

        tmpLayoutStyle = tempAlbumPageInfo(tmpAlbumTabIndex)(0).tmLayoutStyle
        tmpPage = tempAlbumPageInfo(tmpAlbumTabIndex)(0).tmSelectedPicSheetNum
        tmpPaper = tempAlbumPageInfo(tmpAlbumTabIndex)(0).tmFlagSelectedPaper
        ' Copies the source group's style for this (layout style, sheet number, paper) key into
        ' the same key of the destination group.
        tempAlbumStyles(tmpLayoutStyle, tmpPage, tmpPaper, tmpDragOverTabIndex) = _
        tempAlbumStyles(tmpLayoutStyle, tmpPage, tmpPaper, tmpAlbumTabIndex)
Level30:
        ' A key is examined only where it differs from the previous page. For pages with keys A,
        ' A, B, A, entries 0, 2 and 3 are examined. The A at entry 3 is checked again, and the
        ' destination page info is not changed by these copies, so A is copied a second time with
        ' the same value.
        For i = 1 To cDrawPicture.GetUbound(tempAlbumPageInfo(tmpAlbumTabIndex), 0)
            If tempAlbumPageInfo(tmpAlbumTabIndex)(i - 1).tmLayoutStyle <> tempAlbumPageInfo(tmpAlbumTabIndex)(i).tmLayoutStyle Or _
            tempAlbumPageInfo(tmpAlbumTabIndex)(i - 1).tmFlagSelectedPaper <> tempAlbumPageInfo(tmpAlbumTabIndex)(i).tmFlagSelectedPaper Or _
                tempAlbumPageInfo(tmpAlbumTabIndex)(i - 1).tmSelectedPicSheetNum <> tempAlbumPageInfo(tmpAlbumTabIndex)(i).tmSelectedPicSheetNum Then
                If IsLayoutUsedInOtherGroup(tempAlbumPageInfo(tmpAlbumTabIndex)(i), tmpDragOverTabIndex) = False Then
                    tmpLayoutStyle = tempAlbumPageInfo(tmpAlbumTabIndex)(i).tmLayoutStyle
                    tmpPage = tempAlbumPageInfo(tmpAlbumTabIndex)(i).tmSelectedPicSheetNum
                    tmpPaper = tempAlbumPageInfo(tmpAlbumTabIndex)(i).tmFlagSelectedPaper
                    tempAlbumStyles(tmpLayoutStyle, tmpPage, tmpPaper, tmpDragOverTabIndex) = _
                    tempAlbumStyles(tmpLayoutStyle, tmpPage, tmpPaper, tmpAlbumTabIndex)
                End If
            End If
        Next
        SetAlbumDirty()

    End Sub
    ''' <summary>
    ''' Moves the page range held in m_PageMoveInfo from the current group to the group at
    ''' tmpDragOverTabIndex. The pages are cut from the source group first and then added to the
    ''' destination group. The layout styles they use are also carried over to that group.
    ''' </summary>
    Public Sub PageMoveToOtherAlbumPage(ByVal tmpDragOverTabIndex As Integer)
        Dim iRet As Integer
        Dim tmpCallBack As Integer

        ' The picture-number format is taken from the current album and applied to the destination
        ' album before any page is cut.
        CopyPageNumPicInfoFormat()
        cAlbumMultiPicCopyCut.SetPageNumPicInfoFormat(cAlbumMultiShow.GetAlbumIndex(tmpDragOverTabIndex), cAlbumMultiPicCopyCut.EnumPasteKind.MM_Page)

        ' iRet and tmpCallBack hold the source range here; both variables are reused for other
        ' values further down.
        iRet = cPublicVar.m_PageMoveInfo.PageSrcFrom
        tmpCallBack = cPublicVar.m_PageMoveInfo.PageSrcTo
        ' MM_Cut is passed here, while a move within one group passes MM_Move to SubPageDelete.
        SubPageDelete(iRet, tmpCallBack, EnumPageEdit.MM_Cut)
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            cAlbum1.DoDoublePage(True)
        End If
        m_AlbumForm.LayoutChange()
        PictureRenewal()

        ' Stays True from here until all the data switching between groups has finished, and it is
        ' reset near the end.
        cAlbumLayout.m_FlagDraw = True
        AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        ' Copies the layout styles between the two restore/set calls, once the current group's
        ' data has been restored and before the destination's data is set.
        Call LayoutMoveToOtherAlbumPage(cAlbumMultiShow.m_AlbumTabIndex, tmpDragOverTabIndex)
        AlbumMultiShowSetData(tmpDragOverTabIndex)
        ' A backward move appends after the last page that has content. GetDestPageNum runs after
        ' AlbumMultiShowSetData for the destination, so it reads whatever that call left in the
        ' page arrays. Any other direction passes 0 to SubPageAdd.
        If cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveBackward Then
            tmpCallBack = GetDestPageNum()
        Else
            tmpCallBack = 0
        End If
        emPageEdit = EnumPageEdit.MM_Move
        SubPageAdd(tmpCallBack)
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            cAlbum1.DoDoublePage(True)
        End If

        ' FlagTextNotRefresh is held True only while the picture numbers are refreshed, and it is
        ' cleared right after.
        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.FlagTextNotRefresh = True
        End If

        ' Refreshes the picture numbers over slots 1 to the total slot count of the last page. The
        ' third argument is 0 for titles and 1 for comments.
        If TitleShowSelectIncludePicNum() = True Then
            iRet = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            PicNumArrayRefresh(1, iRet, 0, 0)
        End If
        If CommentShowSelectIncludePicNum() = True Then
            iRet = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            PicNumArrayRefresh(1, iRet, 1, 0)
        End If
        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.FlagTextNotRefresh = False
        End If
        ' Reverses the earlier pair, so the current group is set again before the tab text and the
        ' undo entries are updated.
        AlbumMultiShowRestoreData(tmpDragOverTabIndex, True)
        Call AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)

        SetTabPageText(CType(m_AlbumForm.TabControl2, System.Windows.Forms.CustomTabControl), tmpDragOverTabIndex, m_FlagMode, True, False)
        DeletePageJaggedArrays()
        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.SetTabPageText(tmpDragOverTabIndex)
        End If
        cAlbumLayout.m_FlagDraw = False
        SetAlbumDirty()
        ' Undo is reserved for both groups, because both of them changed.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_GroupMove, 0, 0)
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(tmpDragOverTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_GroupMove, 0, 0)
        If cPublicVar.m_FlagDoAlbumBackUp = True Then Thumbnail.SaveMultiAlbumBackUpData()
    End Sub
    ''' <summary>
    ''' Copies all pages of the current group, from 1 to m_TotalpageNum, into the group at
    ''' tmpDragOverTabIndex. Only m_PageMoveInfo's direction is used here, not its range. Unlike the
    ''' move, it deletes nothing, copies no layout styles and does not touch the thumbnail form's
    ''' refresh flag.
    ''' </summary>
    Public Sub PageCopyToOtherAlbumPage(ByVal tmpDragOverTabIndex As Integer)
        Dim iRet As Integer
        Dim tmpCallBack As Integer

        SubPageCopy(1, cPublicVar.m_TotalpageNum)
        cAlbumLayout.m_FlagDraw = True
        AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
        AlbumMultiShowSetData(tmpDragOverTabIndex)
        If cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveBackward Then
            tmpCallBack = GetDestPageNum()
        Else
            tmpCallBack = 0
        End If
        emPageEdit = EnumPageEdit.MM_Copy
        SubPageAdd(tmpCallBack)
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            cAlbum1.DoDoublePage(True)
        End If
        If TitleShowSelectIncludePicNum() = True Then
            iRet = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            PicNumArrayRefresh(1, iRet, 0, 0)
        End If
        If CommentShowSelectIncludePicNum() = True Then
            iRet = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            PicNumArrayRefresh(1, iRet, 1, 0)
        End If
        AlbumMultiShowRestoreData(tmpDragOverTabIndex, True)
        Call AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
        SetTabPageText(CType(m_AlbumForm.TabControl2, System.Windows.Forms.CustomTabControl), tmpDragOverTabIndex, m_FlagMode, True, False)
        DeletePageJaggedArrays()
        cAlbumLayout.m_FlagDraw = False
        SetAlbumDirty()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_GroupCopy, 0, 0)
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(tmpDragOverTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_GroupCopy, 0, 0)
        If cPublicVar.m_FlagDoAlbumBackUp = True Then Thumbnail.SaveMultiAlbumBackUpData()
    End Sub
    ''' <summary>
    ''' Returns the highest page number that has any content. A page counts when it has header or
    ''' footer text (plain or RTF), an item count above zero in either row of any item array for one
    ''' of its slots, or picture, title or comment text. A shown mamezu picture also counts. When no
    ''' page has content, it returns 0.
    ''' </summary>
    Private Function GetDestPageNum() As Integer
        Dim i As Integer
        Dim tmpTotalKosu, tmpKosu As Integer
        Dim j, k As Integer

        ' Pages are scanned from the last to the first, so the first page found with content is
        ' the answer.
        For i = cPublicVar.m_TotalpageNum To 1 Step -1
            ' The header and footer checks are skipped for pages past the header array's upper
            ' bound. The footer and RTF arrays are indexed on the strength of that same bound.
            If UBound(cPublicVar.HeaderArray) >= i Then
                If cPublicVar.HeaderArray(i) <> String.Empty Then
                    Return i
                End If
                If cPublicVar.FooterArray(i) <> String.Empty Then
                    Return i
                End If
                If cPublicVar.RTFHeaderArray(i) <> String.Empty Then
                    Return i
                End If
                If cPublicVar.RTFFooterArray(i) <> String.Empty Then
                    Return i
                End If
            End If
            ' The page's slots are tmpTotalKosu - k for k = 1 to tmpKosu. If GetTotalKosu(i) gives
            ' 8 and GetKosu(i) gives 4, the slots checked are 8, 7, 6 and 5.
            tmpTotalKosu = cPageAttribute.GetTotalKosu(i) + 1
            tmpKosu = cPageAttribute.GetKosu(i)
            For k = 1 To tmpKosu
                ' Slots past the second dimension of YokoTextBoxArray are skipped. Every other
                ' item array is indexed using that same bound.
                If UBound(YokoTextBoxArray, 2) >= tmpTotalKosu - k Then
                    ' Both rows, 0 and 1, are checked, and any count above zero marks the page as
                    ' having content.
                    For j = 0 To 1
                        If YokoTextBoxArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If TateTextBoxArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If ArrowArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If EllipseArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If RectArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If LineArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If BracketsArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If CurlyBraceArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If LeftBracketArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If ClipPicArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If LineBalloonArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If PolygonArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If PoleArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If LeadArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                        If AddLineArray(j, tmpTotalKosu - k) > 0 Then
                            Return i
                        End If
                    Next
                End If
                ' Only PicArray's bound guards these text checks. The title, comment, RTF and
                ' mamezu arrays are indexed using that same bound.
                If UBound(PicArray) >= tmpTotalKosu - k Then
                    If PicArray(tmpTotalKosu - k) <> String.Empty Then
                        Return i
                    End If
                    If TitleArray(tmpTotalKosu - k) <> String.Empty Then
                        Return i
                    End If
                    If CommentArray(tmpTotalKosu - k) <> String.Empty Then
                        Return i
                    End If
                    If RTFTitleArray(tmpTotalKosu - k) <> String.Empty Then
                        Return i
                    End If
                    If RTFCommentArray(tmpTotalKosu - k) <> String.Empty Then
                        Return i
                    End If
                    ' A mamezu picture counts only when it is also set to be shown.
                    If MamezuPicArray(tmpTotalKosu - k) <> String.Empty And _
                        MamezuShowArray(tmpTotalKosu - k) = True Then
                        Return i
                    End If
                End If
            Next
        Next
        ' Only reached when no scanned page has content. The caller then passes 0 to SubPageAdd,
        ' as it does for a forward move.
        Return 0
    End Function
    ''' <summary>
    ''' Shows the page-move dialog, and nothing changes unless m_ReturnDialog comes back as OK. A
    ''' move within the current group deletes the pages and adds them back. A move to another group
    ''' cuts them, switches to the destination group, adds them, and switches back.
    ''' </summary>
    Public Sub PageMove()
        Dim tmpPageMoveOption As Boolean = False

        frmPageMoveSetting.ShowDialog()
        If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            If cAlbum1.IsFormShown("frmAlbumThumbnail") = True Then
                frmAlbumThumbnail.FlagPaint = True
            End If
            Dim PageSrcFrom As Integer = cPublicVar.m_PageMoveInfo.PageSrcFrom
            Dim tmpPageSrcTo As Integer = cPublicVar.m_PageMoveInfo.PageSrcTo
            Dim tmpPageDestCallBack As Integer = cPublicVar.m_PageMoveInfo.PageDest
            Dim tmpPageDestOriginal As Integer = tmpPageDestCallBack
            Dim tmpPageDestGroupIndex As Integer = cPublicVar.m_PageMoveInfo.PageDestGroupIndex

            ' A forward move inserts before PageDest, so the insertion point becomes the page
            ' after which to add. For example, forward to page 6 adds after page 5.
            If cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveForward Then
                tmpPageDestCallBack = cPublicVar.m_PageMoveInfo.PageDest - 1
            End If
            ' A destination inside the source range of the same group is a no-op. Moving pages 3
            ' to 5 forward to page 5 gives 4, which lies in 3 to 5, so the method exits. Any
            ' destination in another group passes this check.
            If cAlbumMultiShow.m_AlbumTabIndex = tmpPageDestGroupIndex AndAlso PageSrcFrom <= tmpPageDestCallBack And tmpPageSrcTo >= tmpPageDestCallBack Then
                Exit Sub
            End If
            ' Within the same group, the source range is deleted before the add, so a destination
            ' past it shifts down by the range length. Moving pages 3 to 5 after page 8 inserts
            ' after page 5.
            If tmpPageDestGroupIndex = cAlbumMultiShow.m_AlbumTabIndex AndAlso tmpPageDestCallBack > tmpPageSrcTo Then
                tmpPageDestCallBack = tmpPageDestCallBack - (tmpPageSrcTo - PageSrcFrom + 1)
            End If

            emPageEdit = EnumPageEdit.MM_Move

            m_AlbumForm.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Moves within the current group. Here the format is captured between the delete and
            ' the add, while the move to another group captures it right after the cut.
            If tmpPageDestGroupIndex = cAlbumMultiShow.m_AlbumTabIndex Then
                'ページをカットする----------------------------------------------
                SubPageDelete(PageSrcFrom, tmpPageSrcTo, EnumPageEdit.MM_Move)
                CopyPageNumPicInfoFormat()
                SubPageAdd(tmpPageDestCallBack)
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    cAlbum1.DoDoublePage(True)
                End If
                ' The page that is shown afterwards is the original destination, limited to the
                ' new page count. For example, a destination of 12 in a 10-page group shows page
                ' 10.
                If tmpPageDestOriginal > cPublicVar.m_TotalpageNum Then
                    tmpPageDestOriginal = cPublicVar.m_TotalpageNum
                End If
                SetPageNumL(tmpPageDestOriginal)
                If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                    frmAlbumThumbnail.FlagTextNotRefresh = True
                End If
                If TitleShowSelectIncludePicNum() = True Then
                    Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                    PicNumArrayRefresh(1, tmpTotalKosu, 0, 0)
                End If
                If CommentShowSelectIncludePicNum() = True Then
                    Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                    PicNumArrayRefresh(1, tmpTotalKosu, 1, 0)
                End If
                If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                    frmAlbumThumbnail.FlagTextNotRefresh = False
                End If
                m_AlbumForm.LayoutChange()
                PictureRenewal()
            Else
                'ページをカットする----------------------------------------------
                SubPageDelete(PageSrcFrom, tmpPageSrcTo, EnumPageEdit.MM_Cut)

                CopyPageNumPicInfoFormat()
                ' Applies the captured format to the destination album before the switch between
                ' groups.
                cAlbumMultiPicCopyCut.SetPageNumPicInfoFormat(cAlbumMultiShow.GetAlbumIndex(tmpPageDestGroupIndex), cAlbumMultiPicCopyCut.EnumPasteKind.MM_Page)
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    cAlbum1.DoDoublePage(True)
                End If
                If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                    frmAlbumThumbnail.FlagTextNotRefresh = True
                End If
                If TitleShowSelectIncludePicNum() = True Then
                    Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                    PicNumArrayRefresh(1, tmpTotalKosu, 0, 0)
                End If
                If CommentShowSelectIncludePicNum() = True Then
                    Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                    PicNumArrayRefresh(1, tmpTotalKosu, 1, 0)
                End If
                If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                    frmAlbumThumbnail.FlagTextNotRefresh = False
                End If
                m_AlbumForm.LayoutChange()
                PictureRenewal()

                cAlbumLayout.m_FlagDraw = True

                AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
                AlbumMultiShowSetData(tmpPageDestGroupIndex)

                ' The shift for a range removed ahead of the destination applies only within one
                ' group. Here the destination is PageDest, or PageDest - 1 for a forward move.
                SubPageAdd(tmpPageDestCallBack)
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    ' Here DoDoublePage is called with False, while every other call in this
                    ' module passes True.
                    cAlbum1.DoDoublePage(False)
                End If

                If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                    frmAlbumThumbnail.FlagTextNotRefresh = True
                End If
                If TitleShowSelectIncludePicNum() = True Then
                    ' Records that the picture numbers were refreshed in the destination, so
                    ' titles and comments are refreshed again once the current group is back.
                    tmpPageMoveOption = True
                    Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                    PicNumArrayRefresh(1, tmpTotalKosu, 0, 0)
                End If
                If CommentShowSelectIncludePicNum() = True Then
                    tmpPageMoveOption = True
                    Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                    PicNumArrayRefresh(1, tmpTotalKosu, 1, 0)
                End If
                If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                    frmAlbumThumbnail.FlagTextNotRefresh = False
                End If

                AlbumMultiShowRestoreData(tmpPageDestGroupIndex, True)
                AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
                If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                    frmAlbumThumbnail.SetTabPageText(tmpPageDestGroupIndex)
                End If
                If tmpPageMoveOption = True Then
                    mPicNum.TitleRefresh()
                    mPicNum.CommentRefresh()
                End If
                SetTabPageText(CType(m_AlbumForm.TabControl2, System.Windows.Forms.CustomTabControl), tmpPageDestGroupIndex, m_FlagMode, True, False)
                cAlbumLayout.m_FlagDraw = False
            End If
            m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
            ' The backup save, when enabled, runs before the album is marked as changed; a move to
            ' another group changed two groups, so every group is backed up.
            If cPublicVar.m_FlagDoAlbumBackUp = True Then
                If tmpPageDestGroupIndex <> cAlbumMultiShow.m_AlbumTabIndex Then Thumbnail.SaveMultiAlbumBackUpData() Else BackGroundSave(CType(m_AlbumForm, System.Windows.Forms.Form))
            End If
            SetAlbumDirty()
            ' Undo is reserved only for the current group here, while the drag move reserves it
            ' for both groups.
            mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PageMove, 0, 0)
        End If
    End Sub
    ''' <summary>
    ''' Performs a move within the current group using the values already in m_PageMoveInfo, with no
    ''' dialog and no check of the destination group. Compared with PageMove, it sets no wait cursor
    ''' and does not call CopyPageNumPicInfoFormat.
    ''' </summary>
    Public Sub PageMoveEx()
        Dim PageSrcFrom As Integer = cPublicVar.m_PageMoveInfo.PageSrcFrom
        Dim tmpPageSrcTo As Integer = cPublicVar.m_PageMoveInfo.PageSrcTo
        Dim tmpPageDestCallBack As Integer = cPublicVar.m_PageMoveInfo.PageDest
        Dim tmpPageDestOriginal As Integer = tmpPageDestCallBack

        If cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveForward Then
            tmpPageDestCallBack = cPublicVar.m_PageMoveInfo.PageDest - 1
        End If
        ' The same no-op rule as in PageMove: a destination inside the source range leaves the
        ' pages unchanged.
        If PageSrcFrom <= tmpPageDestCallBack And tmpPageSrcTo >= tmpPageDestCallBack Then
            Exit Sub
        End If
        ' The destination is shifted down by the length of the range whenever it lies past the
        ' range, since the delete runs first.
        If tmpPageDestCallBack > tmpPageSrcTo Then
            tmpPageDestCallBack = tmpPageDestCallBack - (tmpPageSrcTo - PageSrcFrom + 1)
        End If

        emPageEdit = EnumPageEdit.MM_Move

        SubPageDelete(PageSrcFrom, tmpPageSrcTo, EnumPageEdit.MM_Move)
        SubPageAdd(tmpPageDestCallBack)
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            cAlbum1.DoDoublePage(True)
        End If
        If tmpPageDestOriginal > cPublicVar.m_TotalpageNum Then
            tmpPageDestOriginal = cPublicVar.m_TotalpageNum
        End If
        SetPageNumL(tmpPageDestOriginal)
        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.FlagTextNotRefresh = True
        End If
        If TitleShowSelectIncludePicNum() = True Then
            Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            PicNumArrayRefresh(1, tmpTotalKosu, 0, 0)
        End If
        If CommentShowSelectIncludePicNum() = True Then
            Dim tmpTotalKosu As Integer = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            PicNumArrayRefresh(1, tmpTotalKosu, 1, 0)
        End If
        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
            frmAlbumThumbnail.FlagTextNotRefresh = False
        End If
        m_AlbumForm.LayoutChange()
        PictureRenewal()
        ' The single group is always backed up with BackGroundSave, never with the backup of every
        ' group.
        If cPublicVar.m_FlagDoAlbumBackUp = True Then
            BackGroundSave(CType(m_AlbumForm, System.Windows.Forms.Form))
        End If
        SetAlbumDirty()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PageMove, 0, 0)
    End Sub
End Module
End Namespace
