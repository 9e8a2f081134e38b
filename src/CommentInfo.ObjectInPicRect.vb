' Decides whether drawn objects overlap the rectangle held in DragUpRect, with a geometric test
' chosen by object type: polygon against polygon for rectangles, ellipses and polygons, rectangle
' against rectangle for bracket, picture, text box, lead and balloon objects, and segment against
' rectangle for lines, arrows and poles. IsGroupAllMemberOutSidePicRect builds on this test by
' walking each group the object belongs to and checking each member. Both read DragUpRect, so it
' must be set before either is called.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Returns True when the object touches DragUpRect. An object of Nothing counts as inside, and
	''' any type not listed counts as outside.
	''' </summary>
	Private Function IsObjectInPicRect(ByVal ObjType As mObjectCommon.EnumObjectSelect, ByVal objClass As Object) As Boolean
        Dim MyPoly1 As cPolygon
        Dim pY As Single
        Dim pX As Single
        Dim p2Y As Single
        Dim p2X As Single
        Dim p1 As Point
        Dim p2 As Point
        Dim MyPoly2 As cPolygon
        Dim myPicRect As cAPIFunctions.RECTEx

		If objClass Is Nothing Then
			IsObjectInPicRect = True
			Exit Function
		End If
		Select Case ObjType
			Case mObjectCommon.EnumObjectSelect.mm_Rect 
				' The rectangle is turned into a polygon and compared with a polygon of the drag
				' rectangle, so any overlap, not only full containment, gives True.
				MyPoly1 = mObjectExt.MakePolygonFromRect(objClass, mObjectCommon.EnumObjectSelect.mm_Rect)
				MyPoly2 = MakePolygonFromDragUpRect()
				If mObjectExt.SubCheckPolygonVSPolygonIntersect(MyPoly1, MyPoly2) Then
					IsObjectInPicRect = True
				Else
					IsObjectInPicRect = False
				End If
				MyPoly1 = Nothing
				MyPoly2 = Nothing
			Case mObjectCommon.EnumObjectSelect.mm_Ellipse 
				MyPoly1 = mObjectExt.MakePolygonFromEllipseObject(objClass)
				MyPoly2 = MakePolygonFromDragUpRect()
				If mObjectExt.SubCheckPolygonVSPolygonIntersect(MyPoly1, MyPoly2) Then
					IsObjectInPicRect = True
				Else
					IsObjectInPicRect = False
				End If
				MyPoly1 = Nothing
				MyPoly2 = Nothing
			' These types hold two corner points as Single. CInt rounds them to whole pixels, with
			' halves going to the even number, so 2.5 becomes 2 and 3.5 becomes 4.
			Case mObjectCommon.EnumObjectSelect.mm_Brackets,  mObjectCommon.EnumObjectSelect.mm_CurlyBrace,  mObjectCommon.EnumObjectSelect.mm_LeftBracket,  mObjectCommon.EnumObjectSelect.mm_ClipPic
				With objClass
					pX = .PX1
					pY = .PY1
					p2X = .PX2
					p2Y = .PY2
				End With
                cAPIFunctions.SetRect(myPicRect, CInt(pX), CInt(pY), CInt(p2X), CInt(p2Y))
				IsObjectInPicRect = CheckRectVSRectIntersect(DragUpRect, myPicRect)
			' Text boxes hold left, top, width and height, so the far corner is found by adding.
			' For example, PL 10 and pW 30 give a right edge of 40.
			Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox,  mObjectCommon.EnumObjectSelect.mm_TateTextBox
				With objClass
					pX = .PL
					pY = .pT
					p2X = .PL + .pW
					p2Y = .pT + .pH
				End With
                cAPIFunctions.SetRect(myPicRect, CInt(pX), CInt(pY), CInt(p2X), CInt(p2Y))
				IsObjectInPicRect = CheckRectVSRectIntersect(DragUpRect, myPicRect)
			Case mObjectCommon.EnumObjectSelect.mm_Lead
				With objClass
					pX = .PL
					pY = .pT
					p2X = .PL + .pW
					p2Y = .pT + .pH
				End With
                cAPIFunctions.SetRect(myPicRect, CInt(pX), CInt(pY), CInt(p2X), CInt(p2Y))
				IsObjectInPicRect = CheckRectVSRectIntersect(DragUpRect, myPicRect)
			Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
				With objClass
					pX = .PL
					pY = .pT
					p2X = .PL + .pW
					p2Y = .pT + .pH
				End With
                cAPIFunctions.SetRect(myPicRect, CInt(pX), CInt(pY), CInt(p2X), CInt(p2Y))
				IsObjectInPicRect = CheckRectVSRectIntersect(DragUpRect, myPicRect)
			' The object is taken as the segment between its two end points and tested against
			' DragUpRect.
			Case mObjectCommon.EnumObjectSelect.mm_Line,  mObjectCommon.EnumObjectSelect.mm_Arrow,  mObjectCommon.EnumObjectSelect.mm_Pole
                With objClass
                    p1.X = (.PX1)
                    p1.Y = (.PY1)
                    p2.X = (.PX2)
                    p2.Y = (.PY2)
                End With
                IsObjectInPicRect = CheckLineVSRectIntersect(p1, p2, DragUpRect)
            Case mObjectCommon.EnumObjectSelect.mm_Polygon
				' The polygon object itself is passed, and only the drag rectangle is converted to
				' a polygon.
				MyPoly2 = MakePolygonFromDragUpRect()
				IsObjectInPicRect = mPolygonObject.IntersectPolygonToPolygon(objClass, MyPoly2)
			Case Else
				IsObjectInPicRect = False
		End Select
	End Function

    ''' <summary>
    ''' Returns False as soon as any member of any group in objClass overlaps DragUpRect. Otherwise
    ''' it returns True, including when no group is found or every group is empty.
    ''' </summary>
    Private Function IsGroupAllMemberOutSidePicRect(ByVal Index As Integer, ByVal objClass As Object, ByVal ObjType As mObjectCommon.EnumObjectSelect, ByVal ObjNum As Integer) As Boolean
        Dim tmpClass As Object
        Dim i As Integer
        Dim ObjGroup As cGroup
        Dim j As Integer

        For i = 0 To objClass.MaxIndex
            ' Groups are looked up in the collection for Index, keyed by the group number
            ' converted to a string.
            ObjGroup = mGroupObject.colGroup(Index).Item(objClass.GetGroupObjNum(i).ToString)
            If Not ObjGroup Is Nothing Then
                If ObjGroup.MemberNum >= 1 Then
                    For j = 0 To CInt(ObjGroup.MemberNum - 1)
                        ' A member whose object cannot be resolved is skipped and does not make
                        ' the result False.
                        tmpClass = mObjectCommon.GetObjectClass(Index, ObjGroup.Item(j), ObjGroup.MemberObjNum(j))
                        If Not tmpClass Is Nothing Then
                            If IsObjectInPicRect(ObjGroup.Item(j), tmpClass) Then
                                Return False
                            End If
                        End If
                    Next j
                End If
            End If
        Next i

        Return True
    End Function
End Class
End Namespace
