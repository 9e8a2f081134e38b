' Provides a dialog for brightness, contrast and gamma correction on top of frmPicCorrectBase. The
' constructor adds three slider rows that all report changes to SettingChanged, and ResetValues
' returns them to their neutral values. Apply runs the adjustments on the work image in a fixed
' order and skips any slider left at its neutral value.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 明るさ・コントラスト・ガンマ補正（写真の編集画面、パノラマ作成画面から開く）。
''' </summary>
Friend Class frmArrange
    Inherits frmPicCorrectBase

    Private numBrightness As NumericUpDown
    Private numContrast As NumericUpDown
    Private numGamma As NumericUpDown

    Public Sub New()
        Me.Text = "明るさ・コントラスト・ガンマ補正"
        numBrightness = mPicCorrectDialog.AddSliderRow(Me, "明るさ(%)", 12, -100, 100, 0, 0, AddressOf SettingChanged)
        numContrast = mPicCorrectDialog.AddSliderRow(Me, "コントラスト(%)", 48, -100, 100, 0, 0, AddressOf SettingChanged)
        ' Unlike the other two sliders, gamma is neutral at 1 rather than 0, which is why
        ' ResetValues and Apply test it against 1D.
        numGamma = mPicCorrectDialog.AddSliderRow(Me, "ガンマ", 84, 0.1D, 5D, 1D, 2, AddressOf SettingChanged)
        AddCommonControls(124)
    End Sub

    Protected Overrides Sub ResetValues()
        numBrightness.Value = 0
        numContrast.Value = 0
        numGamma.Value = 1D
    End Sub

    Protected Overrides Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        ' The adjustments run in the order brightness, contrast, gamma. A 0 from any call stops
        ' the rest and returns False. With every slider neutral, hWork is never touched and the
        ' result is True.
        If numBrightness.Value <> 0 Then
            If cDrawPicture.AdjustBrightness(hWork, CDbl(numBrightness.Value), rect, PtCount, lppt(0), 0) = 0 Then Return False
        End If
        If numContrast.Value <> 0 Then
            If cDrawPicture.AdjustContrast(hWork, CDbl(numContrast.Value), rect, PtCount, lppt(0), 0) = 0 Then Return False
        End If
        If numGamma.Value <> 1D Then
            If cDrawPicture.AdjustGamma(hWork, CDbl(numGamma.Value), rect, PtCount, lppt(0), 0) = 0 Then Return False
        End If
        Return True
    End Function

End Class
End Namespace
