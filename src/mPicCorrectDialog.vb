' Builds the parts of an image-adjustment dialog: rows that pair a label, a track bar and a
' numeric box, OK and Cancel buttons that also fix the form's size and border, and a hidden
' progress bar. A track bar holds only integers, so each row's track bar works in units scaled by
' 10^Decimals while the numeric box holds the real value. SliderLink ties the two controls of a
' row together so that moving either one updates the other and then calls the caller's Changed
' handler once, with the numeric box as sender.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 画質調整ダイアログの部品: 見出し・スライダー・数値欄の一行と、OK・キャンセルのボタン。
''' スライダーと数値欄は同じ値を示し、どちらを動かしても Changed が呼ばれる。
''' </summary>
Friend Module mPicCorrectDialog

    ''' <summary>
    ''' One per row, kept alive by the two ValueChanged handlers that point at it.
    ''' </summary>
    Private Class SliderLink
        Public Track As TrackBar
        Public Num As NumericUpDown
        Public Scale As Decimal
        Public Changed As EventHandler
        Public Busy As Boolean

        Public Sub TrackChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Setting the other control raises its ValueChanged, which would write back into this
            ' one. Busy stops that echo.
            If Busy Then Exit Sub
            Busy = True
            ' Example with Decimals 1 (Scale 10): a track value of 15 gives 1.5, clamped to the
            ' numeric box's range.
            Num.Value = Math.Min(Num.Maximum, Math.Max(Num.Minimum, CDec(Track.Value) / Scale))
            Busy = False
            If Changed IsNot Nothing Then Changed(Num, e)
        End Sub

        Public Sub NumChanged(ByVal sender As Object, ByVal e As EventArgs)
            If Busy Then Exit Sub
            Busy = True
            ' The reverse of TrackChanged: 1.5 times 10 gives 15, clamped to the track bar's
            ' range.
            Track.Value = CInt(Math.Min(Track.Maximum, Math.Max(Track.Minimum, Num.Value * Scale)))
            Busy = False
            If Changed IsNot Nothing Then Changed(Num, e)
        End Sub
    End Class

    ''' <summary>
    ''' 見出し Caption、スライダー、数値欄（Decimals 桁）を Top の高さに並べ、数値欄を返す。
    ''' </summary>
    Public Function AddSliderRow(ByVal Parent As Control, ByVal Caption As String, ByVal Top As Integer, _
                                 ByVal Min As Decimal, ByVal Max As Decimal, ByVal Value As Decimal, _
                                 ByVal Decimals As Integer, ByVal Changed As EventHandler) As NumericUpDown
        Dim lbl As New Label()
        lbl.Text = Caption
        lbl.AutoSize = False
        lbl.SetBounds(12, Top + 6, 90, 18)
        Parent.Controls.Add(lbl)

        Dim link As New SliderLink()
        ' Decimals 2 gives 100, so Min 0.5 becomes a track bar minimum of 50.
        link.Scale = CDec(Math.Pow(10, Decimals))
        link.Changed = Changed

        Dim trk As New TrackBar()
        trk.Minimum = CInt(Min * link.Scale)
        trk.Maximum = CInt(Max * link.Scale)
        trk.TickStyle = TickStyle.None
        trk.SmallChange = 1
        ' One twentieth of the range, at least 1. A range of 0 to 100 gives 5.
        trk.LargeChange = Math.Max(1, CInt((trk.Maximum - trk.Minimum) / 20))
        trk.Value = CInt(Value * link.Scale)
        trk.SetBounds(104, Top, 200, 30)
        Parent.Controls.Add(trk)

        Dim num As New NumericUpDown()
        num.DecimalPlaces = Decimals
        num.Minimum = Min
        num.Maximum = Max
        num.Increment = CDec(1 / link.Scale)
        num.Value = Value
        num.TextAlign = HorizontalAlignment.Right
        num.SetBounds(310, Top + 3, 70, 20)
        Parent.Controls.Add(num)

        link.Track = trk
        link.Num = num
        ' The handlers are attached after the start values are set, so building the row never
        ' calls Changed.
        AddHandler trk.ValueChanged, AddressOf link.TrackChanged
        AddHandler num.ValueChanged, AddressOf link.NumChanged
        Return num
    End Function

    ''' <summary>
    ''' 右下に OK とキャンセル（AcceptButton/CancelButton）を置き、フォームの大きさを決める。
    ''' </summary>
    Public Sub AddOKCancel(ByVal frm As Form, ByVal Top As Integer, ByRef btnOK As Button, ByRef btnCancel As Button)
        btnOK = New Button()
        btnOK.Text = "OK"
        btnOK.SetBounds(220, Top, 80, 26)
        btnCancel = New Button()
        btnCancel.Text = "キャンセル"
        btnCancel.SetBounds(306, Top, 80, 26)
        frm.Controls.Add(btnOK)
        frm.Controls.Add(btnCancel)
        frm.AcceptButton = btnOK
        frm.CancelButton = btnCancel
        ' 38 is the 26-pixel button height plus a 12-pixel bottom margin.
        frm.ClientSize = New Size(398, Top + 38)
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        frm.ShowInTaskbar = False
        frm.StartPosition = FormStartPosition.CenterParent
    End Sub

    ''' <summary>
    ''' 処理中の進み具合を出す横長のバー（初めは隠す）。
    ''' </summary>
    Public Function AddProgressBar(ByVal frm As Form, ByVal Top As Integer) As ProgressBar
        Dim bar As New ProgressBar()
        bar.Minimum = 0
        bar.Maximum = 100
        bar.SetBounds(12, Top, 374, 14)
        bar.Visible = False
        frm.Controls.Add(bar)
        Return bar
    End Function

End Module
End Namespace
