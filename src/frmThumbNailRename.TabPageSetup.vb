Imports System.IO

Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailRename
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the first tab. Each combo is cleared before items are added, so calling it again does
    ''' not duplicate entries. The enable helpers run near the end, after every radio and check box
    ''' has its stored value.
    ''' </summary>
    Private Sub SetTabPage1()
        FlagNoInput = True

        '名前の変更
        Select Case emReNameInfo.ReNameType
            ' Only the matching radio is checked. If ReNameType matches none of the three cases,
            ' nothing is checked here and ReNameEnabledChange later leaves all three groups
            ' disabled.
            Case EnumReNameType.mm_SeriesNum
                OptSeriesNum.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumReNameType.mm_Date
                OptDate.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumReNameType.mm_String
                OptAddString.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
        End Select

        '系列数のフォーマット
        With ComboSeriesNumFormat
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(SeriesNumFormat1)
            .Items.Add(SeriesNumFormat2)
            .Items.Add(SeriesNumFormat3)
            .Items.Add(SeriesNumFormat4)
            .Items.Add(SeriesNumFormat5)
            .Items.Add(SeriesNumFormat6)
            ' With six items the stored index must be -1 to 5; any other value makes the ComboBox
            ' throw ArgumentOutOfRangeException.
            .SelectedIndex = emReNameInfo.SeriesNumFormatIndex
            .EndUpdate()
            .Refresh()
        End With
        '開始数値
        With ComboSeriesFirstNo
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            For i = 1 To 9
                .Items.Add(i.ToString)
            Next
            ' The start number is applied through Text rather than SelectedIndex, so it is matched
            ' by its string form and not by its position in the 1 to 9 list.
            .Text = emReNameInfo.SeriesFirstNo
            .EndUpdate()
            .Refresh()
        End With
        '桁数
        With ComboSeriesNumDigit
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            For i = 1 To 9
                .Items.Add(i.ToString)
            Next
            ' The list holds "1" to "9", so index n shows n+1 digits; the default index 3 shows
            ' "4".
            .SelectedIndex = emReNameInfo.SeriesNumDigitIndex
            .EndUpdate()
            .Refresh()
        End With
        '文字
        txtSeriesNumString.Text = emReNameInfo.SeriesNumString
        txtSeriesNumString.Refresh()
        '日付のフォーマット
        With ComboDateFormat
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(DateFormat1)
            .Items.Add(DateFormat2)
            .Items.Add(DateFormat3)
            .Items.Add(DateFormat4)
            .Items.Add(DateFormat5)
            .Items.Add(DateFormat6)
            .Items.Add(DateFormat7)
            .Items.Add(DateFormat8)
            ' Eight date formats, so DateFormatIndex must stay between 0 and 7.
            .SelectedIndex = emReNameInfo.DateFormatIndex
            .EndUpdate()
            .Refresh()
        End With
        '挿入位置
        With ComboDatePos
            .Items.Clear()
            .BeginUpdate()
            .Items.Add("先頭")
            .Items.Add("末尾")
            ' Index 0 is "先頭" (start) and index 1 is "末尾" (end); ComboAddStringPos and
            ' ComboDeleteOption use the same two-entry order.
            .SelectedIndex = emReNameInfo.DatePosIndex
            .EndUpdate()
            .Refresh()
        End With
        '日付の種類
        Select Case emReNameInfo.DateType
            Case EnumDateKind.mm_LastWriteTime
                OptLastWriteTime.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumDateKind.mm_SATUEIBI
                OptSATUEIBI.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
        End Select
        '追加する文字列のフォーマット
        txtAddString.Text = emReNameInfo.AddString
        txtAddString.Refresh()
        '追加する文字列の挿入位置
        With ComboAddStringPos
            .Items.Clear()
            .BeginUpdate()
            .Items.Add("先頭")
            .Items.Add("末尾")
            .SelectedIndex = emReNameInfo.AddStringPosIndex
            .EndUpdate()
            .Refresh()
        End With
        'つなぎ文字列のフォーマット
        With ComboAddConnectingString
            .Items.Clear()
            .BeginUpdate()
            .Items.Add("_(アンダーバー)")
            .Items.Add(" (空白)")
            .Items.Add("-(ハイフン)")
            ' Connector index 0 is the underscore, 1 the space and 2 the hyphen, in the order they
            ' are added.
            .SelectedIndex = emReNameInfo.AddConnectingStringIndex
            .EndUpdate()
            .Refresh()
        End With
        'つなぎ文字列を入れる
        CheckAddConnectingString.Checked = emReNameInfo.FlagAddConnectingString

        '拡張子の設定
        CheckSameExt.Checked = emReNameInfo.FlagSameExt

        ' Each picture type has its own flag and its own extension combo below, and these are read
        ' separately from the master CheckSameExt.
        CheckJPGExt.Checked = emReNameInfo.FlagSameJPGExt
        CheckBMPExt.Checked = emReNameInfo.FlagSameBMPExt
        CheckTIFExt.Checked = emReNameInfo.FlagSameTIFExt
        CheckPNGExt.Checked = emReNameInfo.FlagSamePNGExt
        CheckGIFExt.Checked = emReNameInfo.FlagSameGIFExt

        ' The first entry is a literal lowercase extension and the rest come from constants, so
        ' SameJPGExtIndex 0 always means ".jpg".
        With ComboJPGExt
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(".jpg")
            .Items.Add(JPGExt2)
            .Items.Add(JPGExt3)
            .Items.Add(JPGExt4)
            .SelectedIndex = emReNameInfo.SameJPGExtIndex
            .EndUpdate()
            .Refresh()
        End With

        With ComboBMPExt
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(".bmp")
            .Items.Add(BMPExt2)
            .SelectedIndex = emReNameInfo.SameBMPExtIndex
            .EndUpdate()
            .Refresh()
        End With

        With ComboTIFExt
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(".tif")
            .Items.Add(TIFFExt2)
            .Items.Add(TIFFExt3)
            .Items.Add(TIFFExt4)
            .SelectedIndex = emReNameInfo.SameTIFExtIndex
            .EndUpdate()
            .Refresh()
        End With

        With ComboPNGExt
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(".png")
            .Items.Add(PNGExt2)
            .SelectedIndex = emReNameInfo.SamePNGExtIndex
            .EndUpdate()
            .Refresh()
        End With

        With ComboGIFExt
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(".gif")
            .Items.Add(GIFExt2)
            .SelectedIndex = emReNameInfo.SameGIFExtIndex
            .EndUpdate()
            .Refresh()
        End With

        'Enabledの設定
        '名前の変更Enabled設定
        ReNameEnabledChange()
        'つなぎ文字列を入れるEnabled設定
        AddConnectingStringEnabledChange()
        '系列数の文字Enabled設定
        SettxtSeriesNumStringEnableChange()
        '拡張子の設定
        SameExtEnabledChange()


        ' These preview and reset options come from cPublicVar and not from emReNameInfo, so
        ' SetRegularOptionalData does not reset them.
        CheckPreview.Checked = cPublicVar.m_FlagThumbNailReNamePreview
        CheckFileNameResetEnable.Checked = cPublicVar.m_FlagThumbNailReNameResetEnable
        ' The reset button takes its enabled state from the check box value loaded on the line
        ' above.
        btnAllFileNameReset.Enabled = CheckFileNameResetEnable.Checked
        CheckExcludePicReName.Checked = cPublicVar.m_FlagExcludePicReName

        ' The flag is cleared only after the enable helpers have run, so their changes also happen
        ' while it is True.
        FlagNoInput = False
    End Sub

    ''' <summary>
    ''' Fills the second tab. The other-operation radios and the text and delete fields come from
    ''' emReNameInfo, and the timestamp combos come from nYear..nSecond, which SetNow or other code
    ''' must set beforehand.
    ''' </summary>
    Private Sub SetTabPage2()
        FlagNoInput = True

        'その他の変更
        Select Case emReNameInfo.OtherOperation
            Case EnumOtherOperation.mm_Replace
                OptReplace.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumOtherOperation.mm_Delete
                OptDelete.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            ' The nested Select runs only for the full-width/half-width operation, so the
            ' sub-option radios keep their previous state for the other operations.
            Case EnumOtherOperation.mm_ZenkakuHankaku
                OptZenkakuHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                Select Case emReNameInfo.ZenkakuHankakuOption
                    Case EnumZenkakuHankaku.mm_ZenkakuNumberToHankaku
                        OptNumToHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                    Case EnumZenkakuHankaku.mm_ZenkakuAlphabetToHankaku
                        OptAlphabetToHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                    Case EnumZenkakuHankaku.mm_ZenkakuToHankaku
                        OptZenkakuToHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                    Case EnumZenkakuHankaku.mm_HankakuToZenkaku
                        OptHankakuToZenkaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                End Select
        End Select
        '置き換え検索文字
        txtSearchString.Text = emReNameInfo.SearchString
        txtSearchString.Refresh()
        '置き換え後の文字
        txtReplaceString.Text = emReNameInfo.ReplaceString
        txtReplaceString.Refresh()
        '削除開始位置
        With ComboDeleteOption
            .Items.Clear()
            .BeginUpdate()
            .Items.Add("先頭")
            .Items.Add("末尾")
            .SelectedIndex = emReNameInfo.DeleteOptionIndex
            .EndUpdate()
            .Refresh()
        End With
        '削除文字数
        With ComboDeleteLength
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            ' The length list runs from 1 to 20, so DeleteLengthIndex 0 means one character.
            For i = 1 To 20
                .Items.Add(i.ToString)
            Next
            .SelectedIndex = emReNameInfo.DeleteLengthIndex
            .EndUpdate()
            .Refresh()
        End With

        'タイムスタンプのコンボデータ設定
        '年
        With ComboYear
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            ' The list holds years 2000 to 2050 (51 items). GetYearIndex converts nYear to a
            ' position here, while FormatSetting subtracts 2000 directly.
            For i = 2000 To 2050
                .Items.Add(i.ToString)
            Next
            .SelectedIndex = GetYearIndex(nYear)
            .EndUpdate()
        End With
        '月
        With ComboMonth
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            For i = 1 To 12
                .Items.Add(i.ToString)
            Next
            ' Months are listed from 1 to 12, so for March (3) the index is 2.
            .SelectedIndex = nMonth - 1
            .EndUpdate()
            .Refresh()
        End With
        '日
        With ComboDay
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            ' All 31 days are listed whatever the month, so the list does not limit the day to the
            ' month's length.
            For i = 1 To 31
                .Items.Add(i.ToString)
            Next
            .SelectedIndex = nDay - 1
            .EndUpdate()
            .Refresh()
        End With
        '時
        With ComboHour
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            ' Hours start at 0, so nHour serves directly as the index; minutes and seconds below
            ' work the same way with 0 to 59.
            For i = 0 To 23
                .Items.Add(i.ToString)
            Next
            .SelectedIndex = nHour
            .EndUpdate()
            .Refresh()
        End With
        '分
        With ComboMinute
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            For i = 0 To 59
                .Items.Add(i.ToString)
            Next
            .SelectedIndex = nMinute
            .EndUpdate()
            .Refresh()
        End With
        '秒
        With ComboSecond
            Dim i As Integer
            .Items.Clear()
            .BeginUpdate()
            For i = 0 To 59
                .Items.Add(i.ToString)
            Next
            .SelectedIndex = nSecond
            .EndUpdate()
            .Refresh()
        End With

        ' Unlike SetTabPage1, the flag is cleared before the enable helper runs.
        FlagNoInput = False

        ' No case above checks OptTimeStamp, so GroupBox9 is enabled only if that radio is already
        ' checked.
        OtherOperationEnabledChange()
    End Sub

    ''' <summary>
    ''' Enables the series string box and Label2 only for formats that take a leading string.
    ''' Indexes 0 and 2 disable them, and 1, 3, 4 and 5 enable them. Any other index leaves them
    ''' unchanged.
    ''' </summary>
    Private Sub SettxtSeriesNumStringEnableChange()
        ' A WinForms control reports Enabled as False while its parent is disabled, so this exits
        ' early when the serial-number group is turned off. For this reason ReNameEnabledChange
        ' must run first.
        If ComboSeriesNumFormat.Enabled = False Then
            Exit Sub
        End If

        Select Case emReNameInfo.SeriesNumFormatIndex
            Case 0, 2 '先行入力がない場合
                txtSeriesNumString.Enabled = False
                Label2.Enabled = False
            Case 1, 3 To 5
                txtSeriesNumString.Enabled = True
                Label2.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' Reapplies emReNameInfo and the timestamp fields to lists that are already filled, without
    ''' rebuilding them. SetTabPage1 and SetTabPage2 must have run before it, or the SelectedIndex
    ''' assignments have no items to select. It covers both tabs in one pass.
    ''' </summary>
    Private Sub FormatSetting()
        FlagNoInput = True
        'フォーマットの設定

        '名前の変更
        Select Case emReNameInfo.ReNameType
            Case EnumReNameType.mm_SeriesNum
                OptSeriesNum.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumReNameType.mm_Date
                OptDate.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumReNameType.mm_String
                OptAddString.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
        End Select
        '系列数のフォーマット
        ComboSeriesNumFormat.SelectedIndex = emReNameInfo.SeriesNumFormatIndex
        '開始数値
        ComboSeriesFirstNo.Text = emReNameInfo.SeriesFirstNo
        '桁数
        ComboSeriesNumDigit.SelectedIndex = emReNameInfo.SeriesNumDigitIndex
        '文字
        txtSeriesNumString.Text = emReNameInfo.SeriesNumString
        '日付のフォーマット
        ComboDateFormat.SelectedIndex = emReNameInfo.DateFormatIndex
        '挿入位置
        ComboDatePos.SelectedIndex = emReNameInfo.DatePosIndex
        '日付の種類
        Select Case emReNameInfo.DateType
            Case EnumDateKind.mm_LastWriteTime
                OptLastWriteTime.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumDateKind.mm_SATUEIBI
                OptSATUEIBI.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
        End Select
        '追加する文字列のフォーマット
        txtAddString.Text = emReNameInfo.AddString
        '追加する文字列の挿入位置
        ComboAddStringPos.SelectedIndex = emReNameInfo.AddStringPosIndex
        'つなぎ文字列のフォーマット
        ComboAddConnectingString.SelectedIndex = emReNameInfo.AddConnectingStringIndex
        CheckAddConnectingString.Checked = emReNameInfo.FlagAddConnectingString
        '拡張子の設定
        CheckSameExt.Checked = emReNameInfo.FlagSameExt

        CheckJPGExt.Checked = emReNameInfo.FlagSameJPGExt
        ComboJPGExt.SelectedIndex = emReNameInfo.SameJPGExtIndex

        CheckBMPExt.Checked = emReNameInfo.FlagSameBMPExt
        ComboBMPExt.SelectedIndex = emReNameInfo.SameBMPExtIndex

        CheckTIFExt.Checked = emReNameInfo.FlagSameTIFExt
        ComboTIFExt.SelectedIndex = emReNameInfo.SameTIFExtIndex

        CheckPNGExt.Checked = emReNameInfo.FlagSamePNGExt
        ComboPNGExt.SelectedIndex = emReNameInfo.SamePNGExtIndex

        CheckGIFExt.Checked = emReNameInfo.FlagSameGIFExt
        ComboGIFExt.SelectedIndex = emReNameInfo.SameGIFExtIndex

        'その他の変更
        Select Case emReNameInfo.OtherOperation
            Case EnumOtherOperation.mm_Replace
                OptReplace.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumOtherOperation.mm_Delete
                OptDelete.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
            Case EnumOtherOperation.mm_ZenkakuHankaku
                OptZenkakuHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                Select Case emReNameInfo.ZenkakuHankakuOption
                    Case EnumZenkakuHankaku.mm_ZenkakuNumberToHankaku
                        OptNumToHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                    Case EnumZenkakuHankaku.mm_ZenkakuAlphabetToHankaku
                        OptAlphabetToHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                    Case EnumZenkakuHankaku.mm_ZenkakuToHankaku
                        OptZenkakuToHankaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                    Case EnumZenkakuHankaku.mm_HankakuToZenkaku
                        OptHankakuToZenkaku.Checked = True 'UPGRADE_WARNING: Form 中 は、Click イベントを生成しません。
                End Select
        End Select
        '置き換え検索文字
        txtSearchString.Text = emReNameInfo.SearchString
        '置き換え後の文字
        txtReplaceString.Text = emReNameInfo.ReplaceString
        '削除開始位置
        ComboDeleteOption.SelectedIndex = emReNameInfo.DeleteOptionIndex
        '削除文字数
        ComboDeleteLength.SelectedIndex = emReNameInfo.DeleteLengthIndex

        '年
        ComboYear.SelectedIndex = nYear - 2000
        '月
        ComboMonth.SelectedIndex = nMonth - 1
        '日
        ComboDay.SelectedIndex = nDay - 1
        '時
        ComboHour.SelectedIndex = nHour
        '分
        ComboMinute.SelectedIndex = nMinute
        '秒
        ComboSecond.SelectedIndex = nSecond

        ' The enable helpers run after the flag is cleared. SettxtSeriesNumStringEnableChange
        ' comes last because it depends on the group state that ReNameEnabledChange sets.
        FlagNoInput = False

        'Enabledの設定
        '名前の変更Enabled設定
        ReNameEnabledChange()
        'つなぎ文字列を入れるEnabled設定
        AddConnectingStringEnabledChange()
        'その他の変更Enabled設定
        OtherOperationEnabledChange()
        '拡張子の設定
        SameExtEnabledChange()
        '系列数の文字Enabled設定
        SettxtSeriesNumStringEnableChange()

    End Sub

    ''' <summary>
    ''' Disables all three rename groups first, then re-enables only the group of the checked radio.
    ''' If no radio is checked, all three stay disabled.
    ''' </summary>
    Private Sub ReNameEnabledChange()
        GroupBox2.Enabled = False
        GroupBox3.Enabled = False
        GroupBox4.Enabled = False

        If OptSeriesNum.Checked = True Then
            GroupBox2.Enabled = True
        ElseIf OptDate.Checked = True Then
            GroupBox3.Enabled = True
        ElseIf OptAddString.Checked = True Then
            GroupBox4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same disable-then-enable pattern for the four other-operation groups; the timestamp
    ''' group is tested last.
    ''' </summary>
    Private Sub OtherOperationEnabledChange()
        GroupBox6.Enabled = False
        GroupBox7.Enabled = False
        GroupBox8.Enabled = False
        GroupBox9.Enabled = False

        If OptReplace.Checked = True Then
            GroupBox6.Enabled = True
        ElseIf OptDelete.Checked = True Then
            GroupBox7.Enabled = True
        ElseIf OptZenkakuHankaku.Checked = True Then
            GroupBox8.Enabled = True
        ElseIf OptTimeStamp.Checked = True Then
            GroupBox9.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables the combo and its label only while CheckAddConnectingString is checked.
    ''' </summary>
    Private Sub AddConnectingStringEnabledChange()
        ComboAddConnectingString.Enabled = CheckAddConnectingString.Checked
        Label8.Enabled = CheckAddConnectingString.Checked
    End Sub

    ''' <summary>
    ''' The per-type extension group follows the master same-extension check box.
    ''' </summary>
    Private Sub SameExtEnabledChange()
        If CheckSameExt.Checked = True Then
            GroupBox5.Enabled = True
        Else
            GroupBox5.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes default values into emReNameInfo only. The controls do not change until SetTabPage1,
    ''' SetTabPage2 or FormatSetting reads them again. SeriesNumString, the timestamp fields and the
    ''' cPublicVar options are left as they are. With these defaults the digit index 3 shows four
    ''' digits, and every type keeps its first, literal extension.
    ''' </summary>
    Private Sub SetRegularOptionalData()
        '名前の変更
        emReNameInfo.ReNameType = EnumReNameType.mm_SeriesNum
        '系列数のフォーマット
        emReNameInfo.SeriesNumFormatIndex = 0
        '開始数値
        emReNameInfo.SeriesFirstNo = 1
        '桁数
        emReNameInfo.SeriesNumDigitIndex = 3
        '日付のフォーマット
        emReNameInfo.DateFormatIndex = 1
        '挿入位置
        emReNameInfo.DatePosIndex = 0
        '日付の種類
        emReNameInfo.DateType = EnumDateKind.mm_LastWriteTime
        '追加する文字列のフォーマット
        emReNameInfo.AddString = String.Empty
        '追加する文字列の挿入位置
        emReNameInfo.AddStringPosIndex = 0
        'つなぎ文字列を入れる
        emReNameInfo.FlagAddConnectingString = True
        'つなぎ文字列のフォーマット
        emReNameInfo.AddConnectingStringIndex = 0
        '拡張子の設定
        emReNameInfo.FlagSameExt = True

        emReNameInfo.FlagSameJPGExt = True
        emReNameInfo.SameJPGExtIndex = 0

        emReNameInfo.FlagSameBMPExt = True
        emReNameInfo.SameBMPExtIndex = 0

        emReNameInfo.FlagSameTIFExt = True
        emReNameInfo.SameTIFExtIndex = 0

        emReNameInfo.FlagSamePNGExt = True
        emReNameInfo.SamePNGExtIndex = 0

        emReNameInfo.FlagSameGIFExt = True
        emReNameInfo.SameGIFExtIndex = 0

        'その他の変更
        emReNameInfo.OtherOperation = EnumOtherOperation.mm_Replace
        '置き換え検索文字
        emReNameInfo.SearchString = String.Empty
        '置き換え後の文字
        emReNameInfo.ReplaceString = String.Empty
        '削除開始位置
        emReNameInfo.DeleteOptionIndex = 0
        '削除文字数
        emReNameInfo.DeleteLengthIndex = 0
        '全角/半角
        emReNameInfo.ZenkakuHankakuOption = EnumZenkakuHankaku.mm_ZenkakuNumberToHankaku
    End Sub

    ''' <summary>
    ''' Runs after FormClosing, which has already stored the tab index, so resetting the tab to 0
    ''' here does not affect the saved TabControlLastSelectedIndex.
    ''' </summary>
    Private Sub frmThumbNailRename_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'リソースの開放

        TabControl1.SelectedIndex = 0

        ' If neither radio is checked, the previous m_ReNameFileSelect value stays as it was.
        If OptSelect.Checked Then
            cPublicVar.m_ReNameFileSelect = cPublicVar.EnumReNameFileSelect.mm_ThumbNailSelect
        ElseIf OptAllSelect.Checked Then
            cPublicVar.m_ReNameFileSelect = cPublicVar.EnumReNameFileSelect.mm_AllSelect
        End If

        ' Releases the per-session file name, timestamp and selection arrays so that the next
        ' opening starts without data left over from this one.
        AlreadyExistsFileName = Nothing
        RenameFailFileName = Nothing
        emSelectedIndexArray = Nothing

        UndoRedoFileName = Nothing
        UndoRedoTimeStamp = Nothing
        emOrgFileName = Nothing
        emOrgTimeStamp = Nothing
        emRenamedFileName = Nothing
        emDeletedFileName = Nothing
        emSATUEIBI = Nothing
        emSelectedIndexArray = Nothing

        'サムネイルの開放
        If Not (PicThumbnail.Image Is Nothing) Then
            ' The bitmap is disposed before the reference is cleared; clearing the reference alone
            ' would not release the image's resources.
            PicThumbnail.Image.Dispose()
            PicThumbnail.Image = Nothing
        End If
        ImageList1.Images.Clear()


        ' The shortcut keys are set up again and the dirty check runs while the form's fields are
        ' still reachable.
        mShortCutKey.SetShortCutKeysCommand()
        SetFlagThumbNailRenameDirty()

        ' A minimized state has already been saved in FormClosing, so changing it back to Normal
        ' here does not alter the stored value.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    'フォームを閉じるとき変更フラグを立てる
    Private Sub SetFlagThumbNailRenameDirty()
        ' Lists the folder's top-level files and counts those whose extension matches an enabled
        ' picture type. Any such name missing from emInitFileName goes into
        ' cPublicVar.m_ReNamedFileName. The thumbnail view is flagged dirty when the picture count
        ' differs from the initial list or when any new name appears.
        Dim asFiles() As String

        Dim strUCaseExt, strFile As String
        Dim bFlagGetPic As Boolean
        Dim lCount As Integer

        lCount = 0
        ' Directory.GetFiles throws if cDrawPicture.mstrPath does not name an existing directory.
        asFiles = Directory.GetFiles(cDrawPicture.mstrPath, "*", SearchOption.TopDirectoryOnly)

        ' A new list is created on each call, so names from an earlier closing are not carried
        ' over.
        cPublicVar.m_ReNamedFileName = New ArrayList

        For i As Integer = 0 To cDrawPicture.GetUbound(asFiles, 0)
            strUCaseExt = cAlbum1.GetKAKUTYOSI(asFiles(i))
            strFile = Path.GetFileName(asFiles(i))
            bFlagGetPic = False

            ' Only these extension constants count. Files with any other extension are neither
            ' counted nor added to the list, even when their format flag is on.
            Select Case strUCaseExt
                Case JPGExt3, JPGExt4
                    If cPublicVar.m_FlagJPEG = True Then
                        bFlagGetPic = True
                    End If
                Case BMPExt2
                    If cPublicVar.m_FlagBMP = True Then
                        bFlagGetPic = True
                    End If
                Case GIFExt2
                    If cPublicVar.m_FlagGIF = True Then
                        bFlagGetPic = True
                    End If
                Case TIFFExt3, TIFFExt4
                    If cPublicVar.m_FlagTIFF = True Then
                        bFlagGetPic = True
                    End If
                Case PNGExt2
                    If cPublicVar.m_FlagPNG = True Then
                        bFlagGetPic = True
                    End If
            End Select

            If bFlagGetPic = True Then
                ' The string match is case-sensitive, so a file whose name changed only in letter
                ' case is recorded as a new name.
                If emInitFileName.Contains(strFile) = False Then
                    cPublicVar.m_ReNamedFileName.Add(strFile)
                End If

                ' Every matching picture is counted, whether or not it is new, so the count can be
                ' compared with the initial number of files.
                lCount += 1
            End If
        Next i

        ' For example, if emInitFileName's upper bound is 9 (10 files) and 9 pictures remain, then
        ' 9+1 is not 9 and the view is flagged dirty. When GetUbound reports an upper bound below
        ' 0, the count comparison is skipped.
        If cDrawPicture.GetUbound(emInitFileName, 0) >= 0 AndAlso cDrawPicture.GetUbound(emInitFileName, 0) + 1 <> lCount Then
            Thumbnail.FlagThumbNailRenameDirty = True
        End If

        ' The initial name list is released once both comparisons that need it have been made.
        emInitFileName = Nothing

        ' This covers renames that keep the count the same. For example, if one of 10 files is
        ' renamed, the count stays at 10, but its new name is listed and the view is still flagged
        ' dirty.
        If cPublicVar.m_ReNamedFileName IsNot Nothing AndAlso cPublicVar.m_ReNamedFileName.Count >= 1 Then
            Thumbnail.FlagThumbNailRenameDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Saves the opacity, window state, tab index and column widths before FormClosed clears the
    ''' form's data and resets the tab.
    ''' </summary>
    Private Sub frmThumbNailRename_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '不透明戻す
        cAlbum1.DoOpacity(Me)

        cPublicVar.m_frmThumbNailReNameWindowState = Me.WindowState

        TabControlLastSelectedIndex = TabControl1.SelectedIndex

        Dim i As Integer

        With ListView1
            ' m_ReNameColumnWidth must have an entry for every column index of ListView1.
            For i = 0 To .Columns.Count - 1
                cPublicVar.m_ReNameColumnWidth(i) = .Columns.Item(i).Width
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Reads Date.Now once, so the year, month, day and time parts all come from the same moment;
    ''' SetTabPage2 and FormatSetting then select these values.
    ''' </summary>
    Private Sub SetNow()
        Dim d As Date = Date.Now

        nYear = d.Year
        nMonth = d.Month
        nHour = d.Hour
        nDay = d.Day
        nMinute = d.Minute
        nSecond = d.Second
    End Sub

    ''' <summary>
    ''' Moves the header controls and the panel by BT and shrinks the panel by the same amount, so
    ''' its bottom edge stays where it was. For example, with BT 20 a panel at top 100 with height
    ''' 400 moves to 120 with height 380, and its bottom stays at 500.
    ''' </summary>
    Private Sub SetControlTop(ByVal BT As Integer)
        Label1.Top = Label1.Top + BT
        lblPath.Top = lblPath.Top + BT
        btnAllSelect.Top = btnAllSelect.Top + BT
        btnAllReset.Top = btnAllReset.Top + BT
        btnThumbNailRefresh.Top = btnThumbNailRefresh.Top + BT
        btnTop.Top = btnTop.Top + BT
        btnDown.Top = btnDown.Top + BT
        btnUp.Top = btnUp.Top + BT
        btnBottom.Top = btnBottom.Top + BT
        btnDelete.Top = btnDelete.Top + BT
        btnFilterReset.Top = btnFilterReset.Top + BT
        Label21.Top = Label21.Top + BT

        PanelReName.Top = PanelReName.Top + BT
        PanelReName.Height = PanelReName.Height - BT
    End Sub

    ''' <summary>
    ''' Checks the stored window position and size against the screen's working area. If the window
    ''' would reach past the right or bottom edge, it resets the stored size to the form's minimum
    ''' and centres the window.
    ''' </summary>
    Private Sub CheckFormSize()
        Dim ret As Boolean
        Dim FRMSY As Single
        Dim FRMSX As Single
        Dim PCFrmWidth As Single
        Dim PCFrmHeight As Single

        ret = cDrawPicture.IsDPINormal(FRMSX, FRMSY)

        If ret = True Then
            ' IsDPINormal leaves the scale values as percentages, so 125 becomes a factor of 1.25.
            FRMSX = FRMSX / 100
            FRMSY = FRMSY / 100

            PCFrmWidth = SystemInformation.WorkingArea.Width
            PCFrmHeight = SystemInformation.WorkingArea.Height

            ' Only the width and height are scaled, not the left and top positions. For example,
            ' with a 1920-wide work area, left 1000 and width 800 at 1.25, the result is 1000 +
            ' 1000 = 2000, which is at least 1920, so the stored geometry is reset.
            If cPublicVar.m_frmThumbNailReNameLeft + cPublicVar.m_frmThumbNailReNameWidth * FRMSX >= PCFrmWidth Or _
            cPublicVar.m_frmThumbNailReNameTop + cPublicVar.m_frmThumbNailReNameHeight * FRMSY >= PCFrmHeight Then
                cPublicVar.m_frmThumbNailReNameWidth = Me.MinimumSize.Width
                cPublicVar.m_frmThumbNailReNameHeight = Me.MinimumSize.Height
                ' Centring places the minimum-size window in the middle of the working area; with
                ' a width of 1920 and a minimum width of 600, the left edge becomes (1920 - 600) /
                ' 2 = 660.
                cPublicVar.m_frmThumbNailReNameLeft = CInt((PCFrmWidth - cPublicVar.m_frmThumbNailReNameWidth) / 2)
                cPublicVar.m_frmThumbNailReNameTop = CInt((PCFrmHeight - cPublicVar.m_frmThumbNailReNameHeight) / 2)
            End If
        End If
    End Sub
End Class
End Namespace
