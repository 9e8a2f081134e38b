' Nudges every currently selected drawing object by one screen pixel in the direction of an arrow
' key, working in page units. The step is one pixel divided by the form's PageScale. Each selected
' entry's type is read from SelectedObjectClass, and its object is fetched through
' GetSelectedObjectClass and shifted by the fields that type keeps. Types with derived geometry
' (ellipse text area, left-bracket text edge, polygon centre and bounds) are recomputed right
' after their move. Once all objects are moved, the selected group is renewed and the picture is
' redrawn.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
	Inherits System.Windows.Forms.Form

#Region "オブジェクトの移動のための座標移動ルーチン"

    Private Sub MoveObject(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ArrowType As System.Windows.Forms.Keys)

        ' An upper bound of -1 means nothing is selected, so there is nothing to move or redraw.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then Exit Sub
        Dim i As Integer
        Dim p As Object
        Dim PageScale As Single
        Dim EnumType As EnumObjectSelect
        Dim MoveX As Single
        Dim MoveY As Single
        Try
            PageScale = Me.PageScale

            ' The step converts one screen pixel into page units: with PageScale 2, a Right key
            ' gives MoveX = 0.5 and MoveY = 0. Any key other than the four arrows leaves both at
            ' zero, so objects are not shifted but the redraw still happens.
            Select Case ArrowType
                Case System.Windows.Forms.Keys.Up
                    MoveX = 0
                    MoveY = -1 / PageScale
                Case System.Windows.Forms.Keys.Down
                    MoveX = 0
                    MoveY = 1 / PageScale
                Case System.Windows.Forms.Keys.Left
                    MoveX = -1 / PageScale
                    MoveY = 0
                Case System.Windows.Forms.Keys.Right
                    MoveX = 1 / PageScale
                    MoveY = 0
            End Select

            For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

                ' Row 0 of SelectedObjectClass holds the object type for selection slot i, and it
                ' chooses which fields are shifted below.
                EnumType = SelectedObjectClass(0, i)
                ' p is typed Object and Option Strict is Off, so members such as PL or PX1 are
                ' resolved at run time against whatever object this returns.
                p = GetSelectedObjectClass(Index, i)

                With p
                    Select Case EnumType
                        Case EnumObjectSelect.mm_NonObject
                        Case EnumObjectSelect.mm_YokoTextBox
                            .PL = .PL + MoveX
                            .pt = .pt + MoveY
                            ' The yoko text box object is switched to its move mode after the
                            ' position shift.
                            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_LineBalloon
                            .PL = .PL + MoveX
                            .pt = .pt + MoveY
                            ' The balloon's joint start and middle points move with the box, so
                            ' its shape stays the same relative to the box.
                            .JointStartX = .JointStartX + MoveX
                            .JointStartY = .JointStartY + MoveY
                            .JointMiddleX = .JointMiddleX + MoveX
                            .JointMiddleY = .JointMiddleY + MoveY
                            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_TateTextBox
                            .PL = .PL + MoveX
                            .pt = .pt + MoveY
                            mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_Arrow
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                        Case EnumObjectSelect.mm_Ellipse
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                            ' The ellipse's text box rectangle is derived from its corners, so it
                            ' is recomputed from the moved ellipse.
                            mEllipseObject.GetTextBoxRectFromEllipse(p)
                        Case EnumObjectSelect.mm_Rect
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                        Case EnumObjectSelect.mm_Line
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                        Case EnumObjectSelect.mm_Brackets
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                        Case EnumObjectSelect.mm_CurlyBrace
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                        Case EnumObjectSelect.mm_LeftBracket
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                            If .FlagTextBoxShow = False Then
                                ' With the text box hidden, TX2 sits half the bracket height right
                                ' of PX1. For example, PX1 = 10, PY1 = 20 and pY2 = 60 give TX2 =
                                ' 10 + 40 / 2 = 30.
                                .TX2 = .PX1 + (.pY2 - .PY1) / 2
                            Else
                                ' With the text box shown, TX2 comes from the screen origin plus
                                ' LeftBracketTextRight, divided by PageScale to get page units,
                                ' rather than from MoveX.
                                .TX2 = (Xorg + LeftBracketTextRight) / PageScale
                            End If
                        Case EnumObjectSelect.mm_ClipPic
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                        Case EnumObjectSelect.mm_Polygon
                            Dim k As Integer
                            ' Only the first NumPoint entries of PX and PY are shifted, and a
                            ' polygon with NumPoint 0 moves no points.
                            For k = 0 To .NumPoint - 1
                                .PX(k) = .PX(k) + MoveX
                                .PY(k) = .PY(k) + MoveY
                            Next k
                            ' The centre and bounding box are derived from the points, so both are
                            ' recomputed after every point has moved.
                            CalcCenter(p)
                            CalcBoundingBox(p)
                        Case EnumObjectSelect.mm_Pole
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                        Case EnumObjectSelect.mm_Lead
                            .PX1 = .PX1 + MoveX
                            .PY1 = .PY1 + MoveY
                            .pX2 = .pX2 + MoveX
                            .pY2 = .pY2 + MoveY
                    End Select
                End With
                p = Nothing

            Next i
            ' The group is renewed for the selected index after all objects have moved, before
            ' drawing.
            RenewalGroup(GetSelectedIndex)
            ' The origin is passed negated to DrawPicObject so that the moved objects are redrawn
            ' on Pict.
            DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing)

        Catch
        End Try

    End Sub

#End Region

End Class
End Namespace
