Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' The thumbnail pane (Thumbnail.PicPanel): a PictureBox that takes the keyboard focus and passes
    ''' the arrow keys, Tab and the menu key to its key handlers (PreviewKeyDown / KeyDown) instead of
    ''' letting the form use them to move the focus.
    ''' </summary>
    Public Class PictureBoxInPutKey
        Inherits System.Windows.Forms.PictureBox

        Public Sub New()
            MyBase.New()
            Me.SetStyle(System.Windows.Forms.ControlStyles.Selectable, True)
            Me.TabStop = True
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Select Case keyData And System.Windows.Forms.Keys.KeyCode
                Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, _
                     System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right, _
                     System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Apps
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
