' A dialog for choosing the ratio used for photo fields: keep the current picture's ratio, use the
' fixed 1.3333, or type a custom value checked against 0.2–6.0. Load gathers the three option
' buttons into OptRatio, tags each with its index and routes them all to one CheckedChanged
' handler, which switches txtRatio between read-only display and free entry. strRatio is the
' formatted value shared by the option, text and Paint handlers; the form's Paint draws it as the
' "n" label above the sample picture. The choice leaves through m_PicRatio and m_ReturnDialog,
' which Load sets to Cancel and only a validated OK turns to OK.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Public Class frmPicRatio
    Inherits System.Windows.Forms.Form
    Private Sub btnOK_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        btnOKDrawIcon(sender, e.Graphics)
    End Sub
    Private Sub btnCancel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnCancel.Paint
        btnCancelDrawIcon(sender, e.Graphics)
    End Sub
    Dim OptRatio(2) As System.Windows.Forms.RadioButton
    Dim strRatio As String
    Private Sub txtRatio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRatio.KeyPress
        Select Case e.KeyChar
            Case ControlChars.Cr
                Me.btnOK.PerformClick()
                e.Handled = True 'これがないと，エンターキーでピチッと音がする.
            ' Digits, the decimal point and Backspace pass through unchanged, so several points
            ' can still be typed; Val later reads only up to the second point.
            Case ControlChars.Back, "0"C To "9"C,
                 "."C
            Case Else
                e.Handled = True 'キー入力を無効にする.
        End Select
    End Sub

    ''' <summary>
    ''' Undoes the AddHandler calls made in Load, skipping any slot still Nothing.
    ''' </summary>
    Private Sub ControlHandlerDispose()
        Dim i As Integer
        For i = 0 To OptRatio.Length - 1
            If Not OptRatio(i) Is Nothing Then
                RemoveHandler OptRatio(i).CheckedChanged, AddressOf OptRatio_CheckedChanged
            End If
        Next
    End Sub
    Private Sub frmPicRatio_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ControlHandlerDispose()
    End Sub

    Private Sub frmPicRatio_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DoOpacity(Me)
    End Sub
    Private Sub frmPicRatio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Opacity = 100
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Label1.Text = "写真欄の縦横比を以下の値に設定します 。 【現在の縦横比 n=" & GetExPicRatio.ToString("##0.0000") & "】"
        'コントロールをOption配列に格納
        OptRatio(0) = OptRatio0
        OptRatio(1) = OptRatio1
        OptRatio(2) = OptRatio2
        Dim i As Integer
        'プログラムからコントロール配列へのTag数字の代入

        For i = 0 To OptRatio.Length - 1
            ' Each Tag holds the button's array index, which OptRatio_CheckedChanged reads to pick
            ' its branch.
            If Not OptRatio(i) Is Nothing Then
                OptRatio(i).Tag = i
                'イベントの追加
                AddHandler OptRatio(i).CheckedChanged, AddressOf OptRatio_CheckedChanged
            End If
        Next

        With Me.ImageSample
            ' The Double result of / is rounded into the Integer property, e.g. (200 - 151) / 2 =
            ' 24.5 becomes 24 under banker's rounding.
            .Left = (PicSample.ClientRectangle.Width - .Width) / 2
            .Top = (PicSample.ClientRectangle.Height - .Height) / 2
        End With
        ' Checking the first option here raises OptRatio_CheckedChanged, since the handler was
        ' just attached.
        OptRatio(0).Checked = True
        '選択した写真の縦横比を表示設定
        txtRatio.ReadOnly = True
        txtRatio.BackColor = System.Drawing.SystemColors.Control
        strRatio = m_PicRatio.ToString("###0.0000")
        txtRatio.Text = strRatio
        lblRatio.Text = "(n=" & strRatio & ")"
    End Sub
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'モデレスコンテキストメニュー考慮
        DoOpacity(Me)
        ' Only the custom option is range-checked, and the bounds are inclusive. Val reads the
        ' leading number, so "7" fails as too large and text with no number gives 0, which fails
        ' as too small.
        If OptRatio(2).Checked AndAlso (Val(txtRatio.Text) < 0.2 Or Val(txtRatio.Text) > 6.0) Then
            With txtRatio
                .SelectAll()
                .Select()
            End With
            MessageBox.Show("設定値が不正です。縦横比は0.2～6.0の範囲に再設定して下さい。", "フリー版フォトマスターII Pro",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_ReturnDialog = System.Windows.Forms.DialogResult.OK
        '新しい縦横比をセットする
        If OptRatio(0).Checked Then
        ElseIf OptRatio(1).Checked Then
            m_PicRatio = 1.3333
        Else
            ' Rounds to four places, e.g. "1.23456" gives 1.2346.
            m_PicRatio = Math.Round(Val(txtRatio.Text), 4)
        End If
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'モデレスコンテキストメニュー考慮
        DoOpacity(Me)
        m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub



    Private Sub OptRatio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tag is an Object; with Option Strict Off it converts implicitly to the index stored in
        ' Load.
        Dim Index As Integer = CType(sender, System.Windows.Forms.RadioButton).Tag
        ' Changing the selection fires the event for both the button losing the check and the one
        ' gaining it; only the checked one acts.
        If CType(sender, System.Windows.Forms.RadioButton).Checked Then
            Select Case Index
                Case 0
                    '選択した写真の縦横比
                    txtRatio.ReadOnly = True
                    txtRatio.BackColor = System.Drawing.SystemColors.Control
                    strRatio = m_PicRatio.ToString("###0.0000")
                    txtRatio.Text = strRatio
                    btnOK.Enabled = True
                    btnOK.Select()
                Case 1
                    'A4-W 標準縦横比=1.3333
                    txtRatio.ReadOnly = True
                    txtRatio.BackColor = System.Drawing.SystemColors.Control
                    strRatio = "1.3333"
                    txtRatio.Text = strRatio
                    btnOK.Enabled = True
                    btnOK.Select()
                Case 2
                    '任意縦横比（n＝0.2～6.0)
                    txtRatio.ReadOnly = False
                    txtRatio.BackColor = System.Drawing.Color.White
                    ' The custom option starts empty and keeps OK disabled until
                    ' txtRatio_TextChanged sees some text.
                    strRatio = ""
                    txtRatio.Text = strRatio
                    txtRatio.Focus()
                    btnOK.Enabled = False
            End Select
        Else
            Exit Sub
        End If
        ' Repaints the form so Paint redraws the "n=" label from the new strRatio.
        Refresh()
    End Sub

    Private Sub frmPicRatio_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        With PicSample
            Dim PenAxis As New Pen(Color.Black, 1)
            PenAxis.StartCap = Drawing2D.LineCap.ArrowAnchor
            'PicSampleのTop座標を上下軸の基準とする
            Dim PosY As Integer = .Top - 13
            g.DrawLine(PenAxis, .Left, PosY, .Left + 15, PosY)
            g.DrawLine(PenAxis, .Left + .Width, PosY, .Left + .Width - 15, PosY)
            ' When strRatio is empty, which happens with the custom option before any input, only
            ' the arrows are drawn.
            If strRatio <> String.Empty Then
                Dim Str As String = "n=" & strRatio
                Dim Fnt As Font = New Font("MS UI Gothic", 9)
                Dim sizF As SizeF = g.MeasureString(Str, Fnt)
                ' Centers the label in the gap between the two arrow tips, e.g. width 150 and text
                ' width 50 give Left + 15 + 35.
                Dim PosXText As Single = .Left + 15 + ((.Width - 30 - sizF.Width) / 2)
                Dim PosYText As Single = PosY - (sizF.Height / 2) + 1
                g.DrawString(Str, Fnt, System.Drawing.Brushes.Black, PosXText, PosYText)
                Fnt.Dispose()
            End If
            'PicSampleのLeft座標を左右軸の基準とする
            Dim PosX As Integer = .Left - 13
            g.DrawLine(PenAxis, PosX, .Top, PosX, .Top + 15)
            g.DrawLine(PenAxis, PosX, .Top + .Height, PosX, .Top + .Height - 15)

            Dim Str2 As String = "1"
            Dim Fnt2 As Font = New Font("MS UI Gothic", 9)
            Dim sizF2 As SizeF = g.MeasureString(Str2, Fnt2)
            Dim PosX2 As Single = PosX - (sizF2.Width / 2) + 1
            Dim PosY2 As Single = .Top + 15 + ((.Height - 30 - sizF2.Height) / 2)
            g.DrawString(Str2, Fnt2, Brushes.Black, PosX2, PosY2)
            Fnt2.Dispose()
            PenAxis.Dispose()
        End With
    End Sub

    Private Sub frmPicRatio_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Refresh()
        m_AlbumForm.Refresh()
        btnOK.Select()
    End Sub

    Private Sub txtRatio_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRatio.TextChanged
        If txtRatio.Text <> "" Then
            ' Normalizes the typed text for the label, e.g. "1.5" becomes "1.5000".
            strRatio = Val(txtRatio.Text).ToString("###0.0000")
        Else
            strRatio = ""
        End If
        ' OK is enabled once custom text is present; the range check itself waits for btnOK_Click.
        If OptRatio(2).Checked AndAlso txtRatio.Text <> "" Then
            btnOK.Enabled = True
        End If
        Refresh()
    End Sub

    Private Sub Frame1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Frame1.Paint
        GroupBoxDraw3DStyle(Frame1, e.Graphics)
    End Sub
End Class
End Namespace
