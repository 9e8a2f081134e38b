' Backs the rename form's file list: it reads shooting dates and file details, renames and deletes
' files through the Windows shell, reorders selected rows, and keeps the status bar in step with
' the selection. Almost every handler funnels through SetSelectedIndexArray, which rebuilds the
' shared emSelectedIndexArray of selected row indices in ascending order; Verify, the move
' routines, StatusStripRefresh and btnDelete all read that array, so it must be refreshed after
' any change to the selection. Renames report failures through the shared AlreadyExistsFileName
' and RenameFailFileName arrays. Shooting dates are cached in emSATUEIBI, a two-row table with the
' date in row 0 and the file name in row 1.
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the shooting date as "yyyy/mm/dd hh:mm:ss" text, or an empty string when the file
    ''' has none or it is malformed. For example, a raw value of "2016:05:03 12:34:56" becomes
    ''' "2016/05/03 12:34:56".
    ''' </summary>
    Private Function GetPicDate(ByVal strFilePath As String) As String
        '画像の撮影日時を取得する 
        Dim intReturn As Integer
        Dim strDateTaken As String

        ' A 30-character buffer filled with null characters is handed to GetTimeInfo to be filled
        ' in, then unpacked by gGetStrFromBuffer.
        strDateTaken = New String(Chr(0), 30)
        intReturn = cDrawPicture.GetTimeInfo(strFilePath, strDateTaken)
        If CBool(intReturn) And strDateTaken <> vbNullString Then
            strDateTaken = cDrawPicture.gGetStrFromBuffer(strDateTaken)
            If strDateTaken <> vbNullString Then
                ' Ten characters or fewer cannot hold both the date and the time, so such a value
                ' is treated as invalid.
                If strDateTaken.Length > 10 Then
                    Dim strTmp2 As String
                    strTmp2 = strDateTaken.Substring(0, 10)
                    ' Only the date part gets slashes; the colons in the time part after index 10
                    ' are left as they are.
                    strTmp2 = strTmp2.Replace(":", "/")

                    strDateTaken = strTmp2 + strDateTaken.Substring(10)
                    '2016年からデジカメは西暦1970年初期に設定せず、一度もセットしていないことを示す値0000年:00月:00日 00:00:00になった。。
                    If Val(strDateTaken.Substring(0, 4)) = 0 Then strDateTaken = String.Empty

                    Try
                        If strDateTaken <> String.Empty Then
                            ' The parse is only a validity test; the parsed value is discarded,
                            ' and a parse failure blanks the result in the Catch.
                            Dim dtmtmp As DateTime = DateTime.Parse(strDateTaken)
                        End If
                    Catch ex As Exception
                        strDateTaken = String.Empty
                    End Try
                Else
                    'データ不正
                    strDateTaken = String.Empty
                End If
            End If
        Else
            strDateTaken = String.Empty
        End If

        GetPicDate = strDateTaken
    End Function

    ''' <summary>
    ''' Returns the file's last write time as text in the current culture's default date format.
    ''' </summary>
    Private Function GetLastWriteDate(ByVal strFilePath As String) As String
        '最終更新日時を取得する
        Dim strStatus As String
        strStatus = String.Empty
        strStatus = IO.File.GetLastWriteTime(strFilePath).ToString
        GetLastWriteDate = strStatus
    End Function

    ''' <summary>
    ''' When FlagSATUEIBIExists is true, the date comes only from the emSATUEIBI cache; otherwise
    ''' the file itself is read and a new column holding the date and name is appended to the cache.
    ''' </summary>
    Private Function GetDate(ByVal strFilePath As String, _
                             ByVal FlagSATUEIBIExists As Boolean) As String
        '画像の撮影日時を取得する
        GetDate = String.Empty
        Dim strFileName As String
        strFileName = Path.GetFileName(strFilePath)
        If FlagSATUEIBIExists Then
            GetDate = GetSATUEIBI(strFileName)
        Else
            GetDate = GetPicDate(strFilePath)
            Dim lngMaxIndex As Integer
            ' The cache grows along dimension 1, so its upper bound plus one is the index of the
            ' new column.
            lngMaxIndex = cDrawPicture.GetUbound(emSATUEIBI, 1)
            lngMaxIndex = lngMaxIndex + 1
            ReDim Preserve emSATUEIBI(1, lngMaxIndex)
            emSATUEIBI(0, lngMaxIndex) = GetDate
            emSATUEIBI(1, lngMaxIndex) = strFileName
        End If
    End Function

    ''' <summary>
    ''' Looks up a cached date by file name without regard to case, skipping empty names. It returns
    ''' an empty string when no entry matches, which cannot be told apart from a file that has no
    ''' date.
    ''' </summary>
    Private Function GetSATUEIBI(ByVal strFileName As String) As String
        Dim strTargetFileName As String
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(emSATUEIBI, 1)
            strTargetFileName = emSATUEIBI(1, i)
            If strTargetFileName <> String.Empty AndAlso strFileName.ToUpper = strTargetFileName.ToUpper Then
                Return emSATUEIBI(0, i)
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Renames the first cache entry whose name matches exactly (case-sensitive), so later lookups
    ''' by the new name still find the date; nothing changes when no entry matches.
    ''' </summary>
    Private Sub ReviseemSATUEIBI(ByVal strOldFileName As String, _
                                 ByVal strNewFileName As String)
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(emSATUEIBI, 1)
            If strOldFileName = emSATUEIBI(1, i) Then
                emSATUEIBI(1, i) = strNewFileName
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renames through the shell. A missing target is recorded in RenameFailFileName as a pair: old
    ''' name in row 0, intended name in row 1. Callers clear that array first and check it
    ''' afterwards.
    ''' </summary>
    Private Sub FileRename(ByVal strOldFilePath As String, _
                           ByVal strNewFilePath As String)
        '一旦strNewFilePathを一時ファイル名にし、その後strNewFilePathに戻す
        Dim lngError As Integer
        Dim filStruct As cAPIFunctions.SHFILEOPSTRUCT
        filStruct = New cAPIFunctions.SHFILEOPSTRUCT
        Dim strTempName As String
        Dim FlagTempName As Boolean
        FlagTempName = False
        If strOldFilePath = strNewFilePath Then
            Exit Sub
        End If

        Dim intIndex As Integer
        ' When the names differ only in case, the existence check is skipped, because on a
        ' case-insensitive file system it would find the source file itself.
        If strOldFilePath.ToUpper <> strNewFilePath.ToUpper Then
            If My.Computer.FileSystem.FileExists(strNewFilePath) Then
                strTempName = System.IO.Path.GetFileName(strNewFilePath)
                ' When the target name is taken, the file is renamed to "temp" plus the target
                ' name in the same folder, for example C:\pics\b.jpg becomes C:\pics\tempb.jpg.
                ' The temp name is listed in AlreadyExistsFileName.
                strTempName = "temp" & strTempName

                Dim strPath As String '末尾に\マーク付与した単独パス
                strPath = cDrawPicture.GetParentFolderPath(strNewFilePath)
                ' Adds the separator only when missing, so the folder and temp name join correctly
                ' whether or not GetParentFolderPath ends with one.
                If strPath.Substring(strPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then strPath = strPath + cPublicVar.m_strPathSeparatorChar
                strNewFilePath = strPath + strTempName

                intIndex = cDrawPicture.GetUbound(AlreadyExistsFileName, 0)
                ReDim Preserve AlreadyExistsFileName(intIndex + 1)
                AlreadyExistsFileName(intIndex + 1) = strTempName
                FlagTempName = True
            End If
        End If

        Dim fFlag As Integer
        ' The rename flags include &H400, the same value the delete routine labels FOF_NOERRORUI.
        fFlag = &H14 + &H400

        ' The form's handle is the owner window for any shell UI.
        filStruct.hwnd = CType(Me.Handle.ToInt32, IntPtr)
        filStruct.fFlags = fFlag
        ' wFunc 4 selects the shell rename operation.
        filStruct.wFunc = 4
        filStruct.pFrom = strOldFilePath + vbNullChar + vbNullChar
        ' The shell expects pFrom and pTo as lists ending in two null characters.
        filStruct.pTo = strNewFilePath + vbNullChar + vbNullChar

        lngError = cAPIFunctions.SHFileOperation(filStruct)
        ' Success is judged only by whether the target (or temp) path now exists; the shell's
        ' return code in lngError is not checked.
        If My.Computer.FileSystem.FileExists(strNewFilePath) = False Then
            intIndex = cDrawPicture.GetUbound(RenameFailFileName, 1) + 1
            ReDim Preserve RenameFailFileName(1, intIndex)
            RenameFailFileName(0, intIndex) = IO.Path.GetFileName(strOldFilePath)

            strTempName = IO.Path.GetFileName(strNewFilePath)
            If FlagTempName = True Then
                ' Strips the four-character "temp" prefix so the failure record shows the name the
                ' user asked for.
                strTempName = strTempName.Substring(4)
            End If
            RenameFailFileName(1, intIndex) = IO.Path.GetFileName(strTempName)
        End If
    End Sub

    ''' <summary>
    ''' Sorts by the clicked column and toggles that column's direction for the next click. Columns
    ''' 1 and 2 are skipped; they hold the verify preview text that ItemSelectionChanged clears.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        If e.Column > cDrawPicture.GetUbound(ColumnSortOrder, 0) Then Exit Sub
        '列をクリックり原順で並び換える

        If e.Column = 1 Or e.Column = 2 Then Exit Sub

        ListViewItemSorter.Column = e.Column
        ListViewItemSorter.Order = ColumnSortOrder(e.Column)
        ' Assigning a sorter sorts the items at once.
        ListView1.ListViewItemSorter = ListViewItemSorter

        ' The sorter is removed straight away so later Insert calls in the move routines keep
        ' their exact positions instead of being re-sorted.
        ListView1.ListViewItemSorter = Nothing

        If ColumnSortOrder(e.Column) = SortOrder.Ascending Then
            ColumnSortOrder(e.Column) = SortOrder.Descending
        Else
            ColumnSortOrder(e.Column) = SortOrder.Ascending
        End If
        '※連続並び換えの順位をListView's SelectedIndexsにより代入することは使えない
        SetSelectedIndexArray()

        If ListView1.Items.Count >= 1 Then
            If cDrawPicture.GetUbound(emSelectedIndexArray, 0) >= 0 Then
                ' Scrolls to the lowest selected row in the new order.
                ListView1.Items(emSelectedIndexArray(0)).EnsureVisible()
            End If
        End If
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.KeyEventArgs) _
                              Handles ListView1.KeyDown
        If e.KeyCode = Keys.Delete Then
            btnDelete.PerformClick()
        End If
    End Sub

    Private Sub ListView1_KeyUp(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) _
                            Handles ListView1.KeyUp
        Dim lv As ListView
        lv = CType(sender, ListView)

        ' F2 starts in-place editing only when label editing is turned on and a row has focus.
        If e.KeyCode = Keys.F2 AndAlso _
           lv.FocusedItem IsNot Nothing AndAlso _
           lv.LabelEdit = True Then
            lv.FocusedItem.BeginEdit()
        ElseIf e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            SetSelectedIndexArray()
            Verify()
            DrawThumbnail()
        ElseIf e.KeyCode = Keys.Escape Then 'ESC
            btnAllReset.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Shows the error from the last failed label edit once: the timer switches itself off before
    ''' showing the message, and the message is shown only after AfterLabelEdit has returned.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
                        Handles Timer1.Tick
        Timer1.Enabled = False

        MessageBox.Show(LabelEditReNameErrorMessage, _
               "フリー版フォトマスターII Pro", _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Checks an edited name in order: empty, duplicate, bad characters, then the actual rename.
    ''' Each check sets LabelEditReNameErrorMessage first, so a failure cancels the edit and lets
    ''' Timer1 show the matching message 80 ms later.
    ''' </summary>
    Private Sub ListView1_AfterLabelEdit(ByVal sender As System.Object, _
                                         ByVal e As System.Windows.Forms.LabelEditEventArgs) _
                                    Handles ListView1.AfterLabelEdit

        'Esc入力なら無効にする
        If e.Label Is Nothing Then
            e.CancelEdit = True
            Exit Sub
        End If

        LabelEditReNameErrorMessage = "ファイル名を入力してください。"

        If e.Label = String.Empty Then
            e.CancelEdit = True

            Timer1.Enabled = True
            Timer1.Interval = 80

            Exit Sub
        End If

        Dim strNewFileName As String
        Dim strRemarkOldFileName As String
        strNewFileName = e.Label
        LabelEditReNameErrorMessage = "同名ファイルがあるためファイル名の変更はできません。"

        Dim i As Integer
        With ListView1
            For i = 0 To .Items.Count - 1
                If i <> e.Item Then '【注意】検索時同一項目ならスキップして比較しないと自動同名ファイルあるエラーが発生する
                    ' Duplicates are found without regard to case, matching Windows file names.
                    If strNewFileName.ToUpper = .Items(i).Text.ToUpper Then
                        e.CancelEdit = True

                        Timer1.Enabled = True
                        Timer1.Interval = 80

                        Exit Sub
                    End If
                End If
            Next
        End With

        LabelEditReNameErrorMessage = "「使用できない文字(\ / : * ? """" < > |)が含まれているためファイル名の変更はできません。"
        strRemarkOldFileName = String.Empty
        Dim strTranscribedString As String
        strTranscribedString = String.Empty
        If mUtility.IsFileNameValid(strNewFileName, strTranscribedString) = False Then
            e.CancelEdit = True

            Timer1.Enabled = True
            Timer1.Interval = 80

            Exit Sub
        End If
        'フォルダ名(フォトマフォルダ:mstrPath)記憶の語尾に\があるかないかにかかわらず\で連結するから「共通フォルダ名\ファイル名」となる
        AlreadyExistsFileName = Nothing
        RenameFailFileName = Nothing

        FileRename(cDrawPicture.mstrPath + DirectCast(sender, ListView).Items(e.Item).Text, _
                   cDrawPicture.mstrPath + strNewFileName)

        LabelEditReNameErrorMessage = "ファイル名の変更に失敗しました。"
        ' An entry in RenameFailFileName means the file did not reach its new name, so the edit is
        ' cancelled and the label keeps the old name.
        If cDrawPicture.GetUbound(RenameFailFileName, 0) <> -1 Then
            e.CancelEdit = True

            Timer1.Enabled = True
            Timer1.Interval = 80

            Exit Sub
        End If

        '失敗を考慮アンドゥ・やりなおし(最大過去１回)
        ReDim UndoRedoFileName(1, 0)
        ' The item text is still the old name here, because the ListView applies the new label
        ' only after this handler returns without cancelling.
        UndoRedoFileName(0, 0) = DirectCast(sender, ListView).Items(e.Item).Text
        UndoRedoFileName(1, 0) = strNewFileName

        WriteResetFile(EnumActionKind.mm_Do)
        アンドウToolStripButton1.Enabled = True
        アンドウToolStripMenuItem.Enabled = True
        リドウToolStripMenuItem.Enabled = False
        リドウToolStripMenuItem.Enabled = False
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
                                  Handles ListView1.DoubleClick
        ' FlagListViewItemSelected comes from MouseDown, so a double-click begins editing only on
        ' a row that was already selected when the button went down.
        If FlagListViewItemSelected = True AndAlso _
           DirectCast(sender, ListView).FocusedItem IsNot Nothing AndAlso _
           DirectCast(sender, ListView).LabelEdit = True Then
            DirectCast(sender, ListView).FocusedItem.BeginEdit()
        End If
    End Sub

    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, _
                                               ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) _
                                           Handles ListView1.ItemSelectionChanged
        ' When a row loses selection, its focus and its two preview columns are cleared, so stale
        ' previews never stay on unselected rows.
        If e.Item.Selected = False Then
            e.Item.Focused = False
            e.Item.SubItems(1).Text = String.Empty
            e.Item.SubItems(2).Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Records whether the row under the pointer is selected and attaches the rename context menu
    ''' only on a right-click over such a row; any other click first removes the menu.
    ''' </summary>
    Private Sub ListView1_MouseDown(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                                Handles ListView1.MouseDown
        'マウス下のアイテムを選択させる
        Dim lvwItem As ListViewItem
        Dim udtMouseButtons As MouseButtons
        udtMouseButtons = e.Button

        lvwItem = DirectCast(sender, ListView).GetItemAt(e.X, e.Y)
        DirectCast(sender, ListView).ContextMenuStrip = Nothing

        FlagListViewItemSelected = False

        If lvwItem IsNot Nothing Then
            FlagListViewItemSelected = lvwItem.Selected
        End If
        If udtMouseButtons = MouseButtons.Right AndAlso FlagListViewItemSelected = True Then
            emSelectedFileName = lvwItem.Text
            mnuPic.Text = lvwItem.Text
            DirectCast(sender, ListView).ContextMenuStrip = mnuReNameShow
        End If
    End Sub

    Private Sub ListView1_MouseMove(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                                Handles ListView1.MouseMove

        ' The list takes focus when the pointer moves over it, unless one of the input text boxes
        ' has focus, so typing there is not interrupted.
        If txtSeriesNumString.Focused Or _
            txtSearchString.Focused Or _
            txtReplaceString.Focused Or _
            txtAddString.Focused Or _
            txtFilter.Focused = True Then
            Exit Sub
        Else
            ListView1.Select()
        End If

    End Sub
    ''' <summary>
    ''' Runs the preview that matches the open tab: rename preview on tab 0; on other tabs the
    ''' other-operation preview, unless the time-stamp option is checked.
    ''' </summary>
    Private Sub Verify()
        If TabControl1.SelectedIndex = 0 Then
            VerifyReName()
        Else
            If OptTimeStamp.Checked = False Then
                VerifyOtherOperation()
            End If
        End If
    End Sub


    Private Sub ListView1_MouseUp(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.MouseEventArgs) _
                              Handles ListView1.MouseUp
        Dim udtModifierKeys As Keys
        udtModifierKeys = Control.ModifierKeys

        Dim lvwItem As ListViewItem
        'listviewのmouse_xyから選択項目を取得
        lvwItem = CType(sender, ListView).GetItemAt(e.X, e.Y)

        ' A click on empty space clears the shared index array and skips the preview and thumbnail
        ' refresh.
        If lvwItem Is Nothing Then
            emSelectedIndexArray = Nothing
            Exit Sub
        End If
        ' A Ctrl-click that deselects a row also removes its focus, so the focus box does not stay
        ' on an unselected row.
        If (udtModifierKeys And Keys.Control) <> 0 AndAlso lvwItem.Selected = False Then
            lvwItem.Focused = False
        End If
        SetSelectedIndexArray()
        Verify()
        DrawThumbnail()
    End Sub

    ''' <summary>
    ''' Copies the ListView's selected indices into emSelectedIndexArray and sorts them ascending,
    ''' which the move routines depend on. With no items at all it returns at once, leaving both the
    ''' array and the status bar untouched.
    ''' </summary>
    Private Sub SetSelectedIndexArray()
        If ListView1.Items.Count = 0 Then Exit Sub
        'SelectedIndexes asCollection objectの数値を(int[]) emSelectedIndexArrayに変換
        emSelectedIndexArray = Nothing
        If ListView1.SelectedItems.Count = 0 Then
            StatusStripRefresh()
            Exit Sub
        End If
        Dim i As Integer
        For i = 0 To ListView1.SelectedItems.Count - 1
            ReDim Preserve emSelectedIndexArray(i)
            emSelectedIndexArray(i) = ListView1.SelectedIndices(i)
        Next
        Array.Sort(Of Integer)(emSelectedIndexArray)

        StatusStripRefresh()

    End Sub

    Private Function GetTotalPicNum() As Integer
        Dim strFileName As String
        GetTotalPicNum = 0
        '全画像数
        With ListView1
            Dim ix As Integer
            For ix = 0 To .Items.Count - 1
                strFileName = .Items(ix).Text
                If IsPicFile(strFileName) = True Then
                    GetTotalPicNum = GetTotalPicNum + 1
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' An item counts as an image only when GetKAKUTYOSI returns one of the JPG, BMP, TIFF, PNG or
    ''' GIF extension constants.
    ''' </summary>
    Private Function IsPicFile(ByVal strFileName As String) As Boolean
        Select Case cAlbum1.GetKAKUTYOSI(strFileName)
            Case JPGExt3 'JPG
                IsPicFile = True
            Case JPGExt4 'JPG
                IsPicFile = True
            Case BMPExt2
                IsPicFile = True
            Case TIFFExt3
                IsPicFile = True
            Case TIFFExt4
                IsPicFile = True
            Case PNGExt2
                IsPicFile = True
            Case GIFExt2
                IsPicFile = True
            Case Else
                IsPicFile = False
        End Select
    End Function

    ''' <summary>
    ''' Fills status slots 0 to 5: total images, selected count, size, dimensions, write time and
    ''' shooting date. File details appear only when exactly one image is selected and its file
    ''' exists.
    ''' </summary>
    Private Sub StatusStripRefresh()
        '選択画像数-------------------------------
        Dim strFileName As String
        Dim strSrcPictureFilePath As String
        With StatusStrip1
            '全画像数
            .Items(0).Text = "全画像数：" & Space(1) & GetTotalPicNum()

            If cDrawPicture.GetUbound(emSelectedIndexArray, 0) >= 0 Then
                If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = 0 Then
                    strFileName = ListView1.Items(emSelectedIndexArray(0)).Text

                    If IsPicFile(strFileName) Then
                        strSrcPictureFilePath = cDrawPicture.mstrPath + strFileName
                        .Items(1).Text = "選択画像数：" & Space(1) & "1"
                        If My.Computer.FileSystem.FileExists(strSrcPictureFilePath) Then
                            Dim fi As System.IO.FileInfo = _
                                            New System.IO.FileInfo(strSrcPictureFilePath)

                            Dim SizeKB As Single
                            Dim SizeMB As Single
                            Dim strSize As String
                            SizeKB = CSng(fi.Length)
                            ' Bytes are shown as KB, or as MB from 1024 KB up; for example,
                            ' 1,572,864 bytes is 1536.00KB and so is shown as 1.50MB.
                            SizeKB = fi.Length / 1024.0F
                            strSize = SizeKB.ToString("#####0.00") & "KB"
                            If SizeKB >= 1024 Then
                                SizeMB = SizeKB / 1024
                                strSize = SizeMB.ToString("#####0.00") & "MB"
                            End If
                            '容量
                            .Items(2).Text = "画像容量：" & Space(1) & strSize

                            Dim lngWidth As Integer
                            Dim lngHeight As Integer
                            Dim lngBit As Integer
                            cDrawPicture.GetPictureInfo(strSrcPictureFilePath, lngWidth, lngHeight, lngBit)
                            .Items(3).Text = "画像サイズ：" & Space(1) & _
                                             lngWidth.ToString & "×" & _
                                             lngHeight.ToString & _
                                             Space(1) & lngBit.ToString & "bit"
                            Dim dtmAdded As DateTime

                            dtmAdded = System.IO.File.GetLastWriteTime(strSrcPictureFilePath)
                            '更新日時
                            .Items(4).Text = "更新日時：" & Space(1) & dtmAdded.ToString

                            '撮影日時
                            .Items(5).Text = "撮影日時：" & Space(1) & GetPicDate(strSrcPictureFilePath)
                        Else
                            '容量
                            .Items(2).Text = "画像容量：" & Space(1) & String.Empty
                            .Items(3).Text = "画像サイズ：" & Space(1) & String.Empty

                            '更新日時
                            .Items(4).Text = "更新日時：" & Space(1) & String.Empty

                            '撮影日時
                            .Items(5).Text = "撮影日時：" & Space(1) & String.Empty
                        End If
                    Else
                        .Items(1).Text = "選択画像数：" & Space(1) & "1"
                        '容量
                        .Items(2).Text = "画像容量：" & Space(1) & String.Empty
                        .Items(3).Text = "画像サイズ：" & Space(1) & String.Empty

                        '更新日時
                        .Items(4).Text = "更新日時：" & Space(1) & String.Empty

                        '撮影日時
                        .Items(5).Text = "撮影日時：" & Space(1) & String.Empty
                    End If
                Else
                    '複数画像選択　容量、画像サイズは未設定
                    .Items(1).Text = "選択画像数：" & Space(1) & (cDrawPicture.GetUbound(emSelectedIndexArray, 0) + 1).ToString
                    .Items(2).Text = "画像容量：" & Space(1) & String.Empty
                    .Items(3).Text = "画像サイズ：" & Space(1) & String.Empty

                    '更新日時
                    .Items(4).Text = "更新日時：" & Space(1) & String.Empty


                    '撮影日時
                    .Items(5).Text = "撮影日時：" & Space(1) & String.Empty
                End If
            Else
                .Items(1).Text = "選択画像数：" & Space(1) & "0"
                .Items(2).Text = "画像容量：" & Space(1) & String.Empty
                .Items(3).Text = "画像サイズ：" & Space(1) & String.Empty

                '更新日時
                .Items(4).Text = "更新日時：" & Space(1) & String.Empty

                '撮影日時
                .Items(5).Text = "撮影日時：" & Space(1) & String.Empty
            End If
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Moves the selected rows to the top as one contiguous block. When the first selected row is
    ''' already at index 0, nothing moves and the list just takes focus.
    ''' </summary>
    Private Sub btnTop_Click(ByVal sender As Object, _
                             ByVal e As System.EventArgs) _
                         Handles btnTop.Click
        If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then Exit Sub
        Array.Sort(Of Integer)(emSelectedIndexArray)
        Dim lngNewIndex As Integer
        lngNewIndex = emSelectedIndexArray(0)
        If lngNewIndex = 0 Then
            ListView1.Select()
            Exit Sub
        End If
        lngNewIndex = 0
        MoveSelectedListViewItemUpWard(lngNewIndex)
        ListView1.Items(lngNewIndex).EnsureVisible()

    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
                        Handles btnUp.Click
        If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then Exit Sub
        Array.Sort(Of Integer)(emSelectedIndexArray)
        Dim lngNewIndex As Integer
        lngNewIndex = emSelectedIndexArray(0)
        If lngNewIndex = 0 Then
            ListView1.Select()
            Exit Sub
        End If
        ' For example, with rows {3, 5} selected, the block is placed starting at 2 and ends up as
        ' rows {2, 3}.
        lngNewIndex = lngNewIndex - 1
        MoveSelectedListViewItemUpWard(lngNewIndex)
        ListView1.Items(lngNewIndex).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Walks the ascending indices, moving each selected row to k and then advancing k. Each index
    ''' is never below k, so removing it and inserting at k leaves every later stored index valid.
    ''' </summary>
    Private Sub MoveSelectedListViewItemUpWard(ByVal k As Integer)
        ListView1.Select()
        With ListView1
            Dim lngSelectedIndex As Integer
            Dim udtListViewItem As ListViewItem
            Dim i As Integer
            For i = 0 To cDrawPicture.GetUbound(emSelectedIndexArray, 0)
                lngSelectedIndex = emSelectedIndexArray(i)
                .Items(lngSelectedIndex).Selected = False
                .Items(lngSelectedIndex).Focused = False
                udtListViewItem = .Items(lngSelectedIndex)
                .Items.RemoveAt(lngSelectedIndex)
                .Items.Insert(k, udtListViewItem)
                .Items(k).Selected = True
                k = k + 1
            Next
        End With
        SetSelectedIndexArray()
        ListView1.Select()
        VerifyReName()

    End Sub
    ''' <summary>
    ''' Moves the selected rows one step down as a block, ending at one past the last selected row.
    ''' Nothing moves when the last selected row is already the bottom row.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) _
                          Handles btnDown.Click
        If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then Exit Sub
        Array.Sort(Of Integer)(emSelectedIndexArray)
        Dim lngNewIndex As Integer
        lngNewIndex = emSelectedIndexArray(cDrawPicture.GetUbound(emSelectedIndexArray, 0))
        If lngNewIndex = ListView1.Items.Count - 1 Then
            ListView1.Select()
            Exit Sub
        End If
        lngNewIndex = lngNewIndex + 1
        MoveSelectedListViewItemDownWard(lngNewIndex)
        ListView1.Items(lngNewIndex).EnsureVisible()
    End Sub

    Private Sub btnBottom_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                            Handles btnBottom.Click
        If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then
            Exit Sub
        End If
        Array.Sort(Of Integer)(emSelectedIndexArray)
        Dim lngNewIndex As Integer
        lngNewIndex = emSelectedIndexArray(cDrawPicture.GetUbound(emSelectedIndexArray, 0))
        If lngNewIndex = ListView1.Items.Count - 1 Then
            ListView1.Select()
            Exit Sub
        End If
        lngNewIndex = ListView1.Items.Count - 1
        MoveSelectedListViewItemDownWard(lngNewIndex)
        ' The top row of the moved block is scrolled into view; for example, with 3 selected rows
        ' out of 10 that is index 7.
        ListView1.Items(lngNewIndex - cDrawPicture.GetUbound(emSelectedIndexArray, 0)).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Walks the indices from highest to lowest, moving each row to k and then decreasing k. For
    ''' example, rows {1, 3} of six moved to k=4 end up at {3, 4}. Each removal and insert leaves
    ''' all lower indices unchanged, so the remaining stored indices stay valid.
    ''' </summary>
    Private Sub MoveSelectedListViewItemDownWard(ByVal k As Integer)
        ListView1.Select()
        With ListView1
            Dim lngSelectedIndex As Integer
            Dim udtListViewItem As ListViewItem
            Dim i As Integer
            For i = cDrawPicture.GetUbound(emSelectedIndexArray, 0) To 0 Step -1
                lngSelectedIndex = emSelectedIndexArray(i)
                .Items(lngSelectedIndex).Selected = False
                .Items(lngSelectedIndex).Focused = False
                udtListViewItem = .Items(lngSelectedIndex)
                .Items.RemoveAt(lngSelectedIndex)
                .Items.Insert(k, udtListViewItem)
                .Items(k).Selected = True
                k = k - 1
            Next
        End With
        SetSelectedIndexArray()
        ListView1.Select()
        VerifyReName()
    End Sub

    Private Sub btnAllSelect_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                               Handles btnAllSelect.Click
        '全選択
        If ListView1.Items.Count = 0 Then Exit Sub
        Dim i As Integer
        With ListView1
            ' BeginUpdate and EndUpdate hold back repainting until every row is selected.
            .BeginUpdate()
            For i = 0 To ListView1.Items.Count - 1
                .Items(i).Selected = True
            Next
            .EndUpdate()
            .Refresh()
            .Select()
        End With
        ' The index array is filled directly with 0 to count-1, since selecting all rows gives
        ' exactly that sorted list.
        ReDim emSelectedIndexArray(ListView1.Items.Count - 1)
        For i = 0 To ListView1.Items.Count - 1
            emSelectedIndexArray(i) = i
        Next
        Verify()
        StatusStripRefresh()
    End Sub

    ''' <summary>
    ''' Clears the preview columns of the rows in emSelectedIndexArray and discards the single-step
    ''' undo record.
    ''' </summary>
    Private Sub ResetVerifyReName()
        Dim i As Integer
        With ListView1
            For i = 0 To cDrawPicture.GetUbound(emSelectedIndexArray, 0)
                .Items(emSelectedIndexArray(i)).SubItems(1).Text = String.Empty
                .Items(emSelectedIndexArray(i)).SubItems(2).Text = String.Empty
            Next
        End With
        ListView1.Refresh()
        UndoRedoFileName = Nothing
    End Sub

    Private Sub btnAllReset_Click(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) _
                              Handles btnAllReset.Click
        'リセット
        ResetVerifyReName()
        ListView1.SelectedItems.Clear()
        ListView1.Refresh()
        emSelectedIndexArray = Nothing
        StatusStripRefresh()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                            Handles btnDelete.Click
        '削除処理------
        Dim strDeleteFileCondition As String
        Dim i As Integer
        Dim lngError As Integer
        Dim filStruct As cAPIFunctions.SHFILEOPSTRUCT

        filStruct = New cAPIFunctions.SHFILEOPSTRUCT
        Dim lngOperateOptionType As Integer
        Dim strName As String
        strDeleteFileCondition = Nothing
        'フォトマフォルダ (mstrPath)語尾に\があるかないかにかかわらず\で連結するから
        Dim strPath As String
        strPath = cDrawPicture.mstrPath
        ' With an empty selection, the delete stops and warns the user.
        If cDrawPicture.GetUbound(emSelectedIndexArray, 0) = -1 Then
            MessageBox.Show("ファイル名が選択されていません。", _
                            "フリー版フォトマスターII Pro", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        'フラグの設定
        'FOF_ALLOWUNDO
        lngOperateOptionType = &H40
        lngOperateOptionType = lngOperateOptionType + 1
        'FOF_NOERRORUI
        lngOperateOptionType = lngOperateOptionType + &H400

        filStruct.hwnd = CType(Me.Handle.ToInt32, IntPtr)
        ' wFunc 3 selects the shell delete operation.
        filStruct.wFunc = 3

        filStruct.fFlags = CShort(lngOperateOptionType)
        ReDim emDeletedFileName(cDrawPicture.GetUbound(emSelectedIndexArray, 0))
        For i = 0 To cDrawPicture.GetUbound(emSelectedIndexArray, 0)
            strName = ListView1.Items(emSelectedIndexArray(i)).Text
            ' Each full path ends with a null character, and one more null is added after the
            ' loop, giving the double-null list the shell expects. For example, two files give
            ' "C:\p\a.jpg", null, "C:\p\b.jpg", null, null.
            strDeleteFileCondition = strDeleteFileCondition + strPath + strName + vbNullChar
            emDeletedFileName(i) = strName
        Next
        strDeleteFileCondition = strDeleteFileCondition + vbNullChar
        filStruct.pFrom = strDeleteFileCondition

        Dim lngReturnValue As Integer
        lngReturnValue = cAPIFunctions.MessageBeep(48) 'MB_ICONEXCLAMATION

        lngError = cAPIFunctions.SHFileOperation(filStruct)

        ' Lets pending window messages, such as repaints after the shell dialog closes, be
        ' processed before the result is checked.
        System.Windows.Forms.Application.DoEvents()

        ' A user cancel is treated the same as a failure, so the list is left as it is.
        If filStruct.fAnyOperationsAborted <> 0 Then
            lngError = 1
        End If
        If lngError Then
            ListView1.Select()
            Exit Sub
        End If
        ' Only the first selected file is checked; if it still exists, the delete is treated as
        ' not done and the list is not reloaded.
        If My.Computer.FileSystem.FileExists(strPath + emDeletedFileName(0)) = True Then
            ListView1.Select()
            Exit Sub
        End If
        ListViewRefresh()
        WriteResetFile(EnumActionKind.mm_Delete)
        StatusStripRefresh()
    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox1.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox2.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox2, e.Graphics)
        ' Draws a gray L-shaped connector from just below ComboSeriesNumFormat down to the
        ' vertical middle of Label2, then across to Label2.
        Using grayPen As New System.Drawing.Pen(System.Drawing.Color.Gray, CType(1, Single))
            e.Graphics.DrawLine(grayPen, ComboSeriesNumFormat.Left + 15, ComboSeriesNumFormat.Top + ComboSeriesNumFormat.Height + 3, ComboSeriesNumFormat.Left + 15, CInt(Label2.Top + Label2.Height / 2))
            e.Graphics.DrawLine(grayPen, ComboSeriesNumFormat.Left + 15, CInt(Label2.Top + Label2.Height / 2), Label2.Left - 3, CInt(Label2.Top + Label2.Height / 2))
        End Using
    End Sub

    Private Sub frmThumbNailRename_Paint(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.PaintEventArgs) _
                                     Handles Me.Paint
        ' Draws the same kind of connector from below CheckFileNameResetEnable down and across to
        ' btnAllFileNameReset.
        Using grayPen As New System.Drawing.Pen(System.Drawing.Color.Gray, CType(1, Single))
            e.Graphics.DrawLine(grayPen, CheckFileNameResetEnable.Left + 25, CheckFileNameResetEnable.Top + CheckFileNameResetEnable.Height + 3, CheckFileNameResetEnable.Left + 25, CInt(btnAllFileNameReset.Top + btnAllFileNameReset.Height / 2))
            e.Graphics.DrawLine(grayPen, CheckFileNameResetEnable.Left + 25, CInt(btnAllFileNameReset.Top + btnAllFileNameReset.Height / 2), btnAllFileNameReset.Left - 3, CInt(btnAllFileNameReset.Top + btnAllFileNameReset.Height / 2))
        End Using
    End Sub

    Private Sub GroupBox3_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox3.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox3, e.Graphics)
    End Sub

    Private Sub GroupBox4_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox4.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox4, e.Graphics)
    End Sub

    Private Sub GroupBox5_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox5.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox5, e.Graphics)
    End Sub

    Private Sub GroupBox6_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox6.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox6, e.Graphics)
    End Sub

    Private Sub GroupBox7_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox7.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox7, e.Graphics)
    End Sub

    Private Sub GroupBox8_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox8.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox8, e.Graphics)
    End Sub

    Private Sub GroupBox9_Paint(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                            Handles GroupBox9.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox9, e.Graphics)
    End Sub

    Private Sub GroupBox10_Paint(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.PaintEventArgs) _
                             Handles GroupBox10.Paint
        cAlbum1.GroupBoxDraw3DStyle(GroupBox10, e.Graphics)
    End Sub


End Class
End Namespace
