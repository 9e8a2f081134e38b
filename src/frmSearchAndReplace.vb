' Searches album titles, comments, headers and footers for a string, or replaces it everywhere,
' working on the group data held in cAlbumMultiShow. The module's m_SearchResult is shared state:
' btnSearch_Click resets it to the start, Searching walks groups, pages, text types, pictures and
' character offsets from it and stores the first hit, and the result form reads it. Both paths
' first store the displayed group's edits into the group data, and both build TargetGroup with
' SetTargetGroup before walking. Replacement changes the plain text and, where present, the
' matching RTF, and reports the count through m_SearchResult.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムの文字の検索と置換の結果（検索の位置）。検索・置換の画面（frmSearchAndReplace）が書き、結果の画面
''' （frmSearchAndreplaceResult）が読んで「次を検索」で位置を進める。
''' </summary>
Module mSearchAndReplace

    ''' <summary>
    ''' The position fields form a cursor ordered from outer to inner: TargetGroup index, page, text
    ''' type, picture number, then character offset. Searching resumes from exactly this point.
    ''' </summary>
    Public Structure SearchResultInfo
        ''' <summary>検索中に失敗した</summary>
        Public blnError As Boolean
        ''' <summary>見つかった（置換では一つ以上置き換えた）</summary>
        Public blnFound As Boolean
        ''' <summary>frmSearchAndReplace.TargetGroup の添字（見つけたグループ）</summary>
        Public thisGroupIndex As Integer
        ''' <summary>見つけたページ</summary>
        Public thisPage As Integer
        ''' <summary>0:タイトル 1:コメント 2:ヘッダー 3:フッター（cPublicVar.TextBoxType の順）</summary>
        Public txtType As Integer
        ''' <summary>ページの中の写真の番号（1～）。ヘッダー・フッターでは 1。</summary>
        Public emPicNum As Integer
        ''' <summary>文字列の中の見つけた位置（0～）。次の検索はここから。</summary>
        Public SelStart As Integer
        ''' <summary>検索した文字列</summary>
        Public SearchString1 As String
        ''' <summary>置換で探した文字列</summary>
        Public SearchString2 As String
        ''' <summary>置換後の文字列</summary>
        Public ReplaceString As String
        ''' <summary>置き換えた箇所の数</summary>
        Public ReplacedNum As Integer
    End Structure

    ''' <summary>
    ''' Held in the module, so it outlives the dialog; Load fills the search box from its last
    ''' SearchString1.
    ''' </summary>
    Public m_SearchResult As SearchResultInfo

End Module

''' <summary>
''' アルバムの文字（タイトル、コメント、ヘッダー、フッター）の検索と置換。検索は見つけたページをアルバム欄に
''' 表示し、結果の画面（frmSearchAndreplaceResult、「次を検索」で続ける）を出す。置換は対象のすべての箇所を
''' 置き換えて結果の画面を出す。対象はアルバム全体（OptAllPage1）か指定したページ、表示中のグループか
''' すべてのグループ（TargetGroup）。
''' </summary>
Public Class frmSearchAndReplace
    Inherits System.Windows.Forms.Form

    Public Enum EnumSearchOrReplace
        MM_Search = 0
        MM_Replace = 1
    End Enum

    ''' <summary>検索か置換か（結果の画面が読む）</summary>
    Public emSearchOrReplace As EnumSearchOrReplace = EnumSearchOrReplace.MM_Search
    ''' <summary>対象のグループ（タブの番号）の並び。m_SearchResult.thisGroupIndex はこの添字。</summary>
    Public TargetGroup() As Integer

    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblReplace As System.Windows.Forms.Label
    Friend WithEvents txtReplace As System.Windows.Forms.TextBox
    Friend WithEvents GroupPage As System.Windows.Forms.GroupBox
    Friend WithEvents OptAllPage1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptAllPage2 As System.Windows.Forms.RadioButton
    Friend WithEvents NumStartPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPageTo As System.Windows.Forms.Label
    Friend WithEvents NumEndPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAllGroup As System.Windows.Forms.CheckBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblReplace = New System.Windows.Forms.Label()
        Me.txtReplace = New System.Windows.Forms.TextBox()
        Me.GroupPage = New System.Windows.Forms.GroupBox()
        Me.OptAllPage1 = New System.Windows.Forms.RadioButton()
        Me.OptAllPage2 = New System.Windows.Forms.RadioButton()
        Me.NumStartPage = New System.Windows.Forms.NumericUpDown()
        Me.lblPageTo = New System.Windows.Forms.Label()
        Me.NumEndPage = New System.Windows.Forms.NumericUpDown()
        Me.chkAllGroup = New System.Windows.Forms.CheckBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupPage.SuspendLayout()
        CType(Me.NumStartPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumEndPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSearch
        '
        Me.lblSearch.Location = New System.Drawing.Point(12, 15)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(96, 18)
        Me.lblSearch.Text = "検索する文字列："
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(110, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(250, 19)
        '
        'lblReplace
        '
        Me.lblReplace.Location = New System.Drawing.Point(12, 43)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(96, 18)
        Me.lblReplace.Text = "置換後の文字列："
        '
        'txtReplace
        '
        Me.txtReplace.Location = New System.Drawing.Point(110, 40)
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.Size = New System.Drawing.Size(250, 19)
        '
        'GroupPage
        '
        Me.GroupPage.Controls.Add(Me.OptAllPage1)
        Me.GroupPage.Controls.Add(Me.OptAllPage2)
        Me.GroupPage.Controls.Add(Me.NumStartPage)
        Me.GroupPage.Controls.Add(Me.lblPageTo)
        Me.GroupPage.Controls.Add(Me.NumEndPage)
        Me.GroupPage.Location = New System.Drawing.Point(12, 68)
        Me.GroupPage.Name = "GroupPage"
        Me.GroupPage.Size = New System.Drawing.Size(348, 70)
        Me.GroupPage.Text = "対象"
        '
        'OptAllPage1
        '
        Me.OptAllPage1.Checked = True
        Me.OptAllPage1.Location = New System.Drawing.Point(12, 18)
        Me.OptAllPage1.Name = "OptAllPage1"
        Me.OptAllPage1.Size = New System.Drawing.Size(320, 20)
        Me.OptAllPage1.Text = "アルバム全体"
        '
        'OptAllPage2
        '
        Me.OptAllPage2.Location = New System.Drawing.Point(12, 42)
        Me.OptAllPage2.Name = "OptAllPage2"
        Me.OptAllPage2.Size = New System.Drawing.Size(90, 20)
        Me.OptAllPage2.Text = "指定ページ"
        '
        'NumStartPage
        '
        Me.NumStartPage.Location = New System.Drawing.Point(104, 42)
        Me.NumStartPage.Minimum = New Decimal(1)
        Me.NumStartPage.Name = "NumStartPage"
        Me.NumStartPage.Size = New System.Drawing.Size(56, 19)
        Me.NumStartPage.Value = New Decimal(1)
        '
        'lblPageTo
        '
        Me.lblPageTo.Location = New System.Drawing.Point(164, 45)
        Me.lblPageTo.Name = "lblPageTo"
        Me.lblPageTo.Size = New System.Drawing.Size(20, 18)
        Me.lblPageTo.Text = "～"
        '
        'NumEndPage
        '
        Me.NumEndPage.Location = New System.Drawing.Point(186, 42)
        Me.NumEndPage.Minimum = New Decimal(1)
        Me.NumEndPage.Name = "NumEndPage"
        Me.NumEndPage.Size = New System.Drawing.Size(56, 19)
        Me.NumEndPage.Value = New Decimal(1)
        '
        'chkAllGroup
        '
        Me.chkAllGroup.Location = New System.Drawing.Point(14, 146)
        Me.chkAllGroup.Name = "chkAllGroup"
        Me.chkAllGroup.Size = New System.Drawing.Size(346, 20)
        Me.chkAllGroup.Text = "すべてのグループを対象にする"
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(370, 10)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(90, 26)
        Me.btnSearch.Text = "検索"
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(370, 38)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(90, 26)
        Me.btnReplace.Text = "すべて置換"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(370, 142)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 26)
        Me.btnClose.Text = "閉じる"
        '
        'frmSearchAndReplace
        '
        Me.AcceptButton = Me.btnSearch
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(472, 178)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblReplace)
        Me.Controls.Add(Me.txtReplace)
        Me.Controls.Add(Me.GroupPage)
        Me.Controls.Add(Me.chkAllGroup)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchAndReplace"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "検索と置換"
        Me.GroupPage.ResumeLayout(False)
        CType(Me.NumStartPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumEndPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub frmSearchAndReplace_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clamped to at least 1 so Maximum never falls below the up-down controls' Minimum of 1
        ' when the album has no pages.
        Dim TotalPage As Integer = Math.Max(cPublicVar.m_TotalpageNum, 1)
        Dim Index As Integer
        NumStartPage.Maximum = TotalPage
        NumEndPage.Maximum = TotalPage
        ' The selected page is forced into 1 to TotalPage, because setting Value outside Minimum
        ' and Maximum throws; e.g. 0 becomes 1, and 12 with 10 pages becomes 10.
        NumStartPage.Value = Math.Min(Math.Max(cAlbum1.GetSelectedPage(Index), 1), TotalPage)
        NumEndPage.Value = NumStartPage.Value
        txtSearch.Text = m_SearchResult.SearchString1
        SetEnabled()
    End Sub

    Private Sub SetEnabled()
        NumStartPage.Enabled = OptAllPage2.Checked
        NumEndPage.Enabled = OptAllPage2.Checked
    End Sub

    Private Sub OptPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptAllPage1.CheckedChanged, OptAllPage2.CheckedChanged
        SetEnabled()
    End Sub

    ''' <summary>対象のグループ（写真のあるグループ、または表示中のグループだけ）を TargetGroup に並べる。</summary>
    Private Sub SetTargetGroup()
        Dim list As New List(Of Integer)
        If chkAllGroup.Checked Then
            For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                ' The displayed tab is always included, even when blank; other tabs are included
                ' only when IsAlbumGroupBlank is False. Tabs are added in ascending order, which
                ' sets the search order.
                If i = cAlbumMultiShow.m_AlbumTabIndex OrElse cAlbumMultiShow.IsAlbumGroupBlank(i) = False Then list.Add(i)
            Next
        Else
            list.Add(cAlbumMultiShow.m_AlbumTabIndex)
        End If
        TargetGroup = list.ToArray()
    End Sub

    ''' <summary>グループ n（アルバム番号）で探すページの範囲。</summary>
    Private Sub GetPageRange(ByVal n As Integer, ByRef StartPage As Integer, ByRef EndPage As Integer)
        Dim TotalPage As Integer = 0
        ' With no page-count array, or with n past its end, TotalPage stays 0 and the range ends
        ' at 0, so the callers' page loops run zero times.
        If cAlbumMultiShow.tempAlbumTotalpageNum IsNot Nothing AndAlso n <= UBound(cAlbumMultiShow.tempAlbumTotalpageNum) Then
            TotalPage = cAlbumMultiShow.tempAlbumTotalpageNum(n)
        End If
        If OptAllPage1.Checked Then
            StartPage = 1
            EndPage = TotalPage
        Else
            DlgTakeTypedNumbers(NumStartPage, NumEndPage)
            StartPage = CInt(NumStartPage.Value)
            ' Only the end page is capped by the group's page count. For example, pages 5 to 9 in
            ' a 3-page group become 5 to 3, an empty range, so that group is skipped.
            EndPage = Math.Min(CInt(NumEndPage.Value), TotalPage)
        End If
    End Sub

    Private Shared Function GetItem(ByVal Arrays()() As String, ByVal n As Integer, ByVal i As Integer) As String
        ' A missing outer array, a missing inner array, an out-of-range index or a Nothing entry
        ' all yield an empty string, so callers can take Length and call IndexOf without checks.
        If Arrays Is Nothing OrElse n > UBound(Arrays) Then Return String.Empty
        Dim a() As String = Arrays(n)
        If a Is Nothing OrElse i < 0 OrElse i > UBound(a) Then Return String.Empty
        If a(i) Is Nothing Then Return String.Empty
        Return a(i)
    End Function

    ''' <summary>
    ''' m_SearchResult の位置から先へ、検索文字列（SearchString1）を探す。見つけたらその位置を m_SearchResult に
    ''' 残して blnFound を True にし、そのグループとページをアルバム欄に表示する。
    ''' </summary>
    Public Sub Searching()
        Dim strSearch As String = m_SearchResult.SearchString1
        m_SearchResult.blnFound = False
        m_SearchResult.blnError = False
        ' With nothing to look for, or no TargetGroup yet, it returns with blnFound and blnError
        ' both False.
        If strSearch Is Nothing OrElse strSearch = String.Empty OrElse TargetGroup Is Nothing Then Exit Sub

        Try
            ' 表示中のグループの入力をグループのデータに入れてから探す。
            cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)

            ' FirstLoop makes the saved cursor apply only to the first position visited; once past
            ' it, each level starts from its beginning.
            Dim FirstLoop As Boolean = True
            For gi As Integer = Math.Max(m_SearchResult.thisGroupIndex, 0) To UBound(TargetGroup)
                Dim Tab As Integer = TargetGroup(gi)
                Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(Tab)
                Dim StartPage As Integer, EndPage As Integer
                GetPageRange(n, StartPage, EndPage)
                ' The saved page is used only when it is later than the range start;
                ' btnSearch_Click stores 0, so a fresh search uses the range start.
                If FirstLoop AndAlso m_SearchResult.thisPage > StartPage Then StartPage = m_SearchResult.thisPage

                For p As Integer = StartPage To EndPage
                    ' FirstPic + k, with k from 1, is the index into the title and comment arrays
                    ' for picture k on page p.
                    Dim FirstPic As Integer = cAlbumMultiShow.tempAlbumGetTotalKosu(n, p - 1)
                    Dim Kosu As Integer = cAlbumMultiShow.tempAlbumGetKosu(n, p)
                    Dim StartType As Integer = 0
                    If FirstLoop Then StartType = Math.Max(m_SearchResult.txtType, 0)

                    For t As Integer = StartType To 3
                        Dim StartPic As Integer = 1
                        If FirstLoop Then StartPic = Math.Max(m_SearchResult.emPicNum, 1)
                        ' For the title and comment types the pictures run 1 to Kosu, so a page
                        ' with Kosu 0 visits none of them.
                        Dim LastPic As Integer = Kosu
                        If t >= 2 Then LastPic = 1          'ヘッダー・フッターはページに一つ

                        For k As Integer = StartPic To LastPic
                            Dim StartSel As Integer = 0
                            ' A resumed call with SelStart unchanged finds the same hit again, so
                            ' the caller must move SelStart past the previous match before
                            ' continuing.
                            If FirstLoop Then StartSel = Math.Max(m_SearchResult.SelStart, 0)
                            ' Cleared as soon as the cursor has been applied to the first item.
                            FirstLoop = False

                            Dim strText As String
                            Select Case t
                                Case 0 : strText = GetItem(cAlbumMultiShow.tempAlbumTitleArray, n, FirstPic + k)
                                Case 1 : strText = GetItem(cAlbumMultiShow.tempAlbumCommentArray, n, FirstPic + k)
                                Case 2 : strText = GetItem(cAlbumMultiShow.tempAlbumHeaderArray, n, p)
                                Case Else : strText = GetItem(cAlbumMultiShow.tempAlbumFooterArray, n, p)
                            End Select
                            ' Skips empty strings and offsets at or past the end, e.g. "abc" with
                            ' StartSel 3, because IndexOf throws for a start beyond the length.
                            If StartSel < strText.Length Then
                                ' Ordinal comparison is case-sensitive and culture-independent,
                                ' matching the MatchCase search used in ReplaceRTF.
                                Dim Pos As Integer = strText.IndexOf(strSearch, StartSel, StringComparison.Ordinal)
                                If Pos >= 0 Then
                                    With m_SearchResult
                                        .thisGroupIndex = gi
                                        .thisPage = p
                                        .txtType = t
                                        .emPicNum = k
                                        .SelStart = Pos
                                        .blnFound = True
                                    End With
                                    ' The cursor now points at the match, and the method returns
                                    ' at once, leaving later positions for the next call.
                                    ShowFoundPage(Tab, p)
                                    Exit Sub
                                End If
                            End If
                        Next k
                        ' Also cleared after each loop level, so that when an inner loop runs zero
                        ' times the saved cursor does not carry over into the next type, page or
                        ' group.
                        FirstLoop = False
                    Next t
                    FirstLoop = False
                Next p
                FirstLoop = False
            Next gi
        Catch ex As Exception
            ' blnError tells btnSearch_Click not to open the result form.
            m_SearchResult.blnError = True
            MessageBox.Show(ex.Message, "検索と置換", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>見つけたグループを表示し、そのページに移る（移ったページはグループのデータにも残す）。</summary>
    Private Sub ShowFoundPage(ByVal Tab As Integer, ByVal PageNum As Integer)
        ' The album form is held as Object, so TabControl2 is resolved late-bound under Option
        ' Strict Off. With no album form, nothing is shown.
        Dim frm As Object = cAlbum1.m_AlbumForm
        If frm Is Nothing Then Exit Sub
        cAlbumLayout.m_FlagDraw = False
        If Tab <> cAlbumMultiShow.m_AlbumTabIndex Then
            ' The tab is switched only when it differs, and DoEvents then processes pending
            ' messages before the page is shown.
            frm.TabControl2.SelectedIndex = Tab
            Application.DoEvents()
        End If
        cAlbum1.ShowIndicatedPage(PageNum)
        cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If txtSearch.Text = String.Empty Then
            MessageBox.Show("検索する文字列を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSearch.Select()
            Exit Sub
        End If
        emSearchOrReplace = EnumSearchOrReplace.MM_Search
        SetTargetGroup()
        With m_SearchResult
            .SearchString1 = txtSearch.Text
            ' Resets the cursor to the very start: first target group, page 0 so the range start
            ' wins, first text type, first picture and offset 0.
            .thisGroupIndex = 0
            .thisPage = 0
            .txtType = 0
            .emPicNum = 1
            .SelStart = 0
            .ReplacedNum = 0
        End With
        Me.Cursor = Cursors.WaitCursor
        Searching()
        Me.Cursor = Cursors.Default
        If m_SearchResult.blnError Then Exit Sub
        ' Searching may have switched the tab, so the data is set for the tab actually selected in
        ' the album form.
        cAlbumMultiShow.AlbumMultiShowSetData(cAlbum1.m_AlbumForm.TabControl2.SelectedIndex)
        cAlbumLayout.m_FlagDraw = False
        ' The result form opens whether or not anything was found, and it reads blnFound.
        frmSearchAndreplaceResult.ShowDialog(Me)
    End Sub

    ''' <summary>RTF の文字列の中の strSearch をすべて strReplace にする（書式は残す）。</summary>
    Private Shared Function ReplaceRTF(ByVal rtb As RichTextBox, ByVal strRTF As String, ByVal strSearch As String, ByVal strReplace As String) As String
        If strRTF Is Nothing OrElse strRTF = String.Empty Then Return strRTF
        ' Text that the RichTextBox cannot load as RTF is returned unchanged.
        Try
            rtb.Rtf = strRTF
        Catch
            Return strRTF
        End Try
        Dim Pos As Integer = rtb.Find(strSearch, 0, RichTextBoxFinds.MatchCase)
        Do While Pos >= 0
            ' Replacing through the selection keeps the character format of the matched text.
            rtb.Select(Pos, strSearch.Length)
            rtb.SelectedText = strReplace
            ' The next search starts after the inserted text, so a replacement that contains the
            ' search string, such as "a" to "aa", is not matched again. The loop stops once that
            ' start reaches the end.
            If Pos + strReplace.Length >= rtb.TextLength Then Exit Do
            Pos = rtb.Find(strSearch, Pos + strReplace.Length, RichTextBoxFinds.MatchCase)
        Loop
        Return rtb.Rtf
    End Function

    ''' <summary>配列の一つの文字列（と、その RTF）を置き換え、置き換えた数を返す。</summary>
    Private Shared Function ReplaceItem(ByVal Arrays()() As String, ByVal RTFArrays()() As String, ByVal n As Integer, ByVal i As Integer, _
                                        ByVal strSearch As String, ByVal strReplace As String, ByVal rtb As RichTextBox) As Integer
        ' Occurrences are counted without overlap, the same way String.Replace replaces them:
        ' "aaa" searched for "aa" counts 1.
        Dim strText As String = GetItem(Arrays, n, i)
        If strText = String.Empty Then Return 0
        Dim Count As Integer = 0
        Dim Pos As Integer = strText.IndexOf(strSearch, StringComparison.Ordinal)
        Do While Pos >= 0
            Count += 1
            Pos = strText.IndexOf(strSearch, Pos + strSearch.Length, StringComparison.Ordinal)
        Loop
        If Count = 0 Then Return 0
        Arrays(n)(i) = strText.Replace(strSearch, strReplace)
        ' The RTF copy is rewritten only when the parallel RTF array has an entry at the same
        ' index. The returned count comes from the plain text alone.
        If RTFArrays IsNot Nothing AndAlso n <= UBound(RTFArrays) AndAlso RTFArrays(n) IsNot Nothing AndAlso i <= UBound(RTFArrays(n)) Then
            RTFArrays(n)(i) = ReplaceRTF(rtb, RTFArrays(n)(i), strSearch, strReplace)
        End If
        Return Count
    End Function

    Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Dim strSearch As String = txtSearch.Text
        Dim strReplace As String = txtReplace.Text
        Dim Total As Integer = 0

        If strSearch = String.Empty Then
            MessageBox.Show("検索する文字列を入力してください。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSearch.Select()
            Exit Sub
        End If
        ' Cancel in the confirmation leaves everything unchanged.
        If MessageBox.Show("「" & strSearch & "」をすべて「" & strReplace & "」に置き換えます。よろしいですか？", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        emSearchOrReplace = EnumSearchOrReplace.MM_Replace
        SetTargetGroup()

        Me.Cursor = Cursors.WaitCursor
        Try
            ' The displayed group's edits are stored into the group data first, so they are
            ' searched and kept.
            cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
            ' One hidden RichTextBox is reused for every RTF rewrite and is disposed when the walk
            ' ends.
            Using rtb As New RichTextBox
                ' Unlike Searching, no cursor is used here: every target group and every page in
                ' its range is processed.
                For gi As Integer = 0 To UBound(TargetGroup)
                    Dim n As Integer = cAlbumMultiShow.GetAlbumIndex(TargetGroup(gi))
                    Dim StartPage As Integer, EndPage As Integer
                    GetPageRange(n, StartPage, EndPage)
                    For p As Integer = StartPage To EndPage
                        Dim FirstPic As Integer = cAlbumMultiShow.tempAlbumGetTotalKosu(n, p - 1)
                        ' Title and comment are processed for each picture, then header and footer
                        ' once per page.
                        For k As Integer = 1 To cAlbumMultiShow.tempAlbumGetKosu(n, p)
                            Total += ReplaceItem(cAlbumMultiShow.tempAlbumTitleArray, cAlbumMultiShow.tempAlbumRTFTitleArray, n, FirstPic + k, strSearch, strReplace, rtb)
                            Total += ReplaceItem(cAlbumMultiShow.tempAlbumCommentArray, cAlbumMultiShow.tempAlbumRTFCommentArray, n, FirstPic + k, strSearch, strReplace, rtb)
                        Next
                        Total += ReplaceItem(cAlbumMultiShow.tempAlbumHeaderArray, cAlbumMultiShow.tempAlbumRTFHeaderArray, n, p, strSearch, strReplace, rtb)
                        Total += ReplaceItem(cAlbumMultiShow.tempAlbumFooterArray, cAlbumMultiShow.tempAlbumRTFFooterArray, n, p, strSearch, strReplace, rtb)
                    Next
                Next
            End Using
            ' 表示中のグループを置き換えたデータで表示し直す。
            cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
            ' The text refresh and the dirty mark happen only when at least one occurrence was
            ' replaced.
            If Total > 0 Then
                cAlbum1.OnlyTextRenewal()
                cAlbum1.SetAlbumDirty()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' These are written after the Try, so the result form also opens after an error and shows
        ' the count reached by then.
        With m_SearchResult
            .SearchString2 = strSearch
            .ReplaceString = strReplace
            .ReplacedNum = Total
            .blnFound = (Total > 0)
            .blnError = False
        End With
        cAlbumLayout.m_FlagDraw = False
        frmSearchAndreplaceResult.ShowDialog(Me)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
End Namespace
