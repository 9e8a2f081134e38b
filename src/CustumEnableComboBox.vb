' A ComboBox that can be switched to a read-only state. While ReadOnly is True the back color is
' SystemColors.Control, the control does its own mouse processing through ControlStyles.UserMouse,
' and key events are marked handled instead of reaching the base class.
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Public Class CustumEnableComboBox
    Inherits ComboBox

    Private _BackColorOrg As System.Drawing.Color
    Private _ReadOnly As Boolean

    Public Property [ReadOnly]() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                ' The color is saved only on a False-to-True change, so setting True twice keeps
                ' the original color rather than the grey.
                If Not _ReadOnly Then
                    _BackColorOrg = MyBase.BackColor
                End If
                MyBase.BackColor = System.Drawing.SystemColors.Control
                SetStyle(ControlStyles.UserMouse, True)
            Else
                ' Restores the back color captured when ReadOnly was switched on.
                If _ReadOnly Then
                    MyBase.BackColor = _BackColorOrg
                End If
                SetStyle(ControlStyles.UserMouse, False)
            End If
            _ReadOnly = value
        End Set
    End Property

    Public Sub New()
        _BackColorOrg = MyBase.BackColor
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' While read-only the base handler is skipped, so keys never reach the base combo box
        ' processing.
        If _ReadOnly Then
            e.Handled = True
        Else
            MyBase.OnKeyDown(e)
        End If
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If _ReadOnly Then
            e.Handled = True
        Else
            MyBase.OnKeyUp(e)
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If _ReadOnly Then
            e.Handled = True
        Else
            MyBase.OnKeyPress(e)
        End If
    End Sub

End Class
End Namespace
