' Deletes the selected album slot (a picture or a blank cell) and closes the gap it leaves. It
' also updates the shown page and menus and can record the deletion for undo. A second routine
' rotates the selected picture a quarter turn and redraws its frame. PictureDelete confirms with
' the user and computes how many slots the visible spread holds. It then shifts PicArray,
' TitleArray and CommentArray down by one, renumbers the captions that follow and rebuilds the
' page objects. PictureL90Rotate skips its work while m_FlagDraw is set; PictureDelete sets that
' flag for the whole of its page work.
Option Strict Off
Option Explicit On

Imports System.IO
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.cAlbumObject
Imports FreePhotomasterPro.NET.cAlbumObjectArray
Imports FreePhotomasterPro.NET.cAlbumLayout
Imports FreePhotomasterPro.NET.cAlbumMultiShow
Imports FreePhotomasterPro.NET.cAlbumPageViewLayout
Imports FreePhotomasterPro.NET.cPictureShow
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.mPicNum
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoReserve

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
#Region "ページ、写真の削除"
    ''' <summary>
    ''' CP = True skips the confirmation dialog. blnBackUp = False suppresses the background save.
    ''' FlagReDoUnDo = False keeps this deletion out of the undo history.
    ''' </summary>
    Public Sub PictureDelete(Optional ByVal CP As Boolean = False, Optional ByVal blnBackUp As Boolean = True, Optional ByVal FlagReDoUnDo As Boolean = True)
        ' From here on, any runtime error is skipped and the next statement runs, so later steps
        ' still execute after a failed call.
        On Error Resume Next
        ' An album with no pictures has nothing to delete.
        If LastPicNum = 0 Then Exit Sub
        Dim DelItem As Integer
        Dim PageDelete As Boolean
        Dim DelItemPos As Integer
        Dim reply As String
        Dim FirstPageNext As Boolean
        Dim TotalpageNumOld As Integer
        Dim TotalpageNumNew As Integer
        Dim i As Integer
        Dim L_Start As Integer
        Dim L_End As Integer
        Dim LastKosuL_Next_R As Integer
        Dim DelItemPageNum As Integer
        Dim CoverL As Boolean
        Dim TotalKosu As Integer
        Dim Answer As DialogResult
        Dim PicNum As Integer
        Dim RealPicNum As Integer = 0
        Dim LastKosu As Integer
        Dim t_LastKosu As Integer
        Dim TLastKosu As Integer
        If CP = False Then
            ' The wording of the prompt depends on whether the selected slot holds a file name or
            ' is an empty cell.
            If PicArray(m_SelectedPicNum) <> String.Empty Then
                reply = "選択されたアルバム写真を削除します。よろしいですか？"
                Answer = MessageBox.Show(reply, _
                "アルバム写真の削除", MessageBoxButtons.YesNo, _
                MessageBoxIcon.Information)
            Else
                reply = "選択された空白欄を削除します。よろしいですか？"
                Answer = MessageBox.Show(reply, _
                "空白欄の削除", MessageBoxButtons.YesNo, _
                MessageBoxIcon.Information)
            End If
            If Answer = DialogResult.No Then Exit Sub
            ' Pending window messages are processed so the closed dialog is repainted before the
            ' delete work starts.
            System.Windows.Forms.Application.DoEvents()
        End If
        DelItem = m_SelectedPicNum
        TotalpageNumOld = m_TotalpageNum
        ' The returned flag selects how the deletion is handled below. DelItemPageNum is only read
        ' in the branches where that flag is True.
        PageDelete = IsOnComplexLayout(DelItem, DelItemPageNum)
        ' The Pseud calls run before the arrays are shifted, while DelItem still names the deleted
        ' slot. Their upper bound is the cumulative count through the last page, or through the
        ' page before DelItemPageNum in the other case.
        If PageDelete = False Then
            '2ページレイアウト以外
            PseudDeleteAlbumObjectByPic(DelItem, 1, GetTotalKosu(TotalpageNumOld))
            PseudDeleteRTFArrayByPic(DelItem, 1, GetTotalKosu(TotalpageNumOld))
        Else
            PseudDeleteAlbumObjectByPic(DelItem, 1, GetTotalKosu(DelItemPageNum - 1))
            PseudDeleteRTFArrayByPic(DelItem, 1, GetTotalKosu(DelItemPageNum - 1))
        End If
        With m_AlbumForm
            ' Stays True until the page work finishes; PictureL90Rotate returns at once while it
            ' is set.
            m_FlagDraw = True
            LastKosu = GetKosu(m_PageNumL)
            ' L_End and L_Start frame the slots shown on the current left page and, when shown,
            ' its right neighbour. For example, in a double layout with m_PageNumL = 4, 5 slots on
            ' page 4 and 3 on page 5, L_End = 8 and L_Start = 0.
            Select Case LayoutType
                Case LayoutPage.SinglePage
                    L_End = LastKosu
                    L_Start = 0
                    i = m_PageNumL
                Case LayoutPage.Single_DoublePage
                    LastKosuL_Next_R = GetKosu(m_PageNumL + 1)
                    ' On the last page there is no right-hand page, so only the left page's count
                    ' is used.
                    If m_PageNumL = m_TotalpageNum Then
                        L_End = LastKosu
                    Else
                        L_End = LastKosu + LastKosuL_Next_R
                    End If
                    L_Start = 0
                    i = GetPicPageNum(DelItem)
                Case Else
                    LastKosuL_Next_R = GetKosu(m_PageNumL + 1)
                    Select Case m_PageNumL
                        ' Left page 0 is shown alone, so L_Start skips its LastKosu slots and
                        ' L_End holds the count of page 1.
                        Case 0
                            L_End = LastKosuL_Next_R
                            L_Start = LastKosu
                        Case m_TotalpageNum
                            L_End = LastKosu
                            L_Start = 0
                        Case Else
                            L_End = LastKosu + LastKosuL_Next_R
                            L_Start = 0
                    End Select
                    i = GetPicPageNum(DelItem)
            End Select
            ' For a picture slot, the thumbnail entry is removed only if its file still exists in
            ' the album's temp folder.
            If PicArray(DelItem) <> String.Empty Then
                Dim DeliFile As String
                DeliFile = m_AlbumTempDataFolderPath & PicArray(DelItem)
                If File.Exists(DeliFile) = True Then
                    Thumbnail.DeleteThumbAddedFile(PicArray(DelItem))
                    Thumbnail.PicPanel.Refresh()
                End If
            End If
            '写真選択時の位置情報保存
            If (LayoutType = LayoutPage.SinglePage) Or (LayoutType = LayoutPage.Single_DoublePage) Then
                DelItemPos = GetPicPos(DelItem)
                If LayoutType = LayoutPage.Single_DoublePage Then
                    If i Mod 2 = 0 Then DelItemPos = GetVisibleKosu(i - 1) + DelItemPos
                End If
            Else
                DelItemPos = GetPicPos(DelItem)
                ' In the double layouts the right-hand page has an odd number, so the parity test
                ' is reversed from the mixed layout above.
                If i Mod 2 = 1 Then DelItemPos = GetVisibleKosu(i - 1) + DelItemPos
            End If
            ' If the deleted slot lies before LastPicNum, the last picture simply moves down one
            ' slot. Otherwise the code scans backwards for the nearest filled slot. For example,
            ' with LastPicNum = DelItem = 5, slot 4 empty and slot 3 filled, LastPicNum becomes 3,
            ' or 0 if none is found.
            If PageDelete = False Then
                If DelItem < LastPicNum Then
                    LastPicNum = LastPicNum - 1
                Else
                    PicNum = DelItem

                    Do
                        PicNum = PicNum - 1
                        If PicNum < 1 Then
                            PicNum = 0
                            Exit Do
                        End If
                        If PicArray(PicNum) <> String.Empty Then Exit Do
                    Loop
                    TLastKosu = PicNum
                    LastPicNum = TLastKosu
                End If
            End If
            TotalpageNumNew = TotalpageNumOld
            If LastPicNum = 0 Then
            End If
            ' TotalpageNumNew was just set equal to TotalpageNumOld, so this first branch is the
            ' one taken.
            If TotalpageNumNew = TotalpageNumOld Then
                'ページ削除無し
                If PageDelete = False Then
                    '2ページレイアウトでない
                    If i < TotalpageNumOld Then
                        ' The upper bound of the renumbered range depends on where the deleted
                        ' slot lies. When the mixed layout's left page is the second-to-last page,
                        ' or the slot is on the last page, the range stops one slot earlier than
                        ' in the general case.
                        If LayoutType = LayoutPage.Single_DoublePage And m_PageNumL = (m_TotalpageNum - 1) Then
                            '最終ページがシングル、ダブル混合レイアウト（空白ページあり）で、シングルレイアウト時
                            If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() = True Then
                                ' RealPicNum is the number of pictures before the deleted slot. It
                                ' is the base for renumbering the captions that follow.
                                RealPicNum = PicNumCount(1, DelItem - 1)
                            End If
                            ' Captions are renumbered from the slot after the deletion to the end
                            ' of the visible spread. For example, DelItem = 10, DelItemPos = 3,
                            ' L_End = 8 and L_Start = 0 give the range 11 to 15 with a third
                            ' argument of 9.
                            TCPicNumRefresh((DelItem + 1), (DelItem + L_End - DelItemPos), (DelItem - DelItemPos + 2 - L_Start), RealPicNum)
                        Else
                            If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() = True Then
                                RealPicNum = PicNumCount(1, DelItem - 1)
                            End If
                            TCPicNumRefresh((DelItem + 1), (DelItem + L_End - DelItemPos + 1), (DelItem - DelItemPos + 2 - L_Start), RealPicNum)
                        End If
                    Else
                        If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() = True Then
                            RealPicNum = PicNumCount(1, DelItem - 1)
                        End If
                        TCPicNumRefresh((DelItem + 1), (DelItem + L_End - DelItemPos), (DelItem - DelItemPos + 2 - L_Start), RealPicNum)
                    End If
                    ' Each array is shifted down over the deleted slot, and the final slot is
                    ' cleared. For example, DelItem = 3 and TotalKosu = 6 move slots 4 to 6 into 3
                    ' to 5 and empty slot 6. The arrays keep their size.
                    TotalKosu = GetTotalKosu(TotalpageNumNew)
                    For i = (DelItem + 1) To TotalKosu
                        PicArray(i - 1) = PicArray(i)
                    Next
                    For i = (DelItem + 1) To TotalKosu
                        TitleArray(i - 1) = TitleArray(i)
                    Next
                    For i = DelItem + 1 To TotalKosu
                        CommentArray(i - 1) = CommentArray(i)
                    Next
                    PicArray(TotalKosu) = String.Empty
                    TitleArray(TotalKosu) = String.Empty
                    CommentArray(TotalKosu) = String.Empty
                    ' Number arrays are refreshed separately for titles (0) and comments (1), and
                    ' only for the kinds whose display includes picture numbers.
                    If TitleShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu - 1, 0, RealPicNum)
                    If CommentShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu - 1, 1, RealPicNum)
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        ' The mixed single and double layout is kept at two pages or more.
                        If TotalpageNumNew < 2 Then
                            TotalpageNumNew = 2
                        End If
                    End If
                    Call PictureRenewal()
                Else
                    '2ページレイアウト
                    CoverL = False
                    ' FirstPageNext is set when the deleted slot's page follows the current left
                    ' page, either directly or one page further in the spread layouts. CoverL
                    ' marks the case where the deleted slot is on the left page itself.
                    If LayoutType = LayoutPage.SinglePage Then
                        If (m_PageNumL + 1) = DelItemPageNum Then
                            FirstPageNext = True
                            L_End = LastKosu
                        Else
                            FirstPageNext = False
                        End If
                    Else
                        If (m_PageNumL + 1) = DelItemPageNum Then
                            FirstPageNext = True
                            If i = m_PageNumL Then
                                L_End = LastKosu
                                CoverL = True
                            Else
                                L_End = LastKosu + LastKosuL_Next_R
                            End If
                        ElseIf (m_PageNumL + 2) = DelItemPageNum Then
                            FirstPageNext = True
                            L_End = LastKosu + LastKosuL_Next_R
                        Else
                            FirstPageNext = False
                        End If
                    End If

                    If FirstPageNext Then
                        '消去ページ後がアルバムの最終ページの場合
                        If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() = True Then
                            RealPicNum = PicNumCount(1, DelItem - 1)
                        End If
                        ' The first call renumbers the rest of the spread. When CoverL is set, a
                        ' second call renumbers the next page's LastKosuL_Next_R slots. That call
                        ' starts after the cumulative count through m_PageNumL, using that page's
                        ' picture count minus one as its base.
                        TCPicNumRefresh((DelItem + 1), (DelItem + L_End - DelItemPos), (DelItem - DelItemPos + 2 - L_Start), RealPicNum)
                        If CoverL = True Then
                            TotalKosu = GetTotalKosu(m_PageNumL)
                            RealPicNum = PicNumCount(1, TotalKosu) - 1
                            TCPicNumRefresh((TotalKosu + 1), (TotalKosu + LastKosuL_Next_R), (TotalKosu - LastKosu + 1 - L_Start), RealPicNum)
                        End If
                    Else
                        If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() = True Then
                            RealPicNum = PicNumCount(1, DelItem - 1)
                        End If
                        TCPicNumRefresh((DelItem + 1), (DelItem + L_End - DelItemPos + 1), (DelItem - DelItemPos + 2 - L_Start), RealPicNum)
                    End If


                    ' Only slots up to the end of the page before DelItemPageNum shift. For
                    ' example, DelItem = 7 with a cumulative count of 9 moves slots 8 and 9 into 7
                    ' and 8 and empties slot 9; slots on later pages stay where they are.
                    TotalKosu = GetTotalKosu(DelItemPageNum - 1)
                    For i = (DelItem + 1) To TotalKosu
                        PicArray(i - 1) = PicArray(i)
                    Next
                    For i = DelItem + 1 To TotalKosu
                        TitleArray(i - 1) = TitleArray(i)
                    Next
                    For i = DelItem + 1 To TotalKosu
                        CommentArray(i - 1) = CommentArray(i)
                    Next
                    PicArray(TotalKosu) = String.Empty
                    TitleArray(TotalKosu) = String.Empty
                    CommentArray(TotalKosu) = String.Empty
                    ' The whole album count is used for renumbering, since numbers on later pages
                    ' still change.
                    TotalKosu = GetTotalKosu(TotalpageNumNew)
                    If TitleShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu - 1, 0, RealPicNum)
                    If CommentShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu - 1, 1, RealPicNum)
                End If
                ' The page count is stored before the label and the page object arrays are
                ' rebuilt, since those read it.
                m_TotalpageNum = TotalpageNumNew
                .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
                Call SetAlbumObjectArray()
                Call SetRTFArray()

                ' DoDoublePage runs only in the double-page layout, after the object arrays exist
                ' again.
                If LayoutType = LayoutPage.DoublePage Then
                    Call DoDoublePage(True)
                End If
                Call AlbumStatusStripRefresh()
                PictureChange()
                Call PictureRenewal()
                If IsFormShown("frmAlbumThumbNail") Then
                    '04/10/26 削除による画面偏り改善
                    frmAlbumThumbnail.picThumbNailDetailRefresh()
                End If

            ElseIf i < TotalpageNumNew Then
                If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() = True Then
                    RealPicNum = PicNumCount(1, DelItem - 1)
                End If
                TCPicNumRefresh((DelItem + 1), (DelItem + L_End - DelItemPos + 1), (DelItem - DelItemPos + 2 - L_Start), RealPicNum)

                If LayoutType = LayoutPage.Single_DoublePage Then
                    If TotalpageNumNew < 2 Then
                        TotalpageNumNew = 2
                    End If
                End If
                TotalKosu = GetTotalKosu(TotalpageNumNew)
                ' The loop reads one slot past TotalKosu, and ReDim Preserve then trims each array
                ' to TotalKosu. For example, with TotalKosu = 8, slot 9 moves to 8 and index 9 is
                ' dropped.
                For i = (DelItem + 1) To (TotalKosu + 1)
                    PicArray(i - 1) = PicArray(i)
                Next
                ReDim Preserve PicArray(TotalKosu)
                For i = (DelItem + 1) To (TotalKosu + 1)
                    TitleArray(i - 1) = TitleArray(i)
                Next
                ReDim Preserve TitleArray(TotalKosu)
                For i = DelItem + 1 To (TotalKosu + 1)
                    CommentArray(i - 1) = CommentArray(i)
                Next
                ReDim Preserve CommentArray(TotalKosu)
                ' The per-page arrays are resized to the new page count so that their bounds match
                ' m_TotalpageNum.
                ReDim Preserve HeaderArray(TotalpageNumNew)
                ReDim Preserve FooterArray(TotalpageNumNew)
                ReDim Preserve tmPageInfo(TotalpageNumNew)

                If TitleShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu, 0, RealPicNum)
                If CommentShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu, 1, RealPicNum)
                m_TotalpageNum = TotalpageNumNew
                .LabelPageNumShow(m_PageNumL, m_TotalpageNum)
                Call SetAlbumObjectArray()
                Call SetRTFArray()
                If LayoutType = LayoutPage.DoublePage Then
                    Call DoDoublePage(True)
                End If
                Call AlbumStatusStripRefresh()
                PictureChange()
                Call PictureRenewal()
                If IsFormShown("frmAlbumThumbNail") Then
                    '04/10/26 削除による画面偏り改善
                    frmAlbumThumbnail.picThumbNailDetailRefresh()
                End If
            Else
                'ページ削除

                If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() = True Then
                    RealPicNum = PicNumCount(1, DelItem - 1)
                End If

                If LayoutType = LayoutPage.Single_DoublePage Then
                    If TotalpageNumNew < 2 Then
                        TotalpageNumNew = 2
                    End If
                End If
                TotalKosu = GetTotalKosu(TotalpageNumNew)
                For i = (DelItem + 1) To (TotalKosu + 1)
                    PicArray(i - 1) = PicArray(i)
                Next
                ReDim Preserve PicArray(TotalKosu)
                For i = (DelItem + 1) To (TotalKosu + 1)
                    TitleArray(i - 1) = TitleArray(i)
                Next
                ReDim Preserve TitleArray(TotalKosu)
                For i = DelItem + 1 To (TotalKosu + 1)
                    CommentArray(i - 1) = CommentArray(i)
                Next
                ReDim Preserve CommentArray(TotalKosu)
                ReDim Preserve HeaderArray(TotalpageNumNew)
                ReDim Preserve FooterArray(TotalpageNumNew)
                ReDim Preserve tmPageInfo(TotalpageNumNew)

                If TitleShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu, 0, RealPicNum)
                If CommentShowSelectIncludePicNum() Then PicNumArrayRefresh(DelItem, TotalKosu, 1, RealPicNum)

                If LayoutType = LayoutPage.SinglePage Then
                    'シングルページレイアウト
                    m_PageNumL = TotalpageNumNew
                    If LastPicNum > 0 Then
                        PicNum = GetPicPos(LastPicNum) - 1
                        m_SelectedPicNum = LastPicNum
                    Else
                        PicNum = 0
                        m_SelectedPicNum = 1
                    End If
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    '01/02/03 シングルダブル混合表示対応
                    If TotalpageNumNew Mod 2 = 1 Then
                        m_PageNumL = TotalpageNumNew
                    Else
                        m_PageNumL = TotalpageNumNew - 1
                    End If
                    m_SelectedPageNum = TotalpageNumNew

                    If LastPicNum > 0 Then
                        PicNum = GetPicPos(LastPicNum) - 1
                        DelItemPageNum = GetPicPageNum(LastPicNum)
                        ' A picture on an even (right-hand) page is offset by the visible count of
                        ' the left page.
                        If DelItemPageNum Mod 2 = 0 Then PicNum = GetVisibleKosu(m_PageNumL) + PicNum
                        m_SelectedPicNum = LastPicNum
                    Else
                        PicNum = 0
                        m_SelectedPicNum = 1
                    End If
                Else
                    m_PageNumL = TotalpageNumNew
                    m_SelectedPageNum = TotalpageNumNew

                    PicNum = GetPicPos(LastPicNum) - 1
                    If LastPicNum > 0 Then
                        DelItemPageNum = GetPicPageNum(LastPicNum)
                        ' In double layouts the right-hand page is odd, so the offset applies on
                        ' odd pages.
                        If DelItemPageNum Mod 2 = 1 Then PicNum = GetVisibleKosu(m_PageNumL) + PicNum
                        m_SelectedPicNum = LastPicNum
                    Else
                        If m_PageNumL > 0 Then
                            PicNum = 0
                        Else
                            ' With no pictures and left page 0, the position starts after the
                            ' slots of page 0.
                            PicNum = GetKosu(0)
                        End If
                        m_SelectedPicNum = 1
                    End If

                End If
                ' The computed position and page become the point where the next added picture
                ' goes.
                m_PicAddIndex = PicNum
                m_PicAddPageNum = m_PageNumL
                t_LastKosu = GetTotalKosu(TotalpageNumNew)
                ReDim Preserve PicArray(t_LastKosu)
                ReDim Preserve TitleArray(t_LastKosu)
                ReDim Preserve CommentArray(t_LastKosu)
                ReDim Preserve HeaderArray(TotalpageNumNew)
                ReDim Preserve FooterArray(TotalpageNumNew)
                ReDim Preserve tmPageInfo(TotalpageNumNew)
                m_TotalpageNum = TotalpageNumNew
                SetAlbumObjectArray()
                SetRTFArray()
                If LayoutType = LayoutPage.DoublePage Then
                    DoDoublePage(True)
                End If
                ' The layout is redrawn for the moved view before the pictures are renewed.
                .LayoutChange(False)
                Call PictureRenewal()
            End If
            ' The flag is cleared before the page attributes and menus are updated, so later edits
            ' such as rotation are accepted again.
            m_FlagDraw = False
            SetPageAttribute(m_AlbumForm)
            .MenuEnablePageHandle()
        End With
        ' Menus are updated on whichever form hosts the album. An empty album disables the picture
        ' menus; otherwise they are enabled for the slot now at DelItem.
        If m_AlbumForm Is Thumbnail Then
            If LastPicNum = 0 Then
                Thumbnail.撮影日等の挿入削除ToolStripButton2.Enabled = False
                Thumbnail.mnuSubAlbum1(2).Enabled = False
                Thumbnail.MenuEnableFalse()
            Else
                Thumbnail.MenuEnablePicHandle((DelItem))
            End If
        Else
            If LastPicNum = 0 Then
                frmAlbum.撮影日等の挿入削除ToolStripButton2.Enabled = False
                frmAlbum.mnuSubAlbum1(2).Enabled = False
                frmAlbum.MenuEnableFalse()
            Else
                frmAlbum.MenuEnablePicHandle((DelItem))
            End If
        End If
        ' The tab label is updated only when the thumbnail list form is not open.
        If IsFormShown("frmAlbumThumbNail") = False Then
            SetTabPageText(m_AlbumForm.TabControl2, m_AlbumTabIndex, m_FlagMode, True, False)
        End If
        ' A background save needs both the caller's flag and the album-wide backup setting.
        If blnBackUp = True Then
            If m_FlagDoAlbumBackUp = True Then
                Call BackGroundSave(m_AlbumForm)
            End If
        End If
        PageStripeVisible()
        SetAlbumDirty()
        If FlagReDoUnDo Then
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicDelete, 0, 0)
        End If
    End Sub
#End Region
#Region "写真編集時の処理 90度回転"
    ''' <summary>
    ''' Replaces the cached bitmap of the frame whose Tag holds its index, then redraws that frame.
    ''' The routine owns hBitmap: after writing and resizing, it deletes that handle, so callers
    ''' must not use it again.
    ''' </summary>
    Private Sub mPictureShow(ByVal hBitmap As Integer, ByVal PicNum As Integer, _
  ByVal RbW As Integer, ByVal RbH As Integer, ByVal Pict As PictureBox, ByVal flags As Boolean)
        Dim PicNumber As Integer
        With Pict
            PicNumber = CInt(Pict.Tag)
            Dim PicW = Pict.Width
            Dim PicH = Pict.Height

            ' The old handle is released only if it is still valid. In either case it is reset to
            ' 0 so that no stale handle stays cached.
            If IsExPichBitmapValid((ExPichBitmap(PicNumber).Handle)) = True Then
                DeleteObject(ExPichBitmap(PicNumber).Handle)
                ExPichBitmap(PicNumber).Handle = 0
            Else
                ExPichBitmap(PicNumber).Handle = 0
            End If
            ' The new bitmap is handed to ViewSaveOverWrite for the selected picture before it is
            ' resized for display.
            ViewSaveOverWrite(m_AlbumTabIndex, hBitmap, m_SelectedPicNum, flags, False, True)
            Dim lx As Integer
            Dim ly As Integer
            ' GetResizedhBitmap fills lx and ly. They are stored with the rotated size as the
            ' frame's drawing offset.
            ExPichBitmap(PicNumber).Handle = GetResizedhBitmap(Pict, hBitmap, _
                PicW, PicH, RbW, RbH, lx, ly, PicNum, False)
            ExPichBitmap(PicNumber).RbW = RbW
            ExPichBitmap(PicNumber).RbH = RbH
            ExPichBitmap(PicNumber).pL = lx
            ExPichBitmap(PicNumber).pT = ly

            ' The frame shows its picture as an image: it is drawn again from the file just written.
            PictureShow(Pict, PicArray(PicNum), cAlbumObjectDraw.PictureFrom.MM_FromAlbum, PicNum, False)
            .Refresh()
            DeleteObject(hBitmap)
            AlbumStatusStripRefresh()
            If IsFormShown("frmAlbumThumbNail") Then
                '04/10/26 サムネール一覧表示用更新追加
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If

            ' The page view is renewed last, after the frame, status strip and thumbnail list
            ' reflect the new image.
            RenewalPageView()
        End With
    End Sub

    ''' <summary>
    ''' Rotates the selected picture a quarter turn, redraws it, and reserves an undo entry for the
    ''' selected slot.
    ''' </summary>
    Public Sub PictureL90Rotate(ByVal frm As Form, ByVal Pict As PictureBox)
        Dim tdib As Integer
        Dim tPicPath As String
        Dim p_WW As Integer, p_WH As Integer
        Dim w_WW As Integer, w_WH As Integer
        Dim Flg As Boolean
        Dim DrawOK As Integer
        Dim rc As Integer
        ' Nothing is done while a delete or redraw is in progress, during print preview, in an
        ' empty album, or on a blank cell.
        If m_FlagDraw = True Then Exit Sub
        If m_FlagPrePrint = True Then Exit Sub
        If LastPicNum = 0 Then Exit Sub
        If m_FlagPicSelected = True And PicArray(m_SelectedPicNum) = String.Empty Then Exit Sub

        tPicPath = m_AlbumTempDataFolderPath & PicArray(m_SelectedPicNum)
        If File.Exists(tPicPath) = False Then Exit Sub

        ' DrawOK = 0 is treated as success. tdib receives the loaded image, and w_WW and w_WH
        ' receive its size.
        DrawOK = DrawPic(tPicPath, tdib, 0, 0, False, w_WW, w_WH, 0, False, False)
        If DrawOK = 0 Then
            If tdib = 0 Then Exit Sub
            ' Rotate270 returns a new handle and its size in p_WW and p_WH. The source image is
            ' released right away, and a 0 result ends the routine.
            rc = Rotate270(tdib, p_WW, p_WH)
            DeleteObject(tdib)
            If rc = 0 Then Exit Sub
            ' A quarter turn of a non-square image swaps width and height, so Flg is True. For
            ' example, 800 by 600 becomes 600 by 800; a square image keeps Flg False.
            If (p_WW <> w_WW) Or (p_WH <> w_WH) Then
                '画像縦横の比率が違う場合
                Flg = True
            Else
                Flg = False
            End If

            ' mPictureShow takes ownership of rc and deletes it after drawing.
            mPictureShow(rc, m_SelectedPicNum, p_WW, p_WH, Pict, Flg)
            SetAlbumDirty()
            '操作がアンドゥ可能な場合に操作、パラメータを格納
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_L90Rotate, m_SelectedPicNum, m_SelectedPicNum)
        End If
    End Sub
#End Region
End Module
End Namespace
