' Runs the rename and file-timestamp actions of the thumbnail rename form and handles the controls
' that set up the rename. Executing, undoing and redoing use the two-row UndoRedoFileName table
' (old and new names) or the three-row UndoRedoTimeStamp table (old time, new time, file name);
' nFrom and nTo pick which row is the source and which the target. The reset button reads
' originnamelist.dat from the current folder, renames files back to emOrgFileName and restores
' emOrgTimeStamp, then deletes that file and turns off undo and redo. Option, text and combo
' handlers do nothing until FlagFormShown is set or while FlagNoInput is set; otherwise they store
' their value in emReNameInfo and re-run validation.
Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns False, with no file touched, if any check fails or the Undo/Redo confirmation is
    ''' cancelled. Only mm_Do rebuilds UndoRedoFileName, so Undo and Redo replay the name pairs
    ''' saved by the last Do. Undo renames row 1 names back to row 0; Do and Redo rename row 0 to
    ''' row 1.
    ''' </summary>
    Private Function DoReName(ByVal tmpActionKind As EnumActionKind) As Boolean
        Dim nFrom As Integer
        Dim nTo As Integer
        Dim strVerifyMessage As String
        Dim nFileNameIndex As Integer
        Dim nIDU As Integer

        Select Case tmpActionKind
            Case EnumActionKind.mm_Do
                SetUndoRedoFileName()
                emActionKind = EnumActionKind.mm_Do
                nFrom = 0
                nTo = 1

            Case EnumActionKind.mm_Undo
                emActionKind = EnumActionKind.mm_Undo
                nFrom = 1
                nTo = 0

            Case EnumActionKind.mm_Redo
                emActionKind = EnumActionKind.mm_Redo
                nFrom = 0
                nTo = 1
        End Select

        ' Three checks run in order (empty name, duplicate result, invalid character), each
        ' against the same nFrom/nTo pair. The first failure shows its message, puts focus back on
        ' the list and ends the method.
        strVerifyMessage = "変更後のファイル名に空白欄があるためリネームできません。空白欄にファイル名を設定して下さい。"
        If CheckIfEmptyName(nFrom, nTo) = False Then
            MessageBox.Show(strVerifyMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ListView1.Select()
            Return False
        End If

        strVerifyMessage = "現在のリネーム設定では同名ファイルが生じるためリネームできません。同名ファイルが生じないよう再設定して下さい。"
        If CheckIfSameName(nFrom, nTo) = False Then
            MessageBox.Show(strVerifyMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ListView1.Select()
            Return False
        End If

        strVerifyMessage = "「リネーム後のファイル名に、使用できない文字(\ / : * ? """" < > |)が含まれているため、リネームできません。再設定してください。"
        If CheckIfWrongName(nFrom, nTo) = False Then
            MessageBox.Show(strVerifyMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ListView1.Select()
            Return False
        End If

        ' Only Undo and Redo ask for confirmation. Plain Do was already confirmed by its caller.
        ' Only a Cancel stored in m_ReturnDialog stops the run.
        Select Case tmpActionKind
            Case EnumActionKind.mm_Redo, EnumActionKind.mm_Undo
                frmReNameVerify.ShowDialog()

                If m_ReturnDialog = DialogResult.Cancel Then
                    Return False
                End If

                Application.DoEvents()

        End Select

        ' Both lists are emptied before any rename, so names left over from an earlier run can't
        ' mix with this one's results.
        Erase AlreadyExistsFileName
        Erase RenameFailFileName


        lblMessage.Text = "リネーム中です・・・"
        ' Centres the busy panel horizontally over the list and puts it a third of the way down
        ' the free height. With Left 10, client width 600 and panel width 200: x = 10 + 400/2 =
        ' 210. With Top 20, client height 450 and panel height 90: y = 20 + 360/3 = 140. The
        ' Double results are converted to Integer for the Point.
        PanelMessage.Location = New Point((ListView1.Left + (ListView1.ClientRectangle.Width - PanelMessage.Width) / 2), _
                                           (ListView1.Top + (ListView1.ClientRectangle.Height - PanelMessage.Height) * 1 / 3))

        PanelMessage.BringToFront()
        PanelMessage.Visible = True
        ' Refresh paints the panel now, because the rename loop below runs on the UI thread and
        ' would hold up the next normal paint.
        PanelMessage.Refresh()

        For nFileNameIndex = 0 To GetUbound(UndoRedoFileName, 1)
            ' Rows with an empty name on either side are skipped and never reach FileRename.
            If UndoRedoFileName(nFrom, nFileNameIndex) <> String.Empty And UndoRedoFileName(nTo, nFileNameIndex) <> String.Empty Then
                FileRename(mstrPath & UndoRedoFileName(nFrom, nFileNameIndex), mstrPath & UndoRedoFileName(nTo, nFileNameIndex))
            End If
        Next

        ' emSATUEIBI is updated only when its second dimension has entries. Each pair is passed as
        ' old name then new name, matching the direction just used for the files.
        If GetUbound(emSATUEIBI, 1) >= 0 Then
            For nIDU = 0 To GetUbound(UndoRedoFileName, 1)
                If UndoRedoFileName(nFrom, nIDU) <> String.Empty And UndoRedoFileName(nTo, nIDU) <> String.Empty Then
                    ReviseemSATUEIBI(UndoRedoFileName(nFrom, nIDU), _
                                         UndoRedoFileName(nTo, nIDU))
                End If
            Next
        End If

        ' These calls run after every pair has been renamed. WriteResetFile gets the action kind,
        ' so it can tell a first Do from an Undo or a Redo.
        ReNameAlreadyExistsFileName()
        WriteResetFile(tmpActionKind)
        PanelMessage.Visible = False
        ShowReNameResultMessage(tmpActionKind)

        Return True
    End Function

    Private Sub btnAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAction.Click
        Dim hanteiflg As Boolean
        Dim strMessage As String
        Dim msgbox_btn As DialogResult
        Dim strFileName As String
        Dim nIDU As Integer

        ' A -1 upper bound from GetUbound is taken to mean no row is selected.
        If GetUbound(emSelectedIndexArray, 0) = -1 Then
            MessageBox.Show("ファイル名が選択されていません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        hanteiflg = False
        With ListView1
            ' Finds whether at least one selected row has a non-empty column 1. If none does, the
            ' click does nothing and shows no message, except for the timestamp change, which fills
            ' in no new names.
            For nIDU = 0 To GetUbound(emSelectedIndexArray, 0)
                strFileName = .Items(emSelectedIndexArray(nIDU)).SubItems(1).Text
                If strFileName <> String.Empty Then
                    hanteiflg = True
                    Exit For
                End If
            Next nIDU
        End With

        ' With no new name filled in, the click is ignored on tab 0, or on other tabs unless the
        ' timestamp option is checked.
        If hanteiflg = False AndAlso (Me.TabControl1.SelectedIndex = 0 OrElse OptTimeStamp.Checked = False) Then Exit Sub

        ' Tab 0 always renames. On other tabs the timestamp option chooses DoTimeStamp, and any
        ' other option renames. Each path asks for confirmation first, and a No ends the click
        ' with nothing changed.
        If Me.TabControl1.SelectedIndex = 0 Then
            strMessage = "選択ファイルをリネームします。よろしいですか？"

            msgbox_btn = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If msgbox_btn = DialogResult.No Then Exit Sub
            Application.DoEvents()

            If DoReName(EnumActionKind.mm_Do) = False Then
                StatusStripRefresh()
                Exit Sub
            End If

        ElseIf OptTimeStamp.Checked = True Then

            strMessage = "選択ファイルの更新日時を変更します。よろしいですか？"

            msgbox_btn = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If msgbox_btn = DialogResult.No Then Exit Sub
            Application.DoEvents()

            If DoTimeStamp(EnumActionKind.mm_Do) = False Then
                StatusStripRefresh()
                Exit Sub
            End If

        Else

            strMessage = "選択ファイルをリネームします。よろしいですか？"

            msgbox_btn = MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If msgbox_btn = DialogResult.No Then Exit Sub
            Application.DoEvents()

            If DoReName(EnumActionKind.mm_Do) = False Then
                StatusStripRefresh()
                Exit Sub
            End If

        End If

        ' Reached only after a successful action. The new action becomes the one Undo reverses,
        ' and any earlier Redo no longer applies, so Redo is turned off.
        Me.アンドウToolStripButton1.Enabled = True
        Me.アンドウToolStripMenuItem.Enabled = True
        Me.リドウToolStripButton1.Enabled = False
        Me.リドウToolStripMenuItem.Enabled = False

        StatusStripRefresh()
    End Sub

    ''' <summary>
    ''' After any timestamp action, the changed files are reselected in the refreshed list. A result
    ''' box appears only for Undo and Redo; a plain Do finishes silently. MissingFileNum is the
    ''' number of files DoTimeStamp couldn't find.
    ''' </summary>
    Private Sub ShowTimeStampResultMessage(ByVal tmpActionKind As EnumActionKind, ByVal MissingFileNum As Integer)
        Dim strMessage As String
        Dim strOldFileName As String  '変更前ファイル名
        Dim nIDU As Integer
        Dim nJ As Integer

        Dim nFileNum As Integer
        Dim nSuccessNum As Integer


        strMessage = String.Empty

        ListViewRefresh()

        ' Row 2 holds the file name. Each name selects the first list item whose Text matches
        ' exactly, letter case included, so a name with no matching item selects nothing.
        For nIDU = 0 To GetUbound(UndoRedoTimeStamp, 1) '選択されていたファイル名をすべて表示
            strOldFileName = UndoRedoTimeStamp(2, nIDU)

            With ListView1

                For nJ = 0 To .Items.Count - 1
                    '変更後ファイル名と符号するファイル名を表示のなかで探す

                    '一致すれば、ListViewをSelectする
                    If strOldFileName = .Items(nJ).Text Then
                        '選択状態にする
                        .Items(nJ).Selected = True
                        Exit For
                    End If

                Next
            End With
        Next

        ' Rebuilds emSelectedIndexArray from the new selection and scrolls its first entry into
        ' view, if there is one.
        SetSelectedIndexArray()
        If GetUbound(emSelectedIndexArray, 0) >= 0 Then
            ListView1.Items(emSelectedIndexArray(0)).EnsureVisible()
        End If

        ListView1.Select()

        Select Case tmpActionKind
            Case EnumActionKind.mm_Do

            Case EnumActionKind.mm_Undo, EnumActionKind.mm_Redo
                If MissingFileNum = 0 Then
                    strMessage = "タイムスタンプの復元にすべて成功しました。"
                Else
                    ' For example, 5 recorded files with 2 missing give 5 - 2 = 3, shown as "3/5",
                    ' followed by the count of 2 failures.
                    nFileNum = GetUbound(UndoRedoTimeStamp, 1) + 1
                    nSuccessNum = nFileNum - MissingFileNum
                    strMessage = nSuccessNum.ToString & "/" & nFileNum.ToString & _
                                 "のタイムスタンプの復元に成功しましたが、" & vbCrLf & MissingFileNum.ToString & "個のファイルのタイムスタンプの復元に失敗しました。"
                End If

                MessageBox.Show(strMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Select

        ListView1.Select()

        DrawThumbnail()

    End Sub

    ''' <summary>
    ''' Always returns True. Files missing from the folder are counted, not treated as an error. Do
    ''' and Redo write row 1 (the chosen time) and Undo writes row 0 (the time shown before the
    ''' change). As with renaming, only mm_Do rebuilds the table.
    ''' </summary>
    Private Function DoTimeStamp(ByVal tmpActionKind As EnumActionKind) As Boolean
        Dim nFrom As Integer
        Dim nTo As Integer
        Dim nFileNameIndex As Integer
        Dim nCounter As Integer

        Select Case tmpActionKind
            Case EnumActionKind.mm_Do
                SetUndoRedoTimeStamp()
                emActionKind = EnumActionKind.mm_Do
                nFrom = 0
                nTo = 1

            Case EnumActionKind.mm_Undo
                emActionKind = EnumActionKind.mm_Undo
                nFrom = 1
                nTo = 0

            Case EnumActionKind.mm_Redo
                emActionKind = EnumActionKind.mm_Redo
                nFrom = 0
                nTo = 1
        End Select

        nCounter = 0

        For nFileNameIndex = 0 To GetUbound(UndoRedoTimeStamp, 1)
            ' Only the file's last-write time is set. The stored text is parsed again here with
            ' DateTime.Parse, so each row must hold parseable date text.
            If My.Computer.FileSystem.FileExists(mstrPath & UndoRedoTimeStamp(2, nFileNameIndex)) = True Then
                System.IO.File.SetLastWriteTime(mstrPath & UndoRedoTimeStamp(2, nFileNameIndex), DateTime.Parse(UndoRedoTimeStamp(nTo, nFileNameIndex)))
            Else
                nCounter = nCounter + 1
            End If
        Next

        ShowTimeStampResultMessage(tmpActionKind, nCounter)

        Return True
    End Function

    ''' <summary>
    ''' Builds the table from the current selection. Row 0 is the item's column 4 text, row 1 is one
    ''' shared new time, and row 2 is the item's file name, so every selected file gets the same new
    ''' time.
    ''' </summary>
    Private Sub SetUndoRedoTimeStamp()
        Dim nReForetamp As String
        Dim nFileNameIndex As Integer

        ' The parts are joined as "year/month/day hour:minute:second" with no zero padding, so a
        ' month of 3 comes out as "3", not "03".
        nReForetamp = nYear.ToString & "/" & nMonth.ToString & "/" & nDay.ToString & Space(1) & nHour.ToString & ":" & nMinute.ToString & ":" & nSecond.ToString
        ReDim UndoRedoTimeStamp(2, GetUbound(emSelectedIndexArray, 0))

        With ListView1
            For nFileNameIndex = 0 To GetUbound(emSelectedIndexArray, 0)

                UndoRedoTimeStamp(0, nFileNameIndex) = .Items(emSelectedIndexArray(nFileNameIndex)).SubItems(4).Text
                UndoRedoTimeStamp(1, nFileNameIndex) = nReForetamp
                UndoRedoTimeStamp(2, nFileNameIndex) = ListView1.Items(emSelectedIndexArray(nFileNameIndex)).Text

            Next
        End With
    End Sub

    ''' <summary>
    ''' Compares every pair once, ignoring case, and returns False at the first repeat, so "A.jpg"
    ''' and "a.JPG" count as the same name. With no entries the loop body never runs and the result
    ''' is True.
    ''' </summary>
    Private Function CheckIfSameNameInOrgFile() As Boolean
        Dim strFileName As String
        Dim nIDU As Integer
        Dim nJ As Integer

        For nIDU = 0 To GetUbound(emOrgFileName, 0)
            strFileName = emOrgFileName(nIDU)

            For nJ = nIDU + 1 To GetUbound(emOrgFileName, 0)
                If strFileName.ToUpper = emOrgFileName(nJ).ToUpper Then
                    Return False
                End If
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' Returns False at the first original name that IsFileNameValid rejects. The invalid character
    ''' it reports is not used here.
    ''' </summary>
    Private Function CheckIfWrongNameInOrgFile() As Boolean
        Dim tmpString As String = String.Empty
        Dim nIDU As Integer

        For nIDU = 0 To GetUbound(emOrgFileName, 0)
            If IsFileNameValid(emOrgFileName(nIDU), tmpString) = False Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Checks run in order: the list has items, the data file exists, the user confirms,
    ''' ReadResetFile succeeds, and the original names have no duplicates and no invalid characters.
    ''' Any failure ends the click before a file is renamed.
    ''' </summary>
    Private Sub btnAllFileNameReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllFileNameReset.Click
        Dim strFileName As String
        Dim k As Integer
        Dim strMessage As String
        Dim msgbox_btn As DialogResult
        Dim strErrorMessage As String
        Dim nErrorFileCounter As Integer
        Dim nTimeCounter As Integer
        Dim nTimeConflictCounter As Integer
        Dim nIDU As Integer

        Dim strFile As String
        Dim strDateTime As String

        If ListView1.Items.Count = 0 Then Exit Sub

        strFile = mstrPath & "originnamelist.dat"
        strMessage = "対象フォルダ内に、初期ファイル名のデータファイル(orginnamelist.dat)が確認できないため、リセットできません。"

        If My.Computer.FileSystem.FileExists(strFile) = False Then
            MessageBox.Show(strMessage, "ファイル名のリセット", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        strMessage = "現在のファイルを、すべて初期ファイル名に戻します。よろしいですか?"

        msgbox_btn = MessageBox.Show(strMessage, "ファイル名のリセット", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If msgbox_btn = DialogResult.No Then Exit Sub
        Application.DoEvents()

        strMessage = "初期ファイルの読み込みができないためリセットできません。"
        If ReadResetFile() = False Then
            MessageBox.Show(strMessage, "ファイル名のリセット", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        strMessage = "初期ファイル名のデータファイルに同名ファイルがあるためリセットできません。"
        If CheckIfSameNameInOrgFile() = False Then
            MessageBox.Show(strMessage, "ファイル名のリセット", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        strMessage = "「初期ファイル名のデータファイルに、使用できない文字(\ / : * ? """" < > |)が含まれているため、リセットできません。"
        If CheckIfWrongNameInOrgFile() = False Then
            MessageBox.Show(strMessage, "ファイル名のリセット", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Erase AlreadyExistsFileName
        Erase RenameFailFileName

        nErrorFileCounter = 0

        ' Each listed file is looked up in emRenamedFileName without regard to case. A file with
        ' no entry there, or whose recorded renamed file is missing from disk, adds to
        ' nErrorFileCounter. Entries with an empty name on either side are skipped and not
        ' counted.
        For nIDU = 0 To ListView1.Items.Count - 1

            strFileName = ListView1.Items(nIDU).Text

            If GetReNamedFileName(strFileName, k) = True Then

                If emRenamedFileName(k) <> String.Empty And emOrgFileName(k) <> String.Empty Then

                    If My.Computer.FileSystem.FileExists(mstrPath & emRenamedFileName(k)) = True Then
                        ' This comparison is case-sensitive, so a name that differs from the
                        ' original only in letter case is still renamed back.
                        If emOrgFileName(k) <> emRenamedFileName(k) Then
                            FileRename(mstrPath & emRenamedFileName(k), mstrPath & emOrgFileName(k))
                        End If
                    Else
                        nErrorFileCounter = nErrorFileCounter + 1
                    End If

                End If

            Else
                nErrorFileCounter = nErrorFileCounter + 1
            End If

        Next

        ReNameAlreadyExistsFileName()

        '更新時刻のリセット
        nTimeCounter = 0
        nTimeConflictCounter = 0
        ' Timestamps are restored by index under each original name, and only for files that
        ' exist. A stored value that won't parse, or any failure while setting it, adds to
        ' nTimeConflictCounter. Files not found are counted in neither total.
        For nIDU = 0 To GetUbound(emOrgTimeStamp, 0)
            If My.Computer.FileSystem.FileExists(mstrPath & emOrgFileName(nIDU)) = True Then
                Try
                    strDateTime = emOrgTimeStamp(nIDU)

                    Try
                        Dim dt As New DateTime
                        dt = System.DateTime.Parse(strDateTime)
                        ' Parsing and then formatting with ToString turns the stored text into the
                        ' current culture's standard form before it is parsed again below.
                        strDateTime = dt.ToString
                    Catch ex As Exception
                        strDateTime = String.Empty
                    End Try

                    'strDateTimeが有効な時間表示であれば、タイムスタンプを設定する
                    If strDateTime <> String.Empty Then
                        System.IO.File.SetLastWriteTime(mstrPath & emOrgFileName(nIDU), DateTime.Parse(strDateTime))
                        nTimeCounter = nTimeCounter + 1
                    Else '有効な時間表示でなければ、タイムスタンプが取得できない旨の表示をする
                        nTimeConflictCounter = nTimeConflictCounter + 1
                    End If
                Catch
                    nTimeConflictCounter = nTimeConflictCounter + 1
                End Try
            End If
        Next


        ' Passes each pair as renamed name then original name, the reverse of a normal rename.
        If GetUbound(emSATUEIBI, 1) >= 0 Then
            For nIDU = 0 To GetUbound(emOrgFileName, 0)
                If emRenamedFileName(nIDU) <> String.Empty And emOrgFileName(nIDU) <> String.Empty Then
                    ReviseemSATUEIBI(emRenamedFileName(nIDU), _
                                         emOrgFileName(nIDU))
                End If
            Next
        End If

        ResetFilter()

        ListViewRefresh()

        ' Success is the number of original names minus the RenameFailFileName entries. Failure is
        ' those entries plus nErrorFileCounter. With 10 original names, 1 failed rename and 2
        ' errors, this shows 9 successes and 3 failures.
        strErrorMessage = "リセット作業の結果は下記の通りとなりました。" & vbCrLf & vbCrLf & _
                          "ファイル名リセット成功ファイル数・・・" & (GetUbound(emOrgFileName, 0) + 1 - (GetUbound(RenameFailFileName, 0) + 1)).ToString & vbCrLf & _
                          "ファイル名リセット失敗ファイル数・・・" & ((GetUbound(RenameFailFileName, 0) + 1) + nErrorFileCounter).ToString & vbCrLf & _
                          "更新日時リセット成功ファイル数・・・・" & nTimeCounter.ToString & vbCrLf & _
                          "更新日時リセット失敗ファイル数・・・・" & nTimeConflictCounter.ToString

        MessageBox.Show(strErrorMessage, "リセット作業報告", MessageBoxButtons.OK, MessageBoxIcon.Information)

        DrawThumbnail()

        ' The data file is deleted after the report, and any error from the delete is ignored.
        ' Undo and Redo are then turned off, since the saved name pairs no longer match the files
        ' on disk.
        If My.Computer.FileSystem.FileExists(strFile) = True Then
            Try
                My.Computer.FileSystem.DeleteFile(strFile)
            Catch
            End Try
        End If

        Me.アンドウToolStripButton1.Enabled = False
        Me.アンドウToolStripMenuItem.Enabled = False
        Me.リドウToolStripButton1.Enabled = False
        Me.リドウToolStripMenuItem.Enabled = False
        StatusStripRefresh()
    End Sub

    ''' <summary>
    ''' Returns the index of the first renamed name that matches, ignoring case. When nothing
    ''' matches it returns False and leaves k unchanged.
    ''' </summary>
    Private Function GetReNamedFileName(ByVal strFileName As String, ByRef k As Integer) As Boolean
        Dim nIDU As Integer

        For nIDU = 0 To GetUbound(emRenamedFileName, 0)
            If strFileName.ToUpper = emRenamedFileName(nIDU).ToUpper Then
                k = nIDU
                GetReNamedFileName = True
                Exit Function
            End If
        Next
        GetReNamedFileName = False

    End Function

    Private Sub btnAction_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnAction.Paint
        Dim intWidth As Integer
        Dim nYPos As Single


        ' The icon's x position depends on the exact button caption. Any caption other than the
        ' rename one, such as the timestamp caption set below, uses 143.
        If CType(sender, Button).Text = "リネーム実行" Then
            intWidth = 118
        Else
            intWidth = 143
        End If

        ' Centres the icon vertically. For a client height of 30 and an icon height of 16, y = 15
        ' - 8 = 7.
        nYPos = CType(sender, Button).ClientRectangle.Height / 2 - My.Resources.実行.Height / 2

        e.Graphics.DrawIcon(My.Resources.実行, intWidth, CInt(nYPos))

    End Sub

    Private Sub OptReplace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptReplace.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        ' CheckedChanged is raised both for the button being cleared and for the one being
        ' checked. Only the newly checked button stores its operation and re-validates.
        If CType(sender, RadioButton).Checked = True Then
            emReNameInfo.OtherOperation = EnumOtherOperation.mm_Replace

            OtherOperationEnabledChange()
            VerifyOtherOperation()

        End If

    End Sub

    Private Sub OptDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDelete.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        If CType(sender, RadioButton).Checked = True Then
            emReNameInfo.OtherOperation = EnumOtherOperation.mm_Delete

            OtherOperationEnabledChange()
            VerifyOtherOperation()
        End If

    End Sub

    Private Sub OptZenkakuHankaku_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptZenkakuHankaku.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        If CType(sender, RadioButton).Checked = True Then
            emReNameInfo.OtherOperation = EnumOtherOperation.mm_ZenkakuHankaku

            OtherOperationEnabledChange()
            VerifyOtherOperation()
        End If

    End Sub

    Private Sub OptTimeStamp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptTimeStamp.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        ' Unlike the other options, this one also handles being unchecked, so it can put the
        ' rename caption back on the action button. When checked, it clears the rename validation
        ' instead of running VerifyOtherOperation.
        If CType(sender, RadioButton).Checked = True Then
            ResetVerifyReName()

            emReNameInfo.OtherOperation = EnumOtherOperation.mm_TimeStamp

            OtherOperationEnabledChange()

            btnAction.Text = "タイムスタンプの変更実行"
            btnAction.Refresh()
        Else
            btnAction.Text = "リネーム実行"
            btnAction.Refresh()
        End If

    End Sub

    Private Sub ComboSeriesNumFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSeriesNumFormat.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        emReNameInfo.SeriesNumFormatIndex = CType(sender, ComboBox).SelectedIndex

        SettxtSeriesNumStringEnableChange()

        VerifyReName()

        btnAction.Select()
    End Sub

    ''' <summary>
    ''' Asks IsFileNameValid for the offending character and replaces every occurrence of that one
    ''' character with a full-width look-alike. blnInvalidCharExists is only ever set to True, so
    ''' callers must set it to False before calling.
    ''' </summary>
    Private Function ConvertZenkakuIfInvalidChar(ByVal strText As String, ByRef blnInvalidCharExists As Boolean) As String
        Dim strInvalidChar As String
        Dim strZenkaku As String

        strInvalidChar = String.Empty
        strZenkaku = String.Empty

        strInvalidChar = String.Empty
        If IsFileNameValid(strText, strInvalidChar) = False Then
            Select Case strInvalidChar
                Case """"
                    strZenkaku = ChrW(&H201C)
                    blnInvalidCharExists = True
                Case "\"
                    strZenkaku = "￥"
                    blnInvalidCharExists = True
                Case "/"
                    strZenkaku = "／"
                    blnInvalidCharExists = True
                Case ":"
                    strZenkaku = "："
                    blnInvalidCharExists = True
                Case "*"
                    strZenkaku = "＊"
                    blnInvalidCharExists = True
                Case "?"
                    strZenkaku = "？"
                    blnInvalidCharExists = True
                Case "<"
                    strZenkaku = "＜"
                    blnInvalidCharExists = True
                Case ">"
                    strZenkaku = "＞"
                    blnInvalidCharExists = True
                Case "|"
                    strZenkaku = "｜"
                    blnInvalidCharExists = True
            End Select

            strText = strText.Replace(strInvalidChar, strZenkaku)

        End If

        Return strText

    End Function

    Private Sub txtSeriesNumString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSeriesNumString.TextChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub


        Dim EnumText
        Dim tmpText As Boolean

        EnumText = CType(sender, TextBox).Text
        tmpText = False
        EnumText = ConvertZenkakuIfInvalidChar(CType(EnumText, String), tmpText)
        ' Writing the converted text back raises TextChanged again. The second pass finds nothing
        ' left to convert for the character just replaced, so the repeat stops there.
        CType(sender, TextBox).Text = EnumText

        ' Replacing the text moves the caret away from the end, so it is put back at the end only
        ' when a character was actually converted.
        If tmpText = True Then
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).Text.Length
        End If


        emReNameInfo.SeriesNumString = EnumText

        Verify()
    End Sub

    Private Sub txtReplaceString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplaceString.TextChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        Dim EnumText
        Dim tmpText As Boolean

        EnumText = CType(sender, TextBox).Text
        tmpText = False
        EnumText = ConvertZenkakuIfInvalidChar(CType(EnumText, String), tmpText)
        CType(sender, TextBox).Text = EnumText

        If tmpText = True Then
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).Text.Length
        End If

        emReNameInfo.ReplaceString = CType(sender, TextBox).Text

        Verify()
    End Sub

    Private Sub txtAddString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddString.TextChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        Dim EnumText
        Dim tmpText As Boolean

        EnumText = CType(sender, TextBox).Text
        tmpText = False
        EnumText = ConvertZenkakuIfInvalidChar(CType(EnumText, String), tmpText)
        CType(sender, TextBox).Text = EnumText

        If tmpText = True Then
            CType(sender, TextBox).SelectionStart = CType(sender, TextBox).Text.Length
        End If

        emReNameInfo.AddString = CType(sender, TextBox).Text

        Verify()
    End Sub

    Private Sub ComboSeriesFirstNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSeriesFirstNo.TextChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        Dim idu As Integer

        ' Val reads the leading number, so "12x" becomes 12 and "abc" becomes 0. Text too large
        ' for CInt goes to the Catch, which resets the value to 1.
        Try
            idu = CInt(Val(CType(sender, ComboBox).Text))
        Catch
            MessageBox.Show("数値を入力して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            idu = 1
            CType(sender, ComboBox).Text = idu.ToString
        End Try


        ' Starting numbers of zero or below are set to 1. Writing the text back raises this
        ' handler again, and on that pass the value is already valid.
        If idu <= 0 Then

            idu = 1
            CType(sender, ComboBox).Text = idu.ToString
        End If

        emReNameInfo.SeriesFirstNo = idu

        VerifyReName()

    End Sub

    Private Sub ComboSeriesNumDigit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboSeriesNumDigit.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        ' Stores the chosen index, re-validates, and moves focus to the action button. Identical
        ' steps follow in the date format and date position handlers.
        emReNameInfo.SeriesNumDigitIndex = CType(sender, ComboBox).SelectedIndex

        VerifyReName()

        btnAction.Select()
    End Sub

    Private Sub ComboDateFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDateFormat.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        emReNameInfo.DateFormatIndex = CType(sender, ComboBox).SelectedIndex

        VerifyReName()

        btnAction.Select()
    End Sub

    Private Sub ComboDatePos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboDatePos.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        If FlagNoInput = True Then Exit Sub

        emReNameInfo.DatePosIndex = CType(sender, ComboBox).SelectedIndex

        VerifyReName()

        btnAction.Select()
    End Sub


End Class
End Namespace
