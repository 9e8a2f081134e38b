' Declares some of the form's labels, combo boxes and a panel, and converts between a numeric
' setting and a combo box index in steps of 10, offset by AdjustValue; GetAdjustValue undoes
' GetAdjustIndex whenever Value plus AdjustValue is a multiple of 10.
#Region " インポート "

Option Strict On


#End Region

Namespace FreePhotomasterPro.NET
Partial Public Class frmBKStyleEdit
    Inherits System.Windows.Forms.Form

    Public WithEvents Label71 As System.Windows.Forms.Label
    Public WithEvents ComboItemAlignH As System.Windows.Forms.ComboBox
    Public WithEvents Label76 As System.Windows.Forms.Label
    Public WithEvents ComboContentAlignH As System.Windows.Forms.ComboBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents PanelBrush As System.Windows.Forms.Panel
    Public WithEvents ComboItemFontSizeIndex As System.Windows.Forms.ComboBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents ComboContentFontSizeIndex As System.Windows.Forms.ComboBox
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents lblNoBrush As System.Windows.Forms.Label
    Public WithEvents Label35 As System.Windows.Forms.Label

#Region " 定数の定義 "

#End Region

#Region " プロパティ procedure "

	Private Function GetAdjustIndex(ByVal Value As Integer) As Integer

		' CInt rounds halves to even, so a sum of 25 gives index 2 and 35 gives 4; sums that are
		' not multiples of 10 do not map back exactly.
		GetAdjustIndex = CInt((Value + AdjustValue) / 10)

	End Function

	Private Function GetAdjustValue(ByVal Index As Integer) As Integer

		' Index 3 yields 30 minus AdjustValue.
		GetAdjustValue = -AdjustValue + Index * 10

	End Function

#End Region

End Class
End Namespace
