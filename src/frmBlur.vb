' Gaussian blur dialog built on frmPicCorrectBase. The constructor adds one zone slider and the
' common controls, and ResetValues seeds the slider from the shared cPublicVar.m_BlurZone. Apply
' saves the slider value back and blurs the working image.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' ぼかし（ガウス）: 範囲（画素）を大きくするほど強くぼかす。範囲は次回のために m_BlurZone に残す。
''' </summary>
Friend Class frmBlur
    Inherits frmPicCorrectBase

    ''' <summary>
    ''' 画像処理（cDrawPicture.MakeGaussianBlur）が進み具合を知らせる先。False で処理をやめる。
    ''' </summary>
    Public Delegate Function ProgressCountDelegate(ByVal nNum As Integer) As Boolean

    Private numZone As NumericUpDown

    Public Sub New()
        Me.Text = "ぼかし（ガウス）"
        numZone = mPicCorrectDialog.AddSliderRow(Me, "ぼかす範囲", 12, 1, 50, 10, 0, AddressOf SettingChanged)
        AddCommonControls(52)
    End Sub

    Protected Overrides Sub ResetValues()
        Dim z As Integer = cPublicVar.m_BlurZone
        ' A stored zone outside 1 to 50 falls back to the default 10.
        If z < 1 Or z > 50 Then z = 10
        numZone.Value = z
    End Sub

    Protected Overrides Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        cPublicVar.m_BlurZone = CInt(numZone.Value)
        ' Success means MakeGaussianBlur returned a value above zero.
        Return cDrawPicture.MakeGaussianBlur(hWork, rect, CInt(numZone.Value), New ProgressCountDelegate(AddressOf ProgressCount)) > 0
    End Function

End Class
End Namespace
