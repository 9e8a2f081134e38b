' Builds the hue, saturation and lightness correction dialog on top of frmPicCorrectBase. The
' constructor adds a colour-family drop-down and three slider rows, and all four call
' SettingChanged when they change. The base class later calls Apply with the working bitmap and
' area. Apply passes the three slider values, the selected family index and a progress delegate to
' cDrawPicture.AdjustHLSBalance, and ResetValues returns every control to its neutral value.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 色相・彩度・明度補正。色の系統（全体・レッド系～マゼンタ系）を選ぶとその色だけを変える。
''' </summary>
Friend Class frmHLSSetting
    Inherits frmPicCorrectBase

    ''' <summary>
    ''' 画像処理（cDrawPicture.AdjustHLSBalance / ApplySameHLSColor）が進み具合を知らせる先。
    ''' False を返すと処理をやめる。
    ''' </summary>
    Public Delegate Function ProgressCountDelegate(ByVal nNum As Integer) As Boolean

    Private cmbChannel As ComboBox
    Private numHue As NumericUpDown
    Private numSat As NumericUpDown
    Private numLight As NumericUpDown

    Public Sub New()
        Me.Text = "色相・彩度・明度補正"
        Dim lbl As New Label()
        lbl.Text = "対象の色"
        lbl.SetBounds(12, 15, 90, 18)
        Me.Controls.Add(lbl)
        cmbChannel = New ComboBox()
        cmbChannel.DropDownStyle = ComboBoxStyle.DropDownList
        ' The item order matters because SelectedIndex goes unchanged to AdjustHLSBalance: index 0
        ' is the whole image and 1 to 6 pick one colour family, so inserting an item would shift
        ' every family after it.
        cmbChannel.Items.AddRange(New Object() {"全体", "レッド系", "イエロー系", "グリーン系", "シアン系", "ブルー系", "マゼンタ系"})
        cmbChannel.SelectedIndex = 0
        cmbChannel.SetBounds(104, 12, 120, 20)
        AddHandler cmbChannel.SelectedIndexChanged, AddressOf SettingChanged
        Me.Controls.Add(cmbChannel)
        ' Hue spans -180 to 180 degrees and the two percentage rows span -100 to 100, each
        ' starting at 0, the value that leaves the image unchanged.
        numHue = mPicCorrectDialog.AddSliderRow(Me, "色相(度)", 44, -180, 180, 0, 0, AddressOf SettingChanged)
        numSat = mPicCorrectDialog.AddSliderRow(Me, "彩度(%)", 80, -100, 100, 0, 0, AddressOf SettingChanged)
        numLight = mPicCorrectDialog.AddSliderRow(Me, "明度(%)", 116, -100, 100, 0, 0, AddressOf SettingChanged)
        AddCommonControls(156)
    End Sub

    Protected Overrides Sub ResetValues()
        cmbChannel.SelectedIndex = 0
        numHue.Value = 0
        numSat.Value = 0
        numLight.Value = 0
    End Sub

    Protected Overrides Function Apply(ByVal hWork As Integer, ByVal rect As cAPIFunctions.RECTEx, ByVal PtCount As Integer, ByVal lppt() As Point) As Boolean
        ' When all three values are zero nothing would change, so the library is not called and
        ' the step counts as successful.
        If numHue.Value = 0 And numSat.Value = 0 And numLight.Value = 0 Then Return True
        ' lppt(0) is passed as a single element, so the caller must supply an array with at least
        ' one element even for a plain rectangle. The delegate lets the routine be stopped when it
        ' returns False.
        Dim r As Integer = cDrawPicture.AdjustHLSBalance(hWork, CInt(numHue.Value), CInt(numSat.Value), CInt(numLight.Value), _
                                                         rect, PtCount, lppt(0), cmbChannel.SelectedIndex, _
                                                         New ProgressCountDelegate(AddressOf ProgressCount))
        ' Only a positive result from AdjustHLSBalance counts as success; zero or a negative value
        ' makes Apply return False.
        Return r > 0
    End Function

End Class
End Namespace
