' Dialog that edits one of two resize-settings records held in
' cPublicVar.m_CommonUnitedResizeSetting: the normal-photo record or the panorama record, chosen
' by cPublicVar.ResizeSettingFrom. On load, SetOption decides whether the short preset panel
' Frame3 or the full panel Frame1 is shown, and ControlSetting fills the combos, text boxes and
' radio buttons from the chosen record. OK runs SetPublicVar, which validates the inputs, turns
' the checked radio buttons into an option index with a target width and height, and writes the
' record back; OK closes the dialog only when it returns True. The outcome is passed through
' cDrawPicture.m_ReturnDialog, which Load presets to Cancel. FlagFormShown keeps the
' CheckedChanged handlers idle until the Shown event, so the programmatic setup done in Load does
' not toggle controls.
Namespace FreePhotomasterPro.NET
Public Class frmEasyResizeSetting

    ''' <summary>
    ''' Shared across all instances, so Frame3 is moved onto the form only on the first Load in the
    ''' process; later loads find it already in place.
    ''' </summary>
    Private Shared FlagfrmEasyResizeSettingOnceLoad As Boolean = False

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                            Handles btnOK.Click

        ' When validation fails, a message has already been shown and focus moved to the bad box,
        ' so the dialog stays open and m_ReturnDialog keeps the Cancel value set in Load.
        If Not SetPublicVar() Then
            Exit Sub
        End If

        cAlbum1.DoOpacity(Me)
        ' The outcome is recorded in this shared field; Load preset it to Cancel, so only this
        ' line reports OK.
        cDrawPicture.m_ReturnDialog = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnCancel.Click

        ' DoOpacity runs again from FormClosing, which Close triggers, so it is called twice on
        ' this path and on the OK path.
        cAlbum1.DoOpacity(Me)
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub frmEasyResizeSetting_FormClosing(ByVal sender As Object, _
                                                 ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                 Handles MyBase.FormClosing

        ' Runs for every close, including the title-bar close button, which leaves m_ReturnDialog
        ' at Cancel.
        cAlbum1.DoOpacity(Me)

    End Sub

    Private Sub frmEasyResizeSetting_Load(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                          Handles MyBase.Load

        Me.Opacity = 100

        'Frame3をEasyResizeの共通オプション自動リサイズサイズエリアにする
        If Not FlagfrmEasyResizeSettingOnceLoad Then
            ' Frame3 is reparented onto the form at Frame1's position so the two panels overlap;
            ' SetOption then decides which of them is visible.
            Me.Frame3.Parent = Me
            Me.Frame3.Location = Me.Frame1.Location
            FlagfrmEasyResizeSettingOnceLoad = True
        End If

        ' Reset before ControlSetting checks radio buttons in code, so the CheckedChanged handlers
        ' below ignore those changes; the Shown handler sets it back to True.
        FlagFormShown = False

        If cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PicResizeSetting Then
            ' Title reads "change resize settings [normal photo]"; the other branch labels the
            ' panorama (composite) photo record.
            Me.Text = "リサイズ設定変更【通常写真】"
        Else
            Me.Text = "リサイズ設定変更【パノラマ(合成)写真】"
        End If

        ' Preset so any close other than a successful OK reports Cancel.
        cDrawPicture.m_ReturnDialog = DialogResult.Cancel

        ' SetOption must run before ControlSetting, because ControlSetting and later SetPublicVar
        ' branch on FlagFrame3Visible, which SetOption sets.
        SetOption()

        ControlSetting()

    End Sub

    ''' <summary>
    ''' True only when the preset panel Frame3 is the one shown; decides which set of radio buttons
    ''' ControlSetting fills and SetPublicVar reads.
    ''' </summary>
    Private FlagFrame3Visible As Boolean

    Public Sub SetOption()

        ' Frame3 is shown only when the resize kind is album, frmResizeSetting is open and its
        ' OptStandard is checked. In album mode with frmResizeSetting not open, neither panel's
        ' visibility is touched here and the flag stays False.
        FlagFrame3Visible = False
        If frmThumbNailResizedShow.ResizeKind = frmThumbNailResizedShow.EnumResizeKind.MM_Album Then
            If cAlbum1.IsFormShown("frmResizeSetting") Then
                If frmResizeSetting.OptStandard.Checked Then
                    Me.Frame3.Visible = True
                    FlagFrame3Visible = True
                    Me.Frame1.Visible = False
                Else
                    Me.Frame3.Visible = False
                    Me.Frame1.Visible = True
                End If
            End If
        Else
            Me.Frame1.Visible = True
            Me.Frame3.Visible = False
        End If

    End Sub

    Private Sub ControlSetting()

        ' Assigning an out-of-range index to SelectedIndex raises an error; with this setting
        ' execution just moves on to the next statement, so a bad stored value leaves that combo
        ' unselected instead of stopping the setup.
        On Error Resume Next

        Dim i As Integer
        Dim ResizeSetting As cPublicVar.ResizeSetting

        'ResizeSettingの初期化　2009.07.06
        If cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PicResizeSetting Then
            ' SetPublicVar makes the same selection by ResizeSettingFrom, so both methods work on
            ' the same record.
            ResizeSetting = cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting
        Else
            ResizeSetting = cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting
        End If

        With Me.ComboSizeRatio0
            .BringToFront()
            .BeginUpdate()
            .Items.Clear()
            ' Items run 100, 95, ... 5, so index k stands for 100 - 5k: index 0 is 100 and index
            ' 19 is 5.
            For i = 20 To 1 Step -1
                .Items.Add((i * 5).ToString)
            Next i
            .EndUpdate()

            .SelectedIndex = ResizeSetting.IntRatioIndex
            .Enabled = False
        End With

        With Me.ComboSaveQuality0
            .BringToFront()
            .BeginUpdate()
            .Items.Clear()
            For i = 20 To 1 Step -1
                .Items.Add((i * 5).ToString)
            Next i
            .EndUpdate()

            ' Inverse of the list order: a quality of 80 gives 20 - 16 = 4, and item 4 is "80".
            ' The division yields a Double that is rounded to the Integer index, so a quality that
            ' is not a multiple of 5 lands on a neighbouring entry.
            .SelectedIndex = 20 - ResizeSetting.SaveQuality / 5
            .Enabled = False
        End With

        Me.CheckResizeOverDisable.Checked = ResizeSetting.FlagResizeOverDisable

        If FlagFrame3Visible Then
            ' Frame3 only has buttons for indices 1 to 3; any other stored index leaves all three
            ' of them as they were.
            Select Case ResizeSetting.OptionIndex
                Case 1
                    Me.OptSize10.Checked = True
                Case 2
                    Me.OptSize11.Checked = True
                Case 3
                    Me.OptSize12.Checked = True
            End Select
        Else
            'Resize先サイズの設定情報の処理
            Me.txtWidth0.Text = "320"
            Me.txtWidth0.BringToFront()
            Me.txtWidth0.Enabled = False
            Me.txtHeight0.Text = "240"
            Me.txtHeight0.BringToFront()
            Me.txtHeight0.Enabled = False
            Me.Label7.Enabled = False
            Me.Label14.Enabled = False
            Me.Label11.Enabled = False
            Me.Label27.Enabled = False
            Select Case ResizeSetting.OptionIndex
                Case 0
                    Me.OptSize00.Checked = True
                Case 1
                    Me.OptSize01.Checked = True
                Case 2
                    Me.OptSize02.Checked = True
                Case 3
                    Me.OptSize03.Checked = True
                Case 4
                    Me.OptSize04.Checked = True
                Case 5
                    Me.OptSize05.Checked = True
                Case 6
                    Me.OptSize06.Checked = True
                Case 7
                    Me.OptSize07.Checked = True
                Case 8
                    Me.OptSize08.Checked = True
                Case 9
                    Me.OptSize09.Checked = True
                Case 10
                    Me.OptSize010.Checked = True
            End Select

            ' Index 9 is the free size with width and height typed by the user, and index 10 is a
            ' percentage taken from ComboSizeRatio0; the matching CheckedChanged handlers do the
            ' same enabling after Shown.
            If ResizeSetting.OptionIndex = 9 Then
                Me.txtWidth0.Text = ResizeSetting.bW
                Me.txtWidth0.Enabled = True
                Me.txtHeight0.Text = ResizeSetting.bH
                Me.txtHeight0.Enabled = True
                Me.Label7.Enabled = True
                Me.Label14.Enabled = True
            ElseIf ResizeSetting.OptionIndex = 10 Then
                Me.ComboSizeRatio0.SelectedIndex = ResizeSetting.IntRatioIndex
                Me.ComboSizeRatio0.Enabled = True
                Me.Label11.Enabled = True
                Me.Label27.Enabled = True
            End If
        End If

        ' All file-size inputs start disabled with a default of 500, and the Select Case enables
        ' only the inputs that belong to the stored file-size type.
        Me.Label17.Enabled = False
        Me.txtSaveFileSize0.Enabled = False
        Me.Label16.Enabled = False

        Me.txtSaveFileSize0.Text = "500"

        Select Case ResizeSetting.SelectFileSizeType
            Case cPublicVar.EnumResizedFileSizeType.MM_None
                Me.OptFileSize00.Checked = True
            Case cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
                Me.OptFileSize01.Checked = True
                Me.ComboSaveQuality0.Enabled = True
                Me.Label17.Enabled = True
                Me.ComboSaveQuality0.SelectedIndex = 20 - ResizeSetting.SaveQuality / 5
            Case cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
                Me.OptFileSize02.Checked = True
                Me.txtSaveFileSize0.Enabled = True
                Me.Label16.Enabled = True
                Me.txtSaveFileSize0.Text = ResizeSetting.SaveFileSize.ToString
        End Select

    End Sub

    ''' <summary>
    ''' Returns False when the free size is under 100 in either dimension or the file size is 0,
    ''' after showing a message and selecting the offending box; otherwise stores the edited record
    ''' and returns True.
    ''' </summary>
    Private Function SetPublicVar() As Boolean

        'ResizeSettingの初期化　2009.07.06
        Dim ResizeSetting As cPublicVar.ResizeSetting

        If cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PicResizeSetting Then
            ResizeSetting = cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting
        Else
            ResizeSetting = cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting
        End If

        ' The same OptionIndex means different sizes in the two panels: 1 is 1280×960 in Frame3
        ' but 2560×1920 in Frame1.
        If FlagFrame3Visible Then
            With Me.CheckResizeOverDisable
                ResizeSetting.FlagResizeOverDisable = .Checked
            End With
            With Me
                If .OptSize10.Checked Then
                    ResizeSetting.OptionIndex = 1
                    ResizeSetting.bW = 1280
                    ResizeSetting.bH = 960
                ElseIf .OptSize11.Checked Then
                    ResizeSetting.OptionIndex = 2
                    ResizeSetting.bW = 1600
                    ResizeSetting.bH = 1200
                ElseIf .OptSize12.Checked Then
                    ResizeSetting.OptionIndex = 3
                    ResizeSetting.bW = 2048
                    ResizeSetting.bH = 1536
                End If
            End With

        Else
            With Me.CheckResizeOverDisable
                ResizeSetting.FlagResizeOverDisable = .Checked
            End With

            With Me
                'Select CaseでなくてIF 2009.09.24
                'Resize先サイズの設定情報の処理
                If .OptSize00.Checked Then
                    ' Index 0 stores a width and height of 0.
                    ResizeSetting.OptionIndex = 0
                    ResizeSetting.bW = 0
                    ResizeSetting.bH = 0
                ElseIf .OptSize01.Checked Then
                    ResizeSetting.OptionIndex = 1
                    ResizeSetting.bW = 2560
                    ResizeSetting.bH = 1920
                ElseIf .OptSize02.Checked Then
                    ResizeSetting.OptionIndex = 2
                    ResizeSetting.bW = 2240
                    ResizeSetting.bH = 1680
                ElseIf .OptSize03.Checked Then
                    ResizeSetting.OptionIndex = 3
                    ResizeSetting.bW = 2048
                    ResizeSetting.bH = 1536
                ElseIf .OptSize04.Checked Then
                    ResizeSetting.OptionIndex = 4
                    ResizeSetting.bW = 1600
                    ResizeSetting.bH = 1200
                ElseIf .OptSize05.Checked Then
                    ResizeSetting.OptionIndex = 5
                    ResizeSetting.bW = 1280
                    ResizeSetting.bH = 960
                ElseIf .OptSize06.Checked Then
                    ResizeSetting.OptionIndex = 6
                    ResizeSetting.bW = 1024
                    ResizeSetting.bH = 768
                ElseIf .OptSize07.Checked Then
                    ResizeSetting.OptionIndex = 7
                    ResizeSetting.bW = 800
                    ResizeSetting.bH = 600
                ElseIf .OptSize08.Checked Then
                    ResizeSetting.OptionIndex = 8
                    ResizeSetting.bW = 640
                    ResizeSetting.bH = 480
                ElseIf .OptSize09.Checked Then
                    ResizeSetting.OptionIndex = 9
                    ' Val gives 0 for an empty box, so an empty box fails this check. When both
                    ' sizes are too small, the height box is selected last and keeps the focus.
                    If Val(.txtWidth0.Text) < 100 Or Val(.txtHeight0.Text) < 100 Then
                        If Val(.txtWidth0.Text) < 100 Then
                            With .txtWidth0
                                .SelectAll()
                                .Select()
                            End With
                        End If
                        If Val(.txtHeight0.Text) < 100 Then
                            With .txtHeight0
                                .SelectAll()
                                .Select()
                            End With
                        End If
                        ' The message asks for a free size of at least 100×100 pixels.
                        MessageBox.Show("フリーサイズの設定に誤りがあります。フリーサイズは100×100pixel以上に設定して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                    ResizeSetting.bW = Val(.txtWidth0.Text)
                    ResizeSetting.bH = Val(.txtHeight0.Text)
                ElseIf .OptSize010.Checked Then
                    ResizeSetting.OptionIndex = 10
                    ' Only the index is stored; the percentage is the list entry at that index,
                    ' e.g. index 2 is 90.
                    ResizeSetting.IntRatioIndex = .ComboSizeRatio0.SelectedIndex
                End If

            End With
        End If

        With Me
            'ResizeSettingの返還値の処理
            If .OptFileSize00.Checked Then
                ResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_None
            ElseIf .OptFileSize01.Checked Then
                ResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveQuality
                ' Inverse of the mapping in ControlSetting: index 4 gives (20 - 4) × 5 = 80.
                ResizeSetting.SaveQuality = (20 - .ComboSaveQuality0.SelectedIndex) * 5
            Else
                ' Zero is refused, as is an empty box that Val reads as 0; the message asks for a
                ' proper value.
                If Val(.txtSaveFileSize0.Text) = 0 Then
                    With .txtSaveFileSize0
                        .SelectAll()
                        .Select()
                    End With
                    MessageBox.Show("保存容量の設定値が不正です。適切な値を設定して下さい。", "フリー版フォトマスターII Pro", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ResizeSetting.SelectFileSizeType = cPublicVar.EnumResizedFileSizeType.MM_SaveFileSize
                ResizeSetting.SaveFileSize = Val(.txtSaveFileSize0.Text)
            End If
        End With

        ' Writes back to the same slot chosen at the top, keyed again on ResizeSettingFrom.
        If cPublicVar.ResizeSettingFrom = cPublicVar.EnumResizeSettingFrom.MM_PicResizeSetting Then
            'PropertySettingのPicResizeSettingへコピー
            cPublicVar.m_CommonUnitedResizeSetting.PicResizeSetting = ResizeSetting
        Else
            cPublicVar.m_CommonUnitedResizeSetting.PanoramaResizeSetting = ResizeSetting
        End If

        Return True

    End Function

    Private FlagFormShown As Boolean
    Private Sub frmEasyResizeSetting_Shown(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
                                           Handles MyBase.Shown

        ' From here on, the CheckedChanged handlers react to the user's clicks.
        FlagFormShown = True
        Me.Refresh()

    End Sub

    Private Sub btnSizeRef0_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnSizeRef0.Click, btnSizeRef1.Click

        ' Opens frmSetResizedSize modally with this dialog as owner; both size-reference buttons
        ' share this handler.
        frmSetResizedSize.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' Shared key filter for the three numeric text boxes: Enter is swallowed, Backspace and the
    ''' digits 0 to 9 pass, and every other character is discarded by setting Handled. ConsoleKey.D0
    ''' to D9 have the character codes of '0' to '9', so the range case covers just the digits.
    ''' </summary>
    Private Sub InputLimit(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Const KeyEnter As Char = ChrW(ConsoleKey.Enter)         'ENTERを許可
        Const KeyBackSpace As Char = ChrW(ConsoleKey.Backspace) '0x8 → 8 ← \b バックスペースを許可

        Select Case e.KeyChar
            Case KeyEnter '0xD → 13 ← \r 
                e.Handled = True
            Case KeyBackSpace '0x8 → 8 ← \b バックスペースを許可
            Case ChrW(ConsoleKey.D0) To ChrW(ConsoleKey.D9) '0 -> 9
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub txtWidth0_KeyPress(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                   Handles txtWidth0.KeyPress

        Call InputLimit(e)

    End Sub

    Private Sub txtHeight0_KeyPress(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                    Handles txtHeight0.KeyPress

        Call InputLimit(e)

    End Sub

    Private Sub txtSaveFileSize0_KeyPress(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                          Handles txtSaveFileSize0.KeyPress

        Call InputLimit(e)

    End Sub

    Private Sub OptSize09_CheckedChanged(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles OptSize09.CheckedChanged

        ' Ignored before Shown, because ControlSetting has already set the enabled state that
        ' matches the stored option.
        If FlagFormShown = False Then
            Exit Sub
        Else
            ' The handler fires both when the button becomes checked and when it becomes
            ' unchecked, so one handler both enables and disables its own inputs.
            If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
                Me.txtWidth0.Enabled = True
                Me.txtHeight0.Enabled = True
                Me.Label7.Enabled = True
                Me.Label14.Enabled = True
            Else
                Me.txtWidth0.Enabled = False
                Me.txtHeight0.Enabled = False
                Me.Label7.Enabled = False
                Me.Label14.Enabled = False
            End If
        End If

    End Sub

    Private Sub OptSize010_CheckedChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                          Handles OptSize010.CheckedChanged

        If FlagFormShown = False Then
            Exit Sub
        Else
            ' Same pattern for the percentage option: the ratio combo and its two labels follow
            ' the button's checked state.
            If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
                Me.ComboSizeRatio0.Enabled = True
                Me.Label11.Enabled = True
                Me.Label27.Enabled = True
            Else
                Me.ComboSizeRatio0.Enabled = False
                Me.Label11.Enabled = False
                Me.Label27.Enabled = False
            End If
        End If

    End Sub

    Private Sub OptFileSize01_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles OptFileSize01.CheckedChanged

        If FlagFormShown = False Then
            Exit Sub
        Else
            ' The quality combo is usable only while the save-quality option is checked.
            If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
                Me.ComboSaveQuality0.Enabled = True
                Me.Label17.Enabled = True
            Else
                Me.ComboSaveQuality0.Enabled = False
                Me.Label17.Enabled = False
            End If
        End If

    End Sub

    Private Sub OptFileSize02_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles OptFileSize02.CheckedChanged

        If FlagFormShown = False Then
            Exit Sub
        Else
            ' The file-size box is usable only while the target-file-size option is checked.
            If CType(sender, System.Windows.Forms.RadioButton).Checked = True Then
                Me.txtSaveFileSize0.Enabled = True
                Me.Label16.Enabled = True
            Else
                Me.txtSaveFileSize0.Enabled = False
                Me.Label16.Enabled = False
            End If
        End If

    End Sub

    Private Sub Frame1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        ' The group box border is drawn by cAlbum1.GroupBoxDraw3DStyle on every paint of Frame1.
        Call cAlbum1.GroupBoxDraw3DStyle(Me.Frame1, e.Graphics)
    End Sub

    Private Sub Frame2_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        Call cAlbum1.GroupBoxDraw3DStyle(Me.Frame2, e.Graphics)
    End Sub

    Private Sub Frame3_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Frame3.Paint
        ' Frame3 keeps this handler after being reparented in Load, so it gets the same border in
        ' its new place.
        Call cAlbum1.GroupBoxDraw3DStyle(Me.Frame3, e.Graphics)
    End Sub
End Class
End Namespace
