' Edits the print settings stored in Thumbnail's shared fields. Load sets the result to Cancel and
' copies the stored values into the controls, using defaults for any value out of range. The
' "next" button checks that there is something to print and writes every setting back before
' setting the result to OK. In one-picture-at-a-time mode, the grid is locked to 1×1 and the
' selected pictures are preferred.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' サムネイルの印刷（Thumbnail.ThumbNailPrint.vb ThumbNailPrint）の条件：対象（フォルダのすべての写真・選択中の写真：
''' Thumbnail.ThumbNailPrintTargetIndex 0/1）、用紙（ThumbNailPageIndex 0:A4縦 1:A4横 2:A3縦 3:A3横）、1枚の
''' 縦横の枚数（ThumbNailTateNum / ThumbNailYokoNum、1枚ずつの印刷では 1×1）、ファイル名の印刷
''' （FlagThumbNailFileName）、余白（m_FlagThumbNailPrintYOHAKU）。結果は cDrawPicture.m_ReturnDialog。
''' </summary>
Public Class frmThumbNailPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupTarget As System.Windows.Forms.GroupBox
    Friend WithEvents OptAllPic As System.Windows.Forms.RadioButton
    Friend WithEvents OptSelectedPic As System.Windows.Forms.RadioButton
    Friend WithEvents lblPaper As System.Windows.Forms.Label
    Friend WithEvents ComboPaper As System.Windows.Forms.ComboBox
    Friend WithEvents lblTate As System.Windows.Forms.Label
    Friend WithEvents NumTate As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblYoko As System.Windows.Forms.Label
    Friend WithEvents NumYoko As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkFileName As System.Windows.Forms.CheckBox
    Friend WithEvents chkZeroYohaku As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.GroupTarget = New System.Windows.Forms.GroupBox()
        Me.OptAllPic = New System.Windows.Forms.RadioButton()
        Me.OptSelectedPic = New System.Windows.Forms.RadioButton()
        Me.lblPaper = New System.Windows.Forms.Label()
        Me.ComboPaper = New System.Windows.Forms.ComboBox()
        Me.lblTate = New System.Windows.Forms.Label()
        Me.NumTate = New System.Windows.Forms.NumericUpDown()
        Me.lblYoko = New System.Windows.Forms.Label()
        Me.NumYoko = New System.Windows.Forms.NumericUpDown()
        Me.chkFileName = New System.Windows.Forms.CheckBox()
        Me.chkZeroYohaku = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupTarget.SuspendLayout()
        CType(Me.NumTate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumYoko, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupTarget
        '
        Me.GroupTarget.Controls.Add(Me.OptAllPic)
        Me.GroupTarget.Controls.Add(Me.OptSelectedPic)
        Me.GroupTarget.Location = New System.Drawing.Point(14, 10)
        Me.GroupTarget.Name = "GroupTarget"
        Me.GroupTarget.Size = New System.Drawing.Size(330, 70)
        Me.GroupTarget.Text = "印刷する写真"
        '
        'OptAllPic
        '
        Me.OptAllPic.Checked = True
        Me.OptAllPic.Location = New System.Drawing.Point(14, 20)
        Me.OptAllPic.Name = "OptAllPic"
        Me.OptAllPic.Size = New System.Drawing.Size(300, 20)
        Me.OptAllPic.Text = "フォルダ内のすべての写真"
        '
        'OptSelectedPic
        '
        Me.OptSelectedPic.Location = New System.Drawing.Point(14, 42)
        Me.OptSelectedPic.Name = "OptSelectedPic"
        Me.OptSelectedPic.Size = New System.Drawing.Size(300, 20)
        Me.OptSelectedPic.Text = "選択している写真"
        '
        'lblPaper
        '
        Me.lblPaper.Location = New System.Drawing.Point(14, 94)
        Me.lblPaper.Name = "lblPaper"
        Me.lblPaper.Size = New System.Drawing.Size(60, 18)
        Me.lblPaper.Text = "用紙："
        '
        'ComboPaper
        '
        Me.ComboPaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPaper.Items.AddRange(New Object() {"A4 縦", "A4 横", "A3 縦", "A3 横"})
        Me.ComboPaper.Location = New System.Drawing.Point(78, 91)
        Me.ComboPaper.Name = "ComboPaper"
        Me.ComboPaper.Size = New System.Drawing.Size(110, 20)
        '
        'lblTate
        '
        Me.lblTate.Location = New System.Drawing.Point(14, 124)
        Me.lblTate.Name = "lblTate"
        Me.lblTate.Size = New System.Drawing.Size(60, 18)
        Me.lblTate.Text = "縦の枚数："
        '
        'NumTate
        '
        Me.NumTate.Location = New System.Drawing.Point(78, 121)
        Me.NumTate.Maximum = New Decimal(10)
        Me.NumTate.Minimum = New Decimal(1)
        Me.NumTate.Name = "NumTate"
        Me.NumTate.Size = New System.Drawing.Size(50, 19)
        Me.NumTate.Value = New Decimal(5)
        '
        'lblYoko
        '
        Me.lblYoko.Location = New System.Drawing.Point(150, 124)
        Me.lblYoko.Name = "lblYoko"
        Me.lblYoko.Size = New System.Drawing.Size(60, 18)
        Me.lblYoko.Text = "横の枚数："
        '
        'NumYoko
        '
        Me.NumYoko.Location = New System.Drawing.Point(214, 121)
        Me.NumYoko.Maximum = New Decimal(10)
        Me.NumYoko.Minimum = New Decimal(1)
        Me.NumYoko.Name = "NumYoko"
        Me.NumYoko.Size = New System.Drawing.Size(50, 19)
        Me.NumYoko.Value = New Decimal(4)
        '
        'chkFileName
        '
        Me.chkFileName.Location = New System.Drawing.Point(16, 152)
        Me.chkFileName.Name = "chkFileName"
        Me.chkFileName.Size = New System.Drawing.Size(320, 20)
        Me.chkFileName.Text = "ファイル名を印刷する"
        '
        'chkZeroYohaku
        '
        Me.chkZeroYohaku.Location = New System.Drawing.Point(16, 174)
        Me.chkZeroYohaku.Name = "chkZeroYohaku"
        Me.chkZeroYohaku.Size = New System.Drawing.Size(320, 20)
        Me.chkZeroYohaku.Text = "余白を最小にする"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(174, 206)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "次へ"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(262, 206)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmThumbNailPrint
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(358, 244)
        Me.Controls.Add(Me.GroupTarget)
        Me.Controls.Add(Me.lblPaper)
        Me.Controls.Add(Me.ComboPaper)
        Me.Controls.Add(Me.lblTate)
        Me.Controls.Add(Me.NumTate)
        Me.Controls.Add(Me.lblYoko)
        Me.Controls.Add(Me.NumYoko)
        Me.Controls.Add(Me.chkFileName)
        Me.Controls.Add(Me.chkZeroYohaku)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmThumbNailPrint"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "サムネイルの印刷"
        Me.GroupTarget.ResumeLayout(False)
        CType(Me.NumTate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumYoko, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' True when the stored print mode is ThumbNailOnlyOnePiecies; Load uses it to choose the
    ''' target and lock the grid.
    ''' </summary>
    Private Function IsOnlyOnePiecies() As Boolean
        Return Thumbnail.m_HowToThumbNailPrint = Thumbnail.ThumbNailPrintPiecies.ThumbNailOnlyOnePiecies
    End Function

    Private Sub frmThumbNailPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel

        ' With nothing selected, the selected-pictures option is disabled and All is checked, even
        ' in single-picture mode.
        OptSelectedPic.Enabled = (cPublicVar.m_SelectedTotalNum > 0)
        If OptSelectedPic.Enabled AndAlso (Thumbnail.ThumbNailPrintTargetIndex = 1 OrElse IsOnlyOnePiecies()) Then
            OptSelectedPic.Checked = True
        Else
            OptAllPic.Checked = True
        End If
        ' Stored paper indexes outside 0–3 fall back to index 0.
        If Thumbnail.ThumbNailPageIndex >= 0 AndAlso Thumbnail.ThumbNailPageIndex <= 3 Then
            ComboPaper.SelectedIndex = Thumbnail.ThumbNailPageIndex
        Else
            ComboPaper.SelectedIndex = 0
        End If

        If IsOnlyOnePiecies() Then
            ' 1枚ずつの印刷
            Me.Text = "写真の印刷（1枚ずつ）"
            ' Because OK stores these values, printing one at a time also leaves ThumbNailTateNum
            ' and ThumbNailYokoNum at 1.
            NumTate.Value = 1
            NumYoko.Value = 1
            NumTate.Enabled = False
            NumYoko.Enabled = False
        Else
            ' An out-of-range stored count keeps the designer defaults of 5 rows and 4 columns.
            If Thumbnail.ThumbNailTateNum >= 1 AndAlso Thumbnail.ThumbNailTateNum <= 10 Then NumTate.Value = Thumbnail.ThumbNailTateNum
            If Thumbnail.ThumbNailYokoNum >= 1 AndAlso Thumbnail.ThumbNailYokoNum <= 10 Then NumYoko.Value = Thumbnail.ThumbNailYokoNum
        End If
        chkFileName.Checked = Thumbnail.FlagThumbNailFileName
        chkZeroYohaku.Checked = (Thumbnail.m_FlagThumbNailPrintYOHAKU = cPublicVar.EnumThumbNailPrintYOHAKU.MM_ZEROYOHAKU)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If OptSelectedPic.Checked Then
            ' The target index is stored before the check below, so it stays updated even when
            ' that check stops the OK.
            Thumbnail.ThumbNailPrintTargetIndex = 1
        Else
            Thumbnail.ThumbNailPrintTargetIndex = 0
        End If
        ' Only the all-pictures target is checked for an empty folder, and the dialog stays open
        ' with the result still Cancel.
        If Thumbnail.ThumbNailPrintTargetIndex = 0 AndAlso Thumbnail.intFileKen = 0 Then
            MessageBox.Show("印刷する写真がありません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Math.Max turns a SelectedIndex of -1 into 0.
        Thumbnail.ThumbNailPageIndex = Math.Max(ComboPaper.SelectedIndex, 0)
        DlgTakeTypedNumbers(NumTate, NumYoko)
        Thumbnail.ThumbNailTateNum = CInt(NumTate.Value)
        Thumbnail.ThumbNailYokoNum = CInt(NumYoko.Value)
        Thumbnail.FlagThumbNailFileName = chkFileName.Checked
        If chkZeroYohaku.Checked Then
            Thumbnail.m_FlagThumbNailPrintYOHAKU = cPublicVar.EnumThumbNailPrintYOHAKU.MM_ZEROYOHAKU
        Else
            Thumbnail.m_FlagThumbNailPrintYOHAKU = cPublicVar.EnumThumbNailPrintYOHAKU.MM_STANDARDYOHAKU
        End If
        ' The result becomes OK only after every setting has been written back.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' btnCancel also has DialogResult Cancel, so a modal caller's ShowDialog return value agrees
    ''' with the shared result.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
