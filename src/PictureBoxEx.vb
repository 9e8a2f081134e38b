' A picture box that drops WM_PAINT messages while the shared FlagPagePanelPaint is True, passing
' every other message, and all messages otherwise, to the base window procedure.
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Public Class PictureBoxEx
    Inherits System.Windows.Forms.PictureBox

    Const WM_PAINT As Int32 = &HF
    Const WM_IME_NOTIFY As Int32 = &H282

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If FlagPagePanelPaint = True AndAlso m.Msg = WM_PAINT Then
            Return
        End If

        MyBase.WndProc(m)
    End Sub
End Class
End Namespace
