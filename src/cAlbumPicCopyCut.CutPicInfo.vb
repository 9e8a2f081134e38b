' Cuts the selected album picture into a single cut buffer and closes the gap it leaves. The
' method first works out which on-screen slots show the picture for the current page layout. It
' then clears earlier copy/cut data and saves the picture's name, texts, mamezu data and sizes
' into tmCutPicInfo. Before the arrays are shifted, it redraws those visible slots with the
' pictures that follow. Last, it shifts the picture, title and comment arrays down by one,
' rebuilds the object and RTF arrays, and refreshes the status, tab text and menus.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut
#Region "写真のカット"
    ''' <summary>
    ''' blnShow controls whether the form's picture, title and comment slots, the thumbnail view and
    ''' the menus are redrawn. With False, only the data arrays and the tab text are updated.
    ''' </summary>
    Public Sub CutPicInfo(Optional ByVal blnBackUp As Boolean = True, _
                          Optional ByVal blnShow As Boolean = True)
        Try
            Dim i As Integer
            Dim lngPicNum As Integer
            Dim lngKosu As Integer
            Dim NextPageKosu As Integer
            Dim NextPage_i As Integer
            Dim lngPosEnd As Integer
            Dim lngPosStart_i As Integer
            Dim lngAddPosition As Integer
            Dim j As Integer
            Dim strPicName As String
            Dim lngSelPageNum As Integer
            Dim lngPicCount As Integer = 0
            Dim lngTotalKosu As Integer

            ' lngPosStart_i and lngPosEnd are 1-based slot positions on the visible spread,
            ' because each slot is addressed as position - 1 + lngAddPosition.
            CopyPageNumPicInfoFormat()
            lngPicNum = m_SelectedPicNum
            lngKosu = GetKosu(m_PageNumL)

            If LayoutType = LayoutPage.SinglePage Then
                lngPosEnd = lngKosu
                lngAddPosition = 0
                lngSelPageNum = m_PageNumL
                lngPosStart_i = GetPicPos(lngPicNum)
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                ' In this layout the visible range covers both pages. If the picture sits on the
                ' right page, its position is offset by the left page's count. For example, with 4
                ' pictures on the left page and 3 on the right, a picture at position 2 on the
                ' right gives start 6 and end 7.
                NextPageKosu = GetKosu(m_PageNumL + 1)
                lngAddPosition = 0
                lngSelPageNum = m_SelectedPageNum
                If m_PageNumL = m_TotalpageNum Then
                    lngPosEnd = lngKosu
                    lngPosStart_i = GetPicPos(lngPicNum)
                Else
                    lngPosEnd = lngKosu + NextPageKosu
                    If lngSelPageNum = m_PageNumL Then
                        lngPosStart_i = GetPicPos(lngPicNum)
                    Else
                        lngPosStart_i = GetPicPos(lngPicNum) + lngKosu
                    End If
                End If
            Else
                NextPageKosu = GetKosu(m_PageNumL + 1)
                lngSelPageNum = m_SelectedPageNum
                ' On page 0 only the next page's pictures are redrawn, so the range ends at
                ' NextPageKosu. Slot indexes are shifted by lngKosu to skip past the left page's
                ' slots.
                Select Case m_PageNumL
                    Case 0
                        lngPosEnd = NextPageKosu
                        lngAddPosition = lngKosu
                        lngPosStart_i = GetPicPos(lngPicNum)

                    Case m_TotalpageNum
                        lngPosEnd = lngKosu
                        lngAddPosition = 0
                        lngPosStart_i = GetPicPos(lngPicNum)

                    Case Else
                        lngPosEnd = lngKosu + NextPageKosu
                        lngAddPosition = 0
                        If lngSelPageNum = m_PageNumL Then
                            lngPosStart_i = GetPicPos(lngPicNum)
                        Else
                            lngPosStart_i = GetPicPos(lngPicNum) + lngKosu
                        End If
                End Select
            End If

            'クリップボードに前のデータが残っていたら消去
            DeleteMamezuCopyObject()
            DeletePageInfoObject()
            DeleteMultiPicInfoObject()

            '前回のカットがあれば消去
            If tmCutPicInfo.PicNum <> 0 Then
                DeleteCutPicInfoObject()
                DeleteCutMamezuPicInfoObject()
            End If

            ' The picture's objects are moved to the cut buffer before the arrays are changed, so
            ' lngPicNum still points at the picture being cut.
            CutPicInfoObject(lngPicNum)

            tmCutPicInfo.PicNum = lngPicNum
            tmCutPicInfo.PicName = PicArray(lngPicNum)
            tmCutPicInfo.TitleString = TitleArray(lngPicNum)
            tmCutPicInfo.RTFTitleString = RTFTitleArray(lngPicNum)
            tmCutPicInfo.CommentString = CommentArray(lngPicNum)
            tmCutPicInfo.RTFCommentString = RTFCommentArray(lngPicNum)
            tmCutPicInfo.FlagMamezuShow = MamezuShowArray(lngPicNum)
            tmCutPicInfo.MamezuPicName = MamezuPicArray(lngPicNum)
            tmCutPicInfo.MamezuSize = MamezuSizeArray(lngPicNum)
            tmCutPicInfo.tmpAlbumTempDataFolderPath = m_AlbumTempDataFolderPath
            ' Frame and mamezu sizes are read from the picture's page, so a later paste can
            ' restore the original dimensions.
            GetAlbumPictureSize(GetPicPageNum(lngPicNum), tmCutPicInfo.PicRectSize, _
                                    m_FlagPaperSize, True)
            GetMamezuRealSize(GetPicPageNum(lngPicNum), tmCutPicInfo.MamezuRectSize, _
                                  m_FlagPaperSize)

            ' The mamezu entry is cleared only after tmCutPicInfo has saved it, so the cut record
            ' keeps the original values.
            MamezuShowArray(lngPicNum) = False
            MamezuPicArray(lngPicNum) = ""

            PseudDeleteAlbumObjectByPic(lngPicNum, 1, GetTotalKosu(m_TotalpageNum))

            'RTFArrayの写真が移動していなくなったので真ん中を削除
            PseudDeleteRTFArrayByPic(lngPicNum, 1, GetTotalKosu(m_TotalpageNum))

            ' m_FlagDraw stays True for the whole update and is reset both at the end and in the
            ' Catch, so a failure does not leave it set.
            m_FlagDraw = True

            ' If a picture after the cut one exists, everything shifts down and the last index
            ' drops by one. Otherwise the method scans backward for the nearest non-empty name.
            If lngPicNum < LastPicNum Then
                LastPicNum -= 1
            Else
                For i = lngPicNum - 1 To 1 Step -1
                    If PicArray(i) <> "" Then
                        Exit For
                    End If
                Next

                ' When the scan finds nothing, or lngPicNum is 1, the For loop leaves i at 0, so
                ' LastPicNum becomes 0 and the album counts as empty.
                j = i
                LastPicNum = j
            End If

            If blnShow Then
                With m_AlbumForm
                    If lngSelPageNum < m_TotalpageNum Then
                        ' The arrays have not been shifted yet, so slot i shows entry j + 1, the
                        ' picture that will move into it. For example, with the cut picture at 5
                        ' and start 2, slot 1 shows picture 6 and slot 2 shows picture 7. Indexes
                        ' past the array's upper bound draw a blank slot.
                        For i = lngPosStart_i To lngPosEnd
                            j = lngPicNum + i - lngPosStart_i
                            If j + 1 <= GetUbound(PicArray, 0) Then
                                strPicName = PicArray(j + 1)
                            Else
                                strPicName = ""
                            End If
                            PictureShow(.ExPic(i - 1 + lngAddPosition), strPicName, PictureFrom.MM_FromAlbum, 0, True)
                        Next

                        If TitleShowSelectIncludePicNum() = False Then
                            For i = lngPosStart_i To lngPosEnd
                                j = lngPicNum + i - lngPosStart_i
                                If j + 1 <= GetUbound(TitleArray, 0) Then
                                    strPicName = TitleArray(j + 1)
                                Else
                                    strPicName = ""
                                End If
                                j = lngPicNum + i - lngPosStart_i
                                VerticalAlignment(strPicName, .ExTitle(i - 1 + lngAddPosition), i - 1 + lngAddPosition, TextBoxType.TitleType, -1, True)
                            Next
                        Else
                            ' When titles include the picture number, TCPicNumRefresh redraws the
                            ' titles. Here, only the now-empty last slot is blanked, and only on
                            ' the last or next-to-last page.
                            If m_PageNumL = m_TotalpageNum Or m_PageNumL = (m_TotalpageNum) - 1 Then
                                VerticalAlignment("", .ExTitle(lngPosEnd - 1 + lngAddPosition), lngPosEnd - 1 + lngAddPosition, TextBoxType.TitleType, -1, True)
                            End If
                        End If

                        If CommentShowSelectIncludePicNum() = False Then
                            For i = lngPosStart_i To lngPosEnd
                                j = lngPicNum + i - lngPosStart_i
                                If j + 1 <= GetUbound(CommentArray, 0) Then
                                    strPicName = CommentArray(j + 1)
                                Else
                                    strPicName = ""
                                End If
                                VerticalAlignment(strPicName, .ExComment(i - 1 + lngAddPosition), i - 1 + lngAddPosition, TextBoxType.CommentType, -1, True)
                            Next
                        Else
                            If m_PageNumL = m_TotalpageNum Or m_PageNumL = (m_TotalpageNum) - 1 Then
                                VerticalAlignment("", .ExComment(lngPosEnd - 1 + lngAddPosition), lngPosEnd - 1 + lngAddPosition, TextBoxType.CommentType, -1, True)
                            End If
                        End If

                        ' lngPicCount is PicNumCount over entries 1 to lngPicNum - 1. It becomes
                        ' the starting count for renumbering titles and comments.
                        If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                            lngPicCount = PicNumCount(1, lngPicNum - 1)
                        End If

                        'もし最終ページより先ならば
                        NextPage_i = lngPicNum + lngPosEnd - lngPosStart_i + 1
                        ' NextPage_i is the last array index to renumber. It is capped at the
                        ' upper bound of the title or comment array, depending on which flag the
                        ' selected page has set.
                        If GetFlagTitle(lngSelPageNum) = True Then
                            If lngPicNum + lngPosEnd - lngPosStart_i + 1 > GetUbound(TitleArray, 0) Then
                                NextPage_i = GetUbound(TitleArray, 0)
                            End If
                        ElseIf GetFlagComment(lngSelPageNum) = True Then
                            If lngPicNum + lngPosEnd - lngPosStart_i + 1 > GetUbound(CommentArray, 0) Then
                                NextPage_i = GetUbound(CommentArray, 0)
                            End If
                        End If


                        ' The third argument turns the cut picture's index back into its slot
                        ' number, offset the same way as the redraw loops.
                        TCPicNumRefresh(lngPicNum + 1, NextPage_i, lngPicNum - lngPosStart_i + 2 - lngAddPosition, lngPicCount)
                    Else
                        ' On the last page, the slots up to lngPosEnd - 1 take their successors.
                        ' The final slot is drawn blank because no picture moves into it.
                        For i = lngPosStart_i To lngPosEnd - 1
                            j = lngPicNum + i - lngPosStart_i
                            strPicName = PicArray(j + 1)
                            PictureShow(.ExPic(i - 1 + lngAddPosition), strPicName, PictureFrom.MM_FromAlbum, 0, True)
                        Next

                        PictureShow(.ExPic(lngPosEnd - 1 + lngAddPosition), "", PictureFrom.MM_FromAlbum, 0, True)

                        If TitleShowSelectIncludePicNum() = False Then
                            For i = lngPosStart_i To lngPosEnd - 1
                                j = lngPicNum + i - lngPosStart_i
                                strPicName = TitleArray(j + 1)
                                VerticalAlignment(strPicName, .ExTitle(i - 1 + lngAddPosition), i - 1 + lngAddPosition, TextBoxType.TitleType, -1, True)
                            Next
                        End If

                        ' The last title and comment slots are blanked even when numbered titles
                        ' are on, because the spread has lost one picture.
                        VerticalAlignment("", .ExTitle(lngPosEnd - 1 + lngAddPosition), lngPosEnd - 1 + lngAddPosition, TextBoxType.TitleType, -1, True)

                        If CommentShowSelectIncludePicNum() = False Then
                            For i = lngPosStart_i To lngPosEnd - 1
                                j = lngPicNum + i - lngPosStart_i
                                strPicName = CommentArray(j + 1)
                                VerticalAlignment(strPicName, .ExComment(i - 1 + lngAddPosition), i - 1 + lngAddPosition, TextBoxType.CommentType, -1, True)
                            Next
                        End If

                        VerticalAlignment("", .ExComment(lngPosEnd - 1 + lngAddPosition), lngPosEnd - 1 + lngAddPosition, TextBoxType.CommentType, -1, True)
                        If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                            lngPicCount = PicNumCount(1, lngPicNum - 1)
                        End If

                        ' The renumbered range ends at lngPicNum + lngPosEnd - lngPosStart_i, one
                        ' entry short of the other branch, since the last slot is now empty.
                        TCPicNumRefresh(lngPicNum + 1, lngPicNum + lngPosEnd - lngPosStart_i, lngPicNum - lngPosStart_i + 2 - lngAddPosition, lngPicCount)
                    End If
                End With
            Else
                If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                    lngPicCount = PicNumCount(1, lngPicNum - 1)
                End If
            End If

            lngTotalKosu = GetTotalKosu(m_TotalpageNum)

            ' Entries after the cut one move down by one. For example, with 10 entries and picture
            ' 4 cut, entries 5–10 move to 4–9, and entry 10 is then cleared.
            For i = lngPicNum + 1 To lngTotalKosu
                PicArray(i - 1) = PicArray(i)
            Next

            For i = lngPicNum + 1 To lngTotalKosu
                TitleArray(i - 1) = TitleArray(i)
            Next

            For i = lngPicNum + 1 To lngTotalKosu
                CommentArray(i - 1) = CommentArray(i)
            Next

            PicArray(lngTotalKosu) = ""
            TitleArray(lngTotalKosu) = ""
            CommentArray(lngTotalKosu) = ""

            If TitleShowSelectIncludePicNum() = True Then
                ' The last argument selects the numbering target: 0 for titles, 1 for comments.
                ' Both start from the same lngPicCount.
                PicNumArrayRefresh(lngPicNum, lngTotalKosu - 1, 0, lngPicCount)
            End If

            If CommentShowSelectIncludePicNum() = True Then
                PicNumArrayRefresh(lngPicNum, lngTotalKosu - 1, 1, lngPicCount)
            End If
            ' The object and RTF arrays are rebuilt only after the name, title and comment arrays
            ' are shifted, so they match the new order.
            SetAlbumObjectArray()
            SetRTFArray()

            AlbumStatusStripRefresh()

            If blnShow Then
                PictureChange()
                If IsFormShown("frmAlbumThumbNail") = True Then
                    My.Forms.frmAlbumThumbnail.picThumbNailDetailRefresh()
                End If
                RenewalPageView()
            End If

            'ステータスバー(タブページテキスト)の変更
            SetTabPageText(m_AlbumForm.TabControl2, m_AlbumTabIndex, m_FlagMode, True, False)

            m_FlagDraw = False

            If blnShow Then
                'メニュー欄のEnabledを設定
                With m_AlbumForm
                    .MenuEnablePageHandle()
                    ' LastPicNum of 0 means no pictures remain, so the picture-handling menus are
                    ' disabled. Otherwise they are enabled for the index the cut picture held.
                    If LastPicNum = 0 Then
                        .mnuSubAlbum1(2).Enabled = False
                        .MenuEnableFalse()
                    Else
                        .MenuEnablePicHandle(lngPicNum)
                    End If
                End With
            End If



            ' The album is marked changed only when every earlier step succeeded; the Catch skips
            ' this and only resets m_FlagDraw.
            SetAlbumDirty()

        Catch
            m_FlagDraw = False
        End Try
    End Sub
#End Region

End Module
End Namespace
