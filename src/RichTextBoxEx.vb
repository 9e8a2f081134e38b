' A rich text box that records IME composition in FlagIMECompleted, swallows Ctrl plus mouse wheel
' and, like PictureBoxEx, drops WM_PAINT while FlagPagePanelPaint is True. Otherwise, after each
' normal paint it raises DrawTextBoxLine with the window handle so handlers can draw over the
' text.
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Public Class RichTextBoxEx
    Inherits System.Windows.Forms.RichTextBox

    Const WM_PAINT As Int32 = &HF
    Const WM_IME_NOTIFY As Int32 = &H282
    Const WM_IME_STARTCOMPOSITION As Int32 = &H10D
    Const WM_IME_ENDCOMPOSITION As Int32 = &H10E
    Const GCS_RESULTSTR As Int32 = &H800
    Const WM_IME_COMPOSITION As Int32 = &H10F
    Const GCS_RESULTREADSTR As Int32 = &H200
    Const WM_MouseWheel As Int32 = &H20A

    Public Event DrawTextBoxLine(ByVal sender As Object, ByVal hWnd As Int32)
    ''' <summary>
    ''' True until WM_IME_STARTCOMPOSITION arrives; WM_IME_ENDCOMPOSITION sets it back.
    ''' </summary>
    Private m_FlagIMECompleted As Boolean = True

    Public Property FlagIMECompleted() As Boolean
        Get
            Return m_FlagIMECompleted
        End Get
        Set(ByVal Value As Boolean)
            m_FlagIMECompleted = Value
        End Set
    End Property

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Any exception here, including one thrown by a DrawTextBoxLine handler, is passed on to
        ' the caller.
        Try
            If m.Msg = WM_IME_STARTCOMPOSITION Then
                FlagIMECompleted = False
                MyBase.WndProc(m)
                Return
            ElseIf m.Msg = WM_IME_ENDCOMPOSITION Then
                FlagIMECompleted = True
                MyBase.WndProc(m)
                Return
            ElseIf m.Msg = WM_MouseWheel And ModifierKeys = Keys.Control Then
                Return
            End If

            If FlagPagePanelPaint = False Then
                MyBase.WndProc(m)
                ' Raised after the base control paints, so handlers draw on top of the finished
                ' text.
                If m.Msg = WM_PAINT Then
                    RaiseEvent DrawTextBoxLine(Me, m.HWnd.ToInt32())
                End If
            Else
                If m.Msg = WM_PAINT Then
                    Return
                End If
                MyBase.WndProc(m)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
End Namespace
