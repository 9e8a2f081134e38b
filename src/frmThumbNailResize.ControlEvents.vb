' Reacts to the resize form's controls. Option buttons and check boxes enable the inputs that
' belong to them, refresh the warning in the second status-bar item and call ResetDestSize. The
' numeric text boxes filter keys through InputLimit. The buttons pick an output folder with the
' shell folder dialog, open the preview, start and size dialogs, and estimate the output size by
' trial-resizing every file. Most handlers do nothing until FlagFormShown is set. FlagBusy keeps
' the preview and start buttons out while an estimate runs, and FlagCheck stops a check box
' handler from reacting to its own change. SetPublicVar must return True, with
' cPublicVar.m_ResizeFiles not empty, before either resize dialog opens.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailResize
    Inherits System.Windows.Forms.Form

#Region "各種ボタン・テキストボックス等のイベント処理"
#Region "Control Event"
#Region "RadioButtonのイベント"
    Private Sub OptFileSize01_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFileSize01.CheckedChanged
        ' CheckedChanged also fires while the form is being set up; until FlagFormShown is set,
        ' the enabled state of the dependent controls is left as initialisation made it.
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' The same handler runs for both the option being checked and the one being cleared, so
        ' the dependent quality combo follows this option either way.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            ComboSaveQuality0.Enabled = True
            Label7.Enabled = True
        Else
            ComboSaveQuality0.Enabled = False
            Label7.Enabled = False
        End If
        ResetDestSize()
    End Sub
    Private Sub OptFileSize02_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFileSize02.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' Checked enables the target file size box; cleared disables it, so only one of quality
        ' and target size stays editable.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            txtSaveFileSize0.Enabled = True
            Label16.Enabled = True
        Else
            txtSaveFileSize0.Enabled = False
            Label16.Enabled = False
        End If
        ResetDestSize()
    End Sub

    Private Sub OptSaveName0_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSaveName0.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' Checking this option both enables the suffix inputs and checks the current suffix at
        ' once, so the status bar is right without waiting for txtFix to change.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            ComboFix.Enabled = True
            txtFix.Enabled = True
            If txtFix.Text = String.Empty Then
                StatusStrip1.Items(1).Text = "注意! 別名保存時の追加文字が空欄です。文字を入力して下さい。"
            ElseIf cAlbum1.GetLenB(txtFix.Text) > 16 Then
                StatusStrip1.Items(1).Text = "注意! 別名保存時の追加文字は、全角8文字以下にして下さい。"
            Else
                StatusStrip1.Items(1).Text = String.Empty
            End If
        Else
            ' When cleared, the status text is left alone; OptSaveName1_CheckedChanged, which
            ' fires for the other option, sets it.
            ComboFix.Enabled = False
            txtFix.Enabled = False
        End If

    End Sub
    Private Sub OptSize19_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize19.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' The custom width and height inputs are editable only while this option is checked.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            txtWidth1.Enabled = True
            txtHeight1.Enabled = True
            Label23.Enabled = True
            Label25.Enabled = True
            chkLockAspectRatio1.ForeColor = System.Drawing.SystemColors.ControlText
            chkLockAspectRatio1.AutoCheck = True
        Else
            txtWidth1.Enabled = False
            txtHeight1.Enabled = False
            Label23.Enabled = False
            Label25.Enabled = False
            ' When cleared, the aspect lock is greyed by colour and AutoCheck rather than
            ' disabled, and it is forced back to checked, so leaving custom size always restores
            ' the locked aspect ratio.
            chkLockAspectRatio1.ForeColor = System.Drawing.SystemColors.ControlDark
            chkLockAspectRatio1.AutoCheck = False
            chkLockAspectRatio1.Checked = True
        End If
        ResetDestSize()
    End Sub
    Private Sub OptSize110_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize110.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' The ratio combo and its two labels follow this option.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            ComboSizeRatio1.Enabled = True
            Label22.Enabled = True
            Label28.Enabled = True
        Else
            ComboSizeRatio1.Enabled = False
            Label22.Enabled = False
            Label28.Enabled = False
        End If
        ResetDestSize()
    End Sub
    Private Sub OptFileSize11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFileSize11.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' The quality combo follows this option, like the pair above.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            ComboSaveQuality1.Enabled = True
            Label18.Enabled = True
        Else
            ComboSaveQuality1.Enabled = False
            Label18.Enabled = False
        End If
        ResetDestSize()
    End Sub
    Private Sub OptFileSize12_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFileSize12.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' The target file size box follows this option, like the pair above.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            txtSaveFileSize1.Enabled = True
            Label9.Enabled = True
        Else
            txtSaveFileSize1.Enabled = False
            Label9.Enabled = False
        End If
        ResetDestSize()
    End Sub

    Private Sub OptSaveFolder0_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSaveFolder0.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' Only the option being checked clears the warning; the cleared option's event changes
        ' nothing.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            StatusStrip1.Items(1).Text = String.Empty
        End If

    End Sub
    Private Sub OptSaveFolder1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSaveFolder1.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            ' Saving into the source folder is harmless under OptSaveName0, but under OptSaveName1
            ' it overwrites the originals, so only that case gets a warning.
            If OptSaveName0.Checked Then
                StatusStrip1.Items(1).Text = String.Empty
            ElseIf OptSaveName1.Checked Then
                StatusStrip1.Items(1).Text = "注意! 現在、元画像がリサイズ画像で上書きされる設定になっていますがよろしいですか。問題なければ続けて下さい。"
            End If
        End If
    End Sub
    Private Sub OptSaveFolder2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSaveFolder2.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' The warnings are checked in order: no folder chosen, folder missing, then the folder
        ' equals the source folder cDrawPicture.mstrPath (compared case-insensitively) while
        ' OptSaveName1 is checked. The first match wins and any other case clears the status text.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            lblSavePath.Enabled = True
            btnSaveFolderRef.Enabled = True
            lblDiskSpace.Enabled = True
            btnSaveFolderRef.Enabled = True
            If lblSavePath.Text = String.Empty Then
                StatusStrip1.Items(1).Text = "注意! 保存先のフォルダが指定されていません。参照ボタンを押してフォルダを指定して下さい。"
            ElseIf Not cAlbum1.DirectoryExists(lblSavePath.Text) Then
                StatusStrip1.Items(1).Text = "注意! 現在入力されているフォルダは存在しません。参照ボタンを押してフォルダを指定して下さい。"
            ElseIf lblSavePath.Text.ToLower.Equals(cDrawPicture.mstrPath.ToLower) Then
                '同じフォルダ
                If OptSaveName1.Checked Then
                    StatusStrip1.Items(1).Text = "注意! 現在、元画像がリサイズ画像で上書きされる設定になっていますがよろしいですか。問題なければ続けて下さい。"
                Else
                    StatusStrip1.Items(1).Text = String.Empty
                End If
            Else
                StatusStrip1.Items(1).Text = String.Empty
            End If
        Else
            ' Clearing this option disables the path widgets and drops any folder warning, since
            ' the other two options save to the source folder.
            lblSavePath.Enabled = False
            btnSaveFolderRef.Enabled = False
            lblDiskSpace.Enabled = False
            btnSaveFolderRef.Enabled = False

            StatusStrip1.Items(1).Text = String.Empty
        End If
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Opens the shell folder browser, starting from the last folder saved in the settings. A valid
    ''' choice is stored with a trailing separator in lblSavePath, in AnotherFolderPath and, as a
    ''' display name, in VirtualSavePath. Any exception ends in a message box.
    ''' </summary>
    Private Sub btnSaveFolderRef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSaveFolderRef.Click
        Dim bi As New cAPIFunctions.BROWSEINFO
        Dim RetPIDL As Integer
        Dim RetStr As String
        Dim home_path As String = cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath

        Dim tmpStr As String
        Dim bytBuffer() As Byte
        Dim strEncoding As System.Text.Encoding

        Try
            ' Drops one trailing separator, e.g. "C:\Photos\" becomes "C:\Photos". An empty stored
            ' path makes Substring throw, and the Catch below turns that into a message box.
            If home_path.Substring(home_path.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
                home_path = home_path.Substring(0, home_path.Length - 1)
            End If

            With bi
                .hwndOwner = Me.Handle.ToInt32
                .pidlRoot = 0
                .lpszTitle = "希望のﾌｫﾙﾀﾞｰ名をｸﾘｯｸして、ﾌｫﾙﾀﾞｰｱｲｺﾝをｵｰﾌﾟﾝ状態にし、[OK]を押してください"
                ' The delegate is kept in the form field newProcAddr, so it stays referenced for
                ' as long as the form does, while native code calls it.
                newProcAddr = AddressOf cAPIFunctions.VBSHBrowseCallbackProc
                .lpfn = newProcAddr
                .ulFlags = 65 'BIF_RETURNONLYFSDIRS + BIF_NEWDIALOGSTYLE
                'ｺｰﾙﾊﾞｯｸ関数に渡したい値をByteﾃﾞｰﾀにして、.lParamに入れる・・・Byteﾃﾞｰﾀに変換
                strEncoding = cAlbum1.GetPhotomasEncodingShift_JisOnly
                bytBuffer = strEncoding.GetBytes(home_path)
                .lParam = cDrawPicture.PointerOfByte(bytBuffer(0))
            End With

            RetPIDL = cAPIFunctions.SHBrowseForFolder(bi)
            ' SHBrowseForFolder returns 0 when the user cancels, and then nothing changes.
            If RetPIDL = 0 Then
            Else
                RetStr = cDrawPicture.GetPathFromPIDL(RetPIDL)
                If RetStr <> String.Empty Then
                    ' Ensures exactly one trailing separator, so "D:\Out" becomes "D:\Out\" and
                    ' "D:\Out\" stays as it is.
                    If RetStr.Substring(RetStr.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                        tmpStr = RetStr & cPublicVar.m_strPathSeparatorChar
                    Else
                        tmpStr = RetStr
                    End If
                    If cAlbum1.IsDriveReady(tmpStr) = False Then
                        MessageBox.Show("ディスクを挿入してください", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' The PIDL is allocated by the shell and is freed on every path that
                        ' leaves after a nonzero return, including these early exits.
                        cAPIFunctions.CoTaskMemFree(RetPIDL)
                        Exit Sub
                    End If
                    If cAlbum1.DirectoryExists(tmpStr) = False Then
                        MessageBox.Show("パスが存在しません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        cAPIFunctions.CoTaskMemFree(RetPIDL)
                        Exit Sub
                    End If


                    ' The free-space display is updated before lblSavePath changes; setting
                    ' lblSavePath then raises lblSavePath_TextChanged, which refreshes the status
                    ' warning.
                    Call SetDriveFreeSpace(tmpStr)

                    lblSavePath.Text = tmpStr

                    ' The display name uses the tree-view separator m_strTVPathSeparatorChar, not
                    ' the file system one, so it is trimmed separately.
                    emVirtualSavePath = cDrawPicture.GetPIDLNames(CType(RetPIDL, System.IntPtr))
                    If emVirtualSavePath.Substring(emVirtualSavePath.Length - 1, 1) = cPublicVar.m_strTVPathSeparatorChar Then
                        emVirtualSavePath = emVirtualSavePath.Substring(0, emVirtualSavePath.Length - 1)
                    End If
                    ' Both paths are written back to the shared settings only after the drive and
                    ' folder checks passed.
                    cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = tmpStr
                    cPublicVar.m_ThumbNailResizeSetting.VirtualSavePath = emVirtualSavePath

                End If
                cAPIFunctions.CoTaskMemFree(RetPIDL)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    '入力制限
    Private Sub InputLimit(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only the digits 0 to 9 and Backspace reach the text box. Enter and every other key,
        ' including the "`" to "i" range, are marked handled and dropped. The filter sees key
        ' presses only.
        Select Case e.KeyChar
            Case ControlChars.Cr
                e.Handled = True 'Enterキーを押しても無効にする
            Case ControlChars.Back
            Case "0"c To "9"c
            Case "`"c To "i"c
                e.Handled = True  '入力された文字を無効にする
            Case Else
                e.Handled = True  '入力された文字を無効にする
        End Select
    End Sub
    Private Sub txtWidth0_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtWidth0.KeyPress
        ' Width, height and file size inputs all share the digit-only filter.
        InputLimit(eventArgs)
    End Sub
    Private Sub txtHeight0_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHeight0.KeyPress
        InputLimit(eventArgs)
    End Sub
    Private Sub txtWidth1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtWidth1.KeyPress
        InputLimit(eventArgs)
    End Sub
    Private Sub txtHeight1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHeight1.KeyPress
        InputLimit(eventArgs)
    End Sub
    Private Sub txtSaveFileSize0_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSaveFileSize0.KeyPress
        InputLimit(eventArgs)
    End Sub
    Private Sub txtSaveFileSize1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSaveFileSize1.KeyPress
        InputLimit(eventArgs)
    End Sub

    Private Sub btnResizeVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnResizeVerify.Click
        ' FlagBusy is set by btnCalc_Click during an estimate. DoEvents in GetnRatioSize would
        ' otherwise let this click run in the middle of that loop.
        If FlagBusy Then Exit Sub
        Dim tmpReturn As Boolean

        ' SetPublicVar copies the form into the shared settings and builds m_ResizeFiles; a False
        ' result ends the click.
        tmpReturn = SetPublicVar()
        If tmpReturn = False Then
            Exit Sub
        End If

        If cDrawPicture.GetUbound(cPublicVar.m_ResizeFiles, 0) = -1 Then
            MessageBox.Show("リサイズする画像ファイルがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The preview dialog works on m_CommonUnitedResizeSetting, so the thumbnail settings are
        ' copied in, tagged with DisplayPic.MM_Thumbnail, and copied back after the dialog closes.
        ' Changes made in the preview therefore reach this form.
        cPublicVar.m_CommonUnitedResizeSetting.FlagPanoramaSetting = cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting
        cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting = cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting
        cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting = cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting
        cPublicVar.m_CommonUnitedResizeSetting.FlagDisplayPic = cPublicVar.DisplayPic.MM_Thumbnail
        frmThumbNailResizedShow.ShowDialog(Me)

        cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting = cPublicVar.m_CommonUnitedResizeSetting.FlagPanoramaSetting
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting = cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting
        cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting = cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting

        ' Redraws the controls from the settings, which may have been changed in the preview.
        Call ControlSetting(False)
    End Sub

    Private Sub btnResizeComfirm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnResizeComfirm.Click
        Dim tmpSavePath As String = String.Empty
        If FlagBusy Then Exit Sub

        ' The destination comes from the options as they stand in the form, before SetPublicVar
        ' runs below. If no option is checked, tmpSavePath stays empty.
        Select Case True
            Case OptSaveFolder0.Checked, OptSaveFolder1.Checked
                tmpSavePath = cDrawPicture.mstrPath
            Case OptSaveFolder2.Checked
                ' This option is already checked here, so the assignment leaves it as it is.
                OptSaveFolder2.Checked = True
                tmpSavePath = cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath
        End Select

        ' A CD-ROM destination is refused before any settings are written. With no option checked
        ' the empty path still goes to GetDriveType.
        If cAlbum1.GetDriveType(tmpSavePath) = System.IO.DriveType.CDRom Then
            MessageBox.Show("保存先フォルダは読み取り専用なので保存できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Same preconditions as the preview button: the settings must be valid and at least one
        ' file must be selected.
        If SetPublicVar() = False Then
            Exit Sub
        End If

        If cDrawPicture.GetUbound(cPublicVar.m_ResizeFiles, 0) = -1 Then
            MessageBox.Show("リサイズする画像ファイルがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        frmThumbNailResizeStart.ShowDialog(Me)
        ' The start dialog reports through cDrawPicture.m_ReturnDialog; only OK fades and closes
        ' this form. Any other result leaves it open for another try.
        If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            cAlbum1.DoOpacity(Me)
            Me.Close()
        End If
    End Sub

    Private Sub OptSaveName1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSaveName1.CheckedChanged
        ' Unlike the other handlers, this one has no FlagFormShown guard, so it also updates the
        ' status bar during setup.
        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            ' Overwriting happens when the output goes to the source folder: either through
            ' OptSaveFolder1, or through OptSaveFolder2 with a path equal to
            ' cDrawPicture.mstrPath, ignoring case.
            If OptSaveFolder1.Checked OrElse (OptSaveFolder2.Checked AndAlso lblSavePath.Text.ToLower.Equals(cDrawPicture.mstrPath.ToLower)) Then
                StatusStrip1.Items(1).Text = "注意! 現在、元画像がリサイズ画像で上書きされる設定になっていますがよろしいですか。問題なければ続けて下さい。"
            Else
                StatusStrip1.Items(1).Text = String.Empty
            End If
        Else
            StatusStrip1.Items(1).Text = String.Empty
        End If
    End Sub

    Private Sub txtFix_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFix.TextChanged
        ' The suffix is checked on each edit: empty, more than 16 by GetLenB, or fine.
        If txtFix.Text = String.Empty Then
            StatusStrip1.Items(1).Text = "注意! 別名保存時の追加文字が空欄です。文字を入力して下さい。"
        ElseIf cAlbum1.GetLenB(txtFix.Text) > 16 Then
            StatusStrip1.Items(1).Text = "注意! 別名保存時の追加文字は、全角8文字以下にして下さい。"
        Else
            StatusStrip1.Items(1).Text = String.Empty
        End If
    End Sub

    Private Sub btnCalc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalc.Click
        ' The button and FlagBusy stay set until DoCalc returns, including its early exits, so a
        ' second click or a resize button pressed during DoEvents does nothing.
        btnCalc.Enabled = False
        FlagBusy = True
        DoCalc()
        btnCalc.Enabled = True
        FlagBusy = False
    End Sub

    ''' <summary>
    ''' Estimates the output size as the source size in lblSrcSize times the average shrink ratio
    ''' from GetnRatioSize. For example, 10MB times 0.375 shows "3.75MB".
    ''' </summary>
    Private Sub DoCalc()
        ' The check is on emFiles, the files found in the source folder, before SetPublicVar
        ' rebuilds m_ResizeFiles.
        If cDrawPicture.GetUbound(emFiles, 0) = -1 Then
            MessageBox.Show("リサイズする画像ファイルがありません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If SetPublicVar() = False Then
            Exit Sub
        End If

        Dim destSize As Single
        Dim nRatio As Single = GetnRatioSize()
        ' A zero ratio means no files, a cancelled run or no output at all; the estimate is then
        ' cleared rather than shown as 0MB.
        If nRatio = 0 Then
            lblDestSize.Text = String.Empty
            lblDestSize.Refresh()
            Exit Sub
        End If

        ' Val reads only the leading number, so a label such as "12.5MB" gives 12.5.
        destSize = CSng(Val(lblSrcSize.Text) * nRatio)
        lblDestSize.Text = Math.Round(CDbl(destSize), 2).ToString & "MB"
        lblDestSize.Refresh()
        ' The waiting panel is hidden only after a successful estimate; the early exits leave it
        ' as it was.
        PanelWaiting.Visible = False
    End Sub

    ''' <summary>
    ''' Switches the shared progress panel between two layouts. Searching shows the folder label and
    ''' Panel1 at fixed positions; calculating hides them and packs the bar and the abort button
    ''' upward.
    ''' </summary>
    Private Sub SetPanelSearching(ByVal tmpPanelSearching As EnumPanelSearching)
        If tmpPanelSearching = EnumPanelSearching.MM_Searching Then
            Label13.Text = "現在、下記フォルダ内情報を検索中・・・"
            lblTotalPicNum.Text = String.Empty
            lblTotalPicNum.Visible = True
            lblTotalPicNum.Refresh()
            lblSearchFolderPath.Text = String.Empty
            lblSearchFolderPath.Visible = True
            lblSearchFolderPath.Refresh()
            Panel1.Visible = True
            Panel1.Refresh()
            ' Centred horizontally: a panel 300 wide and a bar 200 wide put the bar at Left 50.
            ProgressBar1.Left = CInt((panelSearching.Width - ProgressBar1.Width) / 2)
            ProgressBar1.Top = 82
            btnAbort.Left = CInt((panelSearching.Width - btnAbort.Width) / 2)
            btnAbort.Top = 105
            panelSearching.Height = 145
        Else
            Label13.Text = "現在、計算中・・・"
            lblTotalPicNum.Text = String.Empty
            lblTotalPicNum.Visible = True
            lblTotalPicNum.Refresh()
            lblSearchFolderPath.Visible = False
            Panel1.Visible = False
            ProgressBar1.Left = CInt((panelSearching.Width - ProgressBar1.Width) / 2)
            ' The bar takes the hidden folder label's place, and the panel is sized from it. With
            ' label Top 60, bar Height 20 and button Height 23, the bar sits at 55, the button at
            ' 81 and the panel is 116 high.
            ProgressBar1.Top = lblSearchFolderPath.Top - 5
            btnAbort.Left = CInt((panelSearching.Width - btnAbort.Width) / 2)
            btnAbort.Top = ProgressBar1.Top + ProgressBar1.Height + 6
            panelSearching.Height = btnAbort.Top + btnAbort.Height + 12
        End If
        panelSearching.Visible = True
        panelSearching.Refresh()
    End Sub

    ''' <summary>
    ''' Resizes each existing file into a scratch folder, sums output size divided by input size,
    ''' deletes each output at once, and returns the sum divided by emFiles.Length. It returns 0 for
    ''' an empty list or on cancel.
    ''' </summary>
    Private Function GetnRatioSize() As Single
        Dim resizeResult As Boolean
        Dim destLength As Single
        Dim fi As System.IO.FileInfo
        Dim fileIndex As Integer
        Dim maxIndex As Integer = cDrawPicture.GetUbound(emFiles, 0)
        Dim totalRatio As Single
        Dim srcLength As Single
        Dim workFolder As String
        Dim fileName As String
        Dim destFile As String
        Dim srcFile As String
        Dim resizeSetting As cPublicVar.UnitedResizeSetting

        If maxIndex >= 0 Then
            ' MamezuWorkFolder loses its last character to name the directory. An existing folder
            ' is passed, with that character, to cPrintPreviewEx.DeleteWorkFolder before reuse.
            workFolder = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder.Substring(0, cAlbumMamezuArray.MamezuWorkFolder.Length - 1)
            If Not cAlbum1.DirectoryExists(workFolder) Then
                My.Computer.FileSystem.CreateDirectory(workFolder)
            Else
                cPrintPreviewEx.DeleteWorkFolder(cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuWorkFolder)
            End If
            workFolder &= cPublicVar.m_strPathSeparatorChar

            ' A local copy of the thumbnail settings is used, so the trial resizes follow what
            ' SetPublicVar just stored.
            resizeSetting.FlagPanoramaSetting = cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting
            resizeSetting.PicResizeSetting = cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting
            resizeSetting.PanoramaResizeSetting = cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting

            SetPanelSearching(EnumPanelSearching.MM_Calc)
            With ProgressBar1
                .Value = 0
                ' The maximum counts every listed file, but the bar advances only for files that
                ' still exist.
                .Maximum = emFiles.Length
                .Style = ProgressBarStyle.Blocks
                .Refresh()
            End With
            ' Cleared before the loop. If it becomes true while DoEvents below lets other events
            ' run, the loop stops at the next file.
            cPublicVar.m_FlagBreak = False

            For fileIndex = 0 To maxIndex
                srcFile = emFiles(fileIndex)
                If System.IO.File.Exists(srcFile) Then
                    fileName = System.IO.Path.GetFileName(srcFile)
                    fi = New System.IO.FileInfo(srcFile)
                    srcLength = fi.Length
                    ' The trial output goes into the work folder under a fixed prefix plus the
                    ' source file name, so same-named files from different subfolders reuse one
                    ' path, one after another.
                    destFile = workFolder & "resised_photo" & fileName
                    resizeResult = cThumbNailResize.GetThumbNailResizedFile(srcFile, destFile, resizeSetting)
                    ' The ratio is added only when an output file appeared; the boolean result of
                    ' GetThumbNailResizedFile is not used for this.
                    If System.IO.File.Exists(destFile) Then
                        fi = New System.IO.FileInfo(destFile)
                        destLength = fi.Length
                        ' Example: 2MB to 0.5MB adds 0.25 and 1MB to 0.5MB adds 0.5, so two files
                        ' average 0.75 / 2 = 0.375.
                        totalRatio += destLength / srcLength
                        My.Computer.FileSystem.DeleteFile(destFile)
                    End If
                    With ProgressBar1
                        .Value = .Value + 1
                    End With
                    ' With four files, the first one done gives CInt(1 / 4 * 100) = 25%.
                    lblTotalPicNum.Text = CInt((fileIndex + 1) / (maxIndex + 1) * 100).ToString & "%完了"
                    lblTotalPicNum.Refresh()
                    Application.DoEvents()
                    ' The cancel check sits inside the File.Exists branch, so missing files are
                    ' skipped without checking it.
                    If cPublicVar.m_FlagBreak Then
                        panelSearching.Visible = False
                        Return 0
                    End If
                End If
            Next
            panelSearching.Visible = False
            ' The divisor includes files that were missing or gave no output, which pulls the
            ' average down.
            Return totalRatio / emFiles.Length
        End If
        Return 0
    End Function

    Private Sub btnPanoramaRef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPanoramaRef.Click
        ' Shown without an owner, unlike the size dialogs below.
        frmPanoramaRef.ShowDialog()
    End Sub

    Private Sub ComboFix_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboFix.SelectedIndexChanged
        ' Moves focus off the combo once a choice is made.
        btnResizeVerify.Select()
    End Sub
    Private Sub ComboSaveQuality0_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboSaveQuality0.SelectedIndexChanged
        btnResizeVerify.Select()
    End Sub
    Private Sub ComboSaveQuality1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboSaveQuality1.SelectedIndexChanged
        btnResizeVerify.Select()
    End Sub
    Private Sub ComboSizeRatio0_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboSizeRatio0.SelectedIndexChanged
        btnResizeVerify.Select()
    End Sub
    Private Sub ComboSizeRatio1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboSizeRatio1.SelectedIndexChanged
        btnResizeVerify.Select()
    End Sub

    Private Sub btnSizeRef0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSizeRef0.Click
        ' Records which of the two resize settings the shared frmSetResizedSize dialog is opened
        ' for, before showing it.
        cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PicResizeSetting
        frmSetResizedSize.ShowDialog(Me)
    End Sub
    Private Sub btnSizeRef1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSizeRef1.Click
        cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PanoramaResizeSetting
        frmSetResizedSize.ShowDialog(Me)
    End Sub

    Private Sub CheckSubFolder_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckSubFolder.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' FlagCheck is set while this handler clears the box itself. That change raises
        ' CheckedChanged again, and the nested call ends here.
        If FlagCheck Then Exit Sub
        ' Without m_FlagPassWord the box cannot stay checked: it is cleared at once and nothing
        ' else happens.
        If Not cPublicVar.m_FlagPassWord Then
            FlagCheck = True
            CType(eventSender, System.Windows.Forms.CheckBox).Checked = False
            FlagCheck = False
            Exit Sub
        End If
        ' The box is repainted before the slow recount below, so the new tick shows first.
        CType(eventSender, System.Windows.Forms.CheckBox).Refresh()
        If CType(eventSender, System.Windows.Forms.CheckBox).Checked Then
            btnExclude.Enabled = True
        Else
            btnExclude.Enabled = False
        End If
        ResetDestSize()
        Application.DoEvents()
        ' Changing the subfolder option changes which files are found, so the source folder is
        ' counted again.
        GetFileNum(cDrawPicture.mstrPath)
    End Sub
    Private Sub CheckBMP_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBMP.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        If FlagCheck Then Exit Sub
        ' Each file type box, like the subfolder box, invalidates the estimate and recounts the
        ' source folder, but needs no password.
        CType(eventSender, System.Windows.Forms.CheckBox).Refresh()
        ResetDestSize()
        Application.DoEvents()
        GetFileNum(cDrawPicture.mstrPath)
    End Sub
    Private Sub CheckJPG_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckJPG.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        If FlagCheck Then Exit Sub
        CType(eventSender, System.Windows.Forms.CheckBox).Refresh()
        ResetDestSize()
        Application.DoEvents()
        GetFileNum(cDrawPicture.mstrPath)
    End Sub
    Private Sub CheckPNG_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckPNG.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        If FlagCheck Then Exit Sub
        CType(eventSender, System.Windows.Forms.CheckBox).Refresh()
        ResetDestSize()
        Application.DoEvents()
        GetFileNum(cDrawPicture.mstrPath)
    End Sub
    Private Sub CheckTIF_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckTIF.CheckedChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        If FlagCheck Then Exit Sub
        CType(eventSender, System.Windows.Forms.CheckBox).Refresh()
        ResetDestSize()
        Application.DoEvents()
        GetFileNum(cDrawPicture.mstrPath)
    End Sub

    Private Sub Label20_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Label20.Paint
        ' Draws a 2-pixel white frame 1 pixel inside the label's edges.
        With CType(eventSender, System.Windows.Forms.Label)
            Using framePen As New Pen(Color.White, 2)
                eventArgs.Graphics.DrawRectangle(framePen, 1, 1, .Width - 2, .Height - 2)
            End Using
        End With
    End Sub

    'ボタンに画像を描画する
    Private Sub btnResizeVerify_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles btnResizeVerify.Paint
        ' Image index 0 in ImageList1 belongs to the preview button and index 1 to the start
        ' button.
        Call DrawBitmap(0, eventSender, eventArgs)
    End Sub
    Private Sub btnResizeComfirm_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles btnResizeComfirm.Paint
        Call DrawBitmap(1, eventSender, eventArgs)
    End Sub

    '--Sub to provide AE-Effect for Function Buttons
    Private Sub DrawBitmap(ByVal Index As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim h As Bitmap
        Dim b As System.Windows.Forms.Button
        ' The icon position is worked out from the button's text width, so it stays placed to the
        ' left of the caption.
        b = CType(sender, System.Windows.Forms.Button)
        Dim fnt As Font
        fnt = b.Font

        h = CType(Me.ImageList1.Images.Item(Index), Bitmap)

        'get the location and scale of the image 
        Dim OffsetX As Integer
        Dim OffsetY As Integer
        Dim _size As SizeF
        _size = e.Graphics.MeasureString(b.Text, fnt)

        ' The icon starts 25 pixels left of where the centred caption begins. A button 120 wide
        ' with text 50 wide gives 10; a height of 40 with a 16-pixel icon gives 12.
        OffsetX = CInt((b.Width - _size.Width) / 2 - 25)
        OffsetY = CInt((b.Height - 16) / 2)

        e.Graphics.DrawImage(h, OffsetX, OffsetY)
        ' The bitmap taken from the image list is disposed after each paint.
        h.Dispose()


    End Sub

    Private Sub lblSavePath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblSavePath.TextChanged
        If Not FlagFormShown Then '初めはグレーイベント
            Exit Sub
        End If
        ' Same warning order as OptSaveFolder2_CheckedChanged, applied only while that option is
        ' checked, so a new path from the browse button updates the status bar.
        If OptSaveFolder2.Checked Then
            If CType(eventSender, System.Windows.Forms.Label).Text = String.Empty Then
                StatusStrip1.Items(1).Text = "注意! 保存先のフォルダが指定されていません。参照ボタンを押してフォルダを指定して下さい。"
            ElseIf Not cAlbum1.DirectoryExists(CType(eventSender, System.Windows.Forms.Label).Text) Then
                StatusStrip1.Items(1).Text = "注意! 現在入力されているフォルダは存在しません。参照ボタンを押してフォルダを指定して下さい。"
            ElseIf lblSavePath.Text.ToLower.Equals(cDrawPicture.mstrPath.ToLower) Then
                '同じフォルダ
                If OptSaveName1.Checked Then
                    StatusStrip1.Items(1).Text = "注意! 現在、元画像がリサイズ画像で上書きされる設定になっていますがよろしいですか。問題なければ続けて下さい。"
                Else
                    StatusStrip1.Items(1).Text = String.Empty
                End If
            Else
                StatusStrip1.Items(1).Text = String.Empty
            End If
        End If
    End Sub

    Private Sub OptFileSize00_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFileSize00.CheckedChanged
        ' These handlers call ResetDestSize without the FlagFormShown guard, so they also run
        ' during setup, and for the option being cleared as well as the one being checked.
        ResetDestSize()
    End Sub
    Private Sub OptFileSize10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptFileSize10.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize00_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize00.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize01_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize01.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize02_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize02.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize03_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize03.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize04_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize04.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize05_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize05.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize06_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize06.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize07_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize07.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize08_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize08.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize10.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize11.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize12_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize12.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize13_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize13.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize14_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize14.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize15_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize15.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize16_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize16.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize17_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize17.CheckedChanged
        ResetDestSize()
    End Sub
    Private Sub OptSize18_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptSize18.CheckedChanged
        ResetDestSize()
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        ' Shown without an owner, like the panorama dialog.
        frmWhatisResize.ShowDialog()
    End Sub

#End Region

End Class
End Namespace
