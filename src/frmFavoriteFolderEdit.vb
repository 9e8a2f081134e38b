' Edits the favourite-folder list as a working copy. Load copies the entries out of cPublicVar
' into tmpRealPath, tmpVirtualPath and tmpRegName, with tmpIntken as the count, and shows each
' name in ListView1. Deleting, reordering, removing broken links and editing through
' frmRegFavorite all change that copy. Only btnClose writes it back. Every handler that moves or
' removes a ListView row must make the same change to the three arrays at the same indices,
' because later code looks an entry up by its row index. ProcessDialogKey sends the arrow keys to
' the move buttons, and the Delete key goes to cmdDelete.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmFavoriteFolderEdit
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' tmpIntken is the number of live entries. The three arrays are parallel and line up with
    ''' ListView1 rows, so index i in each describes row i. Each array may hold one leftover slot
    ''' when the count is zero, and code bounded by tmpIntken ignores that slot.
    ''' </summary>
    Public tmpIntken As Integer, tmpRealPath() As String, tmpVirtualPath() As String, tmpRegName() As String
    ''' <summary>
    ''' Set by RegFavoriteSetting from the selected entry just before frmRegFavorite is shown. They
    ''' are Public so that code outside this form can read and set them while the dialog is open.
    ''' </summary>
    Public FavoriteRegFolderVirtualPath As String, FavoriteRegFolderPath As String, FlagAlreadyReged As Boolean

    Private Sub btnClose_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnClose.Paint
        cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub

    '******************************************************************************
    '* 処理内容 * 全アイテム・フォルダーを解除します。
    '******************************************************************************
    Private Sub cmdAllDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllDelete.Click
        Dim result As System.Windows.Forms.DialogResult

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        result = MessageBox.Show("すべての登録データを解除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
        If result = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        With ListView1
            .Items.Clear()
            .Refresh()
        End With

        ' Only the count is reset to zero; each array keeps a single slot. Everything that reads
        ' the arrays is bounded by tmpIntken, so that slot is never copied back by the close
        ' handler.
        tmpIntken = 0
        ReDim Preserve tmpRealPath(0)
        ReDim Preserve tmpVirtualPath(0)
        ReDim Preserve tmpRegName(0)

    End Sub

    '******************************************************************************
    '* 処理内容 * 選択したアイテム・フォルダーを解除します。
    '******************************************************************************
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim I As Integer, k As Integer, partcnt As Integer, result As System.Windows.Forms.DialogResult, SelItemIndex As Integer
        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If
        If ListView1.SelectedItems.Count = 0 Then
            MessageBox.Show("フォルダを選択して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        With ListView1
            ' MultiSelect is turned off in Load, so the first selected item is the only one.
            SelItemIndex = .SelectedItems(0).Index

            If SelItemIndex >= 0 Then
                result = MessageBox.Show("登録データ""" & ListView1.SelectedItems(0).Text & """を解除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
                If result = System.Windows.Forms.DialogResult.No Then Exit Sub

                ' The count is taken before the removal so that the array shift below knows how
                ' many slots were in use.
                partcnt = .Items.Count
                .Items.RemoveAt(SelItemIndex)
                tmpIntken = tmpIntken - 1
                ' After removing index 1 from four rows, three remain and 1 < 3, so the row that
                ' moved into index 1 becomes selected. Removing the last row selects row 0
                ' instead.
                If .Items.Count > 1 And SelItemIndex < .Items.Count Then
                    .Items(SelItemIndex).Selected = True
                    .Items(SelItemIndex).Focused = True
                ElseIf .Items.Count > 0 Then
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                End If
                ' Example with partcnt 4 and index 1: slot 2 moves to 1 and slot 3 moves to 2.
                ' tmpIntken is now 3, so ReDim Preserve to upper bound 2 drops the duplicated
                ' tail.
                If partcnt > 1 Then
                    If SelItemIndex < partcnt Then
                        For I = SelItemIndex To partcnt - 2
                            tmpRealPath(I) = tmpRealPath(I + 1)
                            tmpVirtualPath(I) = tmpVirtualPath(I + 1)
                            tmpRegName(I) = tmpRegName(I + 1)
                        Next
                    End If
                    ReDim Preserve tmpRealPath(tmpIntken - 1)
                    ReDim Preserve tmpVirtualPath(tmpIntken - 1)
                    ReDim Preserve tmpRegName(tmpIntken - 1)
                Else
                    ' Only one row existed and it is now gone, so each array is cut back to a
                    ' single unused slot while tmpIntken is 0.
                    ReDim Preserve tmpRealPath(0)
                    ReDim Preserve tmpVirtualPath(0)
                    ReDim Preserve tmpRegName(0)
                End If

            End If

            ' Focus goes back to the list so the Delete key and the arrow keys keep acting on it.
            .Select()

        End With
    End Sub

    ''' <summary>
    ''' Exchanges slots k and m in all three arrays together, so they stay aligned after the up and
    ''' down buttons swap two neighbouring rows.
    ''' </summary>
    Private Sub SwapItem(ByVal k As Integer, ByVal m As Integer)
        Dim prestr As String
        prestr = tmpRealPath(k)
        tmpRealPath(k) = tmpRealPath(m)
        tmpRealPath(m) = prestr

        prestr = tmpVirtualPath(k)
        tmpVirtualPath(k) = tmpVirtualPath(m)
        tmpVirtualPath(m) = prestr

        prestr = tmpRegName(k)
        tmpRegName(k) = tmpRegName(m)
        tmpRegName(m) = prestr
    End Sub

    '******************************************************************************
    '* 処理内容 * 選択したアイテム・フォルダーを先頭へ移動します。
    '******************************************************************************
    Private Sub cmdTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTop.Click
        Dim I As Integer, k As Integer, m As Integer, SelitemText As String
        Dim preRealPath, preVirtualPath, preregname As String

        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            If .SelectedItems(0).Index = 0 Then Exit Sub

            k = .SelectedItems(0).Index
            SelitemText = ListView1.Items(k).Text
            ' Only the text is re-inserted, so the row's ForeColor goes back to the default. The
            ' red mark for a broken link is rebuilt only by Load and RegFavoriteSetting.
            .Items.RemoveAt(k)
            .Items.Insert(0, SelitemText)
            .Items(0).Selected = True
            .Items(0).Focused = True
            .Refresh()

            preRealPath = tmpRealPath(k)
            preVirtualPath = tmpVirtualPath(k)
            preregname = tmpRegName(k)
            ' Example with k = 3: slots 2, 1 and 0 each shift up by one, then the saved entry goes
            ' into slot 0. This matches the row that was re-inserted at index 0.
            For m = k To 1 Step -1
                tmpRealPath(m) = tmpRealPath(m - 1)
                tmpVirtualPath(m) = tmpVirtualPath(m - 1)
                tmpRegName(m) = tmpRegName(m - 1)
            Next
            tmpRealPath(0) = preRealPath
            tmpVirtualPath(0) = preVirtualPath
            tmpRegName(0) = preregname
        End With
    End Sub

    '******************************************************************************
    '* 処理内容 * 選択したアイテム・フォルダーを１つ上へ移動します。
    '******************************************************************************
    Private Sub cmdUpper_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpper.Click
        Dim I As Integer, SelitemText As String

        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            If .SelectedItems(0).Index = 0 Then Exit Sub

            I = .SelectedItems(0).Index
            SelitemText = ListView1.Items(I).Text
            .Items.RemoveAt(I)
            .Items.Insert(I - 1, SelitemText)
            .Items(I - 1).Selected = True
            .Items(I - 1).Focused = True
            .Refresh()

            SwapItem(I - 1, I)

        End With
    End Sub

    '******************************************************************************
    '* 処理内容 * 選択したアイテム・フォルダーを１つ下へ移動します。
    '******************************************************************************
    Private Sub cmdLower_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLower.Click
        Dim I As Integer, SelitemText As String

        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            ' The last row cannot move down, so the handler exits here before it would index past
            ' the end.
            If .SelectedItems(0).Index = .Items.Count - 1 Then Exit Sub

            I = .SelectedItems(0).Index
            SelitemText = ListView1.Items(I).Text
            .Items.RemoveAt(I)
            .Items.Insert(I + 1, SelitemText)
            .Items(I + 1).Selected = True
            .Items(I + 1).Focused = True
            .Refresh()

            SwapItem(I + 1, I)

        End With
    End Sub

    '******************************************************************************
    '* 処理内容 * 選択したアイテム・フォルダーを最後尾へ移動します。
    '******************************************************************************
    Private Sub cmdBottom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBottom.Click
        Dim I As Integer, k As Integer, m As Integer, SelitemText As String
        Dim preRealPath, preVirtualPath, preregname As String

        With ListView1
            If .SelectedItems.Count = 0 Then Exit Sub
            If .SelectedItems(0).Index = .Items.Count - 1 Then Exit Sub

            k = .SelectedItems(0).Index
            SelitemText = ListView1.Items(k).Text
            .Items.RemoveAt(k)
            ' After RemoveAt, Items.Count is one less, so inserting at Count appends the row at
            ' the end.
            .Items.Insert(.Items.Count, SelitemText)
            .Items(.Items.Count - 1).Selected = True
            .Items(.Items.Count - 1).Focused = True
            .Refresh()

            preRealPath = tmpRealPath(k)
            preVirtualPath = tmpVirtualPath(k)
            preregname = tmpRegName(k)
            ' The row count is back to its original value here. Example with five rows and k = 1:
            ' slots 2 to 4 shift down to 1 to 3, then the saved entry goes into slot 4.
            For m = k To .Items.Count - 2
                tmpRealPath(m) = tmpRealPath(m + 1)
                tmpVirtualPath(m) = tmpVirtualPath(m + 1)
                tmpRegName(m) = tmpRegName(m + 1)
            Next
            tmpRealPath(.Items.Count - 1) = preRealPath
            tmpVirtualPath(.Items.Count - 1) = preVirtualPath
            tmpRegName(.Items.Count - 1) = preregname
        End With
    End Sub

    Private Sub btnNoLinkDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoLinkDelete.Click
        'リンク先削除項目消去
        Dim I As Integer, result As System.Windows.Forms.DialogResult, k As Integer

        If ListView1.Items.Count = 0 Then Exit Sub

        result = MessageBox.Show("リンク切れフォルダ(赤字)をすべて登録解除します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk)
        If result = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Lets the message box repaint away before the directory checks run.
        System.Windows.Forms.Application.DoEvents()
        For I = ListView1.Items.Count - 1 To 0 Step -1
            ' The row index is also the array index, because every handler keeps the list and the
            ' arrays aligned.
            If My.Computer.FileSystem.DirectoryExists(tmpRealPath(I)) = False Then
                ListView1.Items.RemoveAt(I)
                For k = I To cDrawPicture.GetUbound(tmpRealPath, 0) - 1
                    tmpRealPath(k) = tmpRealPath(k + 1)
                    tmpVirtualPath(k) = tmpVirtualPath(k + 1)
                    tmpRegName(k) = tmpRegName(k + 1)
                Next
                ' Each removal shrinks the arrays by one slot, so the tail left over from the
                ' shift is dropped and the upper bound stays at tmpIntken - 1.
                tmpIntken = tmpIntken - 1
                ReDim Preserve tmpRealPath(tmpIntken - 1)
                ReDim Preserve tmpVirtualPath(tmpIntken - 1)
                ReDim Preserve tmpRegName(tmpIntken - 1)
            End If
        Next
    End Sub

    '******************************************************************************
    '* 処理内容 * 編集が必要ないフォルダをお気に入り設定から外して、一旦終了します。
    '******************************************************************************
    Private Sub cmd閉じる_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Dim I As Integer

        cAlbum1.DoOpacity(Me)

        ' The changes are written back only here. Closing the form any other way reaches only
        ' FormClosing and FormClosed, and neither copies the working arrays into cPublicVar.
        cPublicVar.m_FavoriteintKen = tmpIntken
        ' If the list was emptied, the shared arrays are set to Nothing rather than resized. The
        ' copy loop below then runs zero times because tmpIntken - 1 is -1.
        If tmpIntken > 0 Then
            ReDim cPublicVar.m_FavoriteRealPath(tmpIntken - 1)
            ReDim cPublicVar.m_FavoriteVirtualPath(tmpIntken - 1)
            ReDim cPublicVar.m_FavoriteRegName(tmpIntken - 1)
        Else
            cPublicVar.m_FavoriteRealPath = Nothing
            cPublicVar.m_FavoriteVirtualPath = Nothing
            cPublicVar.m_FavoriteRegName = Nothing
        End If

        For I = 0 To tmpIntken - 1
            cPublicVar.m_FavoriteRealPath(I) = tmpRealPath(I)
            cPublicVar.m_FavoriteVirtualPath(I) = tmpVirtualPath(I)
            cPublicVar.m_FavoriteRegName(I) = tmpRegName(I)
        Next I

        Me.Close()
    End Sub

    Private Sub frmFavoriteFolderEdit_ForeColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.ForeColorChanged

    End Sub

    Private Sub frmFavoriteFolderEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        cAlbum1.DoOpacity(Me)
    End Sub

    Private Sub frmFavoriteFolderEdit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any runtime error in this handler is skipped, and execution goes on with the next
        ' statement.
        On Error Resume Next        'エラーを無視します。
        Dim I As Integer
        ' Opacity is a fraction, and the framework clamps values above 1.0 to fully opaque.
        Me.Opacity = 100
        tmpIntken = cPublicVar.m_FavoriteintKen
        ' The arrays are sized only when entries exist. With a count of zero the copy loop runs no
        ' times and the list is left unconfigured.
        If tmpIntken > 0 Then
            ReDim tmpRealPath(tmpIntken - 1)
            ReDim tmpVirtualPath(tmpIntken - 1)
            ReDim tmpRegName(tmpIntken - 1)
        End If
        For I = 0 To tmpIntken - 1
            tmpRealPath(I) = cPublicVar.m_FavoriteRealPath(I)
            tmpVirtualPath(I) = cPublicVar.m_FavoriteVirtualPath(I)
            tmpRegName(I) = cPublicVar.m_FavoriteRegName(I)
        Next I

        btnNoLinkDelete.Enabled = False
        If tmpIntken > 0 Then
            With ListView1
                .MultiSelect = False
                .HideSelection = False
                .View = System.Windows.Forms.View.Details
                .FullRowSelect = True
                .Columns.Clear()
                ' The single column is made 3 pixels narrower than the control.
                .Columns.Add("フォルダ名", .Width - 3)
                .Items.Clear()
                For I = 0 To tmpIntken - 1
                    .Items.Add(tmpRegName(I))
                    ' Entries whose real path no longer exists are shown in red, and they enable
                    ' the bulk-remove button. That button stays disabled when every path exists.
                    If My.Computer.FileSystem.DirectoryExists(tmpRealPath(I)) = False Then
                        btnNoLinkDelete.Enabled = True
                        .Items(I).ForeColor = Color.Red
                    Else
                        .Items(I).ForeColor = Color.Black
                    End If
                Next I
            End With
        End If

    End Sub

    Private Sub frmFavoriteFolderEdit_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        tmpRealPath = Nothing
        tmpVirtualPath = Nothing
        tmpRegName = Nothing
        tmpIntken = 0
        ListView1.SelectedItems.Clear()
        ListView1.Items.Clear()
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        RegFavoriteSetting()
    End Sub

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown

        Select Case e.KeyCode
            Case Keys.Delete    'DEL
                cmdDelete.PerformClick()
        End Select
    End Sub
    Private Sub RegFavoriteSetting()
        If ListView1.Items.Count = 0 Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then MessageBox.Show("項目を選択してください。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub

        Dim selitemint As Integer, srcFavText As String, I As Integer, iretuFlag As Boolean, preint As Integer
        selitemint = ListView1.SelectedItems(0).Index
        ' The flag is cleared before the dialog opens and checked after it returns, so a True
        ' value can only come from code run while the dialog was open.
        FlagAlreadyReged = False
        FavoriteRegFolderPath = tmpRealPath(selitemint)
        FavoriteRegFolderVirtualPath = tmpVirtualPath(selitemint)
        srcFavText = FavoriteRegFolderVirtualPath
        frmRegFavorite.ShowDialog(Me)
        Application.DoEvents()
        ' Any result other than OK, as read from cDrawPicture.m_ReturnDialog, leaves the list
        ' untouched.
        If cDrawPicture.m_ReturnDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        If tmpIntken <= 0 Then
            Exit Sub
        End If

        iretuFlag = False
        If FlagAlreadyReged = True Then
            If tmpIntken > 0 Then
                For I = 0 To tmpIntken - 1
                    ' The virtual paths are compared without regard to case, and the first match
                    ' is recorded. A match means the entry already exists, so the 20-entry limit
                    ' below is skipped.
                    If tmpVirtualPath(I).ToLower.Equals(FavoriteRegFolderVirtualPath.ToLower) = True Then
                        preint = I
                        iretuFlag = True
                        Exit For
                    End If
                Next I
            End If
        End If

        Application.DoEvents()
        If iretuFlag = False Then
            ' A new entry is refused once the list already shows exactly 20 rows. The handler
            ' exits before the list is rebuilt.
            If ListView1.Items.Count = 20 Then
                MessageBox.Show("登録数は20個までです。これ以上登録できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        End If

        btnNoLinkDelete.Enabled = False
        With ListView1
            ' The whole list is rebuilt from the arrays, so any change made to them while the
            ' dialog was open appears here, and the red marks are recomputed.
            .Items.Clear()
            For I = 0 To tmpIntken - 1
                .Items.Add(tmpRegName(I))
                If My.Computer.FileSystem.DirectoryExists(tmpRealPath(I)) = False Then
                    btnNoLinkDelete.Enabled = True
                    .Items(I).ForeColor = Color.Red
                Else
                    .Items(I).ForeColor = Color.Black
                End If
            Next I

            ' The row that was selected before the dialog is selected again, if that index still
            ' exists after the rebuild.
            If selitemint >= 0 And selitemint <= .Items.Count - 1 Then
                .Items(selitemint).Selected = True
                .Items(selitemint).Focused = True
            End If
            .Select()
        End With
    End Sub
    Private Sub btnRegFavoriteSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegFavoriteSetting.Click
        RegFavoriteSetting()
    End Sub

    <System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window:=System.Security.Permissions.UIPermissionWindow.AllWindows)> _
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' The mask removes the Shift, Ctrl and Alt bits, leaving only the key code. The Ctrl state
        ' is read separately from Control.ModifierKeys.
        Dim Key As Integer = keyData And Keys.KeyCode
        Dim modKey As Keys = System.Windows.Forms.Control.ModifierKeys

        ' Arrow keys are handled here before the ListView sees them, so they reorder entries
        ' instead of moving the selection. Ctrl with Left or Up moves an entry to the top, and
        ' Ctrl with Right or Down moves it to the bottom.
        If Key = Keys.Left Or Key = Keys.Up Then                                '矢印キー「Left、Up」ならば
            If (modKey And Keys.Control) <> 0 Then                      'Ctrlキー付きならば
                cmdTop.PerformClick()
            Else
                cmdUpper.PerformClick()
            End If
            Return True
        ElseIf Key = Keys.Right Or Key = Keys.Down Then                         '矢印キー「Right、Down」ならば
            If (modKey And Keys.Control) <> 0 Then                      'Ctrlキー付きならば
                cmdBottom.PerformClick()
            Else
                cmdLower.PerformClick()
            End If
            Return True
        Else
            ' Every other key keeps the default dialog handling.
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function


    Private Sub frmFavoriteFolderEdit_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub
End Class
End Namespace
