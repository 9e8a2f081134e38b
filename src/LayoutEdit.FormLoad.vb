' Loads the layout editing form with the style that LayoutSetting points to. The style is read
' from tmStyle and tmLayoutName at index (TabNum, SheetNum, emFlagSelectedPaper), and each text
' box, check box and label is filled from it. Several values are also copied into em-prefixed
' fields, so the starting values are kept apart from whatever the user later types. The order of
' steps matters: the Option1 array and its handler must be in place before the saved title option
' is checked. SSTab1 stays hidden until every control is set. FlagCheck and m_FlagOpt are raised
' only while the code itself changes the list view and option buttons.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class LayoutEdit

    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで必要です。"
#End Region

    Private Sub LayoutEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Me.Opacity = 100

        'combo height (header footer logo) set Owner Draw Fixed
        ComboHeaderLogoHeight.DrawMode = DrawMode.OwnerDrawFixed
        ' With OwnerDrawFixed, each item of both logo-height combos is painted by the form's own
        ' DrawItem drawing rather than by the control.
        ComboFooterLogoHeight.DrawMode = DrawMode.OwnerDrawFixed

        ' Both bitmap handles are reset to 0 just before the preview call that fills them, one
        ' call with the header selector and one with the footer selector.
        HeaderLogohBitmap = 0
        FooterLogohBitmap = 0
        'make bitmap for combo Hd/Ft logo preview
        cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(HeaderLogohBitmap, cPublicVar.EnumPHFTC.mm_TextHeader, True)
        cAlbum1.MakeHeaderFooterLogoPreviewhBitmap(FooterLogohBitmap, cPublicVar.EnumPHFTC.mm_TextFooter, True)

        Dim strPaper As String = String.Empty

        '開かれた時にPanelを隠しているタブコントロールに画面に表示されていないPanelを貼り付ける
        _SSTab1_TabPage1.Controls.Add(PanelColor)

        SSTab1.DrawMode = TabDrawMode.OwnerDrawFixed 'Owner Draw Fixed

        FlagfrmShown = False
        ' The dialog result starts as Cancel on every load, and stays Cancel unless other code
        ' changes it before the form closes.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        'タイトル毎のラジオボタンをコレクションにする
        Option1(0) = Option10
        Option1(1) = Option11
        Option1(2) = Option12
        Option1(3) = Option13

        ' The Tag of each option button holds its array index 0 to 3, so the shared handler can
        ' tell which title mode was picked.
        For j = 0 To 3
            Option1(j).Tag = j
        Next j
        ' The four buttons share one handler, and it is attached before the stored title option is
        ' checked further down. That check raises CheckedChanged, so the handler already runs
        ' during load.
        AddHandler Option1(0).CheckedChanged, AddressOf Me.Option1_CheckedChanged
        AddHandler Option1(1).CheckedChanged, AddressOf Me.Option1_CheckedChanged
        AddHandler Option1(2).CheckedChanged, AddressOf Me.Option1_CheckedChanged
        AddHandler Option1(3).CheckedChanged, AddressOf Me.Option1_CheckedChanged


        'SSTab1,2 の初期時は起動時にクリックされるため、その制御をするフラグ
        FlagTab1 = True
        ' SSTab1 stays hidden while its pages and contents are set up, and is shown again at the
        ' end of this method.
        SSTab1.Visible = False

        SSTab1.SelectedIndex = 0
        SSTab2.SelectedIndex = 0

        FlagPanelColorShow = False

        FlagItemCheck = False

        'setting label colors
        ArrangeLabelColor()

        '最初の時に表示する
        'a-2-4. LayoutSettingの設定をVariableを参照とする
        With LayoutSetting
            '用紙サイズ Flag 0:A4 1:A3 2:B4 3:B5
            Select Case (.emFlagPaperSize)
                ' Paper flags 0 to 3 give the text prefix. Flag 4 or any other value leaves
                ' strPaper as String.Empty.
                Case 0 'A4
                    strPaper = "A4"
                Case 1  'A3
                    strPaper = "A3"
                Case 2  'b4
                    strPaper = "B4"
                Case 3  'b5
                    strPaper = "B5"
                Case 4  '写真
            End Select

            Dim strTY As String
            Dim strLayoutnoTY As String

            '縦横Flag
            If .emTYFlag = 0 Then '縦
                strTY = "縦"
                strLayoutnoTY = "T"
            Else
                strTY = "横"
                strLayoutnoTY = "Y"
            End If

            ' These two values and emFlagSelectedPaper together form the (i, j, k) index used for
            ' every tmStyle and tmLayoutName read below.
            TabNum = .emSelectedTabNum
            SheetNum = .emSelectedPicSheetNum '1つの欄に複数のシートがある場合のシート番号

            LabelPaper.Text = strPaper & strTY
            LabelStyle.Text = "スタイル" & Trim(Str(TabNum + 1))
            ' Str puts a leading space before a non-negative number, and Trim removes it. For
            ' example, paper 0, emTYFlag 0, TabNum 1 and SheetNum 0 give "A4TS21" here and "スタイル2"
            ' in LabelStyle.
            LabelLayoutNo.Text = strPaper & strLayoutnoTY & "S" & Trim(Str(TabNum + 1)) & Trim(Str(SheetNum + 1))

            'Labelの表示
            emFlagSelectedPaper = .emFlagSelectedPaper

        End With


        'テキストデータの表示
        TextLayoutName.Text = tmLayoutName(TabNum, SheetNum, emFlagSelectedPaper)
        Dim Tate As Integer
        Dim Yoko As Integer

        ' The short names i, j and k only alias the index, so the many tmStyle reads below stay
        ' shorter.
        i = TabNum
        j = SheetNum
        k = emFlagSelectedPaper

        Tate = tmStyle(i, j, k).tmTatenum
        Yoko = tmStyle(i, j, k).tmYokonum

        TextTate.Text = Trim(Str(Tate))
        TextYoko.Text = Trim(Str(Yoko))

        '表示／非表示設定
        TextTitleH.Text = Trim(Str(tmStyle(i, j, k).tmTitleH))
        TextCommentH.Text = Trim(Str(tmStyle(i, j, k).tmCommentH))
        TextCommentMinW.Text = Trim(Str(tmStyle(i, j, k).tmCommentMinW))
        TextCommentMaxW.Text = Trim(Str(tmStyle(i, j, k).tmCommentMaxW))
        TextH.Text = Trim(Str(tmStyle(i, j, k).tmHeadH))
        TextF.Text = Trim(Str(tmStyle(i, j, k).tmFootH))
        TextPPV.Text = Trim(Str(tmStyle(i, j, k).tmPPV))
        TextPPH.Text = Trim(Str(tmStyle(i, j, k).tmPPH))

        'スタイル1、スタイル4の写真横間隔
        If LabelStyle.Text = "スタイル1" Or LabelStyle.Text = "スタイル4" Then
            ' The style checks below compare LabelStyle.Text, which is TabNum + 1. So "スタイル1"
            ' means TabNum 0, and the checks depend on that label having been set above.
            TextTCV.Text = Trim(Str(tmStyle(i, j, k).tmTCV))
            TextTCV.Enabled = True
            Label81.Enabled = True
            Label80.Enabled = True
        Else
            TextTCV.Text = String.Empty
            TextTCV.Enabled = False
            Label81.Enabled = False
            Label80.Enabled = False
        End If

        'スタイル2,3の写真上間隔
        If LabelStyle.Text = "スタイル2" Or LabelStyle.Text = "スタイル3" Then
            TextPTV.Text = Trim(Str(tmStyle(i, j, k).tmPTV))
            TextPTV.Enabled = True
            Label79.Enabled = True
            Label78.Enabled = True
        Else
            TextPTV.Text = String.Empty
            TextPTV.Enabled = False
            Label79.Enabled = False
            Label78.Enabled = False
        End If

        'スタイル2の写真横間隔
        If LabelStyle.Text = "スタイル2" Then
            ' PCV is filled for every style. Only the enabled state differs: it is locked for
            ' style 2.
            TextPCV.Text = Trim(Str(tmStyle(i, j, k).tmPCV))
            TextPCV.Enabled = False
            Label39.Enabled = False
            Label27.Enabled = False
        Else
            TextPCV.Text = Trim(Str(tmStyle(i, j, k).tmPCV))
            TextPCV.Enabled = True
            Label39.Enabled = True
            Label27.Enabled = True
        End If

        'スタイル3,4の写真横間隔を入力不可とする
        If LabelStyle.Text = "スタイル3" Or LabelStyle.Text = "スタイル4" Then
            ' PCH is likewise always filled, and is locked for styles 3 and 4.
            TextPCH.Text = Trim(Str(tmStyle(i, j, k).tmPCH))
            TextPCH.Enabled = False
            Label38.Enabled = False
            Label28.Enabled = False
        Else
            TextPCH.Text = Trim(Str(tmStyle(i, j, k).tmPCH))
            TextPCH.Enabled = True
            Label38.Enabled = True
            Label28.Enabled = True
        End If

        TextHPV.Text = Trim(Str(tmStyle(i, j, k).tmHPV))
        TextFPV.Text = Trim(Str(tmStyle(i, j, k).tmFPV))
        ' The format keeps at least one decimal and at most five. So 2 shows as "2.0", 1.5 as
        ' "1.5", and 0.123456 as "0.12346".
        TextnRatio.Text = Format(tmStyle(i, j, k).tmnRatio, "#0.0####")
        TextPhotoMin.Text = Trim(Str(tmStyle(i, j, k).tmPhotoMin))

        '初期値確保
        emHeaderFontSize = tmStyle(i, j, k).tmHeaderFont.tmFontSize
        ' These em fields keep the style's font sizes and picture numbering and date settings as
        ' the starting values for editing.
        emTitleFontSize = tmStyle(i, j, k).tmTitleFont.tmFontSize
        emCommentFontSize = tmStyle(i, j, k).tmCommentFont.tmFontSize
        emFooterFontSize = tmStyle(i, j, k).tmFooterFont.tmFontSize
        emPictureDateFormat = tmStyle(i, j, k).tmPictureDateFormat
        emFlagDatePrefix = tmStyle(i, j, k).tmFlagDatePrefix
        emstrDatePrefix = tmStyle(i, j, k).tmstrDatePrefix
        emFileExtention = tmStyle(i, j, k).tmFileExtention
        emPicNumFormat = tmStyle(i, j, k).tmPicNumFormat
        emstrPicNumFormatLeft = tmStyle(i, j, k).tmstrPicNumFormatLeft
        emstrPicNumFormatRight = tmStyle(i, j, k).tmstrPicNumFormatRight
        emPicStartNum = tmStyle(i, j, k).tmPicStartNum

        'チェックボックスのチェック
        '-----------------------------------------------------
        'タイトル
        If tmStyle(i, j, k).tmFlagTitle = True Then
            ' Each check box and its matching em flag are set together, so the control and the
            ' flag start out equal.
            CheckTitle.Checked = True
            emFlagTitle = True
        Else
            CheckTitle.Checked = False
            emFlagTitle = False
        End If

        'コメント
        If tmStyle(i, j, k).tmFlagComment = True Then
            CheckComment.Checked = True
            emFlagComment = True
        Else
            CheckComment.Checked = False
            emFlagComment = False
        End If

        'ヘッダー
        If tmStyle(i, j, k).tmFlagHeader = True Then
            CheckHeader.Checked = True
            emFlagHeader = True
        Else
            CheckHeader.Checked = False
            emFlagHeader = False
        End If

        'フッター
        If tmStyle(i, j, k).tmFlagFooter = True Then
            CheckFooter.Checked = True
            emFlagFooter = True
        Else
            CheckFooter.Checked = False
            emFlagFooter = False
        End If

        '豆図表示
        If tmStyle(i, j, k).tmMamezuShow = True Then
            CheckMamezu.Checked = True
            emFlagMamezuShow = True
        Else
            CheckMamezu.Checked = False
            emFlagMamezuShow = False
        End If


        'タイトル表示のラジオコントロール
        Option1(tmStyle(i, j, k).tmTitleShowSelect).Checked = True

        ' Stored comment values 1, 2 and 3 are mapped to the matching showOnePicNum, showTwoPicNum
        ' and showThreePIcNum members. Any other value is used as it is.
        mFileOpenNew.ConvertOldCommentShowMultiSelect(cPublicVar.tmStyle(i, j, k).tmCommentShowSelect)
        ' The value is read back from tmStyle after ConvertOldCommentShowMultiSelect has been
        ' called on that same element.
        tmCommentShowMultiSelect = tmStyle(i, j, k).tmCommentShowSelect
        If tmCommentShowMultiSelect = 1 Then
            'it needs to convert New value
            tmCommentShowMultiSelect = cAlbumMultiShow.enumShowComment.showOnePicNum
        ElseIf tmCommentShowMultiSelect = 2 Then
            tmCommentShowMultiSelect = cAlbumMultiShow.enumShowComment.showTwoPicNum
        ElseIf tmCommentShowMultiSelect = 3 Then
            tmCommentShowMultiSelect = cAlbumMultiShow.enumShowComment.showThreePIcNum
        End If

        'Old commentFlag check
        tmMultiSelect = tmCommentShowMultiSelect

        'Layout.H set by auto rotate or NOT
        CheckAutoRotate.Checked = LayoutSetting.emFlagPicAutoRotation

        ' FlagCheck is True only while ShowMultiSelectListView fills ListView1 from the comment
        ' mode, and it is lowered right after.
        FlagCheck = True
        mPicNumListView.ShowMultiSelectListView(ListView1, tmCommentShowMultiSelect)
        FlagCheck = False

        'Pic num listview set enabled true or false
        cPublicVar.m_FlagOpt = True
        ' m_FlagOpt stays True for this whole block, so it is set while the option buttons are
        ' checked in code. If there is no comment, user input is selected and the list view and
        ' order button are greyed out. Any other mode enables them.
        If tmCommentShowMultiSelect = cAlbumMultiShow.enumShowComment.showNoComent Then
            OptUserInput.Checked = True
            ListView1.Enabled = False
            ListView1.ForeColor = Color.DarkGray
            ListView1.BackColor = SystemColors.Control
            ListView1.Refresh()
            btnShowOrder.Enabled = False

        Else
            OptShowMultiSelect.Checked = True
            ListView1.Enabled = True
            ListView1.ForeColor = Color.Black
            ListView1.BackColor = SystemColors.Window
            ListView1.Refresh()
            btnShowOrder.Enabled = True
        End If
        'Pic num listview set True or False
        mPicNumListView.SetListViewEnabledChange(ListView1, tmMultiSelect)
        cPublicVar.m_FlagOpt = False


        'タイトル非表示オプションは、選択肢を非表示にする
        If (cAlbumMultiShow.CommentIncludePicNum(tmCommentShowMultiSelect)) Then
            ' When the comment mode includes a picture number, the fourth title option is
            ' disabled. Otherwise it can be chosen.
            Option1(3).Enabled = False
        Else
            Option1(3).Enabled = True
        End If

        ' Layouts 1 and 2 edit the minimum and maximum comment width. The other layouts edit the
        ' comment height, and the widths are disabled for them.
        If TabNum = cPublicVar.enumLayoutNumber.layout_1 Or TabNum = cPublicVar.enumLayoutNumber.layout_2 Then '1,2なら
            Label20.Enabled = False
            Label31.Enabled = False
            TextCommentH.Enabled = False
            Label32.Enabled = True
            Label33.Enabled = True
            Label21.Enabled = True
            Label22.Enabled = True
            TextCommentMinW.Enabled = True
            TextCommentMaxW.Enabled = True
        Else
            Label20.Enabled = True
            Label21.Enabled = False
            Label22.Enabled = False
            Label31.Enabled = True
            Label32.Enabled = False
            Label33.Enabled = False
            TextCommentH.Enabled = True
            TextCommentMinW.Enabled = False
            TextCommentMaxW.Enabled = False
        End If
        ' The grid counts are shown but can't be edited on this form.
        TextTate.ReadOnly = True
        TextYoko.ReadOnly = True
        TextTate.Enabled = False
        TextYoko.Enabled = False

        'スタイル毎のImage設定
        Select Case (TabNum)
            ' The preview image follows TabNum. A value outside layout_1 to layout_4 leaves
            ' ImageStyle as it was.
            Case cPublicVar.enumLayoutNumber.layout_1 '0 1023/1374
                ImageStyle.Image = My.Resources.Layout1
            Case cPublicVar.enumLayoutNumber.layout_2 '1 755 / 1365
                ImageStyle.Image = My.Resources.Layout2
            Case cPublicVar.enumLayoutNumber.layout_3 ' 2 1152/1386
                ImageStyle.Image = My.Resources.Layout3
            Case cPublicVar.enumLayoutNumber.layout_4 '3 756 / 1344
                ImageStyle.Image = My.Resources.Layout4
        End Select


        FlagCombo = False
        FlagAllStyle = False 'タブの初期値設定する。
        '一度選択されたものを選択すらとれるようにする(だめ)
        FlagTab(0) = False
        FlagTab(1) = False
        FlagTab(2) = False
        FlagTab(3) = False
        FlagTab(4) = False

        SSTab1.Visible = True

        ' Records that the settings dialog is being reached from LayoutEdit.
        cPublicVar.m_FlagSettingDialog = cPublicVar.EnumSettingDialogFrom.mm_FromLayoutEdit '2014.12.29

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Selecting a page of SSTab3 runs no code of its own.
    ''' </summary>
    Private Sub SSTab3_Selected(sender As Object, e As TabControlEventArgs) Handles SSTab3.Selected
    End Sub
End Class
End Namespace
