' Tears down the Thumbnail form when it closes, and also filters the printer lists and checks
' whether the albums are empty. The FormClosed handler runs a fixed sequence. It clears the
' undo/redo state and unhooks and disposes the runtime menu items through ControlHandlerDispose.
' It then frees the copy and paste objects, temp files, GDI bitmap handles, tree, list and tab
' data, and logo files, and finally closes every other open form. CheckPDFPrinter and
' CheckPaperPrinter query each listed printer's default print quality and compact the shared
' printer-name array and its parallel A4 and A3 quality arrays, then reset the matching count
' field. AlbumBlank reports whether every album tab group is blank.
Imports System.Data.OleDb
Imports System.IntPtr
Imports System.Windows.Forms.Control
Imports Microsoft.Win32
Imports System.Drawing.ImageAttributes
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Logging
Imports System.Globalization.CultureInfo

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    'フォーム　クリエイト時

    'アルバムのLongestLinePixelのために必要


    '☆コントロールの配列等の Dispose 処理
    Private Sub ControlHandlerDispose()
        ' For each runtime-created menu item, detaches its Click handler, disposes it and clears
        ' its slot. The null checks let arrays that are only partly filled pass through without
        ' error.
        Dim i As Integer

        ' Every array in this loop group is read through Length directly, so each one must exist
        ' as an array, even if all of its slots are Nothing.
        For i = 0 To mnuSortItem.Length - 1
            If mnuSortItem(i) IsNot Nothing Then
                ' The handler is removed before Dispose so the item no longer holds a delegate
                ' pointing back into this form.
                RemoveHandler mnuSortItem(i).Click, AddressOf mnuSortItem_Click
                mnuSortItem(i).Dispose()
                ' Clearing the slot makes the IsNot Nothing test skip this item on any later pass
                ' over the array.
                mnuSortItem(i) = Nothing
            End If
        Next

        For i = 0 To mnuFolderSetting.Length - 1
            If mnuFolderSetting(i) IsNot Nothing Then
                RemoveHandler mnuFolderSetting(i).Click, AddressOf mnuFolderSetting_Click
                mnuFolderSetting(i).Dispose()
                mnuFolderSetting(i) = Nothing
            End If
        Next

        For i = 0 To mnuFavoriteEdit.Length - 1
            If mnuFavoriteEdit(i) IsNot Nothing Then
                RemoveHandler mnuFavoriteEdit(i).Click, AddressOf mnuFavoriteEdit_Click
                mnuFavoriteEdit(i).Dispose()
                mnuFavoriteEdit(i) = Nothing
            End If
        Next

        For i = 0 To mnuPageEdit.Length - 1
            If mnuPageEdit(i) IsNot Nothing Then
                RemoveHandler mnuPageEdit(i).Click, AddressOf mnuPageEdit_Click
                mnuPageEdit(i).Dispose()
                mnuPageEdit(i) = Nothing
            End If
        Next

        For i = 0 To mnuSubAlbum1.Length - 1
            If mnuSubAlbum1(i) IsNot Nothing Then
                RemoveHandler mnuSubAlbum1(i).Click, AddressOf mnuSubAlbum1_Click
                mnuSubAlbum1(i).Dispose()
                mnuSubAlbum1(i) = Nothing
            End If
        Next

        For i = 0 To mnuAlbumPageMove.Length - 1
            If mnuAlbumPageMove(i) IsNot Nothing Then
                RemoveHandler mnuAlbumPageMove(i).Click, AddressOf mnuAlbumPageMove_Click
                mnuAlbumPageMove(i).Dispose()
                mnuAlbumPageMove(i) = Nothing
            End If
        Next

        For i = 0 To mnuSubAlbum2.Length - 1
            If mnuSubAlbum2(i) IsNot Nothing Then
                RemoveHandler mnuSubAlbum2(i).Click, AddressOf mnuSubAlbum2_Click
                mnuSubAlbum2(i).Dispose()
                mnuSubAlbum2(i) = Nothing
            End If
        Next

        For i = 0 To mnuPictureViewChange.Length - 1
            If mnuPictureViewChange(i) IsNot Nothing Then
                RemoveHandler mnuPictureViewChange(i).Click, AddressOf mnuPictureViewChange_Click
                mnuPictureViewChange(i).Dispose()
                mnuPictureViewChange(i) = Nothing
            End If
        Next
        For i = 0 To mnuTextSetting1.Length - 1
            If mnuTextSetting1(i) IsNot Nothing Then
                RemoveHandler mnuTextSetting1(i).Click, AddressOf mnuTextSetting1_Click
                mnuTextSetting1(i).Dispose()
                mnuTextSetting1(i) = Nothing
            End If
        Next

        For i = 0 To mnuCommentStep.Length - 1
            If mnuCommentStep(i) IsNot Nothing Then
                RemoveHandler mnuCommentStep(i).Click, AddressOf mnuCommentStep_Click
                mnuCommentStep(i).Dispose()
                mnuCommentStep(i) = Nothing
            End If
        Next

        For i = 0 To mnuTextSetting2.Length - 1
            If mnuTextSetting2(i) IsNot Nothing Then
                RemoveHandler mnuTextSetting2(i).Click, AddressOf mnuTextSetting2_Click
                mnuTextSetting2(i).Dispose()
                mnuTextSetting2(i) = Nothing
            End If
        Next

        For i = 0 To mnuHFContentsEdit.Length - 1
            If mnuHFContentsEdit(i) IsNot Nothing Then
                RemoveHandler mnuHFContentsEdit(i).Click, AddressOf mnuHFContentsEdit_Click
                mnuHFContentsEdit(i).Dispose()
                mnuHFContentsEdit(i) = Nothing
            End If
        Next

        For i = 0 To mnuMamezuEdit.Length - 1
            If mnuMamezuEdit(i) IsNot Nothing Then
                RemoveHandler mnuMamezuEdit(i).Click, AddressOf mnuMamezuEdit_Click
                mnuMamezuEdit(i).Dispose()
                mnuMamezuEdit(i) = Nothing
            End If
        Next

        For i = 0 To mnuGroupe.Length - 1
            If mnuGroupe(i) IsNot Nothing Then
                RemoveHandler mnuGroupe(i).Click, AddressOf mnuGroupe_Click
                mnuGroupe(i).Dispose()
                mnuGroupe(i) = Nothing
            End If
        Next

        For i = 0 To mnuHFGroupe.Length - 1
            If mnuHFGroupe(i) IsNot Nothing Then
                RemoveHandler mnuHFGroupe(i).Click, AddressOf mnuHFGroupe_Click
                mnuHFGroupe(i).Dispose()
                mnuHFGroupe(i) = Nothing
            End If
        Next

        For i = 0 To mnuRegWord.Length - 1

            If mnuRegWord(i) IsNot Nothing Then
                RemoveHandler mnuRegWord(i).Click, AddressOf mnuRegWord_Click
                mnuRegWord(i).Dispose()
                mnuRegWord(i) = Nothing
            End If
        Next

        For i = 0 To mnuHFRegWord.Length - 1

            If mnuHFRegWord(i) IsNot Nothing Then
                RemoveHandler mnuHFRegWord(i).Click, AddressOf mnuHFRegWord_Click
                mnuHFRegWord(i).Dispose()
                mnuHFRegWord(i) = Nothing
            End If
        Next

        For i = 0 To mnuMamezuEdit2.Length - 1
            If mnuMamezuEdit2(i) IsNot Nothing Then
                RemoveHandler mnuMamezuEdit2(i).Click, AddressOf mnuMamezuEdit2_Click
                mnuMamezuEdit2(i).Dispose()
                mnuMamezuEdit2(i) = Nothing
            End If
        Next

        For i = 0 To mnuMamezuAlignH.Length - 1
            If mnuMamezuAlignH(i) IsNot Nothing Then
                RemoveHandler mnuMamezuAlignH(i).Click, AddressOf mnuMamezuAlignH_Click
                mnuMamezuAlignH(i).Dispose()
                mnuMamezuAlignH(i) = Nothing
            End If
        Next

        For i = 0 To mnuMamezuEdit3.Length - 1
            If mnuMamezuEdit3(i) IsNot Nothing Then
                RemoveHandler mnuMamezuEdit3(i).Click, AddressOf mnuMamezuEdit3_Click
                mnuMamezuEdit3(i).Dispose()
                mnuMamezuEdit3(i) = Nothing
            End If
        Next

        For i = 0 To mnuThumbNailPopUp.Length - 1
            If mnuThumbNailPopUp(i) IsNot Nothing Then
                RemoveHandler mnuThumbNailPopUp(i).Click, AddressOf mnuThumbNailPopUp_Click
                mnuThumbNailPopUp(i).Dispose()
                mnuThumbNailPopUp(i) = Nothing
            End If
        Next

        For i = 0 To mnuPictureEdit.Length - 1
            If mnuPictureEdit(i) IsNot Nothing Then
                RemoveHandler mnuPictureEdit(i).Click, AddressOf mnuPictureEdit_Click
                mnuPictureEdit(i).Dispose()
                mnuPictureEdit(i) = Nothing
            End If
        Next

        For i = 0 To mnuPictureChange.Length - 1
            If mnuPictureChange(i) IsNot Nothing Then
                RemoveHandler mnuPictureChange(i).Click, AddressOf mnuPictureChange_Click
                mnuPictureChange(i).Dispose()
                mnuPictureChange(i) = Nothing
            End If
        Next

        For i = 0 To mnuPictureAttribute.Length - 1
            If mnuPictureAttribute(i) IsNot Nothing Then
                RemoveHandler mnuPictureAttribute(i).Click, AddressOf mnuPictureAttribute_Click
                mnuPictureAttribute(i).Dispose()
                mnuPictureAttribute(i) = Nothing
            End If
        Next
        For i = 0 To mnuAlbumPageEdit.Length - 1
            If mnuAlbumPageEdit(i) IsNot Nothing Then
                RemoveHandler mnuAlbumPageEdit(i).Click, AddressOf mnuAlbumPageEdit_Click
                mnuAlbumPageEdit(i).Dispose()
                mnuAlbumPageEdit(i) = Nothing
            End If
        Next

        For i = 0 To mnuSelectedLayoutChange.Length - 1
            If mnuSelectedLayoutChange(i) IsNot Nothing Then
                RemoveHandler mnuSelectedLayoutChange(i).Click, AddressOf mnuSelectedLayoutChange_Click
                mnuSelectedLayoutChange(i).Dispose()
                mnuSelectedLayoutChange(i) = Nothing
            End If
        Next

        For i = 0 To mnuSplitAlbum.Length - 1
            If mnuSplitAlbum(i) IsNot Nothing Then
                RemoveHandler mnuSplitAlbum(i).Click, AddressOf mnuSplitAlbum_Click
                mnuSplitAlbum(i).Dispose()
                mnuSplitAlbum(i) = Nothing
            End If
        Next

        ' The recent-folder arrays are bounded with GetUbound rather than Length.
        For i = 0 To GetUbound(mnuRecentFolder)
            If mnuRecentFolder(i) IsNot Nothing Then
                RemoveHandler mnuRecentFolder(i).Click, AddressOf mnuRecentFolder_Click
                mnuRecentFolder(i).Dispose()
                mnuRecentFolder(i) = Nothing
            End If
        Next

        For i = 0 To GetUbound(mnuRecentAlbumFolder)
            If mnuRecentAlbumFolder(i) IsNot Nothing Then
                RemoveHandler mnuRecentAlbumFolder(i).Click, AddressOf mnuRecentAlbumFolder_Click
                mnuRecentAlbumFolder(i).Dispose()
                mnuRecentAlbumFolder(i) = Nothing
            End If
        Next

        ' The single reset items are created separately from the arrays, so each is tested for
        ' Nothing on its own.
        If mnuRecentFolderReset IsNot Nothing Then
            RemoveHandler mnuRecentFolderReset.Click, AddressOf mnuRecentFolderReset_Click
            mnuRecentFolderReset.Dispose()
            mnuRecentFolderReset = Nothing
        End If

        If mnuRecentAlbumFolderReset IsNot Nothing Then
            RemoveHandler mnuRecentAlbumFolderReset.Click, AddressOf mnuRecentAlbumFolderReset_Click
            mnuRecentAlbumFolderReset.Dispose()
            mnuRecentAlbumFolderReset = Nothing
        End If

        ' Separators carry no Click handler, so they are only disposed.
        If mnuRecentFolderSeparator IsNot Nothing Then
            mnuRecentFolderSeparator.Dispose()
            mnuRecentFolderSeparator = Nothing
        End If

        If mnuRecentAlbumFolderSeparator IsNot Nothing Then
            mnuRecentAlbumFolderSeparator.Dispose()
            mnuRecentAlbumFolderSeparator = Nothing
        End If
        ' mnuSeparator and mnuExit are used without a Nothing test, so both must still exist when
        ' this runs.
        mnuSeparator.Dispose()
        mnuSeparator = Nothing
        RemoveHandler mnuExit.Click, AddressOf mnuExit_Click
        mnuExit.Dispose()
        mnuExit = Nothing

    End Sub

    '2013/11/10 タブエディットエリア追加
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Closing cleanup for the whole application. Its steps run in order inside one Try, and an
        ' exception at any step skips the remaining steps without any report.
        Dim i As Integer, F As Form

        Try
            ' When the report DLL flag is False, none of the resource cleanup below runs. The
            ' method only closes every open form and returns.
            If FlagVBReportDLLExist = False Then
                'VBReportのDLLが存在しない場合(VCレポートの場合は必ず存在する)
                'アプリケーション終了
                For i = Application.OpenForms.Count - 1 To 0 Step -1
                    ' Closing a form removes it from OpenForms, so counting down from the last
                    ' index keeps the remaining indices valid.
                    F = Application.OpenForms(i)
                    F.Close()
                Next i
                Exit Sub
            End If

            '追加
            If PrintPreviewForm IsNot Nothing Then
                PrintPreviewForm.Dispose()
            End If
            ' The field is cleared whether or not a preview form existed, so no disposed instance
            ' remains referenced.
            PrintPreviewForm = Nothing

            'ファイルがすべて保存されている場合は
            'すべて保存されていないフラグを落とす
            ResetReDoUnDoAlbumGroup(-1)

            'Applicationにセットした場合はここでHandlerRemoveする
            ControlHandlerDispose()

            'マーカーエリアメモリ解放
            DeleteMamezuCopyObject()

            'ページ移動情報オブジェクト開放
            DeletePageMoveInfo()

            'コピー情報オブジェクト開放
            DeleteCutPicInfoObject()

            DeleteCutMamezuPicInfoObject()

            DeletePageInfoObject()

            '複数画像コピー情報クラスオブジェクト開放
            DeleteMultiPicInfoObject()

            'ペースト用オブジェクト情報の開放
            DeletePastedObject()

            FreeCollection()

            'タンの情報削除
            If m_FlagErrorRaised = False Then
                'エラーでThumnailを閉じたのでない場合
                For i = 0 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumTempDataFolderPath)
                    'テンポラリ地区フォルダー内のファイル削除
                    DeleteTempFolderFile(cAlbumMultiShow.GetAlbumTempDataFolderPath(i))
                Next i
            End If

            'リソース
            ThumbnailEndProc()
            DeleteExPichBitmap()
            DeletehViewBitmap()
            DeletehPageViewBitmap()

            DeleteAllAlbumThumbBitmap()

            'アプリケーションインスタンス番号の削除
            SubInstanceNo()

            'アルバムコントロール削除
            AllAlbumControlDispose(Me)

            '登録されたアルバムデータのタンフォルダから読み込まれたフォルダービットマップの削除
            DeleteFolderhIcon()

            ' Each nonzero entry is a GDI bitmap handle that must be freed with DeleteObject. A
            ' zero entry holds no handle and is skipped.
            For i = 0 To cDrawPicture.GetUbound(FilehBitmap)
                If FilehBitmap(i) <> 0 Then
                    DeleteObject(FilehBitmap(i))
                End If
            Next i

            '２回実行されてしまう場合
            FlagFormClosed = True

            ' Both closed flags are set before the other forms are closed below, so the state they
            ' record is already in place during those closes.
            m_FlagThumbNailFormClosed = True

            'ListView2に表示されている場合
            If m_colPidlRels IsNot Nothing Then
                'アイテムに表示を消す
                ClearListView(ListView2)
            End If

            ' Each handle is deleted only when nonzero, because zero marks a bitmap that was never
            ' created.
            If hGPSMarkerBitmap <> 0 Then
                DeleteObject(hGPSMarkerBitmap)
            End If

            If hPagePictBitmap <> 0 Then
                DeleteObject(hPagePictBitmap)
            End If

            If hThumbAddedMarkerBitmap <> 0 Then
                DeleteObject(hThumbAddedMarkerBitmap)
            End If

            If ThumbViewhBitmap <> 0 Then
                DeleteObject(ThumbViewhBitmap)
            End If


            ' Both tree views release their held shell items before the remaining forms are
            ' closed.
            Tv1.TotalClearcShItem()
            Tv2.TotalClearcShItem()
            ' SystemEvents is static, so a subscription left attached would keep this form
            ' reachable after it closes.
            RemoveHandler SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UserPreferencesChanged

            ' Set before the loop below, so the flag is already True when the other forms close.
            m_FlagImageViewCloseFromExternal = True

            ' Closes every open form except the one named "Thumbnail", counting down so that
            ' removals do not shift the unvisited indices. DoEvents lets pending messages run
            ' before each close.
            For i = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
                F = System.Windows.Forms.Application.OpenForms(i)
                If F.Name <> "Thumbnail" Then
                    System.Windows.Forms.Application.DoEvents()
                    F.Close()
                End If
            Next i

            ' Detaching the sorter stops the list view from calling back into the comparer while
            ' the form is torn down.
            ListView1.ListViewItemSorter = Nothing

            'Applicationにセットした場合はここでHandlerRemoveする
            RemoveHandler Application.ThreadException, AddressOf Me.Application_ThreadException

            'TabControl2で作成したDictionaryコレクションと各TabPageをDispose
            DeleteTabControl2()

            'データフォルダのBitmapとIconをDispose
            DeleteAlbumDataFolderBitmapAndIcon()
            ' Disposed without a Nothing test, so this object must have been created earlier.
            emAlbumDataTreeViewIcon.Dispose()

            ' The header and footer logo bitmap handles are freed first. Then the logo files in
            ' their temp subfolders under the album temp parent path are deleted.
            DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap)
            DeleteHeaderFooterLogohBitmap(m_HeaderFooterLogoInfo.FooterLogoInfo.hBitmap)
            DeleteFolderPicFile(m_AlbumTempDataParentFolderPath & HeaderLogoFolder)
            DeleteFolderPicFile(m_AlbumTempDataParentFolderPath & FooterLogoFolder)
            DisposeCursor()
            DeleteNoImagehBitmap()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Removes from the PDF printer list every printer whose default print-quality query returns a
    ''' negative value. It then shrinks the name, A4 and A3 arrays to match and updates
    ''' PDFPrinterintKen. Any exception leaves the arrays as they were at that point.
    ''' </summary>
    Private Sub CheckPDFPrinter()
        Dim err As Integer, i As Integer, j As Integer
        Dim FlagPDFPrinter() As Integer = Nothing
        Try

            ' While it is used here, intKen counts the printers to remove. FlagPDFPrinter collects
            ' their original indices in ascending order.
            Dim intKen As Integer = 0
            For i = 0 To PDFPrinterintKen - 1
                ' The form's window handle is passed as a 32-bit integer along with the printer
                ' name.
                err = GetDefaultPrintQuality(Me.Handle.ToInt32, PDFPrinterNameArray(i))
                If err < 0 Then
                    '印刷品質設定がPDFドライバーから読み込まれた場合
                    '2011/09/19
                    ReDim Preserve FlagPDFPrinter(intKen)
                    FlagPDFPrinter(intKen) = i
                    intKen = intKen + 1
                End If
            Next i
            ' intKen is reused as the upper bound of the A4 quality array, which sets how far each
            ' shift runs.
            intKen = GetUbound(PDFPrintQualityForA4)
            For i = 0 To GetUbound(FlagPDFPrinter)
                ' After i earlier removals, each of which shifted one slot left, original index k
                ' now sits at k - i. Example: with four printers, flagging 1 and 3 gives
                ' [p0,p2,p3,p3] after the first pass, and the second pass shifts from index 2.
                For j = FlagPDFPrinter(i) - i To intKen - 1
                    'シフト
                    PDFPrinterNameArray(j) = PDFPrinterNameArray(j + 1)

                    PDFPrintQualityForA4(j) = PDFPrintQualityForA4(j + 1)
                    PDFPrintQualityForA3(j) = PDFPrintQualityForA3(j + 1)
                Next j
            Next i

            '初期化する
            If intKen - (GetUbound(FlagPDFPrinter) + 1) >= 0 Then
                ReDim Preserve PDFPrinterNameArray(intKen - (GetUbound(FlagPDFPrinter) + 1))

                ReDim Preserve PDFPrintQualityForA4(intKen - (GetUbound(FlagPDFPrinter) + 1))
                ReDim Preserve PDFPrintQualityForA3(intKen - (GetUbound(FlagPDFPrinter) + 1))

                ' The count is taken from the trimmed name array's upper bound plus one.
                PDFPrinterintKen = GetUbound(PDFPrinterNameArray) + 1


            Else
                '1個も含まれていない
                PDFPrinterintKen = 0

                PDFPrinterNameArray = Nothing

                PDFPrintQualityForA4 = Nothing
                PDFPrintQualityForA3 = Nothing
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same compaction as CheckPDFPrinter, applied to the paper printer arrays and
    ''' PaperPrinterIntKen. It has no Try block, so an exception propagates to the caller.
    ''' </summary>
    Private Sub CheckPaperPrinter()
        Dim err As Integer, i As Integer, j As Integer
        Dim FlagPDFPrinter() As Integer = Nothing

        Dim intKen As Integer = 0

        For i = 0 To PaperPrinterIntKen - 1
            err = GetDefaultPrintQuality(Me.Handle.ToInt32, PaperPrinterNameArray(i))
            ' Here a positive quality result marks a printer for removal, which is the reverse of
            ' the negative test used for the PDF list.
            If err > 0 Then
                ReDim Preserve FlagPDFPrinter(intKen)
                FlagPDFPrinter(intKen) = i
                intKen = intKen + 1
            End If
        Next i

        ' The shift range is bounded by the A4 array, so the name and A3 arrays must be at least
        ' as long.
        intKen = GetUbound(PaperPrintQualityForA4)
        For i = 0 To GetUbound(FlagPDFPrinter)
            ' The index is offset by the i removals already made, exactly as in the PDF loop.
            For j = FlagPDFPrinter(i) - i To intKen - 1
                'シフト
                PaperPrinterNameArray(j) = PaperPrinterNameArray(j + 1)
                PaperPrintQualityForA4(j) = PaperPrintQualityForA4(j + 1)
                PaperPrintQualityForA3(j) = PaperPrintQualityForA3(j + 1)
            Next j
        Next i
        '初期化する
        '1個が入っている場合
        If intKen - (GetUbound(FlagPDFPrinter) + 1) >= 0 Then
            ReDim Preserve PaperPrinterNameArray(intKen - (GetUbound(FlagPDFPrinter) + 1))

            ReDim Preserve PaperPrintQualityForA4(intKen - (GetUbound(FlagPDFPrinter) + 1))

            ReDim Preserve PaperPrintQualityForA3(intKen - (GetUbound(FlagPDFPrinter) + 1))

            PaperPrinterIntKen = GetUbound(PaperPrinterNameArray) + 1


        Else
            '1個も含まれていない
            PaperPrinterIntKen = 0
            PaperPrinterNameArray = Nothing

            PaperPrintQualityForA4 = Nothing
            PaperPrintQualityForA3 = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when every album tab group reports blank.
    ''' </summary>
    Private Function AlbumBlank() As Boolean
        Dim i As Integer
        ' Stops at the first tab that is not blank. For example, with three tabs where tab 1 holds
        ' data, the loop returns False at i = 1 without checking tab 2.
        For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If cAlbumMultiShow.IsAlbumGroupBlank(i) = False Then
                AlbumBlank = False
                Exit Function
            End If
        Next i
        ' Reached when the loop finds no non-blank group. This includes the case where
        ' m_AlbumTabNum is zero.
        Return True
    End Function

End Class
End Namespace
