' Print dialog that chooses the printer, the number of copies and collation. Load presets
' cDrawPicture.m_ReturnDialog to Cancel and fills the controls from the shared cPrinterSetting
' values. OK checks that a printer is selected, stores the choices back in cPrinterSetting, and
' sets OK. Printing itself is left to the caller, which reads m_ReturnDialog.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 印刷：使うプリンタ（cPrinterSetting.PrinterDeviceName）、部数と部単位（cPrinterSetting.cPrintSet）を決めて
''' 印刷を始める（Thumbnail.Print.vb DoPrint）。キャンセルは cDrawPicture.m_ReturnDialog = Cancel。
''' </summary>
Public Class frmPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents ComboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents lblCopies As System.Windows.Forms.Label
    Friend WithEvents NumCopies As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCollate As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.ComboPrinter = New System.Windows.Forms.ComboBox()
        Me.lblCopies = New System.Windows.Forms.Label()
        Me.NumCopies = New System.Windows.Forms.NumericUpDown()
        Me.chkCollate = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.NumCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPrinter
        '
        Me.lblPrinter.Location = New System.Drawing.Point(14, 16)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(60, 18)
        Me.lblPrinter.Text = "プリンタ："
        '
        'ComboPrinter
        '
        Me.ComboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPrinter.Location = New System.Drawing.Point(76, 13)
        Me.ComboPrinter.Name = "ComboPrinter"
        Me.ComboPrinter.Size = New System.Drawing.Size(290, 20)
        '
        'lblCopies
        '
        Me.lblCopies.Location = New System.Drawing.Point(14, 48)
        Me.lblCopies.Name = "lblCopies"
        Me.lblCopies.Size = New System.Drawing.Size(60, 18)
        Me.lblCopies.Text = "部数："
        '
        'NumCopies
        '
        Me.NumCopies.Location = New System.Drawing.Point(76, 45)
        Me.NumCopies.Maximum = New Decimal(999)
        Me.NumCopies.Minimum = New Decimal(1)
        Me.NumCopies.Name = "NumCopies"
        Me.NumCopies.Size = New System.Drawing.Size(60, 19)
        Me.NumCopies.Value = New Decimal(1)
        '
        'chkCollate
        '
        Me.chkCollate.Location = New System.Drawing.Point(160, 46)
        Me.chkCollate.Name = "chkCollate"
        Me.chkCollate.Size = New System.Drawing.Size(200, 20)
        Me.chkCollate.Text = "部単位で印刷"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(196, 80)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 26)
        Me.btnOK.Text = "印刷"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(284, 80)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 26)
        Me.btnCancel.Text = "キャンセル"
        '
        'frmPrint
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(380, 118)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.ComboPrinter)
        Me.Controls.Add(Me.lblCopies)
        Me.Controls.Add(Me.NumCopies)
        Me.Controls.Add(Me.chkCollate)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "印刷"
        CType(Me.NumCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        frmPrintSetting.SetPrinterList(ComboPrinter, cPrinterSetting.PrinterDeviceName)
        ' NumericUpDown.Value throws for values outside Minimum..Maximum, so a stored count
        ' outside 1..999 is ignored. For example, 0 leaves the control at 1.
        If cPrinterSetting.cPrintSet.emCopies >= 1 AndAlso cPrinterSetting.cPrintSet.emCopies <= 999 Then
            NumCopies.Value = cPrinterSetting.cPrintSet.emCopies
        End If
        chkCollate.Checked = cPrinterSetting.cPrintSet.emFlagCollate
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' SelectedIndex is -1 when the list is empty or nothing is chosen. The form then stays
        ' open and nothing is stored.
        If ComboPrinter.SelectedIndex < 0 Then
            MessageBox.Show("プリンタがインストールされていません", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        cPrinterSetting.PrinterDeviceName = CStr(ComboPrinter.SelectedItem)
        DlgTakeTypedNumbers(NumCopies)
        cPrinterSetting.cPrintSet.emCopies = CInt(NumCopies.Value)
        cPrinterSetting.cPrintSet.emFlagCollate = chkCollate.Checked
        ' Nothing shared is changed until the printer check above passes.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' btnCancel also carries DialogResult.Cancel, which closes a modal showing on its own;
        ' this handler still writes the shared result.
        cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
