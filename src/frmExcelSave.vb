' Loads the Excel save settings from the shared cPublicVar fields into the controls, and writes
' them back on OK. The page, arrangement and sheet choices each map one radio button to one stored
' value, and any unknown stored value falls back to the first option. The group list shows only
' groups that have photos, and emGroupIndex remembers which album tab each row stands for, so the
' checks can be written back into m_GroupTabOutPut by tab number. OK is refused until the page
' range parses and at least one group is checked.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' Excel 保存の条件（Thumbnail.Colors.vb ShowExcelSaveDialog → DoExcelSave が読む）：保存するページ
''' （cPublicVar.m_ExcelPageSelect / m_strExcelPageRange）、ページの並べ方（1ページずつ・見開き・袋とじ：
''' m_FlagPageRollExcelSave / m_FlagPageFolderExcelSave）、シートの分け方（m_CPSelection）、保存するグループ
''' （m_GroupTabOutPut）、写真を JPEG で保存する（m_FlagExcelSaveAsJPEG）、保存後に Excel で開く
''' （m_FlagExcelOpen）。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Public Class frmExcelSave
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupPage As System.Windows.Forms.GroupBox
    Friend WithEvents OptAllPage As System.Windows.Forms.RadioButton
    Friend WithEvents OptShownPage As System.Windows.Forms.RadioButton
    Friend WithEvents OptIndicatedPage As System.Windows.Forms.RadioButton
    Friend WithEvents txtPageRange As System.Windows.Forms.TextBox
    Friend WithEvents lblPageRange As System.Windows.Forms.Label
    Friend WithEvents GroupPrintType As System.Windows.Forms.GroupBox
    Friend WithEvents OptSingle As System.Windows.Forms.RadioButton
    Friend WithEvents OptPageRoll As System.Windows.Forms.RadioButton
    Friend WithEvents OptPageFolder As System.Windows.Forms.RadioButton
    Friend WithEvents GroupSheet As System.Windows.Forms.GroupBox
    Friend WithEvents OptOneSheet As System.Windows.Forms.RadioButton
    Friend WithEvents OptEverySheet As System.Windows.Forms.RadioButton
    Friend WithEvents OptGroupEveryFile As System.Windows.Forms.RadioButton
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents ListGroup As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkSaveAsJPEG As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcelOpen As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>ListGroup の行 → グループ（タブ）の番号</summary>
    Private emGroupIndex As New List(Of Integer)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.GroupPage = New System.Windows.Forms.GroupBox()
        Me.OptAllPage = New System.Windows.Forms.RadioButton()
        Me.OptShownPage = New System.Windows.Forms.RadioButton()
        Me.OptIndicatedPage = New System.Windows.Forms.RadioButton()
        Me.txtPageRange = New System.Windows.Forms.TextBox()
        Me.lblPageRange = New System.Windows.Forms.Label()
        Me.GroupPrintType = New System.Windows.Forms.GroupBox()
        Me.OptSingle = New System.Windows.Forms.RadioButton()
        Me.OptPageRoll = New System.Windows.Forms.RadioButton()
        Me.OptPageFolder = New System.Windows.Forms.RadioButton()
        Me.GroupSheet = New System.Windows.Forms.GroupBox()
        Me.OptOneSheet = New System.Windows.Forms.RadioButton()
        Me.OptEverySheet = New System.Windows.Forms.RadioButton()
        Me.OptGroupEveryFile = New System.Windows.Forms.RadioButton()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.ListGroup = New System.Windows.Forms.CheckedListBox()
        Me.chkSaveAsJPEG = New System.Windows.Forms.CheckBox()
        Me.chkExcelOpen = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupPage.SuspendLayout()
        Me.GroupPrintType.SuspendLayout()
        Me.GroupSheet.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupPage
        '
        Me.GroupPage.Controls.Add(Me.OptAllPage)
        Me.GroupPage.Controls.Add(Me.OptShownPage)
        Me.GroupPage.Controls.Add(Me.OptIndicatedPage)
        Me.GroupPage.Controls.Add(Me.txtPageRange)
        Me.GroupPage.Controls.Add(Me.lblPageRange)
        Me.GroupPage.Location = New System.Drawing.Point(12, 8)
        Me.GroupPage.Name = "GroupPage"
        Me.GroupPage.Size = New System.Drawing.Size(240, 100)
        Me.GroupPage.Text = "保存するページ"
        '
        'OptAllPage
        '
        Me.OptAllPage.Location = New System.Drawing.Point(12, 18)
        Me.OptAllPage.Name = "OptAllPage"
        Me.OptAllPage.Size = New System.Drawing.Size(220, 20)
        Me.OptAllPage.Text = "すべてのページ"
        '
        'OptShownPage
        '
        Me.OptShownPage.Location = New System.Drawing.Point(12, 40)
        Me.OptShownPage.Name = "OptShownPage"
        Me.OptShownPage.Size = New System.Drawing.Size(220, 20)
        Me.OptShownPage.Text = "表示中のページ"
        '
        'OptIndicatedPage
        '
        Me.OptIndicatedPage.Location = New System.Drawing.Point(12, 62)
        Me.OptIndicatedPage.Name = "OptIndicatedPage"
        Me.OptIndicatedPage.Size = New System.Drawing.Size(80, 20)
        Me.OptIndicatedPage.Text = "ページ指定"
        '
        'txtPageRange
        '
        Me.txtPageRange.Location = New System.Drawing.Point(94, 62)
        Me.txtPageRange.Name = "txtPageRange"
        Me.txtPageRange.Size = New System.Drawing.Size(80, 19)
        '
        'lblPageRange
        '
        Me.lblPageRange.Location = New System.Drawing.Point(92, 82)
        Me.lblPageRange.Name = "lblPageRange"
        Me.lblPageRange.Size = New System.Drawing.Size(140, 14)
        Me.lblPageRange.Text = "（例：3 または 2-5）"
        '
        'GroupPrintType
        '
        Me.GroupPrintType.Controls.Add(Me.OptSingle)
        Me.GroupPrintType.Controls.Add(Me.OptPageRoll)
        Me.GroupPrintType.Controls.Add(Me.OptPageFolder)
        Me.GroupPrintType.Location = New System.Drawing.Point(12, 114)
        Me.GroupPrintType.Name = "GroupPrintType"
        Me.GroupPrintType.Size = New System.Drawing.Size(240, 92)
        Me.GroupPrintType.Text = "ページの並べ方"
        '
        'OptSingle
        '
        Me.OptSingle.Location = New System.Drawing.Point(12, 18)
        Me.OptSingle.Name = "OptSingle"
        Me.OptSingle.Size = New System.Drawing.Size(220, 20)
        Me.OptSingle.Text = "1ページずつ"
        '
        'OptPageRoll
        '
        Me.OptPageRoll.Location = New System.Drawing.Point(12, 40)
        Me.OptPageRoll.Name = "OptPageRoll"
        Me.OptPageRoll.Size = New System.Drawing.Size(220, 20)
        Me.OptPageRoll.Text = "見開き（2ページずつ）"
        '
        'OptPageFolder
        '
        Me.OptPageFolder.Location = New System.Drawing.Point(12, 62)
        Me.OptPageFolder.Name = "OptPageFolder"
        Me.OptPageFolder.Size = New System.Drawing.Size(220, 20)
        Me.OptPageFolder.Text = "袋とじ"
        '
        'GroupSheet
        '
        Me.GroupSheet.Controls.Add(Me.OptOneSheet)
        Me.GroupSheet.Controls.Add(Me.OptEverySheet)
        Me.GroupSheet.Controls.Add(Me.OptGroupEveryFile)
        Me.GroupSheet.Location = New System.Drawing.Point(12, 212)
        Me.GroupSheet.Name = "GroupSheet"
        Me.GroupSheet.Size = New System.Drawing.Size(240, 92)
        Me.GroupSheet.Text = "シート・ファイルの分け方"
        '
        'OptOneSheet
        '
        Me.OptOneSheet.Location = New System.Drawing.Point(12, 18)
        Me.OptOneSheet.Name = "OptOneSheet"
        Me.OptOneSheet.Size = New System.Drawing.Size(220, 20)
        Me.OptOneSheet.Text = "1つのシートにまとめる"
        '
        'OptEverySheet
        '
        Me.OptEverySheet.Location = New System.Drawing.Point(12, 40)
        Me.OptEverySheet.Name = "OptEverySheet"
        Me.OptEverySheet.Size = New System.Drawing.Size(220, 20)
        Me.OptEverySheet.Text = "ページごとに別のシート"
        '
        'OptGroupEveryFile
        '
        Me.OptGroupEveryFile.Location = New System.Drawing.Point(12, 62)
        Me.OptGroupEveryFile.Name = "OptGroupEveryFile"
        Me.OptGroupEveryFile.Size = New System.Drawing.Size(220, 20)
        Me.OptGroupEveryFile.Text = "グループごとに別のファイル"
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(262, 10)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(200, 18)
        Me.lblGroup.Text = "保存するグループ："
        '
        'ListGroup
        '
        Me.ListGroup.CheckOnClick = True
        Me.ListGroup.IntegralHeight = False
        Me.ListGroup.Location = New System.Drawing.Point(264, 30)
        Me.ListGroup.Name = "ListGroup"
        Me.ListGroup.Size = New System.Drawing.Size(200, 274)
        '
        'chkSaveAsJPEG
        '
        Me.chkSaveAsJPEG.Location = New System.Drawing.Point(14, 312)
        Me.chkSaveAsJPEG.Name = "chkSaveAsJPEG"
        Me.chkSaveAsJPEG.Size = New System.Drawing.Size(450, 20)
        Me.chkSaveAsJPEG.Text = "写真をJPEG形式で保存する（ファイルが小さくなります）"
        '
        'chkExcelOpen
        '
        Me.chkExcelOpen.Location = New System.Drawing.Point(14, 334)
        Me.chkExcelOpen.Name = "chkExcelOpen"
        Me.chkExcelOpen.Size = New System.Drawing.Size(450, 20)
        Me.chkExcelOpen.Text = "保存後にExcelで開く"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(294, 362)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "次へ"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(382, 362)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmExcelSave
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(476, 400)
        Me.Controls.Add(Me.GroupPage)
        Me.Controls.Add(Me.GroupPrintType)
        Me.Controls.Add(Me.GroupSheet)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.ListGroup)
        Me.Controls.Add(Me.chkSaveAsJPEG)
        Me.Controls.Add(Me.chkExcelOpen)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExcelSave"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel保存"
        Me.GroupPage.ResumeLayout(False)
        Me.GroupPage.PerformLayout()
        Me.GroupPrintType.ResumeLayout(False)
        Me.GroupSheet.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmExcelSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The result stays Cancel unless OK completes, so closing the window or failing validation
        ' leaves Cancel.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        Select Case cPublicVar.m_ExcelPageSelect
            Case cPrinterSetting.PageSelect.MM_ShownPage : OptShownPage.Checked = True
            Case cPrinterSetting.PageSelect.MM_IndicatedPage : OptIndicatedPage.Checked = True
            Case Else : OptAllPage.Checked = True
        End Select
        txtPageRange.Text = cPublicVar.m_strExcelPageRange

        ' The roll flag is tested first, so if both stored flags are True the dialog shows the
        ' two-page option.
        If cPublicVar.m_FlagPageRollExcelSave Then
            OptPageRoll.Checked = True
        ElseIf cPublicVar.m_FlagPageFolderExcelSave Then
            OptPageFolder.Checked = True
        Else
            OptSingle.Checked = True
        End If

        Select Case cPublicVar.m_CPSelection
            Case cPublicVar.EnumSheet.mm_GroupEveryFile : OptGroupEveryFile.Checked = True
            Case cPublicVar.EnumSheet.mm_EverySheet : OptEverySheet.Checked = True
            Case Else : OptOneSheet.Checked = True
        End Select

        ' 写真のあるグループを並べる（チェックは cAlbumMultiShow.SetGroupOutPut が決めた m_GroupTabOutPut）。
        ListGroup.Items.Clear()
        emGroupIndex.Clear()
        ' Blank groups get no row, so row numbers and tab numbers can differ: with tabs 0, 1 and 2
        ' where tab 1 is blank, rows 0 and 1 map to tabs 0 and 2.
        For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If cAlbumMultiShow.IsAlbumGroupBlank(i) = False Then
                emGroupIndex.Add(i)
                Dim FlagOut As Boolean = False
                ' The stored array may be Nothing or shorter than the current tab count; those
                ' tabs start unchecked.
                If cPublicVar.m_GroupTabOutPut IsNot Nothing AndAlso i <= UBound(cPublicVar.m_GroupTabOutPut) Then FlagOut = cPublicVar.m_GroupTabOutPut(i)
                ListGroup.Items.Add(cAlbumMultiShow.GetAlbumGroupName(i), FlagOut)
            End If
        Next

        chkSaveAsJPEG.Checked = cPublicVar.m_FlagExcelSaveAsJPEG
        chkExcelOpen.Checked = cPublicVar.m_FlagExcelOpen
        SetEnabled()
    End Sub

    Private Sub SetEnabled()
        ' Only the page-range option uses the text box; this is called from Load and from each
        ' page CheckedChanged.
        txtPageRange.Enabled = OptIndicatedPage.Checked
    End Sub

    Private Sub OptPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptAllPage.CheckedChanged, OptShownPage.CheckedChanged, OptIndicatedPage.CheckedChanged
        SetEnabled()
    End Sub

    ''' <summary>「n」または「a-b」（1 ≦ a ≦ b ≦ 総ページ数）なら True。</summary>
    Private Function IsPageRangeValid(ByVal strRange As String) As Boolean
        Dim s As String = strRange.Trim()
        Dim StartPage As Integer, EndPage As Integer
        ' Worked cases with 10 pages: "2-5" gives 2 and 5 and passes; "5-2" fails because start
        ' exceeds end; "3" becomes 3 to 3; "-3" has an empty part before the dash, so TryParse
        ' fails; "12" fails against 10 pages. With m_TotalpageNum 0, every range fails.
        Dim Pos As Integer = s.IndexOf("-")
        If Pos > -1 Then
            ' Only the first dash splits the text, so "2-5-7" leaves "5-7" as the end part, which
            ' fails to parse.
            If Integer.TryParse(s.Substring(0, Pos).Trim(), StartPage) = False Then Return False
            If Integer.TryParse(s.Substring(Pos + 1).Trim(), EndPage) = False Then Return False
        Else
            If Integer.TryParse(s, StartPage) = False Then Return False
            EndPage = StartPage
        End If
        Return StartPage >= 1 AndAlso StartPage <= EndPage AndAlso EndPage <= cPublicVar.m_TotalpageNum
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The range is checked only when page range is chosen; with the other options its text is
        ' ignored.
        If OptIndicatedPage.Checked AndAlso IsPageRangeValid(txtPageRange.Text) = False Then
            MessageBox.Show("ページの指定が正しくありません。1～" & cPublicVar.m_TotalpageNum.ToString() & " のページを「3」や「2-5」のように入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtPageRange.SelectAll()
            txtPageRange.Select()
            Exit Sub
        End If
        If ListGroup.CheckedItems.Count = 0 Then
            MessageBox.Show("保存するグループを選んでください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If OptShownPage.Checked Then
            cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_ShownPage
        ElseIf OptIndicatedPage.Checked Then
            cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage
            ' The range text is stored only for this option, so the previous range is kept when
            ' another option is chosen.
            cPublicVar.m_strExcelPageRange = txtPageRange.Text.Trim()
        Else
            cPublicVar.m_ExcelPageSelect = cPrinterSetting.PageSelect.MM_AllPage
        End If

        cPublicVar.m_FlagPageRollExcelSave = OptPageRoll.Checked
        cPublicVar.m_FlagPageFolderExcelSave = OptPageFolder.Checked

        If OptGroupEveryFile.Checked Then
            cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_GroupEveryFile
        ElseIf OptEverySheet.Checked Then
            cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_EverySheet
        Else
            cPublicVar.m_CPSelection = cPublicVar.EnumSheet.mm_OneSheet
        End If

        ' ReDim without Preserve resets every entry to False, so blank groups and unchecked rows
        ' end up False and the array size follows the current tab count.
        ReDim cPublicVar.m_GroupTabOutPut(cAlbumMultiShow.m_AlbumTabNum - 1)
        For Row As Integer = 0 To ListGroup.Items.Count - 1
            ' emGroupIndex has one entry per row, added together with that row in Load, so Row
            ' indexes it directly.
            cPublicVar.m_GroupTabOutPut(emGroupIndex(Row)) = ListGroup.GetItemChecked(Row)
        Next

        cPublicVar.m_FlagExcelSaveAsJPEG = chkSaveAsJPEG.Checked
        cPublicVar.m_FlagExcelOpen = chkExcelOpen.Checked
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
