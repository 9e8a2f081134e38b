' Nudges every selected drawing object on the thumbnail editor by one screen pixel in the
' direction of an arrow key, converted to page units by dividing by PageScale. It walks the
' selection table, reads each entry's type code from row 0, fetches the object for the given
' Index, and shifts whichever coordinates that type keeps, with late binding (Option Strict Off)
' letting one With block serve differing object classes. Some types then recompute derived
' geometry. After the loop it calls RenewalGroup, DrawPicObject with the origin offsets negated,
' and ReserveReDoUnDoCommentInfoAutoShape, in that order.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form

    Private Sub MoveObject(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ArrowType As System.Windows.Forms.Keys)

        Dim i As Integer
        Dim j As Integer
        Dim pObject As Object
        Dim SM As Single
        Dim TypeX As mObjectCommon.EnumObjectSelect
        Dim PX As Single
        Dim pY As Single

        ' An upper bound of -1 is treated as an empty selection, so the method returns without
        ' redrawing.
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then Exit Sub

        ' Any exception inside this block ends the method silently and skips the remaining objects
        ' and the redraw.
        Try

            SM = PageScale

            ' With PageScale 2, Right gives PX = 0.5 and pY = 0, so the object moves half a page
            ' unit, which is one screen pixel. Any other key leaves both offsets at 0, so nothing
            ' moves but the redraw still happens.
            Select Case ArrowType
                Case System.Windows.Forms.Keys.Up
                    PX = 0 : pY = -1.0F / SM
                Case System.Windows.Forms.Keys.Down
                    PX = 0 : pY = 1.0F / SM
                Case System.Windows.Forms.Keys.Left
                    PX = -1.0F / SM : pY = 0
                Case System.Windows.Forms.Keys.Right
                    PX = 1.0F / SM : pY = 0
            End Select

            ' Columns of the selection table are the selected entries. Row 0 of each column holds
            ' the object type code.
            For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)

                TypeX = mObjectCommon.SelectedObjectClass(0, i)
                pObject = mObjectCommon.GetSelectedObjectClass(Index, i)


                Select Case TypeX

                    ' Entries of this type are left untouched.
                    Case mObjectCommon.EnumObjectSelect.mm_NonObject

                    Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                        With pObject
                            .PL += PX
                            .pt += pY
                        End With
                        ' Text-box types also set the shared TextBoxSelectedMode to the move mode.
                        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                    Case mObjectCommon.EnumObjectSelect.mm_LineBalloon

                        ' The joint points shift with the box, keeping the balloon's leader in the
                        ' same place relative to its text.
                        With pObject
                            .PL += PX
                            .pt += pY
                            .JointStartX += PX
                            .JointStartY += pY
                            .JointMiddleX += PX
                            .JointMiddleY += pY
                        End With
                        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move

                    Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                        With pObject
                            .PL += PX
                            .pt += pY

                        End With
                        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move

                    Case mObjectCommon.EnumObjectSelect.mm_Arrow
                        With pObject
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With

                    Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                        With pObject 'As Ellipse
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With
                        ' The ellipse's text box rectangle is derived from its corners, so it is
                        ' rebuilt after they move.
                        mEllipseObject.GetTextBoxRectFromEllipse(pObject)

                    Case mObjectCommon.EnumObjectSelect.mm_Rect
                        With pObject
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With

                    Case mObjectCommon.EnumObjectSelect.mm_Line
                        With pObject
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With

                    Case mObjectCommon.EnumObjectSelect.mm_Brackets
                        With pObject
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With
                    Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace
                        With pObject 'As CurlyBrace
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With

                    Case mObjectCommon.EnumObjectSelect.mm_LeftBracket
                        With pObject 'As LeftBracket
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                            ' Without a shown text box, TX2 sits half the bracket's height to the
                            ' right of PX1. For example, PX1 = 10, PY1 = 20 and pY2 = 60 give TX2
                            ' = 10 + 40 / 2 = 30. With a text box, TX2 comes from Xorg plus
                            ' LeftBracketTextRight, scaled to page units.
                            If .FlagTextBoxShow = False Then
                                .TX2 = .PX1 + (.pY2 - .PY1) / 2
                            Else
                                .TX2 = (Xorg + mLeftBracketObject.LeftBracketTextRight) / SM
                            End If
                        End With

                    Case mObjectCommon.EnumObjectSelect.mm_ClipPic
                        With pObject 'As ClipPic
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With

                    Case mObjectCommon.EnumObjectSelect.mm_Polygon
                        With pObject
                            ' Every one of the NumPoint vertices is shifted. The center and
                            ' bounding box are then recomputed from the moved points.
                            For j = 0 To .NumPoint - 1
                                .PX(j) += PX
                                .PY(j) += pY
                            Next
                        End With
                        mPolygonObject.CalcCenter(pObject)
                        mPolygonObject.CalcBoundingBox(pObject)
                    Case mObjectCommon.EnumObjectSelect.mm_Pole
                        With pObject
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With
                    Case mObjectCommon.EnumObjectSelect.mm_Lead
                        With pObject
                            .PX1 += PX
                            .PY1 += pY
                            .pX2 += PX
                            .pY2 += pY
                        End With

                End Select
                ' Clears the late-bound reference before the next entry is fetched.
                pObject = Nothing

            Next i
            ' Group data is renewed before drawing, so the redraw reflects the moved positions.
            ' The final call runs only after all objects have been shifted.
            RenewalGroup(0)
            DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing)
            ReserveReDoUnDoCommentInfoAutoShape()

        Catch
        End Try
    End Sub

End Class
End Namespace
