' Manages the album view's page stripes, header and footer text and the adding of pictures, using
' shared module state such as LayoutType, m_PageNumL, m_TotalpageNum, m_MaxPicNum and the header,
' footer and picture arrays. FileCopyToAlbumTempFolder drives the add path. It makes sure the temp
' folder exists, copies or resizes the pictures, records undo, checks the files with
' PicFileFinalCheck and refreshes the status strip through AlbumStatusStripRefresh.
' HeaderFooterArrayMoveAndShow keeps per-page text aligned when pages are inserted, and
' PageStripeVisible recomputes the stripe visibility from the current page.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
    ''' <summary>
    ''' Visibility depends only on LayoutType, m_PageNumL and m_TotalpageNum, and every change to
    ''' Visible is followed at once by Refresh.
    ''' </summary>
    Public Sub PageStripeVisible()

        On Error GoTo ERR_Renamed

        ' Single-page layout uses only stripe 0, shown while the current page is before the last
        ' of at least two. With 5 pages, page 3 shows it and page 5 hides it.
        If LayoutType = LayoutPage.SinglePage Then
            If m_TotalpageNum >= 2 Then
                If m_PageNumL < m_TotalpageNum Then
                    m_AlbumForm.PageStripe(0).Visible = True
                    m_AlbumForm.PageStripe(0).Refresh()
                Else
                    m_AlbumForm.PageStripe(0).Visible = False
                    m_AlbumForm.PageStripe(0).Refresh()
                End If
            Else
                m_AlbumForm.PageStripe(0).Visible = False
                m_AlbumForm.PageStripe(0).Refresh()
            End If
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            ' At least three pages are needed for any stripe here. With 6 pages, page 1 shows only
            ' stripe 1, pages 5 and 6 show only stripe 0, and page 3 shows both.
            If m_TotalpageNum >= 3 Then
                If m_PageNumL = 1 Then
                    m_AlbumForm.PageStripe(0).Visible = False
                    m_AlbumForm.PageStripe(0).Refresh()
                    m_AlbumForm.PageStripe(1).Visible = True
                    m_AlbumForm.PageStripe(1).Refresh()
                ElseIf m_PageNumL = m_TotalpageNum - 1 Then
                    m_AlbumForm.PageStripe(0).Visible = True
                    m_AlbumForm.PageStripe(0).Refresh()
                    m_AlbumForm.PageStripe(1).Visible = False
                    m_AlbumForm.PageStripe(1).Refresh()
                ElseIf m_PageNumL = m_TotalpageNum Then
                    m_AlbumForm.PageStripe(0).Visible = True
                    m_AlbumForm.PageStripe(0).Refresh()
                    m_AlbumForm.PageStripe(1).Visible = False
                    m_AlbumForm.PageStripe(1).Refresh()
                Else
                    m_AlbumForm.PageStripe(0).Visible = True
                    m_AlbumForm.PageStripe(0).Refresh()
                    m_AlbumForm.PageStripe(1).Visible = True
                    m_AlbumForm.PageStripe(1).Refresh()
                End If
            Else
                m_AlbumForm.PageStripe(0).Visible = False
                m_AlbumForm.PageStripe(0).Refresh()
                m_AlbumForm.PageStripe(1).Visible = False
                m_AlbumForm.PageStripe(1).Refresh()
            End If
        Else
            ' The two stripes are decided independently: stripe 0 hides only at page 0, and stripe
            ' 1 hides only on the last page number.
            If m_PageNumL = 0 Then
                m_AlbumForm.PageStripe(0).Visible = False
                m_AlbumForm.PageStripe(0).Refresh()
            Else
                m_AlbumForm.PageStripe(0).Visible = True
                m_AlbumForm.PageStripe(0).Refresh()
            End If

            If m_PageNumL = m_TotalpageNum Then
                m_AlbumForm.PageStripe(1).Visible = False
                m_AlbumForm.PageStripe(1).Refresh()
            Else
                m_AlbumForm.PageStripe(1).Visible = True
                m_AlbumForm.PageStripe(1).Refresh()
            End If
        End If

        Exit Sub
' The label sits just before End Sub, so an error skips any remaining visibility updates.
ERR_Renamed:

    End Sub
    ''' <summary>
    ''' Errors are ignored, so indices outside the arrays are passed over rather than raised.
    ''' </summary>
    Public Sub HeaderFooterArrayMoveAndShow(ByVal NPageStart As Integer, ByVal AddPageNum As Integer)
        On Error Resume Next
        Dim wkArrUB As Integer
        Dim IntWk As Integer

        If AddPageNum <> 0 Then
            ' FooterArray is shifted using HeaderArray's upper bound.
            wkArrUB = cDrawPicture.GetUbound(HeaderArray, 0)
            ' Copying runs from the top down so nothing is overwritten before it moves. With upper
            ' bound 9, NPageStart 3 and AddPageNum 2, index 9 gets 7 and so on down to index 5
            ' getting 3. Indices 3 and 4 are then cleared, and the old entries 8 and 9 drop off
            ' the end.
            For IntWk = wkArrUB To NPageStart + AddPageNum Step -1
                HeaderArray(IntWk) = HeaderArray(IntWk - AddPageNum)
                FooterArray(IntWk) = FooterArray(IntWk - AddPageNum)
            Next
            '追加された挿入部分は空白にする
            For IntWk = NPageStart To NPageStart + AddPageNum - 1
                HeaderArray(IntWk) = String.Empty
                FooterArray(IntWk) = String.Empty
            Next
        End If

        With m_AlbumForm
            '現在のページの文字を表示
            If cDrawPicture.GetUbound(HeaderArray, 0) >= m_PageNumL Then
                .TextHeader(0).Text = HeaderArray(m_PageNumL)
            End If
            If cDrawPicture.GetUbound(FooterArray, 0) >= m_PageNumL Then
                .TextFooter(0).Text = FooterArray(m_PageNumL)
            End If

            ' Layouts other than single page also show the next page's text in box 1.
            If LayoutType <> LayoutPage.SinglePage Then
                '右のページの文字を表示
                If cDrawPicture.GetUbound(HeaderArray, 0) >= m_PageNumL + 1 Then
                    .TextHeader(1).Text = HeaderArray(m_PageNumL + 1)
                End If
                If cDrawPicture.GetUbound(FooterArray, 0) >= m_PageNumL + 1 Then
                    .TextFooter(1).Text = FooterArray(m_PageNumL + 1)
                End If
            End If
        End With
    End Sub

    Public Sub FileCopyToAlbumTempFolder(ByVal IntWk As Integer)
        On Error Resume Next
        Dim Temp As String
        Dim Max_PicNum_add As Integer

        'フォルダの最後が「\」ならば取り除く
        Temp = m_AlbumTempDataFolderPath
        ' The trailing separator is stripped only for the folder test and creation.
        ' m_AlbumTempDataFolderPath keeps it because PicFileFinalCheck appends file names straight
        ' onto it.
        If Temp.Substring(Temp.Length - 1) = cPublicVar.m_strPathSeparatorChar Then
            Temp = Temp.Substring(0, Temp.Length - 1)
        End If
        ' A missing folder is replaced by this tab's default folder and then created. If it still
        ' does not exist, a message is shown and nothing is added.
        If Not DirectoryExists(Temp) Then
            'フォルダがない場合
            m_AlbumTempDataFolderPath = GetDefaultTempDataFolderName(m_AlbumTabIndex)
            'フォルダの最後が「\」ならば取り除く
            Temp = m_AlbumTempDataFolderPath
            If Temp.Substring(Temp.Length - 1) = cPublicVar.m_strPathSeparatorChar Then
                Temp = Temp.Substring(0, Temp.Length - 1)
            End If
            'フォルダを作る
            My.Computer.FileSystem.CreateDirectory(Temp)
            If Not DirectoryExists(Temp) Then
                MessageBox.Show("一時フォルダの作成に失敗しました。", "一時フォルダの作成", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' On success m_MaxPicNum is set to one below Max_PicNum_add as that variable stands after
        ' the call.
        Max_PicNum_add = m_MaxPicNum + 1
        ' m_FlagDraw and the minimize button are held for the duration of the copy and restored
        ' after it.
        m_FlagDraw = True
        Thumbnail.btnFolderThumbnailMinimize.Enabled = False
        ' m_FlagPicResize selects resizing instead of a plain copy.
        If m_FlagPicResize = False Then
            'ファイルコピー
            If AlbumFileCopyAndRename(Temp, IntWk, Max_PicNum_add) = True Then
                m_MaxPicNum = Max_PicNum_add - 1
            End If
        ElseIf PicFileResize(Temp, IntWk, Max_PicNum_add) = True Then
            m_MaxPicNum = Max_PicNum_add - 1
        End If
        Thumbnail.btnFolderThumbnailMinimize.Enabled = True
        m_FlagDraw = False
        Call SetTabPageText(m_AlbumForm.TabControl2, m_AlbumTabIndex, m_FlagMode, True, False)

        ' The undo entry is recorded after the copy and before the file check.
        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PicAdd, 0, 0)

        ' When mWPD.IsWPD reports true for the thumbnail path, PictureRenewal runs before the file
        ' check.
        If mWPD.IsWPD(Thumbnail.m_Csh1.Path) Then
            PictureRenewal()
        End If

        '追加したファイルを確認
        Call PicFileFinalCheck(IntWk)

        ' Pending UI messages are processed before the optional background save.
        Application.DoEvents()

        If m_FlagDoAlbumBackUp = True Then
            m_FlagDraw = False
            BackGroundSave(m_AlbumForm)
        End If

        'ステータスストリップを更新
        AlbumStatusStripRefresh()

        Call SetAlbumDirty()
    End Sub
    ''' <summary>
    ''' Checks m_SelectedTotalNum entries starting at PicArray(IntWk), skipping indices past the
    ''' array. For example, IntWk 4 with 3 selected checks 4, 5 and 6. A nonzero miss count sets the
    ''' shared error text and title, then shows frmErrorMessage modally.
    ''' </summary>
    Private Sub PicFileFinalCheck(ByVal IntWk As Integer)

        Dim i As Integer
        Dim PictureFileName As String
        Dim ErrCnt As Integer
        Dim KAKUTYOSI As String

        ErrCnt = 0
        For i = 0 To m_SelectedTotalNum - 1
            If cDrawPicture.GetUbound(PicArray, 0) >= IntWk + i Then
                PictureFileName = PicArray(IntWk + i)
                KAKUTYOSI = GetKAKUTYOSI(PictureFileName)
                'HEIC、HEIFはファイル存在チェックの対象外
                If KAKUTYOSI = ".HEIC" Or KAKUTYOSI = ".HEIF" Then
                    Continue For
                End If

                If My.Computer.FileSystem.FileExists(m_AlbumTempDataFolderPath & PicArray(IntWk + i)) = False Then
                    ErrCnt = ErrCnt + 1
                End If
            End If
        Next i

        If ErrCnt > 0 Then
            m_strErrorMessage2 = "アルバム欄への追加中、" & ErrCnt.ToString & "枚の写真が追加できませんでした。" & vbNewLine & _
                "追加できなかった原因と対策については、下記をご一読下さい。"
            m_strErrorDialogTitle = "写真の追加【エラー】"
            frmErrorMessage.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' Computes the overall number of the insertion point as GetTotalKosu(page - 1) + index + 1 -
    ''' DeleteNum. It stays 0 when no picture is selected.
    ''' </summary>
    Public Sub AlbumStatusStripRefresh()
        Dim PicAddNum As Integer = 0
        Dim PicAddIndex As Integer
        Dim PicAddPageNum As Integer
        Dim PicKosu As Integer
        Dim DeleteNum As Integer

        PicAddIndex = m_PicAddIndex
        If m_FlagPicSelected Then
            ' In single layout, page 3 with GetTotalKosu(2) = 12 and index 0 gives 12 + 0 + 1 =
            ' 13.
            If LayoutType = LayoutPage.SinglePage Then
                PicAddPageNum = m_PicAddPageNum
                DeleteNum = 0
            Else
                PicKosu = GetKosu(m_PicAddPageNum)
                ' Page 0 in other layouts is counted as page 1 minus GetKosu(0). With
                ' GetTotalKosu(0) = 5, GetKosu(0) = 5 and index 2, the result is 5 + 2 + 1 - 5 =
                ' 3.
                If m_PicAddPageNum = 0 Then
                    PicAddPageNum = 1
                    DeleteNum = PicKosu
                Else
                    PicAddPageNum = m_PicAddPageNum
                    DeleteNum = 0
                End If
            End If
            PicAddNum = GetTotalKosu(PicAddPageNum - 1) + PicAddIndex + 1 - DeleteNum
        End If
        ' The status strip is chosen by which form is acting as the album form.
        If m_AlbumForm Is My.Forms.m_Thumbnail Then
            Call Thumbnail.StatusStripPicInfoShow(Thumbnail.StatusStrip1, PicAddNum)
        Else
            Call Thumbnail.StatusStripPicInfoShow(frmAlbum.StatusStrip1, PicAddNum)
        End If
    End Sub
End Module
End Namespace
