Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' A page panel of the album pane (Thumbnail.PagePanel, frmAlbum.PagePanel): a double-buffered
    ''' Panel that takes the focus when clicked, so its GotFocus/LostFocus and MouseWheel handlers run,
    ''' and that passes the arrow keys on to its key handlers.
    ''' </summary>
    Public Class PanelEx
        Inherits System.Windows.Forms.Panel

        Public Sub New()
            MyBase.New()
            Me.SetStyle(System.Windows.Forms.ControlStyles.Selectable Or _
                        System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer Or _
                        System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)
            Me.TabStop = True
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Select Case keyData And System.Windows.Forms.Keys.KeyCode
                Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, _
                     System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            Me.Focus()
            MyBase.OnMouseDown(e)
        End Sub
    End Class
End Namespace
