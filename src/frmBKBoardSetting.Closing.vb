' Tears down the background board setting form. When the form closes, it frees the native picture
' handle held by the clip picture object, deletes that object's autoshape, and clears the three
' image views. It also saves the window state and the checkbox choice, and records an undo entry
' only when a board was actually added. FormClosing runs first and only calls cAlbum1.DoOpacity on
' the form.
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    Public WithEvents Label59 As System.Windows.Forms.Label

    Private Shared FlagfrmBKBoardSettingOnceLoad As Boolean = False

    Private Sub btnOK_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnOK.Paint
        Call cAlbum1.btnOKDrawIcon(sender, e.Graphics)
    End Sub

    ''' <summary>
    ''' Exits at once when there is no clip object. Otherwise it releases the handle, then selects
    ''' the object's autoshapes and deletes them, passing the negated scroll values.
    ''' </summary>
    Private Sub DeleteemBKBoardClipPicObject()
        If emBKBoardClipPicObject Is Nothing = True Then Exit Sub

        Dim W_Handle As Integer
        With emBKBoardClipPicObject
            W_Handle = .Handle
            ' A nonzero handle counts as true, so a zero handle skips the release.
            If W_Handle Then                'DeleteObject

                If .PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                    Call DeleteObject(W_Handle)
                Else
                    Call DeleteEnhMetaFile(W_Handle)
                End If

                ' Zeroing the handle keeps a later pass from freeing it twice.
                .Handle = 0
            End If
        End With

        Call CommentInfo.EraseSelectedObjectClass()

        Call SelectAllBKMemberAutoShape(emBKBoardClipPicObject)

        'オートシェイプ削除
        Call CommentInfo.DeleteSelectedObject(emBKBoardClipPicObject.Index, -CommentInfo.GetHScrollValue, -CommentInfo.GetVScrollValue, True)

        Call CommentInfo.EraseSelectedObjectClass()

        emBKBoardClipPicObject.m_cBKBoard = Nothing
        emBKBoardClipPicObject = Nothing

    End Sub

    Private Sub frmBKBoardSetting_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call DeleteemBKBoardClipPicObject()

        Call CommentInfo.EraseSelectedObjectClass()

        emBKBoardClipPicObject = Nothing

        Call DeleteReservedObject()

        Call ControlHandlerDispose()

        ' The state is stored before a minimized window is reset to Normal, so the saved value is
        ' the one the form had at close.
        m_frmBKBoardSettingWindowState = Me.WindowState

        Call PicViewImageClear()
        Call MamezuViewImageClear()
        Call PicPreviewImageClear()

        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal

        m_frmBKBoardSettingLoad = False

        ' The undo kind follows the picture option: MM_AutoShape when OptPic is checked,
        ' MM_Mamezu_AutoShape otherwise.
        If FlagBKBoardReallyAdded = True Then
            If OptPic.Checked = True Then
                Call CommentInfo.ReserveReDoUnDo(CommentInfo.EnumReDoUnDoKind.MM_AutoShape, 0, "")
            Else
                Call CommentInfo.ReserveReDoUnDo(CommentInfo.EnumReDoUnDoKind.MM_Mamezu_AutoShape, 0, "")
            End If

        End If

        m_FlagAllBKSame = CheckAllBKSame.Checked

    End Sub

    Private Sub frmBKBoardSetting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call cAlbum1.DoOpacity(Me)
    End Sub

End Class
End Namespace
