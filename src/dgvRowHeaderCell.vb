' Lets the base DataGridViewRowHeaderCell paint everything it normally would, except the parts
' flagged ContentForeground.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
''' <summary>
''' 登録単語一覧（frmRegWordList）の行見出しのセル。行番号は一覧の CellPainting が描くので、
''' 見出しの選択マーク（三角）を描かない。
''' </summary>
Public Class dgvRowHeaderCell
    Inherits System.Windows.Forms.DataGridViewRowHeaderCell

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, _
                                  ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, _
                                  ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, _
                                  ByVal formattedValue As Object, ByVal errorText As String, _
                                  ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
                                  ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, _
                                  ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        ' And Not clears only the ContentForeground bit: a request for All still paints
        ' background, border, selection background and error icon, and a request that already
        ' lacks that bit passes through unchanged.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, _
                     advancedBorderStyle, paintParts And Not System.Windows.Forms.DataGridViewPaintParts.ContentForeground)
    End Sub

End Class
End Namespace
