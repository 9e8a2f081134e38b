' Load turns the selected dimension's stored values into one grid row per span and sets the input
' mode. OK checks every row first and only then writes the values, the side flags and, for a
' two-row dimension, the overall text back into that same object.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' The values written on a dimension (SelectedMeasureClass): one per span between the measured
''' points, each on either side of its line, and for a two-row dimension the overall value of
''' the second row. Lengths are rounded to the dimension's decimals; the overall value is their
''' sum unless typed. Text may be entered instead of lengths.
''' </summary>
Friend Class frmMeasureValue
    Inherits System.Windows.Forms.Form

    Friend WithEvents OptKyori As RadioButton
    Friend WithEvents OptString As RadioButton
    Friend WithEvents GridValue As DataGridView
    Friend WithEvents lblUpper As Label
    Friend WithEvents txtUpper As TextBox
    Friend WithEvents chkAutoSum As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        DlgSetDialogStyle(Me, "寸法値の入力", 380, 340)
        OptKyori = New RadioButton() With {.Text = "距離(数値)", .AutoSize = True, .Location = New Point(12, 10)}
        OptString = New RadioButton() With {.Text = "文字列", .AutoSize = True, .Location = New Point(130, 10)}
        Me.Controls.Add(OptKyori)
        Me.Controls.Add(OptString)
        GridValue = New DataGridView()
        GridValue.Location = New Point(12, 36)
        GridValue.Size = New Size(356, 190)
        GridValue.AllowUserToAddRows = False
        GridValue.AllowUserToDeleteRows = False
        GridValue.RowHeadersVisible = False
        Dim cNo As New DataGridViewTextBoxColumn() With {.HeaderText = "No.", .ReadOnly = True, .Width = 40}
        Dim cVal As New DataGridViewTextBoxColumn() With {.HeaderText = "寸法値", .Width = 190}
        Dim cStag As New DataGridViewCheckBoxColumn() With {.HeaderText = "線の反対側", .Width = 100}
        GridValue.Columns.AddRange(New DataGridViewColumn() {cNo, cVal, cStag})
        Me.Controls.Add(GridValue)
        lblUpper = DlgAddLabel(Me, "2段目(全体)", 12, 236)
        txtUpper = DlgAddText(Me, 100, 236, 150)
        chkAutoSum = DlgAddCheck(Me, "合計を自動計算", 260, 236)
        DlgAddOKCancel(Me, btnOK, btnCancel)
        Me.Name = "frmMeasureValue"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Uses Col when it is positive. Otherwise it uses ArrowNum, one less for a two-row dimension,
    ''' but never below 1. For example, ArrowNum 4 on a two-row dimension gives 3 rows, and ArrowNum
    ''' 0 gives 1.
    ''' </summary>
    Private Function GetSpanCount(ByVal m As cMeasure) As Integer
        If m.Col > 0 Then Return m.Col
        Dim n As Integer = m.ArrowNum
        If m.Row = mMeasureObject.EnumMeasureRow.MM_Double Then n = n - 1
        If n < 1 Then n = 1
        Return n
    End Function

    Private Sub frmMeasureValue_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_ReturnDialog = DialogResult.Cancel
        Dim m As cMeasure = mObjectCommon.SelectedMeasureClass
        ' With no selection the grid stays empty and OK just closes the form.
        If m Is Nothing Then Exit Sub
        If m.FlagMeasureInputInfoType = mMeasureObject.EnumMeasureInputInfoType.MM_String Then
            OptString.Checked = True
        Else
            OptKyori.Checked = True
        End If
        GridValue.Rows.Clear()
        Dim n As Integer = GetSpanCount(m)
        For i As Integer = 0 To n - 1
            Dim v As String = String.Empty
            Dim st As Boolean = False
            ' Stored values are read only when Col is positive, and then every row has one.
            ' Otherwise all rows start blank and unticked.
            If i < m.Col Then
                v = m.Point(i)
                st = m.FlagStaggered(i)
            End If
            GridValue.Rows.Add(CStr(i + 1), v, st)
        Next
        Dim FlagDouble As Boolean = (m.Row = mMeasureObject.EnumMeasureRow.MM_Double)
        lblUpper.Enabled = FlagDouble
        txtUpper.Enabled = FlagDouble
        chkAutoSum.Enabled = FlagDouble
        txtUpper.Text = m.strUpperMeasure
        ' Auto-sum starts ticked only for a two-row dimension that has no overall text yet.
        chkAutoSum.Checked = FlagDouble AndAlso (m.strUpperMeasure = String.Empty)
    End Sub

    ''' <summary>
    ''' Rounds halves to even, then pads to the fixed decimals in the current culture: 1.5 with 2
    ''' gives "1.50", 3 with 0 gives "3".
    ''' </summary>
    Private Function FormatLength(ByVal value As Double, ByVal decimals As Integer) As String
        Return Math.Round(value, decimals).ToString("F" & decimals.ToString)
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim m As cMeasure = mObjectCommon.SelectedMeasureClass
        If m Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        GridValue.EndEdit()
        Dim FlagKyori As Boolean = OptKyori.Checked
        Dim sum As Double = 0
        Dim values(GridValue.Rows.Count - 1) As String
        For i As Integer = 0 To GridValue.Rows.Count - 1
            Dim s As String = CStr(If(GridValue.Rows(i).Cells(1).Value, String.Empty)).Trim
            ' In text mode, and for blank cells in either mode, the cell is kept as typed and adds
            ' nothing to the sum.
            If FlagKyori AndAlso s <> String.Empty Then
                Dim d As Double
                ' A bad number stops OK before anything is written, leaving the dimension
                ' unchanged and the focus on that cell.
                If Not Double.TryParse(s, d) Then
                    MessageBox.Show("寸法値には数値を入力して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GridValue.CurrentCell = GridValue.Rows(i).Cells(1)
                    Exit Sub
                End If
                s = FormatLength(d, m.MeasureDecimal)
                ' The sum adds the unrounded numbers, so it can differ from the shown values. At
                ' one decimal, 1.04 and 1.04 show as "1.0" each but sum to "2.1".
                sum += d
            End If
            values(i) = s
        Next
        m.FlagMeasureInputInfoType = If(FlagKyori, mMeasureObject.EnumMeasureInputInfoType.MM_Kyori, mMeasureObject.EnumMeasureInputInfoType.MM_String)
        For i As Integer = 0 To values.Length - 1
            m.Point(i) = values(i)
            m.FlagStaggered(i) = CBool(If(GridValue.Rows(i).Cells(2).Value, False))
        Next
        If m.Row = mMeasureObject.EnumMeasureRow.MM_Double Then
            ' Auto-sum applies only in distance mode; in text mode the typed overall text is used
            ' even if the box is ticked. A one-row dimension keeps its strUpperMeasure.
            If chkAutoSum.Checked AndAlso FlagKyori Then
                m.strUpperMeasure = FormatLength(sum, m.MeasureDecimal)
            Else
                m.strUpperMeasure = txtUpper.Text
            End If
        End If
        m_ReturnDialog = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_ReturnDialog = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
