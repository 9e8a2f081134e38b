Namespace FreePhotomasterPro.NET
Public Class frmAddGPSHelp

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' DoOpacity gets the form before Close, while it still exists.
        cAlbum1.DoOpacity(Me)
        Me.Close()

    End Sub

    Private Sub frmAddGPSHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Opacity runs from 0 to 1 and WinForms clamps larger values, so 100 makes the form fully
        ' opaque.
        Me.Opacity = 100


    End Sub

    ''' <summary>
    ''' Both group boxes share one custom border routine, drawn onto the Graphics supplied by each
    ''' paint event.
    ''' </summary>
    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint

        Call cAlbum1.GroupBoxDraw3DStyle(Me.GroupBox1, e.Graphics)

    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint

        Call cAlbum1.GroupBoxDraw3DStyle(Me.GroupBox2, e.Graphics)

    End Sub
End Class
End Namespace
