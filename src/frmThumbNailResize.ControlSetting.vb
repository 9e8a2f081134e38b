' Moves the resize dialog's settings between its controls and the shared
' cPublicVar.m_ThumbNailResizeSetting structure, in both directions. ControlSetting fills the
' combo lists, copies the stored values into the controls and enables or greys the dependent
' controls, with FlagCheck raised while it runs. SetPublicVar reads the controls back, checks
' them, and writes the structure; on bad input it shows a message, selects the offending box and
' returns False. SetDriveFreeSpace fills the free-space label for a chosen folder, and the two
' CheckedChanged handlers toggle the free-size and ratio controls once the form is shown, then
' call ResetDestSize.
Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailResize
    Inherits System.Windows.Forms.Form

#Region "フォーム上のコントロール操作イベントルーチン"
    ''' <summary>
    ''' Copies every control into m_ThumbNailResizeSetting in page order and returns True only if
    ''' all checks pass. Fields are written as it goes, so a False return leaves the fields before
    ''' the failed check already updated and the later ones unchanged.
    ''' </summary>
    Private Function SetPublicVar() As Boolean
        '①保存の種類選択　タブページ
        cPublicVar.m_ThumbNailResizeSetting.FlagJPG = CheckJPG.Checked
        cPublicVar.m_ThumbNailResizeSetting.FlagBMP = CheckBMP.Checked
        cPublicVar.m_ThumbNailResizeSetting.FlagTIF = CheckTIF.Checked
        cPublicVar.m_ThumbNailResizeSetting.FlagPNG = CheckPNG.Checked
        ' Picking selected pictures always clears FlagIncludeSubFolder, so the subfolder box only
        ' counts when all pictures are the target.
        If OptTargetFolder0.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.OptionTargetIndex = cPublicVar.TargetSelect.MM_SelectedPics
            cPublicVar.m_ThumbNailResizeSetting.FlagIncludeSubFolder = False
        Else
            cPublicVar.m_ThumbNailResizeSetting.OptionTargetIndex = cPublicVar.TargetSelect.MM_AllPics
            cPublicVar.m_ThumbNailResizeSetting.FlagIncludeSubFolder = CheckSubFolder.Checked
        End If

        '保存先の設定
        If OptSaveFolder0.Checked = True Then
            '左側の選択されているフォルダ内の選択されている写真に
            '現在選択されているフォルダにresize_photoフォルダを作ってその中に保存
            cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex = cPublicVar.EnumSaveFolder.MM_SameNewFolder
            ' The new-folder path is built from the tree's virtual path. m_Tree1LastVirtualPath
            ' must be non-empty, because Substring(Length - 1, 1) throws on an empty string.
            Dim strSavePath As String
            strSavePath = cPublicVar.m_Tree1LastVirtualPath
            ' "resize_photo" is appended only when HasThisFolderPic(cDrawPicture.mstrPath) is
            ' True; otherwise the tree path is stored unchanged. For example, "Photos" with
            ' separator "/" becomes "Photos/resize_photo", and "Photos/" gets no second separator.
            If HasThisFolderPic(cDrawPicture.mstrPath) = True Then
                If strSavePath.Substring(strSavePath.Length - 1, 1) <> cPublicVar.m_strTVPathSeparatorChar Then
                    strSavePath = strSavePath & cPublicVar.m_strTVPathSeparatorChar
                End If
                strSavePath = strSavePath & "resize_photo"
            End If
            cPublicVar.m_ThumbNailResizeSetting.VirtualSavePath = strSavePath
        ElseIf OptSaveFolder1.Checked = True Then
            '左側の選択されているフォルダ内の選択されている写真に
            '現在選択されているフォルダと同じフォルダに保存
            Dim strSavePath As String
            strSavePath = cPublicVar.m_Tree1LastVirtualPath
            ' The same-folder option stores the path without a trailing tree separator, the
            ' opposite of the new-folder branch: "Photos/" becomes "Photos".
            If strSavePath.Substring(strSavePath.Length - 1, 1) = cPublicVar.m_strTVPathSeparatorChar Then
                strSavePath = strSavePath.Substring(0, strSavePath.Length - 1)
            End If
            cPublicVar.m_ThumbNailResizeSetting.VirtualSavePath = strSavePath
            cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex = cPublicVar.EnumSaveFolder.MM_SameFolder

        Else
            '左側の選択されているフォルダ内の選択されている写真に
            '入力枠に表示されているフォルダへ保存
            cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex = cPublicVar.EnumSaveFolder.MM_AnotherFolder
            ' The empty check comes first, so it also protects the Substring call below from an
            ' empty string.
            If lblSavePath.Text = String.Empty Then
                MessageBox.Show("保存先のフォルダが指定されていません。参照ボタンを押してフォルダを指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' The folder is checked with cAlbum1.DirectoryExists before anything is stored, so
            ' AnotherFolderPath is only set to a folder that passed that check.
            If cAlbum1.DirectoryExists(lblSavePath.Text) = False Then
                MessageBox.Show("現在入力されている保存先フォルダは存在しません。参照ボタンを押して実在するフォルダを指定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Dim strSavePath As String
            strSavePath = lblSavePath.Text
            ' A real file-system path is normalised with m_strPathSeparatorChar, not the tree
            ' separator used above, so AnotherFolderPath always ends with one separator.
            If strSavePath.Substring(strSavePath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                strSavePath = strSavePath & cPublicVar.m_strPathSeparatorChar
            End If
            cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = strSavePath
            ' For this option VirtualSavePath is set to emVirtualSavePath rather than to a tree
            ' path.
            cPublicVar.m_ThumbNailResizeSetting.VirtualSavePath = emVirtualSavePath
        End If

        '保存名の設定
        If OptSaveName0.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.OptionSaveNameIndex = cPublicVar.EnumSaveName.MM_Alias
            ' ComboFix holds "先頭" then "末尾", added in that order by ControlSetting, so index 0 or
            ' 1 maps straight onto EnumFix. FixIndex and strFix are stored before validation, so
            ' they persist even when the checks below return False.
            cPublicVar.m_ThumbNailResizeSetting.FixIndex = CType(ComboFix.SelectedIndex, cPublicVar.EnumFix)
            cPublicVar.m_ThumbNailResizeSetting.strFix = txtFix.Text
            If txtFix.Text = String.Empty Then
                With txtFix
                    .SelectAll()
                    .Select()
                End With
                MessageBox.Show("別名保存時の追加文字が空欄です。文字を入力して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' The limit of 16 from cAlbum1.GetLenB matches the message's limit of eight full-width
            ' characters.
            If cAlbum1.GetLenB(txtFix.Text) > 16 Then
                With txtFix
                    .SelectAll()
                    .Select()
                End With
                MessageBox.Show("別名保存時の追加文字は、全角8文字以下にして下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Else
            cPublicVar.m_ThumbNailResizeSetting.OptionSaveNameIndex = cPublicVar.EnumSaveName.MM_SameName
        End If
        cPublicVar.m_ThumbNailResizeSetting.FlagTimeStampOn = CheckTimeStampOn.Checked
        '②リサイズ設定
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable = CheckResizeOverDisable.Checked
        cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting = CheckPanorama.Checked
        ' The aspect lock is forced on here; only the free-size branch (OptionIndex 9) overrides
        ' it with chkLockAspectRatio0.
        cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = True
        '②リサイズ設定　タブページ
        If OptSize00.Checked = True Then
            ' OptionIndex 0 stores a 0×0 box. Indexes 1 to 8 store fixed 4:3 pairs, such as
            ' 1024×768 for 6. If no size radio is checked, OptionIndex, bW and bH keep their
            ' previous values.
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 0
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 0
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 0
        ElseIf OptSize01.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 1
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 2560
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 1920
        ElseIf OptSize02.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 2
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 2240
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 1680
        ElseIf OptSize03.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 3
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 2048
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 1536
        ElseIf OptSize04.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 4
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 1600
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 1200
        ElseIf OptSize05.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 5
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 1280
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 960
        ElseIf OptSize06.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 6
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 1024
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 768
        ElseIf OptSize07.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 7
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 800
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 600
        ElseIf OptSize08.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 8
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = 640
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = 480
        ElseIf OptSize09.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 9
            ' Val returns 0 for empty or non-numeric text, so "" or "abc" fails the 100-pixel
            ' minimum just like "50". FlagTab is raised only while the tab is switched from code.
            If Val(txtWidth0.Text) < 100 Or Val(txtHeight0.Text) < 100 Then
                FlagTab = True
                TabControl1.SelectedIndex = 0
                FlagTab = False
                ' When both boxes fail, both get SelectAll, and the height box, selected last,
                ' ends up with focus.
                If Val(txtWidth0.Text) < 100 Then
                    With txtWidth0
                        .SelectAll()
                        .Select()
                    End With
                End If
                If Val(txtHeight0.Text) < 100 Then
                    With txtHeight0
                        .SelectAll()
                        .Select()
                    End With
                End If
                MessageBox.Show("フリーサイズの設定に誤りがあります。フリーサイズは100×100pixel以上に設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' CInt rounds Val's Double to the nearest even integer on a tie, so "150.6" stores 151
            ' and "150.5" stores 150.
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW = CInt(Val(txtWidth0.Text))
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH = CInt(Val(txtHeight0.Text))
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio = chkLockAspectRatio0.Checked
        ElseIf OptSize010.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 10
            ' The combo index is stored, not the percentage. The list runs "100" down to "5", so
            ' index 0 means 100 and index 19 means 5.
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex = ComboSizeRatio0.SelectedIndex
        End If

        If OptFileSize00.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None
        ElseIf OptFileSize01.Checked = True Then
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
            ' Turns the quality combo index into a percentage. Index 0 gives (20-0)*5 = 100, index
            ' 4 gives 80, and index 19 gives 5. ControlSetting uses the inverse formula to restore
            ' the selection.
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality = (20 - ComboSaveQuality0.SelectedIndex) * 5
        Else
            ' Only a Val result of exactly 0 is rejected here, which also covers empty and
            ' non-numeric text.
            If Val(txtSaveFileSize0.Text) = 0 Then
                FlagTab = True
                TabControl1.SelectedIndex = 0
                FlagTab = False
                With txtSaveFileSize0
                    .SelectAll()
                    .Select()
                End With
                MessageBox.Show("保存容量の設定値が不正です。適切な値を設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
            ' SaveFileSize takes Val's Double unchanged. ControlSetting shows 500 in this box when
            ' another file-size option is stored.
            cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize = Val(txtSaveFileSize0.Text)
        End If
        ' The panorama page is written only when FlagTab1Checked is True; otherwise
        ' PanoramaResizeSetting keeps whatever it held. The block mirrors the first page, using
        ' the *1 controls and tab index 1.
        If FlagTab1Checked = True Then
            '②リサイズ設定　タブページ
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = True
            If OptSize10.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 0
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 0
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 0
            ElseIf OptSize11.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 1
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 2560
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 1920
            ElseIf OptSize12.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 2
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 2240
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 1680
            ElseIf OptSize13.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 3
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 2048
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 1536
            ElseIf OptSize14.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 4
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 1600
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 1200
            ElseIf OptSize15.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 5
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 1280
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 960
            ElseIf OptSize16.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 6
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 1024
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 768
            ElseIf OptSize17.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 7
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 800
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 600
            ElseIf OptSize18.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 8
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = 640
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = 480
            ElseIf OptSize19.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 9
                ' Same 100-pixel check as the first page, but it switches TabControl1 to index 1
                ' so the panorama boxes are visible when selected.
                If Val(txtWidth1.Text) < 100 Or Val(txtHeight1.Text) < 100 Then
                    FlagTab = True
                    TabControl1.SelectedIndex = 1
                    FlagTab = False
                    If Val(txtWidth1.Text) < 100 Then
                        With txtWidth1
                            .SelectAll()
                            .Select()
                        End With
                    End If
                    If Val(txtHeight1.Text) < 100 Then
                        With txtHeight1
                            .SelectAll()
                            .Select()
                        End With
                    End If
                    MessageBox.Show("フリーサイズの設定に誤りがあります。フリーサイズは100×100pixel以上に設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bW = CInt(Val(txtWidth1.Text))
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.bH = CInt(Val(txtHeight1.Text))
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio = chkLockAspectRatio1.Checked
            ElseIf OptSize110.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.OptionIndex = 10
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.IntRatioIndex = ComboSizeRatio1.SelectedIndex
            End If

            If OptFileSize10.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None
            ElseIf OptFileSize11.Checked = True Then
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
                ' Same index-to-percentage formula as the first page: index 2 gives (20-2)*5 = 90.
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveQuality = (20 - ComboSaveQuality1.SelectedIndex) * 5
            Else
                If Val(txtSaveFileSize1.Text) = 0 Then
                    FlagTab = True
                    TabControl1.SelectedIndex = 1
                    FlagTab = False
                    With txtSaveFileSize1
                        .SelectAll()
                        .Select()
                    End With
                    MessageBox.Show("保存容量の設定値が不正です。適切な値を設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
                cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.SaveFileSize = Val(txtSaveFileSize1.Text)
            End If
            ' CheckPanoramaResizeOverDisable is copied only inside this block, unlike the first
            ' page's flag, which is always copied.
            cPublicVar.m_ThumbNailResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable = CheckPanoramaResizeOverDisable.Checked
        End If
        Return True
    End Function
#End Region

#Region "フォーム画面上のコントロールの有効無効制御、初期設定のサブルーチン"

    ''' <summary>
    ''' Copies m_ThumbNailResizeSetting into the controls and sets their enabled states. blnInit
    ''' adds the target-selection reset. On Error Resume Next makes any failing statement, such as
    ''' an out-of-range SelectedIndex or a drive error from SetDriveFreeSpace, skip to the next one,
    ''' so the method always reaches the lines that clear FlagCheck and hide PanelWaiting.
    ''' </summary>
    Private Sub ControlSetting(ByVal blnInit As Boolean)
        On Error Resume Next
        FlagCheck = True
        Dim Index As Integer

        ' The list is rebuilt on every call, so its two entries keep a fixed order. It must be
        ' filled before FixIndex is applied further down.
        With ComboFix
            .BeginUpdate()
            .Items.Clear()
            .Items.Add("先頭")
            .Items.Add("末尾")
            .EndUpdate()
            .Refresh()
        End With

        '①保存種類選択　タブページの設定
        CheckJPG.Checked = cPublicVar.m_ThumbNailResizeSetting.FlagJPG
        CheckBMP.Checked = cPublicVar.m_ThumbNailResizeSetting.FlagBMP
        CheckTIF.Checked = cPublicVar.m_ThumbNailResizeSetting.FlagTIF
        CheckPNG.Checked = cPublicVar.m_ThumbNailResizeSetting.FlagPNG
        ' On initialisation the subfolder flag is always reset. Both target options are offered
        ' only when m_SelectedTotalNum > 0; otherwise the selected-pictures option is disabled and
        ' all pictures is forced, whatever OptionTargetIndex held.
        If blnInit = True Then
            cPublicVar.m_ThumbNailResizeSetting.FlagIncludeSubFolder = False
            CheckSubFolder.Enabled = False
            If cPublicVar.m_SelectedTotalNum > 0 Then
                OptTargetFolder0.Enabled = True
                If cPublicVar.m_ThumbNailResizeSetting.OptionTargetIndex = cPublicVar.TargetSelect.MM_AllPics Then
                    OptTargetFolder1.Checked = True
                    CheckSubFolder.Enabled = True
                Else
                    OptTargetFolder0.Checked = True
                End If
            Else
                OptTargetFolder0.Enabled = False
                CheckSubFolder.Enabled = True
                OptTargetFolder1.Checked = True
            End If
            CheckSubFolder.Checked = False
            ' This tests the value just assigned, so on this path btnExclude ends up disabled.
            If CheckSubFolder.Checked = False Then
                btnExclude.Enabled = False
            Else
                btnExclude.Enabled = True
            End If
        End If
        '③保存先設定　タブページの設定
        lblSavePath.Enabled = False
        btnSaveFolderRef.Enabled = False
        lblDiskSpace.Text = String.Empty
        lblDiskSpace.Enabled = False
        btnSaveFolderRef.Enabled = False
        Select Case cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex
            Case cPublicVar.EnumSaveFolder.MM_SameNewFolder
                OptSaveFolder0.Checked = True
            Case cPublicVar.EnumSaveFolder.MM_SameFolder
                OptSaveFolder1.Checked = True
            Case cPublicVar.EnumSaveFolder.MM_AnotherFolder
                OptSaveFolder2.Checked = True
                lblSavePath.Text = cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath
                lblSavePath.Enabled = True
                btnSaveFolderRef.Enabled = True
                lblDiskSpace.Enabled = True
                SetDriveFreeSpace(cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath)
        End Select
        ' Applied only after ComboFix was refilled above, so index 0 or 1 refers to the current
        ' items.
        ComboFix.SelectedIndex = cPublicVar.m_ThumbNailResizeSetting.FixIndex
        txtFix.Text = cPublicVar.m_ThumbNailResizeSetting.strFix
        ' Both branches call BringToFront; only the enabled state differs between the alias and
        ' same-name options.
        If cPublicVar.m_ThumbNailResizeSetting.OptionSaveNameIndex = cPublicVar.EnumSaveName.MM_Alias Then
            OptSaveName0.Checked = True
            ComboFix.Enabled = True
            ComboFix.BringToFront()
            txtFix.Enabled = True
            txtFix.BringToFront()
        Else
            OptSaveName1.Checked = True
            ComboFix.Enabled = False
            ComboFix.BringToFront()
            txtFix.Enabled = False
            txtFix.BringToFront()
        End If
        '③保存先設定　タイムスタンプのON/OFFチェックボックス
        CheckTimeStampOn.Checked = cPublicVar.m_ThumbNailResizeSetting.FlagTimeStampOn

        '②リサイズ設定　共通設定のコントロール設定
        With ComboSizeRatio0
            .BringToFront()
            .BeginUpdate()
            .Items.Clear()
            ' Adds 20 items, "100", "95" down to "5", so item i is (20 - i) * 5. ComboSaveQuality0
            ' below uses the same list.
            For Index = 20 To 1 Step -1
                .Items.Add((Index * 5).ToString)
            Next
            .EndUpdate()
            .SelectedIndex = cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex
            .Enabled = False
        End With

        With ComboSaveQuality0
            .BringToFront()
            .BeginUpdate()
            .Items.Clear()
            For Index = 20 To 1 Step -1
                .Items.Add((Index * 5).ToString)
            Next
            .EndUpdate()
            ' Inverse of SetPublicVar's formula: a SaveQuality of 80 gives 20 - 16 = 4, the "80"
            ' item. The / operator yields a Double that is converted on assignment, so 82 gives
            ' 3.6 and selects index 4.
            .SelectedIndex = 20 - cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality / 5
            .Enabled = False
        End With

        CheckResizeOverDisable.Checked = cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagResizeOverDisable
        ' Free size shows 320×240 by default; only OptionIndex 9 replaces these with the stored bW
        ' and bH.
        txtWidth0.Text = "320"
        txtWidth0.BringToFront()
        txtWidth0.Enabled = False
        txtHeight0.Text = "240"
        txtHeight0.BringToFront()
        txtHeight0.Enabled = False
        Label7.Enabled = False
        Label14.Enabled = False
        Label11.Enabled = False
        Label27.Enabled = False

        '②リサイズ設定　タブページの設定
        CheckPanorama.Checked = cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting
        ' With the panorama setting on, both tab pages are shown through _tabPageManager and the
        ' first page is retitled for normal photos; otherwise page 1 is hidden.
        If cPublicVar.m_ThumbNailResizeSetting.FlagPanoramaSetting = True Then
            TabPage1.Text = "②リサイズ設定(通常写真)"
            Label19.Visible = True
            _tabPageManager.ChangeTabPageVisible(0, True)
            _tabPageManager.ChangeTabPageVisible(1, True)
        Else
            TabPage1.Text = "②リサイズ設定"
            Label19.Visible = False
            _tabPageManager.ChangeTabPageVisible(0, True)
            _tabPageManager.ChangeTabPageVisible(1, False)
        End If
        '②リサイズ設定　タブページ
        '②リサイズ設定　リサイズサイズの種類選択
        Select Case cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex
            Case 0
                OptSize00.Checked = True
            Case 1
                OptSize01.Checked = True
            Case 2
                OptSize02.Checked = True
            Case 3
                OptSize03.Checked = True
            Case 4
                OptSize04.Checked = True
            Case 5
                OptSize05.Checked = True
            Case 6
                OptSize06.Checked = True
            Case 7
                OptSize07.Checked = True
            Case 8
                OptSize08.Checked = True
            Case 9
                OptSize09.Checked = True
            Case 10
                OptSize010.Checked = True
        End Select
        ' For every size but free size, the lock box looks greyed and cannot be clicked because
        ' AutoCheck is False, and it stays checked. This matches SetPublicVar forcing
        ' FlagLockAspectRatio to True for those sizes.
        chkLockAspectRatio0.ForeColor = SystemColors.ControlDark
        chkLockAspectRatio0.AutoCheck = False
        chkLockAspectRatio0.Checked = True
        If cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 9 Then
            txtWidth0.Text = CStr(cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bW)
            txtWidth0.Enabled = True
            txtHeight0.Text = CStr(cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.bH)
            txtHeight0.Enabled = True
            Label7.Enabled = True
            Label14.Enabled = True
            chkLockAspectRatio0.ForeColor = SystemColors.ControlText
            chkLockAspectRatio0.AutoCheck = True
            chkLockAspectRatio0.Checked = cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.FlagLockAspectRatio
        ElseIf cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.OptionIndex = 10 Then
            ' Re-applies the ratio index already set when the list was filled, then enables the
            ' ratio controls only for OptionIndex 10.
            ComboSizeRatio0.SelectedIndex = cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.IntRatioIndex
            ComboSizeRatio0.Enabled = True
            Label11.Enabled = True
            Label27.Enabled = True
        End If

        '②リサイズ設定　保存ファイルサイズの設定
        Label17.Enabled = False
        txtSaveFileSize0.Enabled = False
        Label16.Enabled = False
        txtSaveFileSize0.Text = "500"
        Select Case cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SelectFileSizeType
            Case cPublicVar.EnumResizedFileSizeType.MM_None
                OptFileSize00.Checked = True
            Case cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
                OptFileSize01.Checked = True
                ComboSaveQuality0.Enabled = True
                Label17.Enabled = True
                ComboSaveQuality0.SelectedIndex = 20 - cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveQuality / 5
            Case cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
                OptFileSize02.Checked = True
                txtSaveFileSize0.Enabled = True
                Label16.Enabled = True
                txtSaveFileSize0.Text = cPublicVar.m_ThumbNailResizeSetting.PicResizeSetting.SaveFileSize.ToString
        End Select

        ' FlagCheck is cleared only here, after every control has been set.
        FlagCheck = False
        PanelWaiting.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the free space of the drive holding tmpFolderPath into lblDiskSpace. The label is
    ''' cleared first, so a network drive, as reported by cAlbum1.GetDriveType, leaves it empty and
    ''' keeps its current enabled state.
    ''' </summary>
    Private Sub SetDriveFreeSpace(ByVal tmpFolderPath As String)
        lblDiskSpace.Text = String.Empty
        If cAlbum1.GetDriveType(tmpFolderPath) <> IO.DriveType.Network Then
            Dim dblFreeSpace As Single
            Dim strdrivename As String
            ' IO.DriveInfo resolves the drive from the folder path; AvailableFreeSpace is the free
            ' space in bytes available to the current user, and Name is the drive root such as
            ' "C:\".
            Dim tmpDriveInfo As New IO.DriveInfo(tmpFolderPath)
            strdrivename = tmpDriveInfo.Name
            dblFreeSpace = tmpDriveInfo.AvailableFreeSpace
            ' The value is divided by 1024 until it is below 1024 or reaches GB. For example,
            ' 5,368,709,120 bytes becomes 5,242,880 KB, then 5120 MB, then 5 GB, shown as
            ' "5.00GB". Values of 1024 GB or more stay in GB.
            If dblFreeSpace >= 1024 Then
                dblFreeSpace = dblFreeSpace / 1024
                If dblFreeSpace >= 1024 Then
                    dblFreeSpace = dblFreeSpace / 1024
                    If dblFreeSpace >= 1024 Then
                        dblFreeSpace = dblFreeSpace / 1024
                        lblDiskSpace.Text = strdrivename & "空容量" & dblFreeSpace.ToString("###0.00") & "GB"
                    Else
                        lblDiskSpace.Text = strdrivename & "空容量" & dblFreeSpace.ToString("###0.00") & "MB"
                    End If
                Else
                    lblDiskSpace.Text = strdrivename & "空容量" & dblFreeSpace.ToString("###0.00") & "KB"
                End If
            Else
                lblDiskSpace.Text = strdrivename & "空容量" & dblFreeSpace.ToString("###0.00") & "B"
            End If
            ' The label is enabled only when a value was written.
            lblDiskSpace.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns early until FlagFormShown is True, so changes made while it is False neither toggle
    ''' these controls nor call ResetDestSize. The event fires for both checking and unchecking,
    ''' which is why the Else branch exists.
    ''' </summary>
    Private Sub OptSize09_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptSize09.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        If CType(sender, RadioButton).Checked = True Then
            txtWidth0.Enabled = True
            txtHeight0.Enabled = True
            Label7.Enabled = True
            Label14.Enabled = True
            chkLockAspectRatio0.ForeColor = SystemColors.ControlText
            chkLockAspectRatio0.AutoCheck = True
        Else
            txtWidth0.Enabled = False
            txtHeight0.Enabled = False
            Label7.Enabled = False
            Label14.Enabled = False
            ' Leaving free size greys the lock box again and re-checks it, matching the forced
            ' True that SetPublicVar stores for the other sizes.
            chkLockAspectRatio0.ForeColor = SystemColors.ControlDark
            chkLockAspectRatio0.AutoCheck = False
            chkLockAspectRatio0.Checked = True
        End If
        ' ResetDestSize is called after every change once the form is shown, whether the option
        ' was checked or unchecked.
        ResetDestSize()
    End Sub
    ''' <summary>
    ''' Same pattern for the ratio option: its combo and labels are enabled only while OptSize010 is
    ''' checked, then ResetDestSize is called.
    ''' </summary>
    Private Sub OptSize010_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptSize010.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        If CType(sender, RadioButton).Checked = True Then
            ComboSizeRatio0.Enabled = True
            Label11.Enabled = True
            Label27.Enabled = True
        Else
            ComboSizeRatio0.Enabled = False
            Label11.Enabled = False
            Label27.Enabled = False
        End If
        ResetDestSize()
    End Sub

#End Region

End Class
End Namespace
