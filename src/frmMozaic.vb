' Covers the frame, or the whole image when there is no frame, with square cells of a user-chosen
' size through cDrawPicture.MozaicProc, and remembers the size in m_MozaicSize for the next time
' the dialog opens.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' モザイク処理: 範囲枠の中（枠がなければ画像全体）を、指定の大きさ（画素）の升目に塗る。
''' 大きさは次回のために m_MozaicSize に残す。
''' </summary>
Friend Class frmMozaic
    Inherits frmPicCorrectBase

    Private numSize As NumericUpDown

    Public Sub New()
        Me.Text = "モザイク処理"
        numSize = mPicCorrectDialog.AddSliderRow(Me, "升目の大きさ", 12, 2, 100, 10, 0, AddressOf SettingChanged)
        AddCommonControls(52)
    End Sub

    Protected Overrides Sub ResetValues()
        Dim s As Integer = cPublicVar.m_MozaicSize
        ' A stored size outside 2 to 100, such as 0, falls back to 10.
        If s < 2 Or s > 100 Then s = 10
        numSize.Value = s
    End Sub

    Protected Overrides Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        cPublicVar.m_MozaicSize = CInt(numSize.Value)
        ' A nonzero MozaicProc result counts as success.
        Return cDrawPicture.MozaicProc(hWork, CInt(numSize.Value), rect) <> 0
    End Function

End Class
End Namespace
