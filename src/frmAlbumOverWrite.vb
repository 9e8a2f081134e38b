' Decides which album the overwrite save will target and reports it through
' Thumbnail.emOverWriteListViewIndex and cDrawPicture.m_ReturnDialog. Load resets both values and
' puts the open album's name on the current-album option. It offers the list selection only when
' that is a different item, and OK then copies the chosen index out.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アルバムデータ欄の「上書き保存」の確認。上書きする先を Thumbnail.emOverWriteListViewIndex に残す
''' （-1 は開いているアルバムデータ、0 以上はアルバムデータ一覧の項目）。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Public Class frmAlbumOverWrite
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents OptCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents OptSelected As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' List index of the selected item offered as the second target, or -1 when there is none. Set
    ''' in Load and read in OK.
    ''' </summary>
    Private emSelectedIndex As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.OptCurrent = New System.Windows.Forms.RadioButton()
        Me.OptSelected = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(16, 14)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(380, 20)
        Me.lblMessage.Text = "アルバムデータを上書き保存します。よろしいですか？"
        '
        'OptCurrent
        '
        Me.OptCurrent.AutoEllipsis = True
        Me.OptCurrent.Checked = True
        Me.OptCurrent.Location = New System.Drawing.Point(24, 40)
        Me.OptCurrent.Name = "OptCurrent"
        Me.OptCurrent.Size = New System.Drawing.Size(372, 20)
        Me.OptCurrent.Text = "開いているアルバムデータに上書き"
        '
        'OptSelected
        '
        Me.OptSelected.AutoEllipsis = True
        Me.OptSelected.Location = New System.Drawing.Point(24, 64)
        Me.OptSelected.Name = "OptSelected"
        Me.OptSelected.Size = New System.Drawing.Size(372, 20)
        Me.OptSelected.Text = "一覧で選択しているアルバムデータに上書き"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(226, 96)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "上書き保存"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(314, 96)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmAlbumOverWrite
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(412, 134)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.OptCurrent)
        Me.Controls.Add(Me.OptSelected)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlbumOverWrite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "上書き保存"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmAlbumOverWrite_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strName As String
        Dim CurrentIndex As Integer

        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        ' Reset first so that a cancelled dialog never leaves behind an index from an earlier use.
        Thumbnail.emOverWriteListViewIndex = -1

        If cPublicVar.m_AlbumDataKind = cPublicVar.EnumAlbumDataKind.MM_AlbumData Then
            strName = mFileSave.m_AlbumName
        Else
            strName = mFileSave.m_AlbumFrameName
        End If
        If strName Is Nothing Then strName = String.Empty
        OptCurrent.Text = "開いているアルバムデータ「" & strName & "」に上書き"
        OptCurrent.Enabled = (strName <> String.Empty)
        CurrentIndex = -1
        ' Finds the open album's own row, so that row is not offered again as the selected target.
        If strName <> String.Empty Then CurrentIndex = Thumbnail.GetListViewItem(strName)

        ' 一覧で選択しているのが開いているアルバムと別の項目なら、そちらにも上書きできる。
        emSelectedIndex = -1
        With Thumbnail.ListView1
            If .SelectedItems.Count > 0 Then
                ' Only the first selected item is considered.
                If .SelectedItems(0).Index <> CurrentIndex Then
                    emSelectedIndex = .SelectedItems(0).Index
                    OptSelected.Text = "一覧で選択しているアルバムデータ「" & .SelectedItems(0).Text & "」に上書き"
                End If
            End If
        End With
        OptSelected.Visible = (emSelectedIndex >= 0)
        ' The selected option is checked by default only when there is no open album to fall back
        ' on.
        If OptCurrent.Enabled = False AndAlso emSelectedIndex >= 0 Then
            OptSelected.Checked = True
        Else
            OptCurrent.Checked = True
        End If
        ' OK stays disabled when neither target exists.
        btnOK.Enabled = OptCurrent.Enabled OrElse emSelectedIndex >= 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Visible is tested so that a hidden option can never supply an index.
        If OptSelected.Visible AndAlso OptSelected.Checked Then
            Thumbnail.emOverWriteListViewIndex = emSelectedIndex
        Else
            Thumbnail.emOverWriteListViewIndex = -1
        End If
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
