' Shows the shared sort settings in cPublicVar.m_SortInfo as three radio groups and writes them
' back only when OK is pressed. Load first sets cDrawPicture.m_ReturnDialog to Cancel, so any
' close other than OK leaves Cancel for the caller. btnOK_Click sets it to OK only after the
' settings are written. The string-comparison group is enabled only while title or file name is
' the sort key. Load and Kind_CheckedChanged apply that rule with the same expression.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムの写真の並べ替えの条件（cPublicVar.m_SortInfo）：並べ替えの項目（タイトル・ファイル名・撮影日・更新日時）、
''' 昇順・降順、文字の比べ方（辞書順・数字を数として）。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Friend Class frmAlbumPictureSort
    Inherits System.Windows.Forms.Form

    Friend WithEvents grpKind As System.Windows.Forms.GroupBox
    Friend WithEvents OptTitle As System.Windows.Forms.RadioButton
    Friend WithEvents OptPicName As System.Windows.Forms.RadioButton
    Friend WithEvents OptSATUEIBI As System.Windows.Forms.RadioButton
    Friend WithEvents OptLastWriteTime As System.Windows.Forms.RadioButton
    Friend WithEvents grpOrder As System.Windows.Forms.GroupBox
    Friend WithEvents OptAscending As System.Windows.Forms.RadioButton
    Friend WithEvents OptDescending As System.Windows.Forms.RadioButton
    Friend WithEvents grpString As System.Windows.Forms.GroupBox
    Friend WithEvents OptDictionary As System.Windows.Forms.RadioButton
    Friend WithEvents OptLogical As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds one radio button at x 12 inside its group box at the given y. The callers space them
    ''' 24 pixels apart (20, 44, 68, 92), so each group's height follows from how many options it
    ''' holds.
    ''' </summary>
    Private Function MakeOption(ByVal text As String, ByVal y As Integer) As System.Windows.Forms.RadioButton
        Dim o As New System.Windows.Forms.RadioButton
        o.Text = text
        o.Location = New System.Drawing.Point(12, y)
        o.Size = New System.Drawing.Size(220, 22)
        Return o
    End Function

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.grpKind = New System.Windows.Forms.GroupBox With {.Text = "並べ替えの項目", .Location = New System.Drawing.Point(12, 10), .Size = New System.Drawing.Size(250, 126)}
        Me.OptTitle = MakeOption("タイトル", 20)
        Me.OptPicName = MakeOption("ファイル名", 44)
        Me.OptSATUEIBI = MakeOption("撮影日", 68)
        Me.OptLastWriteTime = MakeOption("ファイルの更新日時", 92)
        Me.grpKind.Controls.AddRange(New System.Windows.Forms.Control() {Me.OptTitle, Me.OptPicName, Me.OptSATUEIBI, Me.OptLastWriteTime})
        Me.grpOrder = New System.Windows.Forms.GroupBox With {.Text = "順序", .Location = New System.Drawing.Point(12, 142), .Size = New System.Drawing.Size(250, 74)}
        Me.OptAscending = MakeOption("昇順", 20)
        Me.OptDescending = MakeOption("降順", 44)
        Me.grpOrder.Controls.AddRange(New System.Windows.Forms.Control() {Me.OptAscending, Me.OptDescending})
        Me.grpString = New System.Windows.Forms.GroupBox With {.Text = "ファイル名の比べ方", .Location = New System.Drawing.Point(12, 222), .Size = New System.Drawing.Size(250, 74)}
        Me.OptDictionary = MakeOption("文字の順（辞書順）", 20)
        Me.OptLogical = MakeOption("数字は数の大きさの順", 44)
        Me.grpString.Controls.AddRange(New System.Windows.Forms.Control() {Me.OptDictionary, Me.OptLogical})
        Me.btnOK = New System.Windows.Forms.Button With {.Text = "OK", .Location = New System.Drawing.Point(54, 306), .Size = New System.Drawing.Size(100, 26)}
        Me.btnCancel = New System.Windows.Forms.Button With {.Text = "キャンセル", .Location = New System.Drawing.Point(162, 306), .Size = New System.Drawing.Size(100, 26)}
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(276, 344)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpKind, Me.grpOrder, Me.grpString, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmAlbumPictureSort"
        Me.Text = "写真の並べ替え"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmAlbumPictureSort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        With cPublicVar.m_SortInfo
            ' Any SortKind other than the three named cases, MM_PicName included, checks the
            ' file-name option, so an unexpected stored value shows as file name.
            Select Case .SortKind
                Case cPublicVar.EnumSortKind.MM_title : OptTitle.Checked = True
                Case cPublicVar.EnumSortKind.MM_SATUEIBI : OptSATUEIBI.Checked = True
                Case cPublicVar.EnumSortKind.MM_LastWriteTime : OptLastWriteTime.Checked = True
                Case Else : OptPicName.Checked = True
            End Select
            ' Exactly one of the pair ends up checked: any order other than descending shows as
            ' ascending. Likewise, any comparison other than logical shows as dictionary.
            OptDescending.Checked = (.SortOrder = cPublicVar.EnumSortOrder.MM_DescendingOrder)
            OptAscending.Checked = Not OptDescending.Checked
            OptLogical.Checked = (.SortString = cPublicVar.EnumSortString.MM_LogicalString)
            OptDictionary.Checked = Not OptLogical.Checked
        End With
        ' A disabled group keeps its checked option, and btnOK_Click still writes SortString from
        ' it.
        grpString.Enabled = OptPicName.Checked Or OptTitle.Checked
    End Sub

    ''' <summary>
    ''' Fires for the option losing its check and again for the one gaining it. Recomputing from the
    ''' current states gives the right result after either call.
    ''' </summary>
    Private Sub Kind_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptTitle.CheckedChanged, OptPicName.CheckedChanged, OptSATUEIBI.CheckedChanged, OptLastWriteTime.CheckedChanged
        grpString.Enabled = OptPicName.Checked Or OptTitle.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With cPublicVar.m_SortInfo
            ' If no kind option were checked, the chain falls through to MM_PicName, matching the
            ' fallback in Load.
            If OptTitle.Checked Then
                .SortKind = cPublicVar.EnumSortKind.MM_title
            ElseIf OptSATUEIBI.Checked Then
                .SortKind = cPublicVar.EnumSortKind.MM_SATUEIBI
            ElseIf OptLastWriteTime.Checked Then
                .SortKind = cPublicVar.EnumSortKind.MM_LastWriteTime
            Else
                .SortKind = cPublicVar.EnumSortKind.MM_PicName
            End If
            .SortOrder = If(OptDescending.Checked, cPublicVar.EnumSortOrder.MM_DescendingOrder, cPublicVar.EnumSortOrder.MM_AscendingOrder)
            ' Written even while grpString is disabled, so a date sort keeps the earlier
            ' comparison choice rather than resetting it.
            .SortString = If(OptLogical.Checked, cPublicVar.EnumSortString.MM_LogicalString, cPublicVar.EnumSortString.MM_Dictionary)
        End With
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        ' DialogResult is not set; callers read the outcome from cDrawPicture.m_ReturnDialog.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
