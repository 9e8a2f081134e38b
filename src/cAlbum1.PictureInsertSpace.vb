' Inserts an empty picture slot at the selected picture number, shifting every later picture,
' title and comment up one place in the cPublicVar arrays, and adds pages when the pictures run
' past the current page count. The routine first finds the selected picture's page and its
' on-screen slot. It then grows the album object and RTF arrays, asking first for any extra size a
' complex layout needs. The visible ExPic, ExTitle and ExComment controls are redrawn before the
' array data is moved, so each slot shows the entry one index below its own. Finally it blanks the
' insertion point, refreshes the views and menus, marks the album dirty and records an undo step,
' with cAlbumLayout.m_FlagDraw held True meanwhile to block re-entry.
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    Public Sub PictureInsertSpace()

        Dim ToPicNum As Integer
        ' Index of the selected picture's slot among the visible controls, counted across both
        ' shown pages, not just its own page.
        Dim ToPicPos As Integer

        Dim NextFromPic As Integer
        Dim ToPage As Integer

        Dim FlagComplexFrom As Boolean
        ' FromArraySizeAdd and ToArraySizeAdd are only set by the complex-layout size call below,
        ' so they stay 0 for a picture outside a complex layout.
        Dim FromArraySizeAdd As Integer
        Dim ToArraySizeAdd As Integer

        Dim ToComplexArrayNum As Integer


        Dim FlagComplexLayoutChange As Boolean

        Dim k As Integer
        Dim TotalKosu As Integer
        Dim PageKosu As Integer
        Dim NextPageKosu As Integer

        Dim j As Integer
        Dim NextArray As Integer

        Dim NextArrayBlank As Integer
        Dim ToNextPageKosu As Integer
        Dim TotalArraySize As Integer
        ' Bound used when redrawing a complex layout: slots whose source index reaches it are
        ' drawn blank.
        Dim NextExKosu As Integer
        Dim NextExPageDiff As Integer
        ' Offset added to every control index, nonzero only when the double layout shows page 0
        ' with page 1.
        Dim ExPageKosu As Integer
        Dim PageMargin As Integer
        Dim WKstr As String

        ' A failing statement is skipped rather than aborting, so execution still reaches the line
        ' that clears m_FlagDraw.
        On Error Resume Next

        ' No insertion while a draw or print preview is running, or while the album has no
        ' pictures.
        If cAlbumLayout.m_FlagDraw = True Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagPrePrint = True Then
            Exit Sub
        End If
        If cPublicVar.LastPicNum = 0 Then
            Exit Sub
        End If

        ' Held True until the array work is done, so a second call arriving meanwhile returns at
        ' the guard above.
        cAlbumLayout.m_FlagDraw = True

        PageKosu = GetKosu(cPublicVar.m_PageNumL)
        ToPicNum = cPublicVar.m_SelectedPicNum

        'ここからはページ枚数をふやすか
        With m_AlbumForm
            ' Picks the page holding the insertion point: the left page in single layout, the last
            ' page when it is on view, page 1 when page 0 is the left page, otherwise the selected
            ' picture's own page.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                ToPage = cPublicVar.m_PageNumL
            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                NextPageKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    ToPage = cPublicVar.m_TotalpageNum
                Else
                    ToPage = cPageAttribute.GetPicPageNum(ToPicNum)
                End If
            Else
                NextPageKosu = GetKosu(cPublicVar.m_PageNumL + 1)

                Select Case cPublicVar.m_PageNumL
                    Case 0
                        ToPage = 1
                    Case cPublicVar.m_TotalpageNum
                        ToPage = cPublicVar.m_TotalpageNum
                    Case Else
                        ToPage = cPageAttribute.GetPicPageNum(ToPicNum)
                End Select
            End If

            ' Converts the picture's position on its page into a slot over both shown pages. For
            ' example, in Single_DoublePage with ToPage 4 (even), GetVisibleKosu(3) = 6 and a page
            ' position of 2 give ToPicPos 8; in the double layout the offset applies when ToPage
            ' is odd instead.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                ToPicPos = GetPicPos(ToPicNum)
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    If ToPage Mod 2 = 0 Then
                        ToPicPos = GetVisibleKosu(ToPage - 1) + ToPicPos
                    End If
                End If
            Else
                ToPicPos = cPageAttribute.GetPicPos(ToPicNum)
                If ToPage Mod 2 = 1 Then
                    ToPicPos = GetVisibleKosu(ToPage - 1) + ToPicPos
                End If

            End If
            ' IsOnComplexLayout also reports, through ToComplexArrayNum, which page the complex
            ' layout sits on.
            FlagComplexFrom = IsOnComplexLayout(ToPicNum, ToComplexArrayNum)
            NextExKosu = 0
            ' NextExKosu becomes one past the total count of all pages before the complex page.
            If FlagComplexFrom = True Then
                NextExPageDiff = GetTotalKosu(ToComplexArrayNum - 1)
                NextExKosu = NextExPageDiff + 1
                AddArraySizeWithPageInfoForComplexLayout(ToPicNum, ToComplexArrayNum, FromArraySizeAdd, ToArraySizeAdd, 1, PageMargin)
                ' When the complex page is the shown right page, the form layout is rebuilt, and
                ' the flag makes the left-page slots get redrawn later.
                If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then
                    If cPublicVar.m_PageNumL + 1 = ToComplexArrayNum Then
                        m_AlbumForm.LayoutChange()
                        FlagComplexLayoutChange = True
                    End If
                End If

                HeaderFooterArrayMoveAndShow(ToComplexArrayNum, FromArraySizeAdd)

            End If
            ' Three cases: a plain insert adds one entry at the picture; a complex layout that
            ' grew first opens FromArraySizeAdd pages' worth of entries at the complex page start,
            ' then moves one entry; a complex layout that did not grow only moves within its page,
            ' so LastPicNum stays the same.
            If FlagComplexFrom = False Then
                NextFromPic = cPublicVar.LastPicNum + 1
                Call PseudAddAlbumObjectByPic(ToPicNum - 1, 1)
                PseudAddRTFArrayByPic(ToPicNum - 1, 1)
            ElseIf FlagComplexFrom = True And (FromArraySizeAdd <> 0 Or ToArraySizeAdd <> 0) Then
                NextFromPic = cPublicVar.LastPicNum + ToArraySizeAdd + 1
                PseudAddAlbumObjectByPic(GetTotalKosu(ToComplexArrayNum - 1), FromArraySizeAdd * GetKosu(ToComplexArrayNum - 1))
                PseudAddMoveAlbumObjectByPic(ToPicNum - 1, GetTotalKosu(ToComplexArrayNum + FromArraySizeAdd - 1), 1)
                PseudAddRTFArrayByPic(GetTotalKosu(ToComplexArrayNum - 1), FromArraySizeAdd * GetKosu(ToComplexArrayNum - 1))
                PseudAddMoveRTFArrayByPic(ToPicNum - 1, GetTotalKosu(ToComplexArrayNum + FromArraySizeAdd - 1), 1)
            Else
                NextFromPic = cPublicVar.LastPicNum
                PseudAddMoveAlbumObjectByPic(ToPicNum - 1, GetTotalKosu(ToComplexArrayNum + FromArraySizeAdd - 1), 1)
                PseudAddMoveRTFArrayByPic(ToPicNum - 1, GetTotalKosu(ToComplexArrayNum + FromArraySizeAdd - 1), 1)
            End If

            ' The new last picture decides the page count: its page for a plain insert, or the old
            ' total plus the added pages for a complex one.
            cPublicVar.LastPicNum = NextFromPic
            If FlagComplexFrom = False Then
                NextArray = cPageAttribute.GetPicPageNum(NextFromPic)
            Else
                NextArray = cPublicVar.m_TotalpageNum + FromArraySizeAdd
            End If
            ' Only grows the page count. For a plain insert the page info arrays are extended to
            ' the new last page before m_TotalpageNum changes, because the call takes the old
            ' total.
            If cPublicVar.m_TotalpageNum < NextArray Then
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Or cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                    If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                        ToNextPageKosu = PageKosu + GetAddKosu(cPublicVar.m_PageNumL + 1)
                        RightPageShow()
                    End If

                End If
                If FlagComplexFrom = False Then
                    AddArraySizeWithPageInfo(NextArray, cPublicVar.m_TotalpageNum, GetTotalKosu(cPublicVar.m_TotalpageNum))
                End If
                cPublicVar.m_TotalpageNum = NextArray
                Call .LabelPageNumShow(cPublicVar.m_PageNumL, NextArray)
            End If

            ' Re-read because the layout change or page growth above can change the left page's
            ' count.
            PageKosu = GetKosu(cPublicVar.m_PageNumL)

            ' 新しくページ番号を振る時は、必ず右側。左側の絵をずらすことはない
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                ' ToNextPageKosu is the last visible slot the redraw loops reach; it covers one
                ' page when only one is shown, otherwise both.
                ToNextPageKosu = PageKosu
                ExPageKosu = 0
            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                NextPageKosu = GetKosu(cPublicVar.m_PageNumL + 1)
                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    ToNextPageKosu = PageKosu
                    ExPageKosu = 0
                Else
                    ToNextPageKosu = PageKosu + NextPageKosu
                    ExPageKosu = 0
                End If
            Else
                NextPageKosu = GetKosu(cPublicVar.m_PageNumL + 1)
                Select Case cPublicVar.m_PageNumL
                    Case 0
                        ToNextPageKosu = NextPageKosu
                        ExPageKosu = PageKosu
                    Case cPublicVar.m_TotalpageNum
                        ToNextPageKosu = PageKosu
                        ExPageKosu = 0
                    Case Else
                        ToNextPageKosu = PageKosu + NextPageKosu
                        ExPageKosu = 0
                End Select

            End If
            ' After LayoutChange the slots before the insertion point hold stale content, so they
            ' are redrawn from the arrays starting after the previous pages' total.
            If FlagComplexLayoutChange = True Then
                TotalKosu = GetTotalKosu(cPublicVar.m_PageNumL - 1)
                For k = 1 To ToPicPos - 1
                    j = k + TotalKosu
                    WKstr = cPublicVar.PicArray(j)
                    cPictureShow.PictureShow(.ExPic(k - 1 + ExPageKosu), WKstr, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    WKstr = cPublicVar.TitleArray(j)
                    cDrawPicture.VerticalAlignment(WKstr, .ExTitle(k - 1 + ExPageKosu), k - 1 + ExPageKosu, cPublicVar.TextBoxType.TitleType, -1, True)
                    WKstr = cPublicVar.CommentArray(j)
                    cDrawPicture.VerticalAlignment(WKstr, .ExComment(k - 1 + ExPageKosu), k - 1 + ExPageKosu, cPublicVar.TextBoxType.CommentType, -1, True)
                Next
            End If
            ' The insertion slot's title and comment are cleared on screen; its picture is cleared
            ' after the loop below.
            cDrawPicture.VerticalAlignment("", .ExTitle(ToPicPos - 1 + ExPageKosu), ToPicPos - 1 + ExPageKosu, cPublicVar.TextBoxType.TitleType, -1, True)
            cDrawPicture.VerticalAlignment("", .ExComment(ToPicPos - 1 + ExPageKosu), ToPicPos - 1 + ExPageKosu, cPublicVar.TextBoxType.CommentType, -1, True)

            ' When the right page is the complex page, its slots are filled from index NextExKosu
            ' onward. For example, PageKosu 4 and NextExKosu 21 put entry 21 in slot 5 and 22 in
            ' slot 6. ToNextPageKosu is then cut to PageKosu, so the loops below redraw only the
            ' left page.
            If cPublicVar.m_PageNumL + 1 = ToComplexArrayNum + FromArraySizeAdd Then
                For k = PageKosu + 1 To ToNextPageKosu
                    j = k + NextExKosu - PageKosu - 1
                    WKstr = cPublicVar.PicArray(j)
                    cPictureShow.PictureShow(.ExPic(k - 1 + ExPageKosu), WKstr, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                Next
                For k = PageKosu + 1 To ToNextPageKosu
                    j = k + NextExKosu - PageKosu - 1
                    WKstr = cPublicVar.TitleArray(j)
                    cDrawPicture.VerticalAlignment(WKstr, .ExTitle(k - 1 + ExPageKosu), k - 1 + ExPageKosu, cPublicVar.TextBoxType.TitleType, -1, True)
                Next
                For k = PageKosu + 1 To ToNextPageKosu
                    j = k + NextExKosu - PageKosu - 1
                    WKstr = cPublicVar.CommentArray(j)
                    cDrawPicture.VerticalAlignment(WKstr, .ExComment(k - 1 + ExPageKosu), k - 1 + ExPageKosu, cPublicVar.TextBoxType.CommentType, -1, True)
                Next
                ToNextPageKosu = PageKosu
            End If
            ' The arrays are not shifted yet, so slot k shows entry j - 1, which will sit at j
            ' after the shift. For example, ToPicNum 10 and ToPicPos 3 make slot 4 show entry 10.
            For k = ToPicPos + 1 To ToNextPageKosu
                j = ToPicNum + k - ToPicPos
                ' Inside a complex layout, source indices at or past NextExKosu are drawn as
                ' blank.
                If FlagComplexFrom = True Then
                    If NextExKosu <> 0 Then
                        If j - 1 >= NextExKosu Then
                            WKstr = ""
                        Else
                            WKstr = cPublicVar.PicArray(j - 1)
                        End If
                    Else
                        WKstr = cPublicVar.PicArray(j - 1)
                    End If
                Else
                    WKstr = cPublicVar.PicArray(j - 1)
                End If
                cPictureShow.PictureShow(.ExPic(k - 1 + ExPageKosu), WKstr, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

            Next

            ' Cleared after the loop so the insertion slot ends up empty whatever the loop wrote.
            cPictureShow.PictureShow(.ExPic(ToPicPos - 1 + ExPageKosu), "", cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)

            For k = ToPicPos + 1 To ToNextPageKosu
                j = ToPicNum + k - ToPicPos
                If FlagComplexFrom = True Then
                    If NextExKosu <> 0 Then
                        If j - 1 >= NextExKosu Then
                            WKstr = ""
                        Else
                            WKstr = cPublicVar.TitleArray(j - 1)
                        End If
                    Else
                        WKstr = cPublicVar.TitleArray(j - 1)
                    End If
                Else
                    WKstr = cPublicVar.TitleArray(j - 1)
                End If
                cDrawPicture.VerticalAlignment(WKstr, .ExTitle(k - 1 + ExPageKosu), k - 1 + ExPageKosu, cPublicVar.TextBoxType.TitleType, -1, True)
            Next
            For k = ToPicPos + 1 To ToNextPageKosu
                j = ToPicNum + k - ToPicPos
                If FlagComplexFrom = True Then
                    If NextExKosu <> 0 Then
                        If j - 1 >= NextExKosu Then
                            WKstr = ""
                        Else
                            WKstr = cPublicVar.CommentArray(j - 1)
                        End If
                    Else
                        WKstr = cPublicVar.CommentArray(j - 1)
                    End If
                Else
                    WKstr = cPublicVar.CommentArray(j - 1)
                End If
                cDrawPicture.VerticalAlignment(WKstr, .ExComment(k - 1 + ExPageKosu), k - 1 + ExPageKosu, cPublicVar.TextBoxType.CommentType, -1, True)
            Next

            ' Opens the blank block made by a complex-layout growth by moving everything after the
            ' previous pages' total up by NextArrayBlank. For example, FromArraySizeAdd 1 and a
            ' page count of 4 move each entry up 4.
            If FlagComplexFrom = True And FromArraySizeAdd <> 0 Then
                TotalArraySize = GetTotalKosu(cPublicVar.m_TotalpageNum)
                NextArray = GetTotalKosu(ToComplexArrayNum - 1)
                NextArrayBlank = FromArraySizeAdd * GetKosu(ToComplexArrayNum - 1)

                ' Runs from the top down so each source entry is read before anything is written
                ' over it.
                For k = TotalArraySize To NextArray + 1 Step -1
                    cPublicVar.PicArray(k) = cPublicVar.PicArray(k - NextArrayBlank)

                Next
                For k = TotalArraySize To NextArray + 1 Step -1
                    cPublicVar.TitleArray(k) = cPublicVar.TitleArray(k - NextArrayBlank)
                Next
                For k = TotalArraySize To NextArray + 1 Step -1
                    cPublicVar.CommentArray(k) = cPublicVar.CommentArray(k - NextArrayBlank)
                Next


            End If

            ' In a complex layout the shift stops at the end of the complex page rather than at
            ' the album's end.
            If FlagComplexFrom = True Then
                NextArray = GetTotalKosu(ToComplexArrayNum + FromArraySizeAdd - 1)
                For k = NextArray To ToPicNum + 1 Step -1
                    cPublicVar.PicArray(k) = cPublicVar.PicArray(k - 1)
                Next
                For k = NextArray To ToPicNum + 1 Step -1
                    cPublicVar.TitleArray(k) = cPublicVar.TitleArray(k - 1)
                Next
                For k = NextArray To ToPicNum + 1 Step -1
                    cPublicVar.CommentArray(k) = cPublicVar.CommentArray(k - 1)
                Next
                ' Clears the ToArraySizeAdd entries at the top of the complex page. When
                ' ToArraySizeAdd is 0 the range is NextArray + 1 to NextArray and nothing runs.
                For k = NextArray - ToArraySizeAdd + 1 To NextArray
                    cPublicVar.PicArray(k) = ""
                    cPublicVar.TitleArray(k) = ""
                    cPublicVar.CommentArray(k) = ""
                Next

            Else
                ' Taken after any page growth, so the shift reaches the last slot of the added
                ' page.
                TotalArraySize = GetTotalKosu(cPublicVar.m_TotalpageNum)

                For k = TotalArraySize To ToPicNum + 1 Step -1
                    cPublicVar.PicArray(k) = cPublicVar.PicArray(k - 1)
                Next
                For k = TotalArraySize To ToPicNum + 1 Step -1
                    cPublicVar.TitleArray(k) = cPublicVar.TitleArray(k - 1)
                Next
                For k = TotalArraySize To ToPicNum + 1 Step -1
                    cPublicVar.CommentArray(k) = cPublicVar.CommentArray(k - 1)
                Next
            End If
            ' The slot at ToPicNum now holds a copy of its old entry, so it is emptied to become
            ' the new space.
            cPublicVar.PicArray(ToPicNum) = ""
            cPublicVar.TitleArray(ToPicNum) = ""
            cPublicVar.CommentArray(ToPicNum) = ""

            ' Released before the refresh and redraw calls below, which run with the guard off.
            cAlbumLayout.m_FlagDraw = False
            PagePanelRefresh()
            ShowExPicNum()
            SetAlbumObjectArray()
            SetRTFArray()
            ' Double layout gets a further DoDoublePage pass after the arrays are rebuilt.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                DoDoublePage(True)
            End If

            AlbumStatusStripRefresh()
            PictureChange()
            ' The thumbnail form is refreshed only when it is open.
            If IsFormShown("frmAlbumThumbNail") Then
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If
            RenewalPageView()
            SetAlbumDirty()

            .MenuEnablePageHandle()
            .MenuEnablePicHandle(ToPicNum)
        End With
        PageStripeVisible()
        ' Recorded last, after all album state has changed, as a blank-picture insert on the
        ' current album tab.
        ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_BlankPicInsert, 0, 0)

    End Sub
End Module
End Namespace
