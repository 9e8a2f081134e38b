' A dialog that paints the information icon through DrawInformationIcon into PicIcon and closes
' itself when its Close button is clicked.
Namespace FreePhotomasterPro.NET
Public Class frmSequencePageNumHelp

    Private Sub PicIcon_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicIcon.Paint
        Call DrawInformationIcon(e.Graphics)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
End Namespace
