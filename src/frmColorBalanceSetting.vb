' Shows red, green and blue gamma rows on the shared correction dialog and applies them through
' AdjustColorBalance. Each row ranges from 0.2 to 5 with two decimals and starts at 1.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' カラーバランス調整: 赤・緑・青それぞれのガンマ（1.00 は変えない、大きいほどその色が強まる）。
''' </summary>
Friend Class frmColorBalanceSetting
    Inherits frmPicCorrectBase

    Private numRed As NumericUpDown
    Private numGreen As NumericUpDown
    Private numBlue As NumericUpDown

    Public Sub New()
        Me.Text = "カラーバランス調整"
        numRed = mPicCorrectDialog.AddSliderRow(Me, "レッド", 12, 0.2D, 5D, 1D, 2, AddressOf SettingChanged)
        numGreen = mPicCorrectDialog.AddSliderRow(Me, "グリーン", 48, 0.2D, 5D, 1D, 2, AddressOf SettingChanged)
        numBlue = mPicCorrectDialog.AddSliderRow(Me, "ブルー", 84, 0.2D, 5D, 1D, 2, AddressOf SettingChanged)
        ' The common controls start at y 124, below the third row at 84.
        AddCommonControls(124)
    End Sub

    Protected Overrides Sub ResetValues()
        numRed.Value = 1D
        numGreen.Value = 1D
        numBlue.Value = 1D
    End Sub

    Protected Overrides Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        ' When all three are 1 nothing would change, so it reports success without drawing.
        If numRed.Value = 1D And numGreen.Value = 1D And numBlue.Value = 1D Then Return True
        ' A nonzero result counts as success, and lppt needs at least one element.
        Return cDrawPicture.AdjustColorBalance(hWork, CDbl(numRed.Value), CDbl(numGreen.Value), CDbl(numBlue.Value), rect, PtCount, lppt(0)) <> 0
    End Function

End Class
End Namespace
