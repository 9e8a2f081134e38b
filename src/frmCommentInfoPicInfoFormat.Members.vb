Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Friend Class frmCommentInfoPicInfoFormat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the colour panel under the colour combo it was opened from (BrushSelect: background
    ''' or font colour). "No colour" is offered for the background only.
    ''' </summary>
    Private Sub PanelBrushShow()
        Dim combo As Control = If(BrushSelect = EnumBrushSelect.mm_FontColor, CType(ObjFontColor, Control), CType(ObjBackColor, Control))
        Dim host As Control = If(PanelBrush.Parent, CType(Me, Control))
        Dim pt As Point = host.PointToClient(combo.PointToScreen(New Point(0, combo.Height)))
        lblNoBrush.Enabled = (BrushSelect = EnumBrushSelect.mm_BrushColor)
        With PanelBrush
            .Left = pt.X
            .Top = pt.Y
            .BringToFront()
            .Visible = True
            .Refresh()
        End With
        FlagPanelBrushShow = True
    End Sub

End Class
End Namespace
