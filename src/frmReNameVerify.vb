Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ファイル名の一括リネームで「元に戻す」「やり直し」を実行する前の確認。
''' frmThumbNailRename.UndoRedoFileName（0 行目がリネーム前、1 行目がリネーム後の名前）を
''' emActionKind の向きで一覧にし、実行なら m_ReturnDialog に OK、やめるなら Cancel。
''' </summary>
Friend Class frmReNameVerify
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Size = New System.Drawing.Size(470, 30)
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(14, 46)
        Me.ListView1.Size = New System.Drawing.Size(470, 220)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Columns.Add("現在のファイル名", 230)
        Me.ListView1.Columns.Add("変更後のファイル名", 230)
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(308, 276)
        Me.btnOK.Size = New System.Drawing.Size(84, 26)
        Me.btnOK.Text = "実行"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(400, 276)
        Me.btnCancel.Size = New System.Drawing.Size(84, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmReNameVerify
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(498, 314)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(360, 240)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "リネームの確認"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmReNameVerify_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim nFrom As Integer
        Dim nTo As Integer

        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' 元に戻すはリネーム後の名前(1)から前の名前(0)へ、やり直しはその逆
        If frmThumbNailRename.emActionKind = frmThumbNailRename.EnumActionKind.mm_Undo Then
            nFrom = 1
            nTo = 0
            lblMessage.Text = "直前のリネームを元に戻します。よろしいですか？"
            Me.Text = "元に戻す"
        Else
            nFrom = 0
            nTo = 1
            lblMessage.Text = "元に戻したリネームをやり直します。よろしいですか？"
            Me.Text = "やり直し"
        End If

        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        Dim names(,) As String = frmThumbNailRename.UndoRedoFileName
        For i As Integer = 0 To cDrawPicture.GetUbound(names, 1)
            If names(nFrom, i) <> String.Empty And names(nTo, i) <> String.Empty Then
                ListView1.Items.Add(New ListViewItem(New String() {names(nFrom, i), names(nTo, i)}))
            End If
        Next
        ListView1.EndUpdate()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
