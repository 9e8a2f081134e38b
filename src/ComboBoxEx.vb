' Intercepts left clicks and double clicks. While enabled, the combo takes focus and raises
' ComboLButtonDown, and the list does not open.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 色を選ぶコンボボックス。左クリックではリストを開かずに ComboLButtonDown を起こし、
''' 受けたフォームが色パネル（PanelColor）を出す。
''' </summary>
Public Class ComboBoxEx
    Inherits System.Windows.Forms.ComboBox

    Public Event ComboLButtonDown(ByVal hwnd As Integer)

    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONDBLCLK As Integer = &H203

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_LBUTTONDOWN Or m.Msg = WM_LBUTTONDBLCLK Then
            If Me.Enabled Then
                Me.Focus()
                ' Masking keeps the low 31 bits, so the handle fits a non-negative Integer.
                RaiseEvent ComboLButtonDown(CInt(m.HWnd.ToInt64() And &H7FFFFFFF))
            End If
            ' Skipping MyBase.WndProc swallows the click even when disabled.
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

End Class
End Namespace
