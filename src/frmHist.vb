' Implements level correction. It reads a 256-bin histogram of the source image, or of its
' selected area, into m_Hist for the chosen channel. It draws that histogram with a blue marker
' for shadow and a red one for highlight, and Apply stretches the chosen range with
' cDrawPicture.AdjustLinearContrast. The histogram is read when the form is first shown and again
' on each channel change, while level changes only repaint. LevelChanged keeps shadow strictly
' below highlight before notifying the base class through SettingChanged.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' レベル補正（ヒストグラム）: 画像（範囲枠があれば枠の中）の明るさの分布を見ながら、
''' 黒にする値（シャドウ）と白にする値（ハイライト）を決め、その間を 0～255 に引き伸ばす。
''' </summary>
Friend Class frmHist
    Inherits frmPicCorrectBase

    Private cmbChannel As ComboBox
    Private WithEvents picHist As PictureBox
    Private numLower As NumericUpDown
    Private numUpper As NumericUpDown
    ''' <summary>
    ''' Holds one counter per 8-bit level (bound 255 gives 256 elements). ReadHistogram fills it and
    ''' picHist_Paint draws it.
    ''' </summary>
    Private m_Hist(255) As UInteger

    Public Sub New()
        Me.Text = "レベル補正（ヒストグラム）"
        Dim lbl As New Label()
        lbl.Text = "チャンネル"
        lbl.SetBounds(12, 15, 90, 18)
        Me.Controls.Add(lbl)
        cmbChannel = New ComboBox()
        cmbChannel.DropDownStyle = ComboBoxStyle.DropDownList
        ' The index is used as the channel number for both GetHistogram and AdjustLinearContrast:
        ' 0 is combined RGB, and 1 to 3 are red, green and blue.
        cmbChannel.Items.AddRange(New Object() {"RGB", "レッド", "グリーン", "ブルー"})
        cmbChannel.SelectedIndex = 0
        cmbChannel.SetBounds(104, 12, 120, 20)
        AddHandler cmbChannel.SelectedIndexChanged, AddressOf ChannelChanged
        Me.Controls.Add(cmbChannel)
        picHist = New PictureBox()
        picHist.BorderStyle = BorderStyle.FixedSingle
        picHist.BackColor = Color.White
        picHist.SetBounds(12, 42, 374, 120)
        Me.Controls.Add(picHist)
        ' Shadow stops at 254 and highlight starts at 1, so there is always room for a pair with
        ' lower < upper. The defaults 0 and 255 mean no change.
        numLower = mPicCorrectDialog.AddSliderRow(Me, "シャドウ", 170, 0, 254, 0, 0, AddressOf LevelChanged)
        numUpper = mPicCorrectDialog.AddSliderRow(Me, "ハイライト", 206, 1, 255, 255, 0, AddressOf LevelChanged)
        AddCommonControls(246)
    End Sub

    Protected Overrides Sub ResetValues()
        cmbChannel.SelectedIndex = 0
        numLower.Value = 0
        numUpper.Value = 255
    End Sub

    Private Sub frmHist_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' This is the first read. Until it runs, m_Hist is all zeros and the box paints only the
        ' two markers.
        ReadHistogram()
    End Sub

    Private Sub ChannelChanged(ByVal sender As Object, ByVal e As EventArgs)
        ReadHistogram()
        ' Re-reads the histogram before notifying, so the drawing and the preview both follow the
        ' new channel.
        SettingChanged(sender, e)
    End Sub

    Private Sub LevelChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' シャドウはハイライトより小さく保つ
        If numLower.Value >= numUpper.Value Then
            If sender Is numLower Then
                numUpper.Value = Math.Min(255, numLower.Value + 1)
            Else
                numLower.Value = Math.Max(0, numUpper.Value - 1)
            End If
        End If
        ' Repaints so the markers follow the new values.
        picHist.Invalidate()
        SettingChanged(sender, e)
    End Sub

    ''' <summary>
    ''' 元画像の分布を読む。
    ''' </summary>
    Private Sub ReadHistogram()
        ' Clears the counts first, so a missing source image leaves a flat histogram instead of
        ' stale counts from the previous channel.
        Array.Clear(m_Hist, 0, m_Hist.Length)
        If m_Target IsNot Nothing AndAlso m_Target.SourceBitmap <> 0 Then
            Dim PtCount As Integer
            Dim lppt() As Point = Nothing
            Dim rect As cAPIFunctions.RECTEx = m_Target.GetArea(PtCount, lppt)
            ' GetHistogram takes lppt(0) as a single element, so an empty or absent list is
            ' replaced by a one-element array to keep that index valid.
            If lppt Is Nothing OrElse lppt.Length = 0 Then ReDim lppt(0)
            cDrawPicture.GetHistogram(m_Target.SourceBitmap, m_Hist, rect, PtCount, lppt(0), cmbChannel.SelectedIndex)
        End If
        picHist.Invalidate()
    End Sub

    Private Sub picHist_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picHist.Paint
        Dim w As Integer = picHist.ClientSize.Width
        Dim h As Integer = picHist.ClientSize.Height
        ' Starting at 1 avoids a division by zero when every bin is empty.
        Dim maxV As UInteger = 1
        For i As Integer = 0 To 255
            If m_Hist(i) > maxV Then maxV = m_Hist(i)
        Next
        For i As Integer = 0 To 255
            ' Spreads the bins over the client width. For w = 512, bin 128 lands at x = 256.
            Dim x As Single = CSng(i * w / 256.0)
            ' Scales bars to the tallest bin. The tallest bar is h - 2 pixels, drawn upward from
            ' the bottom row h - 1.
            Dim bar As Single = CSng(m_Hist(i) / CDbl(maxV) * (h - 2))
            e.Graphics.DrawLine(Pens.Black, x, h - 1, x, h - 1 - bar)
        Next
        ' The markers use the same x mapping as the bars, so each line sits over the bin its level
        ' cuts at.
        Dim xl As Single = CSng(numLower.Value * w / 256D)
        Dim xu As Single = CSng(numUpper.Value * w / 256D)
        e.Graphics.DrawLine(Pens.Blue, xl, 0, xl, h)
        e.Graphics.DrawLine(Pens.Red, xu, 0, xu, h)
    End Sub

    Protected Overrides Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        ' With 0 and 255, every level maps to itself, so no call is made.
        If numLower.Value = 0 And numUpper.Value = 255 Then Return True
        ' Any non-zero return from AdjustLinearContrast counts as success.
        Return cDrawPicture.AdjustLinearContrast(hWork, CInt(numLower.Value), CInt(numUpper.Value), rect, PtCount, lppt(0), cmbChannel.SelectedIndex) <> 0
    End Function

End Class
End Namespace
