' Loads the current print settings from shared state into the controls when the form opens, lets
' the user change them, and on OK validates the input and writes it back to the same shared fields
' before closing. Load lists only non-blank album groups in a checked list and keeps each row's
' group number in emGroupIndex. It also disables the album-only controls when the print is not an
' album print. OK checks the page range and the group choice before it saves anything, so a
' rejected OK changes nothing. Closing any other way leaves the shared result at Cancel.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Namespace FreePhotomasterPro.NET
''' <summary>
''' 印刷（プレビュー）の設定：プリンタ（cPrinterSetting.PrinterDeviceName）、部数（cPrintSet.emCopies）、表紙と
''' グループ名のページ（m_FlagShowCover / m_FlagShowGroupTitle）。アルバムの印刷（cPrinterSetting.
''' m_FlagPrintFolderSelect = True）では、さらに印刷方法（m_PrintLayoutType：1ページずつ・見開き・袋とじ）、
''' 印刷するページ（m_PrintPageSelect / m_strPageRange）とグループ（cPublicVar.m_GroupTabOutPut）を選ぶ。
''' 結果は cDrawPicture.m_ReturnDialog（OK で呼び出し側がプレビュー・印刷する）。
''' </summary>
Public Class frmPrintSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents ComboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents lblCopies As System.Windows.Forms.Label
    Friend WithEvents NumCopies As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupPrintType As System.Windows.Forms.GroupBox
    Friend WithEvents OptSinglePrint As System.Windows.Forms.RadioButton
    Friend WithEvents OptDoublePrint As System.Windows.Forms.RadioButton
    Friend WithEvents OptPageFolderPrint As System.Windows.Forms.RadioButton
    Friend WithEvents GroupPage As System.Windows.Forms.GroupBox
    Friend WithEvents OptAllPage As System.Windows.Forms.RadioButton
    Friend WithEvents OptShownPage As System.Windows.Forms.RadioButton
    Friend WithEvents OptIndicatedPage As System.Windows.Forms.RadioButton
    Friend WithEvents txtPageRange As System.Windows.Forms.TextBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents ListGroup As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkShowCover As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowGroupTitle As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>ListGroup の行 → グループ（タブ）の番号</summary>
    Private emGroupIndex As New List(Of Integer)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.ComboPrinter = New System.Windows.Forms.ComboBox()
        Me.lblCopies = New System.Windows.Forms.Label()
        Me.NumCopies = New System.Windows.Forms.NumericUpDown()
        Me.GroupPrintType = New System.Windows.Forms.GroupBox()
        Me.OptSinglePrint = New System.Windows.Forms.RadioButton()
        Me.OptDoublePrint = New System.Windows.Forms.RadioButton()
        Me.OptPageFolderPrint = New System.Windows.Forms.RadioButton()
        Me.GroupPage = New System.Windows.Forms.GroupBox()
        Me.OptAllPage = New System.Windows.Forms.RadioButton()
        Me.OptShownPage = New System.Windows.Forms.RadioButton()
        Me.OptIndicatedPage = New System.Windows.Forms.RadioButton()
        Me.txtPageRange = New System.Windows.Forms.TextBox()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.ListGroup = New System.Windows.Forms.CheckedListBox()
        Me.chkShowCover = New System.Windows.Forms.CheckBox()
        Me.chkShowGroupTitle = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.NumCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPrintType.SuspendLayout()
        Me.GroupPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPrinter
        '
        Me.lblPrinter.Location = New System.Drawing.Point(12, 14)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(60, 18)
        Me.lblPrinter.Text = "プリンタ："
        '
        'ComboPrinter
        '
        Me.ComboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPrinter.Location = New System.Drawing.Point(74, 11)
        Me.ComboPrinter.Name = "ComboPrinter"
        Me.ComboPrinter.Size = New System.Drawing.Size(270, 20)
        '
        'lblCopies
        '
        Me.lblCopies.Location = New System.Drawing.Point(354, 14)
        Me.lblCopies.Name = "lblCopies"
        Me.lblCopies.Size = New System.Drawing.Size(44, 18)
        Me.lblCopies.Text = "部数："
        '
        'NumCopies
        '
        Me.NumCopies.Location = New System.Drawing.Point(400, 11)
        Me.NumCopies.Maximum = New Decimal(999)
        Me.NumCopies.Minimum = New Decimal(1)
        Me.NumCopies.Name = "NumCopies"
        Me.NumCopies.Size = New System.Drawing.Size(56, 19)
        Me.NumCopies.Value = New Decimal(1)
        '
        'GroupPrintType
        '
        Me.GroupPrintType.Controls.Add(Me.OptSinglePrint)
        Me.GroupPrintType.Controls.Add(Me.OptDoublePrint)
        Me.GroupPrintType.Controls.Add(Me.OptPageFolderPrint)
        Me.GroupPrintType.Location = New System.Drawing.Point(12, 40)
        Me.GroupPrintType.Name = "GroupPrintType"
        Me.GroupPrintType.Size = New System.Drawing.Size(230, 92)
        Me.GroupPrintType.Text = "印刷方法"
        '
        'OptSinglePrint
        '
        Me.OptSinglePrint.Location = New System.Drawing.Point(12, 18)
        Me.OptSinglePrint.Name = "OptSinglePrint"
        Me.OptSinglePrint.Size = New System.Drawing.Size(210, 20)
        Me.OptSinglePrint.Text = "1ページずつ印刷"
        '
        'OptDoublePrint
        '
        Me.OptDoublePrint.Location = New System.Drawing.Point(12, 40)
        Me.OptDoublePrint.Name = "OptDoublePrint"
        Me.OptDoublePrint.Size = New System.Drawing.Size(210, 20)
        Me.OptDoublePrint.Text = "見開き（2ページずつ）で印刷"
        '
        'OptPageFolderPrint
        '
        Me.OptPageFolderPrint.Location = New System.Drawing.Point(12, 62)
        Me.OptPageFolderPrint.Name = "OptPageFolderPrint"
        Me.OptPageFolderPrint.Size = New System.Drawing.Size(210, 20)
        Me.OptPageFolderPrint.Text = "袋とじで印刷"
        '
        'GroupPage
        '
        Me.GroupPage.Controls.Add(Me.OptAllPage)
        Me.GroupPage.Controls.Add(Me.OptShownPage)
        Me.GroupPage.Controls.Add(Me.OptIndicatedPage)
        Me.GroupPage.Controls.Add(Me.txtPageRange)
        Me.GroupPage.Location = New System.Drawing.Point(12, 138)
        Me.GroupPage.Name = "GroupPage"
        Me.GroupPage.Size = New System.Drawing.Size(230, 92)
        Me.GroupPage.Text = "印刷するページ"
        '
        'OptAllPage
        '
        Me.OptAllPage.Location = New System.Drawing.Point(12, 18)
        Me.OptAllPage.Name = "OptAllPage"
        Me.OptAllPage.Size = New System.Drawing.Size(210, 20)
        Me.OptAllPage.Text = "すべてのページ"
        '
        'OptShownPage
        '
        Me.OptShownPage.Location = New System.Drawing.Point(12, 40)
        Me.OptShownPage.Name = "OptShownPage"
        Me.OptShownPage.Size = New System.Drawing.Size(210, 20)
        Me.OptShownPage.Text = "表示中のページ"
        '
        'OptIndicatedPage
        '
        Me.OptIndicatedPage.Location = New System.Drawing.Point(12, 62)
        Me.OptIndicatedPage.Name = "OptIndicatedPage"
        Me.OptIndicatedPage.Size = New System.Drawing.Size(90, 20)
        Me.OptIndicatedPage.Text = "ページ指定"
        '
        'txtPageRange
        '
        Me.txtPageRange.Location = New System.Drawing.Point(104, 62)
        Me.txtPageRange.Name = "txtPageRange"
        Me.txtPageRange.Size = New System.Drawing.Size(110, 19)
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(252, 42)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(200, 18)
        Me.lblGroup.Text = "印刷するグループ："
        '
        'ListGroup
        '
        Me.ListGroup.CheckOnClick = True
        Me.ListGroup.IntegralHeight = False
        Me.ListGroup.Location = New System.Drawing.Point(254, 62)
        Me.ListGroup.Name = "ListGroup"
        Me.ListGroup.Size = New System.Drawing.Size(202, 168)
        '
        'chkShowCover
        '
        Me.chkShowCover.Location = New System.Drawing.Point(14, 238)
        Me.chkShowCover.Name = "chkShowCover"
        Me.chkShowCover.Size = New System.Drawing.Size(220, 20)
        Me.chkShowCover.Text = "表紙を印刷する"
        '
        'chkShowGroupTitle
        '
        Me.chkShowGroupTitle.Location = New System.Drawing.Point(236, 238)
        Me.chkShowGroupTitle.Name = "chkShowGroupTitle"
        Me.chkShowGroupTitle.Size = New System.Drawing.Size(220, 20)
        Me.chkShowGroupTitle.Text = "グループ名のページを印刷する"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(286, 268)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(374, 268)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmPrintSetting
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(468, 306)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.ComboPrinter)
        Me.Controls.Add(Me.lblCopies)
        Me.Controls.Add(Me.NumCopies)
        Me.Controls.Add(Me.GroupPrintType)
        Me.Controls.Add(Me.GroupPage)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.ListGroup)
        Me.Controls.Add(Me.chkShowCover)
        Me.Controls.Add(Me.chkShowGroupTitle)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "印刷の設定"
        CType(Me.NumCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPrintType.ResumeLayout(False)
        Me.GroupPage.ResumeLayout(False)
        Me.GroupPage.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>インストールされたプリンタをコンボに並べ、strPrinterName（なければ既定のプリンタ）を選ぶ。</summary>
    Friend Shared Sub SetPrinterList(ByVal Combo As ComboBox, ByVal strPrinterName As String)
        ' The printer is chosen in this order: the requested name if it is installed, otherwise
        ' the system default if it is installed, otherwise the first installed printer. With no
        ' printers at all, the combo is left with no selection. For example, asking for a removed
        ' printer on a machine whose default is installed selects the default.
        Dim strDefault As String = cPrinterSetting.GetDefaultPrinter()
        Combo.Items.Clear()
        ' A failure while listing printers is swallowed and keeps whatever names were added before
        ' it, so the fallback below still runs.
        Try
            For Each strName As String In PrinterSettings.InstalledPrinters
                Combo.Items.Add(strName)
            Next
        Catch
        End Try
        If strPrinterName Is Nothing OrElse strPrinterName = String.Empty OrElse Combo.Items.IndexOf(strPrinterName) < 0 Then
            strPrinterName = strDefault
        End If
        If Combo.Items.IndexOf(strPrinterName) >= 0 Then
            Combo.SelectedIndex = Combo.Items.IndexOf(strPrinterName)
        ElseIf Combo.Items.Count > 0 Then
            Combo.SelectedIndex = 0
        End If
    End Sub

    Private Sub frmPrintSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FlagAlbumPrint As Boolean = cPrinterSetting.m_FlagPrintFolderSelect

        ' Starts as Cancel so that any way of closing other than OK reports Cancel, because only
        ' btnOK_Click sets OK.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        SetPrinterList(ComboPrinter, cPrinterSetting.PrinterDeviceName)
        ' NumericUpDown throws if Value is set outside Minimum..Maximum, so a saved count outside
        ' 1..999 is ignored and the default of 1 stays.
        If cPrinterSetting.cPrintSet.emCopies >= 1 AndAlso cPrinterSetting.cPrintSet.emCopies <= 999 Then
            NumCopies.Value = cPrinterSetting.cPrintSet.emCopies
        End If

        ' Unknown layout values fall back to single-page printing, and unknown page choices fall
        ' back to all pages, so one option in each group is always checked.
        Select Case cPrinterSetting.m_PrintLayoutType
            Case cPrinterSetting.PrintType.DoublePrint : OptDoublePrint.Checked = True
            Case cPrinterSetting.PrintType.PageFolderPrint : OptPageFolderPrint.Checked = True
            Case Else : OptSinglePrint.Checked = True
        End Select
        Select Case cPrinterSetting.m_PrintPageSelect
            Case cPrinterSetting.PageSelect.MM_ShownPage : OptShownPage.Checked = True
            Case cPrinterSetting.PageSelect.MM_IndicatedPage : OptIndicatedPage.Checked = True
            Case Else : OptAllPage.Checked = True
        End Select
        ' The range text is filled in even when another page option is chosen, so a range typed
        ' earlier stays available.
        txtPageRange.Text = cPrinterSetting.m_strPageRange

        ListGroup.Items.Clear()
        emGroupIndex.Clear()
        ' Blank groups get no row, so row numbers and group numbers differ. For example, with four
        ' groups where group 1 is blank, rows 0, 1 and 2 map to groups 0, 2 and 3. btnOK_Click
        ' depends on this map staying in step with ListGroup.
        For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            If cAlbumMultiShow.IsAlbumGroupBlank(i) = False Then
                emGroupIndex.Add(i)
                Dim FlagOut As Boolean = False
                ' A missing or too-short output array leaves the group unchecked instead of
                ' failing on the index.
                If cPublicVar.m_GroupTabOutPut IsNot Nothing AndAlso i <= UBound(cPublicVar.m_GroupTabOutPut) Then FlagOut = cPublicVar.m_GroupTabOutPut(i)
                ListGroup.Items.Add(cAlbumMultiShow.GetAlbumGroupName(i), FlagOut)
            End If
        Next
        chkShowCover.Checked = cPrinterSetting.m_FlagShowCover
        chkShowGroupTitle.Checked = cPrinterSetting.m_FlagShowGroupTitle

        ' サムネイルの印刷など（ページとグループが決まっている印刷）では、印刷方法・ページ・グループ・表紙は選ばない。
        GroupPrintType.Enabled = FlagAlbumPrint
        GroupPage.Enabled = FlagAlbumPrint
        lblGroup.Enabled = FlagAlbumPrint
        ListGroup.Enabled = FlagAlbumPrint
        chkShowCover.Enabled = FlagAlbumPrint
        chkShowGroupTitle.Enabled = FlagAlbumPrint
        ' Called directly so the range box matches the chosen page option once loading is done.
        SetEnabled()
    End Sub

    Private Sub SetEnabled()
        txtPageRange.Enabled = OptIndicatedPage.Checked
    End Sub

    ''' <summary>
    ''' One handler serves all three page options and also fires for the option being unchecked.
    ''' SetEnabled only reads the current state, so repeated calls give the same result.
    ''' </summary>
    Private Sub OptPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptAllPage.CheckedChanged, OptShownPage.CheckedChanged, OptIndicatedPage.CheckedChanged
        SetEnabled()
    End Sub

    ''' <summary>
    ''' Accepts either one page or one start-end pair split at the first hyphen, with spaces allowed
    ''' around each part. Start must be at least 1, not after end, and end must not exceed
    ''' m_TotalpageNum. With 10 pages, "2-5" passes, "5-2" fails on order, "3" passes as 3 to 3, and
    ''' "-3" or an empty string fail to parse. If m_TotalpageNum is 0, nothing passes.
    ''' </summary>
    Private Function IsPageRangeValid(ByVal strRange As String) As Boolean
        Dim s As String = strRange.Trim()
        Dim StartPage As Integer, EndPage As Integer
        Dim Pos As Integer = s.IndexOf("-")
        If Pos > -1 Then
            If Integer.TryParse(s.Substring(0, Pos).Trim(), StartPage) = False Then Return False
            If Integer.TryParse(s.Substring(Pos + 1).Trim(), EndPage) = False Then Return False
        Else
            If Integer.TryParse(s, StartPage) = False Then Return False
            EndPage = StartPage
        End If
        Return StartPage >= 1 AndAlso StartPage <= EndPage AndAlso EndPage <= cPublicVar.m_TotalpageNum
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' プリンタが無いときも閉じる（アルバムの印刷・プレビューは開く前にプリンタを確かめている。サムネイルの
        ' 印刷はプレビューまでできる）。プリンタ名は空になる。
        If cPrinterSetting.m_FlagPrintFolderSelect Then
            ' Both checks run before any shared setting is written, so a rejected OK keeps the
            ' previous settings and leaves the form open.
            If OptIndicatedPage.Checked AndAlso IsPageRangeValid(txtPageRange.Text) = False Then
                MessageBox.Show("ページの指定が正しくありません。1～" & cPublicVar.m_TotalpageNum.ToString() & " のページを「3」や「2-5」のように入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPageRange.SelectAll()
                txtPageRange.Select()
                Exit Sub
            End If
            ' A choice is required only when at least one group is listed. With no non-blank
            ' groups, OK goes ahead and the group output array is left as it was.
            If ListGroup.Items.Count > 0 AndAlso ListGroup.CheckedItems.Count = 0 Then
                MessageBox.Show("印刷するグループを選んでください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If OptDoublePrint.Checked Then
                cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint
            ElseIf OptPageFolderPrint.Checked Then
                cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.PageFolderPrint
            Else
                cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.SinglePrint
            End If
            If OptShownPage.Checked Then
                cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_ShownPage
            ElseIf OptIndicatedPage.Checked Then
                cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_IndicatedPage
                ' The range is stored only for this option; the other choices keep the earlier
                ' text.
                cPrinterSetting.m_strPageRange = txtPageRange.Text.Trim()
            Else
                cPrinterSetting.m_PrintPageSelect = cPrinterSetting.PageSelect.MM_AllPage
            End If
            If ListGroup.Items.Count > 0 Then
                ' ReDim without Preserve resets every entry to False, so blank groups, which have
                ' no row, end up not printed. Each row then writes its checked state to its group
                ' number through emGroupIndex.
                ReDim cPublicVar.m_GroupTabOutPut(cAlbumMultiShow.m_AlbumTabNum - 1)
                For Row As Integer = 0 To ListGroup.Items.Count - 1
                    cPublicVar.m_GroupTabOutPut(emGroupIndex(Row)) = ListGroup.GetItemChecked(Row)
                Next
            End If
            cPrinterSetting.m_FlagShowCover = chkShowCover.Checked
            cPrinterSetting.m_FlagShowGroupTitle = chkShowGroupTitle.Checked
        End If

        ' Printer and copies are saved in every mode, including when the album-only controls were
        ' disabled.
        cPrinterSetting.PrinterDeviceName = CStr(ComboPrinter.SelectedItem)
        DlgTakeTypedNumbers(NumCopies)
        cPrinterSetting.cPrintSet.emCopies = CInt(NumCopies.Value)
        ' Set only after all settings are written, so a caller that sees OK finds them complete.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
