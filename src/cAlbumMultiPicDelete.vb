' Deletes every album slot the user has multi-selected, whether it holds a picture or is empty,
' after asking for confirmation in words that match what the selection contains. GetPicAttri
' classifies the selection by checking cAlbumMultiPicCopyCut.m_SelectedPicNumArray against
' cPublicVar.PicArray. MultiPicDeleteEx then removes the slots one at a time, from the highest
' index down. After each removal it shifts the picture, title and comment arrays left, resizes the
' slot and page arrays to the new page count, and rebuilds object and text data. Redraw flags stay
' raised and a progress form stays open for the whole loop; afterwards the forms, menus and status
' are refreshed and the album is marked dirty.
Namespace FreePhotomasterPro.NET
Module cAlbumMultiPicDelete
    ''' <summary>
    ''' Result of GetPicAttri, used only to choose the confirmation prompt's text and title.
    ''' </summary>
    Private Enum EnumPicAttri
        MM_AllPic = 0
        MM_PicAndEmpty = 1
        MM_ALLEmpty = 2
    End Enum

    Private Function GetPicAttri() As EnumPicAttri
        Dim i As Integer
        Dim FlagPic As Boolean = False
        Dim FlagEmpty As Boolean = False
        ' Selected indices beyond PicArray's upper bound are skipped, so they set neither flag.
        For i = 0 To cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)
            If cDrawPicture.GetUbound(cPublicVar.PicArray, 0) >= cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i) Then
                If cPublicVar.PicArray(cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i)) <> String.Empty Then
                    FlagPic = True
                Else
                    FlagEmpty = True
                End If
            End If
        Next

        ' Example: selection {3,5} with PicArray(3)="a.jpg" and PicArray(5)="" sets both flags and
        ' gives MM_PicAndEmpty. If no selected index was in range, neither flag is set, and the
        ' result also falls through to MM_PicAndEmpty.
        If FlagPic = True And FlagEmpty = False Then
            GetPicAttri = EnumPicAttri.MM_AllPic
        ElseIf FlagPic = False And FlagEmpty = True Then
            GetPicAttri = EnumPicAttri.MM_ALLEmpty
        Else
            GetPicAttri = EnumPicAttri.MM_PicAndEmpty
        End If
    End Function


    Public Sub MultiPicDeleteEx()
        Dim MultiMode As EnumPicAttri
        Dim ModeMessage As String
        Dim ReturnCode As System.Windows.Forms.DialogResult
        Dim tempPage As Integer
        Dim w_totalkosu As Integer
        Dim w_PageSetNum As Integer
        Dim w_MaxPhotoKosu As Integer
        Dim d As Integer
        Dim DeletePicNum As Integer
        Dim TotalCount As Integer
        Dim intTemp As Integer
        Dim FileName As String
        ' Declared as Object, so LayoutChange, LabelPageNumShow and MenuEnablePageHandle are
        ' called late-bound on it.
        Dim myAlbumForm As Object

        '写真が一つもない場合の処理追加 2010/8/21
        If cPublicVar.LastPicNum = 0 Then
            Exit Sub
        End If
        MultiMode = GetPicAttri()

        If MultiMode = EnumPicAttri.MM_AllPic Then
            ModeMessage = "選択されたアルバム写真を削除します。よろしいですか？"
            ReturnCode = MessageBox.Show(ModeMessage, "アルバム写真の削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        ElseIf MultiMode = EnumPicAttri.MM_ALLEmpty Then
            ModeMessage = "選択された空白欄を削除します。よろしいですか？"
            ReturnCode = MessageBox.Show(ModeMessage, "空白欄の削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Else
            ModeMessage = "選択されたアルバム写真と空白欄を削除します。よろしいですか？"
            ReturnCode = System.Windows.Forms.MessageBox.Show(ModeMessage, "アルバム写真と空白欄の削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        End If

        If ReturnCode = DialogResult.No Then Exit Sub
        ' Lets the closed dialog repaint away before the long delete loop starts.
        Application.DoEvents()
        Try
            ' Drawing and thumbnail repaint stay suppressed until the loop ends; both the success
            ' path and the Catch clear these flags.
            cAlbumLayout.m_FlagDraw = True
            If cAlbum1.frmAlbumThumbNailShown Then
                frmAlbumThumbnail.FlagTextNotRefresh = True
                frmAlbumThumbnail.FlagPaint = True
            End If
            Dim m As Integer
            Dim intPicNum() As Integer
            ReDim intPicNum(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0))
            System.Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, intPicNum, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
            ' Sorting a local copy ascending lets the loop below walk it backwards. Example: with
            ' {2,5}, slot 5 is removed first, so the shift does not move slot 2. Going ascending,
            ' removing slot 2 would move the picture at 5 to 4.
            System.Array.Sort(intPicNum)


            cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicDelete
            If IsFormShown("frmProgressBar") = False Then
                frmProgressBar.Show(cAlbum1.m_AlbumForm)
                Application.DoEvents()
            End If
            frmProgressBar.ProgressBar1.Value = 0
            frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(intPicNum, 0) + 1
            frmProgressBar.Label1.Text = 1 & "/" & cDrawPicture.GetUbound(intPicNum, 0) + 1
            ' Running slot count, lowered by one per deletion and used to work out the page count
            ' remaining after each removal.
            w_totalkosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            myAlbumForm = cAlbum1.m_AlbumForm
            For m = cDrawPicture.GetUbound(intPicNum, 0) To 0 Step -1
                DeletePicNum = intPicNum(m)
                ' d starts as the slot being removed but may later be overwritten with
                ' PicNumCount's result, so DeletePicNum keeps the original index.
                d = DeletePicNum
                ' tempPage holds the page count before this deletion; the calls below size their
                ' work by GetTotalKosu of that count.
                tempPage = cPublicVar.m_TotalpageNum
                cAlbumMultiPicCopyCut.SetAlbumMamezuAutoShapeAdjust(d + 1, d - 1)
                cAlbumObject.PseudDeleteAlbumObjectByPic(d, 1, cPageAttribute.GetTotalKosu(tempPage))
                cPageAttribute.PseudDeleteRTFArrayByPic(d, 1, cPageAttribute.GetTotalKosu(tempPage))
                ' A picture's stored file is handed to Thumbnail.DeleteThumbAddedFile only when
                ' the slot is non-empty and the file exists in the album temp data folder.
                If cPublicVar.PicArray(d) <> String.Empty Then
                    FileName = cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(d)
                    If System.IO.File.Exists(FileName) Then
                        Thumbnail.DeleteThumbAddedFile(cPublicVar.PicArray(d))
                        Try
                        Catch

                        End Try
                    End If
                End If
                w_totalkosu = w_totalkosu - 1
                If w_totalkosu >= 1 Then
                    ' Double-page layout rounds an odd page count up (3 becomes 4).
                    ' Single_DoublePage keeps 2 pages when it already had 2.
                    w_PageSetNum = cPageAttribute.GetPicPageNum(w_totalkosu)

                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                        If tempPage = 2 Then w_PageSetNum = 2
                    ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                        If w_PageSetNum Mod 2 = 1 Then w_PageSetNum = w_PageSetNum + 1
                    End If
                    '残り0の場合でも１ページとする。
                Else
                    ' With no slots left the album still keeps at least one page: 1 for single, 1
                    ' or 2 for Single_DoublePage, 2 for double.
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        w_PageSetNum = 1
                    ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                        w_PageSetNum = 1
                        If tempPage = 2 Then w_PageSetNum = 2
                    ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                        w_PageSetNum = 2
                    End If
                End If
                w_MaxPhotoKosu = cPageAttribute.GetTotalKosu(tempPage)
                ' Each of the three arrays moves slots d+1..w_MaxPhotoKosu down by one, and the
                ' last old slot is then cleared.
                For intTemp = d + 1 To w_MaxPhotoKosu
                    cPublicVar.PicArray(intTemp - 1) = cPublicVar.PicArray(intTemp)
                Next intTemp
                For intTemp = d + 1 To w_MaxPhotoKosu
                    cPublicVar.TitleArray(intTemp - 1) = cPublicVar.TitleArray(intTemp)
                Next intTemp
                For intTemp = d + 1 To w_MaxPhotoKosu
                    cPublicVar.CommentArray(intTemp - 1) = cPublicVar.CommentArray(intTemp)
                Next intTemp
                cPublicVar.PicArray(w_MaxPhotoKosu) = String.Empty
                cPublicVar.TitleArray(w_MaxPhotoKosu) = String.Empty
                cPublicVar.CommentArray(w_MaxPhotoKosu) = String.Empty

                TotalCount = cPageAttribute.GetTotalKosu(w_PageSetNum)
                ' Arrays are resized to the capacity of the new page count; per-slot arrays use
                ' GetTotalKosu, per-page arrays use the page count itself.
                ReDim Preserve cPublicVar.PicArray(TotalCount)
                ReDim Preserve cPublicVar.TitleArray(TotalCount)
                ReDim Preserve cPublicVar.CommentArray(TotalCount)
                ReDim Preserve cPublicVar.HeaderArray(w_PageSetNum)
                ReDim Preserve cPublicVar.FooterArray(w_PageSetNum)
                ReDim Preserve cPublicVar.tmPageInfo(w_PageSetNum)
                cPublicVar.LastPicNum = GetLastPicNum()
                If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                    ' When titles or comments include picture numbers, d becomes PicNumCount over
                    ' slots 1..DeletePicNum-1. That value is then passed to PicNumArrayRefresh,
                    ' with 0 for titles and 1 for comments, over DeletePicNum..TotalCount-1.
                    d = PicNumCount(1, DeletePicNum - 1)
                End If
                If TitleShowSelectIncludePicNum() Then PicNumArrayRefresh(DeletePicNum, TotalCount - 1, 0, d)
                If CommentShowSelectIncludePicNum() Then
                    PicNumArrayRefresh(DeletePicNum, TotalCount - 1, 1, d)
                End If
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    ' This minimum of 2 pages reaches only m_TotalpageNum, after the arrays were
                    ' already resized with the unclamped value.
                    If w_PageSetNum < 2 Then w_PageSetNum = 2
                End If

                ' The next iteration reads this back into tempPage, so each deletion starts from
                ' the page count the previous one left.
                cPublicVar.m_TotalpageNum = w_PageSetNum

                cAlbumObjectArray.SetAlbumObjectArray()
                cPageAttribute.SetRTFArray()
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then cAlbum1.DoDoublePage(True)
                ' At the top end, Maximum is raised by one, Value is set to it, and then both are
                ' lowered back before Refresh. Example: Maximum 3 and Value 2 go to Maximum 4,
                ' Value 4, Value 3, Maximum 3, so Value ends equal to Maximum.
                If frmProgressBar.ProgressBar1.Value + 1 < frmProgressBar.ProgressBar1.Maximum Then
                    frmProgressBar.ProgressBar1.Value = frmProgressBar.ProgressBar1.Value + 1
                Else
                    frmProgressBar.ProgressBar1.Maximum = frmProgressBar.ProgressBar1.Maximum + 1
                    frmProgressBar.ProgressBar1.Value = frmProgressBar.ProgressBar1.Maximum
                    frmProgressBar.ProgressBar1.Value = frmProgressBar.ProgressBar1.Value - 1
                    frmProgressBar.ProgressBar1.Maximum = frmProgressBar.ProgressBar1.Maximum - 1
                    frmProgressBar.ProgressBar1.Refresh()
                End If
                ' Shows how many slots are done: with three selected (upper bound 2), the first
                ' pass has m=2 and shows "1/3".
                frmProgressBar.Label1.Text = cDrawPicture.GetUbound(intPicNum, 0) - m + 1 & "/" & frmProgressBar.ProgressBar1.Maximum
            Next

            If cAlbum1.IsFormShown("frmProgressBar") Then frmProgressBar.Close()
            If cAlbum1.frmAlbumThumbNailShown Then
                frmAlbumThumbnail.FlagTextNotRefresh = False
                frmAlbumThumbnail.FlagPaint = False
            End If
            cAlbumLayout.m_FlagDraw = False
            ' Refresh order after all deletions: clear the selection, relayout, redraw pictures,
            ' update the page label and status strip, then thumbnails and page attributes.
            ReSetAlbumSelectedFlag()
            Call myAlbumForm.LayoutChange(False)
            PictureRenewal()
            Call myAlbumForm.LabelPageNumShow(m_PageNumL, cPublicVar.m_TotalpageNum)
            cAlbum1.AlbumStatusStripRefresh()
            PictureChange()
            If cAlbum1.frmAlbumThumbNailShown Then
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If
            SetPageAttribute(cAlbum1.m_AlbumForm)
            myAlbumForm.MenuEnablePageHandle()
            myAlbumForm = Nothing
            ' Menus are updated on whichever form is the album form. DeletePicNum here is the last
            ' slot processed, which is the lowest selected index.
            If cAlbum1.m_AlbumForm Is My.Forms.m_Thumbnail Then
                If cPublicVar.LastPicNum = 0 Then
                    Thumbnail.撮影日等の挿入削除ToolStripButton2.Enabled = False
                    Thumbnail.mnuSubAlbum1(2).Enabled = False
                    Thumbnail.MenuEnableFalse()
                Else
                    Thumbnail.MenuEnablePicHandle(DeletePicNum)
                End If
            Else
                If cPublicVar.LastPicNum = 0 Then
                    frmAlbum.撮影日等の挿入削除ToolStripButton2.Enabled = False
                    frmAlbum.mnuSubAlbum1(2).Enabled = False
                    frmAlbum.MenuEnableFalse()
                Else
                    frmAlbum.MenuEnablePicHandle(DeletePicNum)
                End If
            End If

            ' The tab caption is updated only when the thumbnail form is not shown.
            If cAlbum1.frmAlbumThumbNailShown = False Then
                SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, False)
            End If
            SetAlbumDirty()
            PageStripeVisible()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If cAlbum1.IsFormShown("frmProgressBar") Then frmProgressBar.Close()
            cAlbumLayout.m_FlagDraw = False
            If cAlbum1.frmAlbumThumbNailShown Then
                frmAlbumThumbnail.FlagTextNotRefresh = False
                frmAlbumThumbnail.FlagPaint = False
            End If
        End Try
    End Sub


End Module
End Namespace
