' Unsharp-mask settings dialog. Two slider rows hold the amount (1 to 500, default 100) and the
' threshold (0 to 255, default 0). The Apply override, inherited from frmPicCorrectBase, hands
' both values to cDrawPicture.UnSharpMaskEasy for the working image.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' アンシャープマスク: 輪郭を量（%）だけ強める。しきい値以下の差は変えない。
''' </summary>
Friend Class frmUnSharpMaskSetting
    Inherits frmPicCorrectBase

    ''' <summary>
    ''' 画像処理（cDrawPicture.UnSharpMaskEasy）が進み具合を知らせる先。False で処理をやめる。
    ''' </summary>
    Public Delegate Function ProgressCountDelegate(ByVal nNum As Integer) As Boolean

    Private numAmount As NumericUpDown
    Private numThreshold As NumericUpDown

    Public Sub New()
        Me.Text = "アンシャープマスク"
        ' SettingChanged is passed as the change handler for both slider rows.
        numAmount = mPicCorrectDialog.AddSliderRow(Me, "量(%)", 12, 1, 500, 100, 0, AddressOf SettingChanged)
        numThreshold = mPicCorrectDialog.AddSliderRow(Me, "しきい値", 48, 0, 255, 0, 0, AddressOf SettingChanged)
        AddCommonControls(88)
    End Sub

    Protected Overrides Sub ResetValues()
        ' These are the same defaults the constructor gives, so a reset returns to 100 percent and
        ' threshold 0.
        numAmount.Value = 100
        numThreshold.Value = 0
    End Sub

    Protected Overrides Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        ' Only the first point of lppt is passed, together with PtCount. Apply reports success
        ' only when UnSharpMaskEasy returns a positive value, and ProgressCount is wrapped in the
        ' delegate for progress reports.
        Return cDrawPicture.UnSharpMaskEasy(hWork, CInt(numAmount.Value), CInt(numThreshold.Value), rect, PtCount, lppt(0), _
                                            New ProgressCountDelegate(AddressOf ProgressCount)) > 0
    End Function

End Class
End Namespace
