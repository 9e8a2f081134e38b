' Sets up the picture-add dialog and keeps its controls in step with shared album state. Load puts
' six radio buttons into Option1 and works out a 1-based target index into PicArray from the
' selected or dropped position. It then enables, labels and checks the placement choices based on
' that slot, the selection count, and whether the dialog serves a selection or a drop. It also
' mirrors the caption settings into check boxes and shows the resize settings through
' SetResizeCondition, which runs again after the resize dialog or a combo change. FlagFormShown is
' set only in Shown, and it stops the check and combo handlers from reacting to values Load
' assigns.
Namespace FreePhotomasterPro.NET
Partial Friend Class PicAdd
    Inherits System.Windows.Forms.Form

#Region "Windows フォームデザイナで生成されたコード "
    ''' <summary>
    ''' Detaches the six handlers Load attaches with AddHandler; FormClosed calls it, so any button
    ''' added to those AddHandler calls needs a matching RemoveHandler here.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        RemoveHandler Option1(0).CheckedChanged, AddressOf Option1_CheckedChanged
        RemoveHandler Option1(1).CheckedChanged, AddressOf Option1_CheckedChanged
        RemoveHandler Option1(2).CheckedChanged, AddressOf Option1_CheckedChanged
        RemoveHandler Option1(3).CheckedChanged, AddressOf Option1_CheckedChanged
        RemoveHandler Option1(4).CheckedChanged, AddressOf Option1_CheckedChanged
        RemoveHandler Option1(5).CheckedChanged, AddressOf Option1_CheckedChanged
    End Sub
#End Region

    Private Sub PicAdd_FormClosed( _
     ByVal sender As Object, _
     ByVal e As System.Windows.Forms.FormClosedEventArgs _
    ) Handles Me.FormClosed

        ControlHandlerDispose()
        ' The exclude flag is cleared on every close, so it reflects the user's choice only while
        ' the dialog is open.
        m_FlagExcludePicNum = False
    End Sub

    Private Sub PicAdd_FormClosing( _
     ByVal sender As Object, _
     ByVal e As System.Windows.Forms.FormClosingEventArgs _
    ) Handles Me.FormClosing

        DoOpacity(Me)
    End Sub

    Private Sub PicAdd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            Dim i As Integer
            Dim CurrentPageKosu As Integer
            Dim FlagSelectNum As Boolean
            Dim PageNum As Integer
            Dim PicNumInPage As Integer
            Dim DestIndex As Integer

            Me.Opacity = 100.0#
            ' Cleared on each Load so the Checked and SelectedIndexChanged handlers ignore the
            ' values assigned below until Shown sets it.
            FlagFormShown = False
            ' The array order does not follow the control names: slots 2 and 3 hold Option13 and
            ' Option12, and slots 4 and 5 hold Option15 and Option14. The code below and the
            ' handler go by array slot, not by name.
            Option1(0) = Option10
            Option1(1) = Option11
            Option1(2) = Option13
            Option1(3) = Option12
            Option1(4) = Option15
            Option1(5) = Option14

            ' Each Tag holds the button's array slot, which Option1_CheckedChanged reads back into
            ' SelectedOptionButton.
            For i = 0 To Option1.Length - 1
                Option1(i).Tag = i
            Next

            ' Attached before any button is checked, so the Checked assignments below already run
            ' Option1_CheckedChanged; Load still sets SelectedOptionButton and the exclude check
            ' itself afterwards.
            AddHandler Option1(0).CheckedChanged, AddressOf Option1_CheckedChanged
            AddHandler Option1(1).CheckedChanged, AddressOf Option1_CheckedChanged
            AddHandler Option1(2).CheckedChanged, AddressOf Option1_CheckedChanged
            AddHandler Option1(3).CheckedChanged, AddressOf Option1_CheckedChanged
            AddHandler Option1(4).CheckedChanged, AddressOf Option1_CheckedChanged
            AddHandler Option1(5).CheckedChanged, AddressOf Option1_CheckedChanged

            chkLayoutChange.CheckState = System.Windows.Forms.CheckState.Unchecked
            btnAdd.Text = strAdd

            ' Number of pictures on the current left page, used only when a two-page layout starts
            ' at page 0.
            CurrentPageKosu = GetKosu(m_PageNumL)

            ' A selection counts only when it was made on the page now shown as m_PageNumL.
            If m_FlagPicSelected = True Then
                If m_PicAddPageNum = m_PageNumL Then
                    FlagSelectNum = True
                Else
                    FlagSelectNum = False
                End If
            Else
                FlagSelectNum = False
            End If

            ' In a two-page view opened at page 0, m_PicAddIndex runs past page 0 into page 1:
            ' with 4 pictures on page 0 and index 6, the target becomes position 2 on page 1. That
            ' position plus 1, added to GetTotalKosu of the previous page, gives the PicArray
            ' index; GetTotalKosu returning 8 with position 2 gives 11.
            If FlagSelectNum = True Then
                If LayoutType = LayoutPage.SinglePage Then
                    PageNum = m_PageNumL
                    PicNumInPage = m_PicAddIndex
                ElseIf m_PageNumL = 0 Then
                    PageNum = 1
                    PicNumInPage = m_PicAddIndex - CurrentPageKosu
                Else
                    PageNum = m_PageNumL
                    PicNumInPage = m_PicAddIndex
                End If
                DestIndex = GetTotalKosu(PageNum - 1) + PicNumInPage + 1
            ElseIf m_FlagPicDragDrop = True Then
                If LayoutType = LayoutPage.SinglePage Then
                    PageNum = m_PageNumL
                    PicNumInPage = m_PicAddIndex
                ElseIf m_PageNumL = 0 Then
                    PageNum = 1
                    PicNumInPage = m_PicAddIndex - CurrentPageKosu
                Else
                    PageNum = m_PageNumL
                    PicNumInPage = m_PicAddIndex
                End If
                DestIndex = GetTotalKosu(PageNum - 1) + PicNumInPage + 1
            Else
                ' With neither a selection on this page nor a drop, the checks below test slot 1.
                DestIndex = 1
            End If

            ' All six start enabled; the branches below only disable.
            Option1(0).Enabled = True
            Option1(1).Enabled = True
            Option1(2).Enabled = True
            Option1(3).Enabled = True
            Option1(4).Enabled = True
            Option1(5).Enabled = True

            ' Selection path: slots 0 to 5 mean add at end, add at start, after the selected
            ' picture, before it, into the selected empty slot, and swap with it. Add at end is
            ' the default.
            If m_FlagPicAdd Then
                Option1(0).Text = "最後に追加"
                Option1(1).Text = "最初に追加"
                Option1(2).Text = "選択した写真の後に追加"
                Option1(5).Text = "選択した写真と入れ替える"
                Option1(0).Checked = True
                SelectedOptionButton = 0

                ' Adding before slot 1 is not offered; both branches set the same caption.
                If DestIndex > 1 Then
                    Option1(3).Text = "選択した写真の前に追加"
                Else
                    Option1(3).Text = "選択した写真の前に追加"
                    Option1(3).Enabled = False
                End If

                ' An empty target leaves only the empty-slot choice among the position options; an
                ' occupied one disables it instead.
                If PicArray(DestIndex) = String.Empty Then
                    Option1(2).Enabled = False
                    Option1(3).Enabled = False
                    Option1(4).Text = "選択した空欄に追加"
                Else
                    Option1(4).Text = "選択した空欄に追加"
                    Option1(4).Enabled = False
                End If

                ' Swapping needs exactly one selected picture and an occupied target.
                If m_SelectedTotalNum = 1 And (PicArray(DestIndex) <> String.Empty) Then
                    Option1(5).Enabled = True
                Else
                    Option1(5).Enabled = False
                End If

                ' Without a selection on this page, only add at end and add at start stay enabled,
                ' whatever the checks above decided.
                If FlagSelectNum = False Then
                    Option1(2).Enabled = False
                    Option1(3).Enabled = False
                    Option1(4).Enabled = False
                    Option1(5).Enabled = False
                End If
            Else
                ' Drop path: the same six choices, worded for the dropped position.
                Option1(0).Text = "最後に追加"
                Option1(1).Text = "最初に追加"
                Option1(2).Text = "ドロップした写真の後に追加"
                Option1(3).Text = "ドロップした写真の前に追加"
                Option1(4).Text = "ドロップした空欄に追加"
                Option1(5).Text = "ドロップした写真と入れ替える"

                ' When FlagExPicDrop is set, the default follows the target: an empty slot
                ' preselects slot 4, and an occupied one preselects slot 3 (before the dropped
                ' picture). Unlike the selection path, slot 3 stays enabled at DestIndex 1.
                If m_AlbumForm.FlagExPicDrop Then
                    Option1(0).Checked = True
                    SelectedOptionButton = 0
                    If PicArray(DestIndex) = String.Empty Then
                        Option1(2).Enabled = False
                        Option1(3).Enabled = False
                        Option1(0).Checked = False
                        Option1(4).Checked = True
                        SelectedOptionButton = 4
                    Else
                        Option1(4).Enabled = False
                        Option1(0).Checked = False
                        Option1(3).Checked = True
                        SelectedOptionButton = 3
                    End If

                    If m_SelectedTotalNum = 1 And (PicArray(DestIndex) <> String.Empty) Then
                        Option1(5).Enabled = True
                    Else
                        Option1(5).Enabled = False
                    End If
                Else
                    ' Otherwise a drop offers only add at end and add at start.
                    Option1(0).Checked = True
                    SelectedOptionButton = 0
                    Option1(2).Enabled = False
                    Option1(3).Enabled = False
                    Option1(4).Enabled = False
                    Option1(5).Enabled = False
                End If
            End If

            ' The title box shows the single caption item in use (user entry, file name, shooting
            ' date or, by default, picture number) and is always checked. Load disables it below,
            ' so it only displays the setting.
            If m_TitleShowOneSelect = EnumShowSelect.mm_UserInput Then
                CheckTitleShowSelect.Text = "ユーザー記入欄"
                CheckTitleShowSelect.Checked = True
            ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlyFileName Then
                CheckTitleShowSelect.Text = "ファイル名"
                CheckTitleShowSelect.Checked = True
            ElseIf m_TitleShowOneSelect = EnumShowSelect.mm_OnlySATUEIBI Then
                CheckTitleShowSelect.Text = "撮影日"
                CheckTitleShowSelect.Checked = True
            Else
                CheckTitleShowSelect.Text = "写真番号"
                CheckTitleShowSelect.Checked = True
            End If

            ' A value of 0 shows just the user-entry box. Otherwise each of the five item boxes
            ' appears checked only when its helper reports the item included, and hidden boxes
            ' keep their existing Checked state.
            ConvertOldCommentShowMultiSelect(m_CommentShowMultiSelect)
            If m_CommentShowMultiSelect = 0 Then
                CheckUserInput.Text = "ユーザー記入欄"
                CheckUserInput.Checked = True
                CheckUserInput.Visible = True
                CheckFileName.Visible = False
                CheckSATUEIBI.Visible = False
                CheckPicNum.Visible = False
                CheckIDOKEIDO.Visible = False
                CheckDirection.Visible = False
            Else
                CheckUserInput.Visible = False
                If FileNameInclude() Then
                    CheckFileName.Checked = True
                    CheckFileName.Visible = True
                Else
                    CheckFileName.Visible = False
                End If

                If SATUEIBIInclude() Then
                    CheckSATUEIBI.Checked = True
                    CheckSATUEIBI.Visible = True
                Else
                    CheckSATUEIBI.Visible = False
                End If

                If CommentShowSelectIncludePicNum() Then
                    CheckPicNum.Checked = True
                    CheckPicNum.Visible = True
                Else
                    CheckPicNum.Visible = False
                End If

                If IDOKEIDOInclude() Then
                    CheckIDOKEIDO.Checked = True
                    CheckIDOKEIDO.Visible = True
                Else
                    CheckIDOKEIDO.Visible = False
                End If

                If DirectionInclude() Then
                    CheckDirection.Checked = True
                    CheckDirection.Visible = True
                Else
                    CheckDirection.Visible = False
                End If
            End If

            ' Two entries, normal and panorama; index 0 selects PicResizeSetting in
            ' SetResizeCondition. Setting SelectedIndex raises SelectedIndexChanged, which exits
            ' because FlagFormShown is False. The combo sits 2 pixels left of Label7, centred
            ' vertically: with Label7 at Top 100 and height 21 and a combo 16 high, Top is 102.5,
            ' which becomes 102 under banker's rounding.
            With ComboResizeChange
                .Items.Clear()
                .Items.Add("通常写真")
                .Items.Add("パノラマ写真")
                .SelectedIndex = 0
                .SetBounds(Label7.Left - .Width - 2, Label7.Top + (Label7.Height - .Height) / 2, .Width, .Height)
                ' Hidden here; SetResizeCondition shows it only when the album has a panorama
                ' setting.
                .Visible = False
            End With

            ' Both run before SetResizeCondition, which reads the album resize settings.
            AlbumMultiShowRestoreData(m_AlbumTabIndex, True)
            CalcAutoResizedPicSize(m_AlbumTabIndex, 0, m_PicQualityIndex, m_AlbumResizeAutoSetting.bW, m_AlbumResizeAutoSetting.bH)

            SetResizeCondition()

            ' Assigning Checked raises CheckResize_CheckedChanged, which exits before Shown, so
            ' the same enable rule is applied here directly.
            CheckResize.Checked = m_FlagPicResize
            If CheckResize.Checked = True Then
                Label4.Enabled = True
                Label5.Enabled = True
                Label6.Enabled = True
                Label7.Enabled = True
                lblSize.Enabled = True
                lblStore.Enabled = True
                btnVerify.Enabled = True
                ComboResizeChange.Enabled = True
            Else
                Label4.Enabled = False
                Label5.Enabled = False
                Label6.Enabled = False
                Label7.Enabled = False
                lblSize.Enabled = False
                lblStore.Enabled = False
                btnVerify.Enabled = False
                ComboResizeChange.Enabled = False
            End If

            ' These stay disabled; the title caption box only displays the current setting.
            Label1.Enabled = False
            Label2.Enabled = False
            CheckTitleShowSelect.Enabled = False
            ' The exclude box always starts unchecked. The shared flag is copied here because its
            ' handler ignores changes made before Shown.
            CheckExcludePicNum.Checked = False
            m_FlagExcludePicNum = CheckExcludePicNum.Checked
            If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                CheckExcludePicNum.Enabled = True
            Else
                CheckExcludePicNum.Enabled = False
            End If

            ' Final rule, matching Option1_CheckedChanged: the exclude box is enabled only when
            ' the title or comment caption includes the picture number and the empty-slot choice
            ' is not preselected. The swap choice never starts checked, so only slot 4 is tested.
            If Option1(4).Checked = True Then
                CheckExcludePicNum.Enabled = False
            Else
                If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                    CheckExcludePicNum.Enabled = True
                Else
                    CheckExcludePicNum.Enabled = False
                End If
            End If

            ' Starts as Cancel so a later check of m_ReturnDialog reads Cancel unless another form
            ' changes it.
            m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the resize setting to display and writes its size and quality into the labels. With a
    ''' panorama setting, the combo chooses between the normal and panorama settings. Otherwise
    ''' Label4 names the mode (auto, user or standard) and that mode's setting is copied into
    ''' m_AlbumResizeSetting.PicResizeSetting, so this method also changes the album's active
    ''' setting.
    ''' </summary>
    Private Sub SetResizeCondition()
        Dim tResizeSetting As ResizeSetting

        If m_AlbumResizeSetting.FlagPanoramaSetting = True Then
            Label4.Visible = False
            ComboResizeChange.Visible = True
            ComboResizeChange.Refresh()

            If ComboResizeChange.SelectedIndex = 0 Then
                tResizeSetting = m_AlbumResizeSetting.PicResizeSetting
            Else
                tResizeSetting = m_AlbumResizeSetting.PanoramaResizeSetting
            End If
        Else
            If m_AlbumResizeAuto_UserSetting = EnumAlbumResizeMethod.MM_Auto Then
                Label4.Text = "【自動設定】"
                ' Auto mode recalculates the automatic size before copying it, so the labels show
                ' current values.
                Call CalcAutoResizedPicSize(m_AlbumTabIndex, 0, m_PicQualityIndex, m_AlbumResizeAutoSetting.bW, m_AlbumResizeAutoSetting.bH)
                m_AlbumResizeSetting.PicResizeSetting = m_AlbumResizeAutoSetting
            ElseIf m_AlbumResizeAuto_UserSetting = EnumAlbumResizeMethod.MM_User Then
                Label4.Text = "【ユーザー設定】"
                m_AlbumResizeSetting.PicResizeSetting = m_AlbumResizeUserSetting
                tResizeSetting = m_AlbumResizeUserSetting
            Else
                Label4.Text = "【写真管理基準】"
                m_AlbumResizeSetting.PicResizeSetting = m_AlbumResizeStandardSetting
                tResizeSetting = m_AlbumResizeStandardSetting
            End If

            ' Right-aligns Label4 against Label7's left edge, so a longer mode caption grows to
            ' the left.
            Label4.Left = Label7.Left - Label4.Width
            Label4.Visible = True
            Label4.Refresh()

            ComboResizeChange.Visible = False

            ' Each branch above has just set PicResizeSetting, so this reads the setting for
            ' whichever mode is active.
            tResizeSetting = m_AlbumResizeSetting.PicResizeSetting
        End If

        ' In user mode, OptionIndex 0 means the original size is kept; every other case shows
        ' width by height, e.g. bW 1280 and bH 960 give 【1280×960】.
        If m_AlbumResizeAuto_UserSetting = EnumAlbumResizeMethod.MM_User Then
            If tResizeSetting.OptionIndex = 0 Then
                lblSize.Text = "【元サイズのまま】"
            Else
                lblSize.Text = "【" & tResizeSetting.bW.ToString & "×" & tResizeSetting.bH.ToString & "】"
            End If
        Else
            lblSize.Text = "【" & tResizeSetting.bW.ToString & "×" & tResizeSetting.bH.ToString & "】"
        End If

        ' None shows that nothing is specified; SaveQuality shows a percentage such as 【80%】; any
        ' other type shows a size in kilobytes such as 【300KB】.
        If tResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_None Then
            Label6.Text = "品質・容量"
            lblStore.Text = "【指定しない】"
        ElseIf tResizeSetting.SelectFileSizeType = EnumResizedFileSizeType.MM_SaveQuality Then
            Label6.Text = "品質指定"
            lblStore.Text = "【" & tResizeSetting.SaveQuality.ToString & "%】"
        Else
            Label6.Text = "容量指定"
            lblStore.Text = "【" & tResizeSetting.SaveFileSize.ToString & "KB】"
        End If

        ' Repaints the three labels immediately instead of waiting for the next paint message.
        Label6.Refresh()
        lblSize.Refresh()
        lblStore.Refresh()
    End Sub

    Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag set in Load gives the array slot, so the handler does not depend on which
        ' designer control raised the event.
        Dim index As Integer = CInt(DirectCast(sender, System.Windows.Forms.RadioButton).Tag)

        ' Switching radio buttons raises the event on both the button losing its check and the one
        ' gaining it; only the newly checked one is acted on.
        If DirectCast(sender, System.Windows.Forms.RadioButton).Checked Then
            SelectedOptionButton = index

            ' Swap (index 5) and empty-slot placement (index 4) disable the exclude option; any
            ' other choice enables it under the caption checks made in Load.
            If index = 5 Or index = 4 Then
                CheckExcludePicNum.Enabled = False
            Else
                CheckExcludePicNum.Enabled = TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum()
            End If
        End If
    End Sub

    Private Sub Frame2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame2.Paint
        Call GroupBoxDraw3DStyle(Frame2, e.Graphics)
    End Sub

    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        ' Marks this dialog as the caller before the resize settings dialog opens modally.
        m_AlbumPicResizeFromWhere = EnumAlbumPicResizeFromWhere.MM_PicAdd
        frmResizeSetting.ShowDialog(Me)

        ' Unless that dialog changed m_ReturnDialog from Cancel, nothing is redrawn. After a
        ' change, the labels are refreshed and the value is reset to Cancel so the next check
        ' starts from Cancel.
        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Call SetResizeCondition()
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CheckResize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckResize.CheckedChanged
        ' Ignored before Shown because Load sets CheckResize and the matching enable states
        ' itself.
        If FlagFormShown = False Then Exit Sub

        If DirectCast(sender, System.Windows.Forms.CheckBox).Checked Then
            Label4.Enabled = True
            Label5.Enabled = True
            Label6.Enabled = True
            Label7.Enabled = True
            lblSize.Enabled = True
            lblStore.Enabled = True
            btnVerify.Enabled = True
            ComboResizeChange.Enabled = True
        Else
            Label4.Enabled = False
            Label5.Enabled = False
            Label6.Enabled = False
            Label7.Enabled = False
            lblSize.Enabled = False
            lblStore.Enabled = False
            btnVerify.Enabled = False
            ComboResizeChange.Enabled = False
        End If

    End Sub

    Private Sub PicAdd_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Paints the form first; FlagFormShown becomes True only here, after which the handlers
        ' react to user changes.
        Me.Refresh()
        FlagFormShown = True
    End Sub

    Private Sub ComboResizeChange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboResizeChange.SelectedIndexChanged
        If FlagFormShown = False Then Exit Sub
        ' Moves focus to the add button, then redraws the labels for the normal or panorama
        ' setting just chosen.
        btnAdd.Select()
        Call SetResizeCondition()
    End Sub

    Private Sub CheckExcludePicNum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckExcludePicNum.CheckedChanged
        If FlagFormShown = False Then Exit Sub
        ' Keeps the shared exclude flag equal to the box once the form is shown; before that, Load
        ' copies it.
        m_FlagExcludePicNum = DirectCast(sender, System.Windows.Forms.CheckBox).Checked
    End Sub
End Class
End Namespace
