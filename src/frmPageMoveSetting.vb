' A dialog that fills cPublicVar.m_PageMoveInfo with a page move: a source page range, a
' destination group, a page in that group, and whether the pages go before or after it. Load seeds
' every control from the stored values, clamped to the current page counts. It also lists the
' groups from cAlbumMultiShow, and selecting a group triggers the handler that sets the
' destination page limit. cDrawPicture.m_ReturnDialog reads Cancel unless OK is clicked, which
' also writes all the values back.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ページの移動の指定（cPublicVar.m_PageMoveInfo）：移すページの範囲（表示中のグループ）、移し先のグループと
''' そのページ、そのページの前方か後方か。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Friend Class frmPageMoveSetting
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblSrc As System.Windows.Forms.Label
    Friend WithEvents numSrcFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents numSrcTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDestGroup As System.Windows.Forms.Label
    Friend WithEvents ComboDestGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblDestPage As System.Windows.Forms.Label
    Friend WithEvents numDest As System.Windows.Forms.NumericUpDown
    Friend WithEvents OptForward As System.Windows.Forms.RadioButton
    Friend WithEvents OptBackward As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.lblSrc = New System.Windows.Forms.Label With {.Text = "移動するページ：", .Location = New System.Drawing.Point(16, 18), .Size = New System.Drawing.Size(110, 20)}
        Me.numSrcFrom = New System.Windows.Forms.NumericUpDown With {.Location = New System.Drawing.Point(130, 16), .Size = New System.Drawing.Size(64, 22), .Minimum = 1}
        Me.lblTo = New System.Windows.Forms.Label With {.Text = "～", .Location = New System.Drawing.Point(200, 18), .Size = New System.Drawing.Size(20, 20)}
        Me.numSrcTo = New System.Windows.Forms.NumericUpDown With {.Location = New System.Drawing.Point(222, 16), .Size = New System.Drawing.Size(64, 22), .Minimum = 1}
        Me.lblDestGroup = New System.Windows.Forms.Label With {.Text = "移動先グループ：", .Location = New System.Drawing.Point(16, 54), .Size = New System.Drawing.Size(110, 20)}
        Me.ComboDestGroup = New System.Windows.Forms.ComboBox With {.Location = New System.Drawing.Point(130, 52), .Size = New System.Drawing.Size(156, 22), .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Me.lblDestPage = New System.Windows.Forms.Label With {.Text = "移動先のページ：", .Location = New System.Drawing.Point(16, 90), .Size = New System.Drawing.Size(110, 20)}
        Me.numDest = New System.Windows.Forms.NumericUpDown With {.Location = New System.Drawing.Point(130, 88), .Size = New System.Drawing.Size(64, 22), .Minimum = 1}
        Me.OptForward = New System.Windows.Forms.RadioButton With {.Text = "そのページの前方", .Location = New System.Drawing.Point(130, 118), .Size = New System.Drawing.Size(156, 22)}
        Me.OptBackward = New System.Windows.Forms.RadioButton With {.Text = "そのページの後方", .Location = New System.Drawing.Point(130, 142), .Size = New System.Drawing.Size(156, 22)}
        Me.btnOK = New System.Windows.Forms.Button With {.Text = "OK", .Location = New System.Drawing.Point(78, 176), .Size = New System.Drawing.Size(100, 26)}
        Me.btnCancel = New System.Windows.Forms.Button With {.Text = "キャンセル", .Location = New System.Drawing.Point(186, 176), .Size = New System.Drawing.Size(100, 26)}
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(304, 216)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSrc, Me.numSrcFrom, Me.lblTo, Me.numSrcTo, Me.lblDestGroup, Me.ComboDestGroup, _
                                                                 Me.lblDestPage, Me.numDest, Me.OptForward, Me.OptBackward, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmPageMoveSetting"
        Me.Text = "ページの移動"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The result is set to Cancel first, so closing the window with its title bar button also
    ''' reports Cancel.
    ''' </summary>
    Private Sub frmPageMoveSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' The total is raised to at least 1, so Maximum never drops below the controls' Minimum of
        ' 1, even when there are no pages.
        Dim total As Integer = Math.Max(1, cPublicVar.m_TotalpageNum)
        ' Maximum is set before Value because NumericUpDown rejects a Value outside its range.
        numSrcFrom.Maximum = total
        numSrcTo.Maximum = total
        ' Stored values are clamped to 1..total. For example, with total 10, a stored 0 becomes 1
        ' and a stored 15 becomes 10.
        numSrcFrom.Value = Math.Min(Math.Max(cPublicVar.m_PageMoveInfo.PageSrcFrom, 1), total)
        numSrcTo.Value = Math.Min(Math.Max(cPublicVar.m_PageMoveInfo.PageSrcTo, 1), total)
        ComboDestGroup.Items.Clear()
        For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
            ComboDestGroup.Items.Add(cAlbumMultiShow.GetAlbumGroupName(i))
        Next
        ' Setting SelectedIndex fires ComboDestGroup_SelectedIndexChanged, which sets
        ' numDest.Maximum. The index is limited to the last item, and with no groups nothing is
        ' selected.
        If ComboDestGroup.Items.Count > 0 Then ComboDestGroup.SelectedIndex = Math.Min(cAlbumMultiShow.m_AlbumTabIndex, ComboDestGroup.Items.Count - 1)
        ' Any stored value other than MM_MoveBackward selects the forward option.
        If cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveBackward Then
            OptBackward.Checked = True
        Else
            OptForward.Checked = True
        End If
    End Sub

    Private Sub ComboDestGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboDestGroup.SelectedIndexChanged
        ' The chosen group's page count, raised to at least 1, becomes the upper limit for the
        ' destination page.
        Dim n As Integer = Math.Max(1, cAlbumMultiShow.GetAlbumTotalpageNum(ComboDestGroup.SelectedIndex))
        numDest.Maximum = n
        If numDest.Value > n Then numDest.Value = n
    End Sub

    Private Sub numSrcFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSrcFrom.ValueChanged
        ' This handler and the next keep From no greater than To. For example, with From 3 and To
        ' 5, changing From to 7 pushes To to 7. The second handler then finds nothing to change,
        ' so they do not loop.
        If numSrcTo.Value < numSrcFrom.Value Then numSrcTo.Value = numSrcFrom.Value
    End Sub

    Private Sub numSrcTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSrcTo.ValueChanged
        If numSrcFrom.Value > numSrcTo.Value Then numSrcFrom.Value = numSrcTo.Value
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' DlgTakeTypedNumbers runs on all three NumericUpDowns before any Value is read below.
        DlgTakeTypedNumbers(numSrcFrom, numSrcTo, numDest)
        With cPublicVar.m_PageMoveInfo
            .PageSrcFrom = CInt(numSrcFrom.Value)
            .PageSrcTo = CInt(numSrcTo.Value)
            .PageDest = CInt(numDest.Value)
            ' SelectedIndex is -1 when the list is empty, and that case is stored as group 0.
            .PageDestGroupIndex = Math.Max(0, ComboDestGroup.SelectedIndex)
            .PageMoveWhere = If(OptBackward.Checked, cPublicVar.EnumPageMoveWhere.MM_MoveBackward, cPublicVar.EnumPageMoveWhere.MM_MoveForward)
        End With
        ' This is the only place that reports OK.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
