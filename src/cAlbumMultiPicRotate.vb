' Applies one geometric change to every selected album page and writes each changed image back
' over its page: a quarter turn either way, a half turn, or a left-right or top-bottom mirror.
' Each public sub runs the same pipeline, starting with a sorted copy of the shared selection in
' cAlbumMultiPicCopyCut.m_SelectedPicNumArray and showing the progress form. For each page it
' loads the file named in PicArray from the album temp folder into a bitmap handle, transforms it,
' passes it to cDrawPicture.ViewSaveOverWrite and frees the handles. Afterwards the shared
' selection is replaced by the pages that were saved, the album views are redrawn, the album is
' marked dirty and one undo entry is reserved for the whole batch. The subs differ in the
' transform called, in which handle is saved and freed, in how the transform's result is checked,
' and in the undo kind recorded.
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Declares no fields; every sub reads and rewrites state held by other modules and drives WinForms
''' controls, so calls belong on the thread that owns the album and progress forms.
''' </summary>
Module cAlbumMultiPicRotate

    '半時計周り
    Public Sub MultiPictureL90Rotate()
        ' Turns each selected page a quarter counterclockwise through cDrawPicture.Rotate270 and
        ' records the MM_L90Rotate undo kind; with an empty selection it returns before touching
        ' any form.
        Dim hDIB As Integer
        Dim SelectedPicNum As Integer
        Dim rnt As Integer
        Dim i As Integer
        Dim existsFile As String
        Dim newHDIB As Integer
        Dim OrgWidth As Integer
        Dim OrgHeight As Integer
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        ' True when the transform changed the image's width or height; it is passed on as the
        ' fourth argument of ViewSaveOverWrite.
        Dim SaveFlag As Boolean
        ' Collects the page numbers whose transformed image was saved; it stays Nothing when no
        ' page is saved, and the shared selection is then left as it was.
        Dim m_AlbumSelectedPicNumArray() As Integer = Nothing

        ' i counts the saved pages so far and is the next slot to fill in the success list.
        i = 0

        'ソートされたNO
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) = -1 Then
            Exit Sub
        End If

        '選択ページをコピーする。
        Dim tmpSortedSelectedPageArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, tmpSortedSelectedPageArray, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
        Array.Sort(tmpSortedSelectedPageArray)

        ' Records in shared state which kind of job drives the progress form; it is set before the
        ' form is shown.
        cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicProcess

        ' The form is shown only if not already open; DoEvents lets it paint before the loop keeps
        ' the UI thread busy.
        If cAlbum1.IsFormShown("frmProgressBar") = False Then
            frmProgressBar.Show(cAlbum1.m_AlbumForm)
            System.Windows.Forms.Application.DoEvents()
        End If


        frmProgressBar.ProgressBar1.Value = 0
        ' The range is the full selection size, including pages that will be skipped later, so the
        ' bar can stop short of full.
        frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1
        frmProgressBar.Label1.Text = (1) & "/" & (cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)

        ' A page is passed over when its PicArray entry is empty, its file is missing, the load
        ' does not return 0, or the handle is zero; such pages neither advance the bar nor join
        ' the success list.
        For j As Integer = 0 To cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)
            SelectedPicNum = tmpSortedSelectedPageArray(j)
            If PicArray(SelectedPicNum) = String.Empty Then
                Continue For
            End If

            ' PicArray holds only a file name, which is appended to the album temp data folder
            ' path.
            existsFile = cPublicVar.m_AlbumTempDataFolderPath & PicArray(SelectedPicNum)

            If System.IO.File.Exists(existsFile) = False Then
                Continue For
            End If

            '画像読み込み
            rnt = cDrawPicture.DrawPic(existsFile, hDIB, 0, 0, False, OrgWidth, OrgHeight, 0, False, False)
            If rnt = 0 Then '成功

                If hDIB = 0 Then
                    Continue For
                End If

                '上書き保存
                newHDIB = cDrawPicture.Rotate270(hDIB, NewWidth, NewHeight)
                cAPIFunctions.DeleteObject(hDIB)
                If newHDIB <> 0 Then
                    '再処理成功
                    '対象のページ番号を列挙する(既存のIDに加える）
                    ReDim Preserve m_AlbumSelectedPicNumArray(i)
                    m_AlbumSelectedPicNumArray(i) = tmpSortedSelectedPageArray(j)
                    i = i + 1

                    ' Example: a 640 by 480 page comes back 480 by 640 after a quarter turn, so
                    ' SaveFlag is True; a 500 by 500 page keeps its size and SaveFlag is False.
                    If OrgWidth <> NewWidth Or OrgHeight <> NewHeight Then
                        SaveFlag = True
                    Else
                        SaveFlag = False
                    End If

                    ' Writes the new image over the page in the current album tab; the handle is
                    ' freed only after this call because the save reads from it.
                    cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, newHDIB, SelectedPicNum, SaveFlag, False, True)
                    cAPIFunctions.DeleteObject(newHDIB)
                End If

                With frmProgressBar
                    ' While Value plus one stays below Maximum a plain step is enough. The final
                    ' step instead raises Maximum, sets Value to the top, steps Value back and
                    ' restores Maximum, ending with Value equal to Maximum; moving backwards makes
                    ' a themed Windows bar draw the position at once instead of animating toward
                    ' it.
                    If (.ProgressBar1.Value + 1) < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                    Else
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum + 1
                        .ProgressBar1.Value = .ProgressBar1.Maximum
                        .ProgressBar1.Value = .ProgressBar1.Value - 1
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum - 1
                        .ProgressBar1.Refresh()
                    End If
                    ' Shows loop position over selection size; with 3 pages the values go 1, 2,
                    ' then 3 through the else branch, and a skipped page makes the label jump,
                    ' e.g. from 1/3 to 3/3.
                    .Label1.Text = (j + 1) & "/" & .ProgressBar1.Maximum

                    ' Repaints the bar and label, and also lets other queued input run while the
                    ' batch continues.
                    System.Windows.Forms.Application.DoEvents()
                End With
            End If
        Next

        ' The shared selection shrinks to exactly the saved pages only if at least one was saved;
        ' e.g. 2, 5, 7 with page 5's file missing becomes 2, 7.
        If cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) >= 0 Then
            ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0))
            Array.Copy(m_AlbumSelectedPicNumArray, cAlbumMultiPicCopyCut.m_SelectedPicNumArray, cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) + 1)
        End If

        If cAlbum1.IsFormShown("frmProgressBar") Then
            frmProgressBar.Close()
        End If

        '再表示
        cAlbum1.PictureRenewal()
        cAlbum1.AlbumStatusStripRefresh()

        'サムネイル再表示
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            ' The thumbnail form is refreshed only when it is open.
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        cAlbumPageViewLayout.RenewalPageView()
        ' Marks the album as changed so the rewritten pages count as unsaved edits.
        cAlbum1.SetAlbumDirty()

        ' One undo step spans the smallest to largest page of the sorted copy, not of the success
        ' list, so skipped pages inside the range are included; e.g. 2, 5, 7 records 2 and 7. It
        ' is reserved even when no page was saved.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_L90Rotate, tmpSortedSelectedPageArray(0), tmpSortedSelectedPageArray(cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)))

    End Sub


    '時計回り
    Public Sub MultiPictureR90Rotate()
        ' Turns each selected page a quarter clockwise through cDrawPicture.Rotate90 and records
        ' the MM_R90Rotate undo kind; the steps match the counterclockwise sub.
        Dim hDIB As Integer
        Dim SelectedPicNum As Integer
        Dim rnt As Integer
        Dim i As Integer
        Dim existsFile As String
        Dim newHDIB As Integer
        Dim OrgWidth As Integer
        Dim OrgHeight As Integer
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim SaveFlag As Boolean

        ' Holds saved page numbers in ascending order, or stays Nothing when nothing is saved.
        Dim m_AlbumSelectedPicNumArray() As Integer = Nothing

        i = 0

        'ソートされたNO
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) = -1 Then
            Exit Sub
        End If

        '選択ページをコピーする。
        Dim tmpSortedSelectedPageArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, tmpSortedSelectedPageArray, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
        Array.Sort(tmpSortedSelectedPageArray)

        cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicProcess

        If cAlbum1.IsFormShown("frmProgressBar") = False Then
            frmProgressBar.Show(cAlbum1.m_AlbumForm)
            System.Windows.Forms.Application.DoEvents()
        End If


        frmProgressBar.ProgressBar1.Value = 0
        ' Value and Maximum are reset on every run, so a progress form that was already open
        ' starts again from zero.
        frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1
        frmProgressBar.Label1.Text = (1) & "/" & (cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)

        For j As Integer = 0 To cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)
            SelectedPicNum = tmpSortedSelectedPageArray(j)
            If PicArray(SelectedPicNum) = String.Empty Then
                Continue For
            End If

            existsFile = cPublicVar.m_AlbumTempDataFolderPath & PicArray(SelectedPicNum)

            If System.IO.File.Exists(existsFile) = False Then
                Continue For
            End If

            '画像読み込み
            rnt = cDrawPicture.DrawPic(existsFile, hDIB, 0, 0, False, OrgWidth, OrgHeight, 0, False, False)
            If rnt = 0 Then '成功

                If hDIB = 0 Then
                    Continue For
                End If

                '上書き保存
                newHDIB = cDrawPicture.Rotate90(hDIB, NewWidth, NewHeight)
                cAPIFunctions.DeleteObject(hDIB)
                If newHDIB <> 0 Then
                    '再処理成功
                    '対象のページ番号を列挙する(既存のIDに加える）
                    ReDim Preserve m_AlbumSelectedPicNumArray(i)
                    m_AlbumSelectedPicNumArray(i) = tmpSortedSelectedPageArray(j)
                    i = i + 1

                    ' For a quarter turn SaveFlag is True for any page whose width and height
                    ' differ, since the two values swap.
                    If OrgWidth <> NewWidth Or OrgHeight <> NewHeight Then
                        SaveFlag = True
                    Else
                        SaveFlag = False
                    End If

                    cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, newHDIB, SelectedPicNum, SaveFlag, False, True)
                    cAPIFunctions.DeleteObject(newHDIB)
                End If

                With frmProgressBar
                    If (.ProgressBar1.Value + 1) < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                    Else
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum + 1
                        .ProgressBar1.Value = .ProgressBar1.Maximum
                        .ProgressBar1.Value = .ProgressBar1.Value - 1
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum - 1
                        .ProgressBar1.Refresh()
                    End If
                    .Label1.Text = (j + 1) & "/" & .ProgressBar1.Maximum

                    System.Windows.Forms.Application.DoEvents()
                End With
            End If
        Next

        ' ReDim plus Array.Copy gives the shared selection a fresh array holding exactly the saved
        ' count.
        If cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) >= 0 Then
            ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0))
            Array.Copy(m_AlbumSelectedPicNumArray, cAlbumMultiPicCopyCut.m_SelectedPicNumArray, cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) + 1)
        End If

        If cAlbum1.IsFormShown("frmProgressBar") Then
            frmProgressBar.Close()
        End If
        '再表示
        cAlbum1.PictureRenewal()
        cAlbum1.AlbumStatusStripRefresh()
        'サムネイル再表示
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

        ' The undo range comes from the first and last elements of the sorted copy.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_R90Rotate, tmpSortedSelectedPageArray(0), tmpSortedSelectedPageArray(cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)))

    End Sub


    ''' <summary>
    ''' Turns each selected page a half turn through cDrawPicture.Rotate180 and records the
    ''' MM_180Rotate undo kind, following the same steps as the quarter turns.
    ''' </summary>
    Public Sub MultiPicture180Rotate()
        Dim hDIB As Integer
        Dim SelectedPicNum As Integer
        Dim rnt As Integer
        Dim i As Integer
        Dim existsFile As String
        Dim newHDIB As Integer
        Dim OrgWidth As Integer
        Dim OrgHeight As Integer
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim SaveFlag As Boolean

        Dim m_AlbumSelectedPicNumArray() As Integer = Nothing

        i = 0

        'ソートされたNO
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) = -1 Then
            Exit Sub
        End If

        '選択ページをコピーする。
        Dim tmpSortedSelectedPageArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, tmpSortedSelectedPageArray, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
        Array.Sort(tmpSortedSelectedPageArray)

        cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicProcess

        If cAlbum1.IsFormShown("frmProgressBar") = False Then
            frmProgressBar.Show(cAlbum1.m_AlbumForm)
            System.Windows.Forms.Application.DoEvents()
        End If


        frmProgressBar.ProgressBar1.Value = 0
        frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1
        frmProgressBar.Label1.Text = (1) & "/" & (cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)

        For j As Integer = 0 To cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)
            SelectedPicNum = tmpSortedSelectedPageArray(j)
            ' PicArray is indexed directly by page number, so every selected number must be a
            ' valid index into it.
            If PicArray(SelectedPicNum) = String.Empty Then
                Continue For
            End If

            existsFile = cPublicVar.m_AlbumTempDataFolderPath & PicArray(SelectedPicNum)

            If System.IO.File.Exists(existsFile) = False Then
                Continue For
            End If

            '画像読み込み
            rnt = cDrawPicture.DrawPic(existsFile, hDIB, 0, 0, False, OrgWidth, OrgHeight, 0, False, False)
            If rnt = 0 Then '成功

                If hDIB = 0 Then
                    Continue For
                End If

                '上書き保存
                newHDIB = cDrawPicture.Rotate180(hDIB, NewWidth, NewHeight)
                cAPIFunctions.DeleteObject(hDIB)
                If newHDIB <> 0 Then
                    '再処理成功
                    '対象のページ番号を列挙する(既存のIDに加える）
                    ReDim Preserve m_AlbumSelectedPicNumArray(i)
                    m_AlbumSelectedPicNumArray(i) = tmpSortedSelectedPageArray(j)
                    i = i + 1

                    ' SaveFlag is True only if Rotate180 reports a size different from the loaded
                    ' one; e.g. 640 by 480 in and 640 by 480 out gives False.
                    If OrgWidth <> NewWidth Or OrgHeight <> NewHeight Then
                        SaveFlag = True
                    Else
                        SaveFlag = False
                    End If

                    cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, newHDIB, SelectedPicNum, SaveFlag, False, True)
                    cAPIFunctions.DeleteObject(newHDIB)
                End If

                With frmProgressBar
                    If (.ProgressBar1.Value + 1) < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                    Else
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum + 1
                        .ProgressBar1.Value = .ProgressBar1.Maximum
                        .ProgressBar1.Value = .ProgressBar1.Value - 1
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum - 1
                        .ProgressBar1.Refresh()
                    End If
                    .Label1.Text = (j + 1) & "/" & .ProgressBar1.Maximum

                    System.Windows.Forms.Application.DoEvents()
                End With
            End If
        Next

        ' If no page was saved, the selection keeps its old entries.
        If cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) >= 0 Then
            ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0))
            Array.Copy(m_AlbumSelectedPicNumArray, cAlbumMultiPicCopyCut.m_SelectedPicNumArray, cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) + 1)
        End If

        If cAlbum1.IsFormShown("frmProgressBar") Then
            frmProgressBar.Close()
        End If
        '再表示
        cAlbum1.PictureRenewal()
        cAlbum1.AlbumStatusStripRefresh()
        'サムネイル再表示
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        cAlbumPageViewLayout.RenewalPageView()
        cAlbum1.SetAlbumDirty()

        ' The undo entry is reserved after the album is marked dirty.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_180Rotate, tmpSortedSelectedPageArray(0), tmpSortedSelectedPageArray(cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)))

    End Sub

    ''' <summary>
    ''' Mirrors each selected page left to right with cDrawPicture.FlipHorizontal, which changes the
    ''' loaded bitmap in place rather than returning a new handle, and records MM_LRInvert.
    ''' </summary>
    Public Sub MultiPictureLRInvert()
        Dim hDIB As Integer
        Dim SelectedPicNum As Integer
        Dim rnt As Integer
        Dim i As Integer
        Dim existsFile As String
        Dim OrgWidth As Integer
        Dim OrgHeight As Integer
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim SaveFlag As Boolean

        'ソートされたNO
        Dim m_AlbumSelectedPicNumArray() As Integer = Nothing
        i = 0

        'ソートされたNO
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) = -1 Then
            Exit Sub
        End If

        '選択ページをコピーする。
        Dim tmpSortedSelectedPageArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, tmpSortedSelectedPageArray, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
        Array.Sort(tmpSortedSelectedPageArray)

        cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicProcess

        If cAlbum1.IsFormShown("frmProgressBar") = False Then
            frmProgressBar.Show(cAlbum1.m_AlbumForm)
            System.Windows.Forms.Application.DoEvents()
        End If


        frmProgressBar.ProgressBar1.Value = 0
        frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1
        frmProgressBar.Label1.Text = (1) & "/" & (cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)

        For j As Integer = 0 To cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)
            SelectedPicNum = tmpSortedSelectedPageArray(j)
            If PicArray(SelectedPicNum) = String.Empty Then
                Continue For
            End If

            existsFile = cPublicVar.m_AlbumTempDataFolderPath & PicArray(SelectedPicNum)

            If System.IO.File.Exists(existsFile) = False Then
                Continue For
            End If

            '画像読み込み
            rnt = cDrawPicture.DrawPic(existsFile, hDIB, 0, 0, False, OrgWidth, OrgHeight, 0, False, False)
            If rnt = 0 Then '成功

                If hDIB = 0 Then
                    Continue For
                End If

                '上書き保存
                rnt = cDrawPicture.FlipHorizontal(hDIB, NewWidth, NewHeight)
                If rnt = 0 Then
                    cAPIFunctions.DeleteObject(hDIB)
                End If
                If rnt <> 0 Then
                    '再処理成功
                    '対象のページ番号を列挙する(既存のIDに加える）
                    ReDim Preserve m_AlbumSelectedPicNumArray(i)
                    m_AlbumSelectedPicNumArray(i) = tmpSortedSelectedPageArray(j)
                    i = i + 1

                    ' A mirror keeps the size unless FlipHorizontal reports otherwise, so SaveFlag
                    ' is normally False.
                    If OrgWidth <> NewWidth Or OrgHeight <> NewHeight Then
                        SaveFlag = True
                    Else
                        SaveFlag = False
                    End If

                    ' The loaded handle itself is saved and then freed; on this path this is its
                    ' only release.
                    cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, hDIB, SelectedPicNum, SaveFlag, False, True)
                    cAPIFunctions.DeleteObject(hDIB)
                End If

                ' Progress advances for every page that loaded, whether or not the flip succeeded.
                With frmProgressBar
                    If (.ProgressBar1.Value + 1) < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                    Else
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum + 1
                        .ProgressBar1.Value = .ProgressBar1.Maximum
                        .ProgressBar1.Value = .ProgressBar1.Value - 1
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum - 1
                        .ProgressBar1.Refresh()
                    End If
                    .Label1.Text = (j + 1) & "/" & .ProgressBar1.Maximum

                    System.Windows.Forms.Application.DoEvents()
                End With
            End If
        Next

        ' The success list lists only pages whose flip returned a nonzero status.
        If cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) >= 0 Then
            ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0))
            Array.Copy(m_AlbumSelectedPicNumArray, cAlbumMultiPicCopyCut.m_SelectedPicNumArray, cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) + 1)
        End If

        If cAlbum1.IsFormShown("frmProgressBar") Then
            frmProgressBar.Close()
        End If
        '再表示
        cAlbum1.PictureRenewal()
        cAlbum1.AlbumStatusStripRefresh()
        'サムネイル再表示
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

        ' Records MM_LRInvert over the sorted selection's first and last page.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_LRInvert, tmpSortedSelectedPageArray(0), tmpSortedSelectedPageArray(cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)))

    End Sub

    ''' <summary>
    ''' Mirrors each selected page top to bottom with cDrawPicture.FlipVertical; handle use and
    ''' status checks match the left-right mirror, and the undo kind is MM_UDInvert.
    ''' </summary>
    Public Sub MultiPictureUDInvert()
        Dim hDIB As Integer
        Dim SelectedPicNum As Integer
        Dim rnt As Integer
        Dim i As Integer
        Dim existsFile As String
        Dim OrgWidth As Integer
        Dim OrgHeight As Integer
        Dim NewWidth As Integer
        Dim NewHeight As Integer
        Dim SaveFlag As Boolean

        'ソートされたNO
        Dim m_AlbumSelectedPicNumArray() As Integer = Nothing
        i = 0

        'ソートされたNO
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) = -1 Then
            Exit Sub
        End If

        '選択ページをコピーする。
        Dim tmpSortedSelectedPageArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, tmpSortedSelectedPageArray, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
        Array.Sort(tmpSortedSelectedPageArray)

        cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicProcess

        If cAlbum1.IsFormShown("frmProgressBar") = False Then
            frmProgressBar.Show(cAlbum1.m_AlbumForm)
            System.Windows.Forms.Application.DoEvents()
        End If


        frmProgressBar.ProgressBar1.Value = 0
        frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1
        ' The label starts at 1 of the total before any page is done.
        frmProgressBar.Label1.Text = (1) & "/" & (cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)

        For j As Integer = 0 To cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)
            SelectedPicNum = tmpSortedSelectedPageArray(j)
            If PicArray(SelectedPicNum) = String.Empty Then
                Continue For
            End If

            existsFile = cPublicVar.m_AlbumTempDataFolderPath & PicArray(SelectedPicNum)

            If System.IO.File.Exists(existsFile) = False Then
                Continue For
            End If

            '画像読み込み
            rnt = cDrawPicture.DrawPic(existsFile, hDIB, 0, 0, False, OrgWidth, OrgHeight, 0, False, False)
            If rnt = 0 Then '成功

                If hDIB = 0 Then
                    Continue For
                End If

                '上書き保存
                rnt = cDrawPicture.FlipVertical(hDIB, NewWidth, NewHeight)
                If rnt = 0 Then
                    cAPIFunctions.DeleteObject(hDIB)
                End If
                If rnt <> 0 Then
                    '再処理成功
                    '対象のページ番号を列挙する(既存のIDに加える）
                    ReDim Preserve m_AlbumSelectedPicNumArray(i)
                    m_AlbumSelectedPicNumArray(i) = tmpSortedSelectedPageArray(j)
                    i = i + 1

                    If OrgWidth <> NewWidth Or OrgHeight <> NewHeight Then
                        SaveFlag = True
                    Else
                        SaveFlag = False
                    End If

                    ' Saves the flipped bitmap over the page, then frees it.
                    cDrawPicture.ViewSaveOverWrite(cAlbumMultiShow.m_AlbumTabIndex, hDIB, SelectedPicNum, SaveFlag, False, True)
                    cAPIFunctions.DeleteObject(hDIB)
                End If

                With frmProgressBar
                    If (.ProgressBar1.Value + 1) < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value = .ProgressBar1.Value + 1
                    Else
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum + 1
                        .ProgressBar1.Value = .ProgressBar1.Maximum
                        .ProgressBar1.Value = .ProgressBar1.Value - 1
                        .ProgressBar1.Maximum = .ProgressBar1.Maximum - 1
                        .ProgressBar1.Refresh()
                    End If
                    .Label1.Text = (j + 1) & "/" & .ProgressBar1.Maximum

                    System.Windows.Forms.Application.DoEvents()
                End With
            End If
        Next

        ' Replaces the shared selection with the saved pages when there is at least one.
        If cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) >= 0 Then
            ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0))
            Array.Copy(m_AlbumSelectedPicNumArray, cAlbumMultiPicCopyCut.m_SelectedPicNumArray, cDrawPicture.GetUbound(m_AlbumSelectedPicNumArray, 0) + 1)
        End If

        If cAlbum1.IsFormShown("frmProgressBar") Then
            frmProgressBar.Close()
        End If
        '再表示
        cAlbum1.PictureRenewal()
        cAlbum1.AlbumStatusStripRefresh()
        'サムネイル再表示
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If

        cAlbumPageViewLayout.RenewalPageView()

        cAlbum1.SetAlbumDirty()

        ' Records MM_UDInvert over the sorted selection's first and last page, even when no page
        ' was saved.
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_UDInvert, tmpSortedSelectedPageArray(0), tmpSortedSelectedPageArray(cDrawPicture.GetUbound(tmpSortedSelectedPageArray, 0)))

    End Sub

End Module
End Namespace
