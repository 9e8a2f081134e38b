' Routes page-scale and graphics requests to the currently open editing form, testing the comment
' form first, then the thumbnail editor, and otherwise using the shape-drawing form. Both
' functions test in the same order.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module mObjectCommon
	
    Public Function GetPageScaleExtend(ByVal Pict As PictureBox) As Single
        ' When the shape-drawing form is also shown, this is skipped even though the comment form
        ' is open.
        If cAlbum1.IsFormShown("CommentInfo") And Not IsfrmBKBoardAutoShapeDrawShown() Then GetPageScaleExtend = CommentInfo.GetPageScale(Pict) : Exit Function
        If cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
            GetPageScaleExtend = frmThumbNailPicEdit.GetPageScale()
            Exit Function
        End If
        ' Reached without checking that this form is shown.
        GetPageScaleExtend = frmBKBoardAutoShapeDraw.GetPageScale()
    End Function
	
    Private Function GetGraphicsByAPIImageExtend(ByVal Index As Object, ByRef pHDC As Object) As System.Drawing.Graphics
        ' pHDC goes by reference to the chosen form, so any handle it stores reaches the caller.
        If cAlbum1.IsFormShown("CommentInfo") And Not IsfrmBKBoardAutoShapeDrawShown() Then GetGraphicsByAPIImageExtend = CommentInfo.GetGraphicsByAPIImage(Index, pHDC) : Exit Function
        If cAlbum1.IsFormShown("frmThumbNailPicEdit") Then
            GetGraphicsByAPIImageExtend = frmThumbNailPicEdit.GetGraphicsByAPIImage(Index, pHDC)
            Exit Function
        End If
        GetGraphicsByAPIImageExtend = frmBKBoardAutoShapeDraw.GetGraphicsByAPIImage(Index, pHDC)
    End Function
	
End Module
End Namespace
