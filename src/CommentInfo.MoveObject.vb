' Nudges every selected annotation object on a page by one screen pixel in the direction of an
' arrow key. Offsets are converted into page units through the page zoom. Each object's
' coordinates are shifted according to its kind, and any geometry derived from those coordinates
' is refreshed. After the loop, the group is renewed, the picture is redrawn and an undo/redo
' snapshot is reserved. Option Strict Off is what lets the untyped selected objects be accessed by
' member name at run time.
Option Strict Off
Option Explicit On
Imports System.Math
Imports stdole
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form
#Region "コメント情報"
    Private Sub MoveObject(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single, ByVal ArrowType As System.Windows.Forms.Keys)

        ' With no selection the upper bound is -1, so the method returns before any redraw or undo
        ' snapshot happens.
        If cDrawPicture.GetUbound(SelectedObjectClass, 1) = -1 Then Exit Sub
        Dim I As Integer
        Dim SelectObj As Object
        Dim ObjectType As EnumObjectSelect
        ' Offsets stay zero for any key other than the four arrows, so the objects do not move,
        ' but the redraw and the snapshot still run.
        Dim tOrgX! = 0
        Dim tOrgY! = 0
        ' The Catch is empty, so any exception ends the method silently at the point where it was
        ' raised.
        Try
            Dim dZoom! = GetPageScale(Pict)

            ' Dividing by the zoom makes one key press equal one screen pixel: at zoom 2, Right
            ' adds 0.5 page units; at zoom 0.5 it adds 2.
            Select Case ArrowType
                Case Windows.Forms.Keys.Up
                    tOrgY! = -1 / dZoom!
                Case Windows.Forms.Keys.Down
                    tOrgY! = 1 / dZoom!
                Case Windows.Forms.Keys.Left
                    tOrgX! = -1 / dZoom!
                Case Windows.Forms.Keys.Right
                    tOrgX! = 1 / dZoom!
            End Select
            For I = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
                ' Row 0 of SelectedObjectClass holds the object kind for selection column I, and
                ' that kind picks which members are shifted below.
                ObjectType = SelectedObjectClass(0, I)
                SelectObj = GetSelectedObjectClass(Index, I)

                With SelectObj
                    Select Case ObjectType
                        Case EnumObjectSelect.mm_NonObject
                        Case EnumObjectSelect.mm_YokoTextBox
                            .PL += tOrgX!
                            .pt += tOrgY!
                            ' The text-box kinds also switch TextBoxSelectedMode to move mode.
                            TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_LineBalloon
                            .PL += tOrgX!
                            .pt += tOrgY!
                            ' 吹き出し関連
                            .JointStartX += tOrgX!
                            .JointStartY += tOrgY!
                            .JointMiddleX += tOrgX!
                            .JointMiddleY += tOrgY!
                            TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_TateTextBox
                            .PL += tOrgX!
                            .pt += tOrgY!
                            TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        Case EnumObjectSelect.mm_Arrow
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                        Case EnumObjectSelect.mm_Ellipse
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                            ' The ellipse's text rectangle is derived from its corners, so it is
                            ' recomputed after they move.
                            GetTextBoxRectFromEllipse(SelectObj)
                        Case EnumObjectSelect.mm_Rect
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                        Case EnumObjectSelect.mm_Line
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                        Case EnumObjectSelect.mm_Brackets
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                        Case EnumObjectSelect.mm_CurlyBrace
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                        Case EnumObjectSelect.mm_LeftBracket
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                            ' Without a text box, TX2 sits half the bracket height right of PX1:
                            ' PX1=10, PY1=20, pY2=60 gives TX2=30. With a text box, TX2 comes from
                            ' Xorg plus LeftBracketTextRight scaled by zoom, not from the key
                            ' offset.
                            If .FlagTextBoxShow = False Then
                                .TX2 = .PX1 + (.pY2 - .PY1) / 2
                            Else
                                .TX2 = (Xorg + LeftBracketTextRight) / dZoom!
                            End If
                        Case EnumObjectSelect.mm_ClipPic
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                        Case EnumObjectSelect.mm_Polygon
                            ' Every vertex from 0 to NumPoint-1 is shifted, and then the center
                            ' and bounding box are rebuilt from the new vertices.
                            For J As Integer = 0 To .NumPoint - 1
                                .PX(J) += tOrgX!
                                .PY(J) += tOrgY!
                            Next J
                            CalcCenter(SelectObj)
                            CalcBoundingBox(SelectObj)
                        Case EnumObjectSelect.mm_Pole
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                        Case EnumObjectSelect.mm_Lead
                            .PX1 += tOrgX!
                            .PY1 += tOrgY!
                            .pX2 += tOrgX!
                            .pY2 += tOrgY!
                    End Select
                End With
                ' The reference is cleared so that the next iteration starts without the previous
                ' object.
                SelectObj = Nothing
            Next I

            ' add.S 2019/3/15
            ' グループ化してある場合グループ全体の処理にする
            ' 親のみこの処理を実行する
            RenewalGroup(GetSelectedIndex())
            ' add.E 2019/3/15
            Call DrawPicObject(Pict, Index, -Xorg, -Yorg, Nothing)

            ' The snapshot is taken after the redraw, once per call, so one key press is one undo
            ' step.
            Call ReserveReDoUnDoCommentInfoAutoShape()
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
End Namespace
