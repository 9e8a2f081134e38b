' Decides whether one candidate drawing object geometrically touches the currently selected
' object. On a hit it passes the candidate's number and kind to SetDynamicArray, together with the
' running count k and the two candidate arrays. The selected object's kind picks the outer branch
' and the candidate's kind picks the inner one. In each branch both shapes are reduced to a
' segment (from their PX1,PY1 and PX2,PY2 fields), to a cPolygon (from MakePolygonFromRect,
' MakePolygonFromEllipseObject or MakePolygonFromLeadObject), or are kept whole as a line balloon,
' and the pair goes to the matching SubCheck test or to InterSectionEX. Option Strict Off is what
' lets the code read those fields through late binding on values typed Object.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.Runtime.CompilerServices

Namespace FreePhotomasterPro.NET
Partial Module mObjectExt

    ''' <summary>
    ''' cObject is the candidate, with number Num and kind objType. The selected object is reached
    ''' through SelectedObjNum: its kind comes from SelectedObjectClass and its instance from
    ''' GetSelectedObjectClass with Index. k and both arrays are ByRef so that whatever
    ''' SetDynamicArray does to them reaches the caller. Every test chain here is an If/ElseIf, so a
    ''' single call forwards the candidate at most once, even when several tests would succeed.
    ''' </summary>
    Private Sub CheckIntersected(ByVal cObject As Object, ByVal Num As Integer, ByVal objType As EnumObjectSelect, ByRef k As Integer, ByRef ObjectCandidateNum() As Integer, ByRef ObjectCandidateKind() As EnumObjectSelect, ByVal Index As Integer, ByVal SelectedObjNum As Integer)
        Dim SelectedPolygonNum As Integer
        Dim po As Object
        Dim cp As cPolygon
        ' Coordinates are staged in Singles and then copied into Point values. p1/p2 hold the
        ' first segment a branch needs. Ip1/Ip2 and p11/p12 hold a candidate's segment, with
        ' Ip1/Ip2 used where a selected lead already occupies p1/p2.
        Dim px1, py1, Px2, py2 As Single
        Dim p1, p2, Ip1, Ip2 As Point
        Dim p11, p12 As Point
        Dim skind As EnumObjectSelect

        ' Row 0 of SelectedObjectClass gives the selected kind that drives the outer dispatch; row
        ' 1 is read into SelectedPolygonNum.
        skind = SelectedObjectClass(0, SelectedObjNum)
        SelectedPolygonNum = SelectedObjectClass(1, SelectedObjNum)

        ' po is the selected object itself. It is typed Object because it may be a polygon, line,
        ' balloon, lead or rectangle-like object, and every member access on it is late bound.
        po = GetSelectedObjectClass(Index, SelectedObjNum)

        '選択オブジェクト始点と終点をスクリーン座標に変換
        If skind = EnumObjectSelect.mm_Polygon Then
            ' With a polygon selected, line, arrow and pole candidates are all treated alike, as
            ' the straight segment between their two end points.
            If objType = EnumObjectSelect.mm_Line Or objType = EnumObjectSelect.mm_Arrow Or objType = EnumObjectSelect.mm_Pole Then
                With cObject
                    px1 = .PX1 : py1 = .PY1 : Px2 = .PX2 : py2 = .PY2
                End With
                p1.X = px1 : p1.Y = py1 : p2.X = Px2 : p2.Y = py2
                ' SubCheckLineVSPolygonIntersect is always called with the two segment end points
                ' first and the polygon last, whichever object is the selected one.
                If SubCheckLineVSPolygonIntersect(p1, p2, po) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Lead Then
                ' A lead is checked in two stages: first its PX1–PX2 segment against the polygon,
                ' then, only if that misses, the polygon MakePolygonFromLeadObject builds for it.
                ' The lead polygon is built before either test, so it exists even when the segment
                ' test alone succeeds.
                p11.X = cObject.PX1 : p11.Y = cObject.PY1
                p12.X = cObject.PX2 : p12.Y = cObject.PY2
                Dim cp3 As cPolygon
                cp3 = MakePolygonFromLeadObject(cObject)
                If SubCheckLineVSPolygonIntersect(p11, p12, po) = True Then 'リードと多角形との交差判定
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckPolygonVSPolygonIntersect(cp3, po) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp3 = Nothing
            ElseIf objType = EnumObjectSelect.mm_LineBalloon Then
                ' The balloon goes first and the polygon second, the same argument order used at
                ' every SubCheckLineBalloonVSPolygonIntersect call.
                If SubCheckLineBalloonVSPolygonIntersect(cObject, po) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Polygon Then
                If SubCheckPolygonVSPolygonIntersect(cObject, po) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Ellipse Then
                Dim CPellipse As cPolygon
                ' The ellipse is turned into a cPolygon so that the polygon-versus-polygon test
                ' can serve it too.
                CPellipse = MakePolygonFromEllipseObject(cObject)
                If SubCheckPolygonVSPolygonIntersect(CPellipse, po) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                CPellipse = Nothing
            Else
                ' Every remaining candidate kind, text boxes included, is reduced to a polygon
                ' from its rectangle. MakePolygonFromRect also receives the kind.
                cp = MakePolygonFromRect(cObject, objType)
                If SubCheckPolygonVSPolygonIntersect(cp, po) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp = Nothing
            End If
        ElseIf skind = EnumObjectSelect.mm_Line Or skind = EnumObjectSelect.mm_Arrow Or skind = EnumObjectSelect.mm_Pole Then
            With po
                px1 = .PX1 : py1 = .PY1 : Px2 = .pX2 : py2 = .pY2
            End With
            p1.X = px1 : p1.Y = py1 : p2.X = Px2 : p2.Y = py2
            If objType = EnumObjectSelect.mm_Polygon Then
                ' A polygon candidate is passed straight through as the polygon argument, with no
                ' conversion.
                If SubCheckLineVSPolygonIntersect(p1, p2, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Lead Then
                p11.X = cObject.PX1 : p11.Y = cObject.PY1
                p12.X = cObject.PX2 : p12.Y = cObject.PY2
                Dim cp2 As cPolygon
                cp2 = MakePolygonFromLeadObject(cObject)
                ' Example: a selected line from (0,0) to (10,10) and a lead candidate from (0,10)
                ' to (10,0). If InterSectionEX reports the segments as crossing, the lead polygon
                ' is never tested. A lead whose segment misses falls through to the selected line
                ' against the lead polygon cp2.
                If InterSectionEX(p1, p2, p11, p12) = True Then         'SubCheckLineVSPolygonIntersectはリードから多角形のは正常に判断できないバグの暫定処理
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckLineVSPolygonIntersect(p1, p2, cp2) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp2 = Nothing
            ElseIf objType = EnumObjectSelect.mm_LineBalloon Then
                ' Line balloons keep their own dedicated tests instead of being turned into
                ' polygons, both here and where the balloon is the selected object.
                If SubCheckLineVSLineBalloonIntersect(p1, p2, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Ellipse Then
                Dim CPellipse As cPolygon
                CPellipse = MakePolygonFromEllipseObject(cObject)
                If SubCheckLineVSPolygonIntersect(p1, p2, CPellipse) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                CPellipse = Nothing
            Else
                cp = MakePolygonFromRect(cObject, objType)
                If SubCheckLineVSPolygonIntersect(p1, p2, cp) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp = Nothing
            End If
        ElseIf skind = EnumObjectSelect.mm_LineBalloon Then
            ' With a balloon selected, po is always the balloon argument, and the candidate, or a
            ' polygon derived from it, is the other side.
            If objType = EnumObjectSelect.mm_Polygon Then
                If SubCheckLineBalloonVSPolygonIntersect(po, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Ellipse Then
                Dim CPellipse As cPolygon
                CPellipse = MakePolygonFromEllipseObject(cObject)
                If SubCheckLineBalloonVSPolygonIntersect(po, CPellipse) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                CPellipse = Nothing
            ElseIf objType = EnumObjectSelect.mm_Line Or objType = EnumObjectSelect.mm_Arrow Or objType = EnumObjectSelect.mm_Pole Then
                With cObject
                    px1 = .PX1 : py1 = .PY1 : Px2 = .PX2 : py2 = .PY2
                End With
                p1.X = px1 : p1.Y = py1 : p2.X = Px2 : p2.Y = py2
                ' A line-type candidate reuses the segment-versus-balloon test, fed with the
                ' candidate's own end points.
                If SubCheckLineVSLineBalloonIntersect(p1, p2, po) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Lead Then
                p11.X = cObject.PX1 : p11.Y = cObject.PY1
                p12.X = cObject.PX2 : p12.Y = cObject.PY2
                Dim cp3 As cPolygon
                cp3 = MakePolygonFromLeadObject(cObject)
                ' For a lead candidate, its segment is tested against the balloon first, then the
                ' balloon against the lead's polygon cp3.
                If SubCheckLineVSLineBalloonIntersect(p11, p12, po) = True Then 'リードと多角形との交差判定
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckLineBalloonVSPolygonIntersect(po, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp3 = Nothing
            Else
                ' Rectangle-like candidates, text boxes included, become polygons and go through
                ' the balloon-versus-polygon test.
                cp = MakePolygonFromRect(cObject, objType)
                If SubCheckLineBalloonVSPolygonIntersect(po, cp) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp = Nothing
            End If
        ElseIf skind = EnumObjectSelect.mm_Lead Then
            ' With a lead selected, its segment p1/p2 and its polygon cp3 are built once, before
            ' the candidate dispatch, and released after it, so every inner case can test against
            ' either one.
            p1.X = po.PX1 : p1.Y = po.PY1
            p2.X = po.PX2 : p2.Y = po.PY2
            Dim cp3 As cPolygon
            cp3 = MakePolygonFromLeadObject(po)
            If objType = EnumObjectSelect.mm_Polygon Then
                ' The segment is tested first, then the lead polygon, so a candidate polygon that
                ' touches the lead polygon but not the lead segment is still found.
                If SubCheckLineVSPolygonIntersect(p1, p2, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckPolygonVSPolygonIntersect(cp3, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Ellipse Then
                Dim CPellipse As cPolygon
                CPellipse = MakePolygonFromEllipseObject(cObject)
                ' The ellipse polygon is tested against the selected lead's segment first, then
                ' against the lead polygon.
                If SubCheckLineVSPolygonIntersect(p1, p2, CPellipse) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckPolygonVSPolygonIntersect(cp3, CPellipse) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                CPellipse = Nothing
            ElseIf objType = EnumObjectSelect.mm_Line Or objType = EnumObjectSelect.mm_Arrow Or objType = EnumObjectSelect.mm_Pole Then
                With cObject
                    px1 = .PX1 : py1 = .PY1 : Px2 = .PX2 : py2 = .PY2
                End With
                Ip1.X = px1 : Ip1.Y = py1 : Ip2.X = Px2 : Ip2.Y = py2
                ' For two straight objects, a direct segment crossing through InterSectionEX is
                ' tried first; otherwise the candidate segment is tested against the selected lead
                ' polygon.
                If InterSectionEX(p1, p2, Ip1, Ip2) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckLineVSPolygonIntersect(Ip1, Ip2, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Lead Then
                Ip1.X = cObject.PX1 : Ip1.Y = cObject.PY1
                Ip2.X = cObject.PX2 : Ip2.Y = cObject.PY2
                Dim cp2 As cPolygon
                cp2 = MakePolygonFromLeadObject(cObject)
                ' A lead against a lead runs up to four tests in order and stops at the first hit.
                ' Example: two leads whose segments do not cross but whose polygons overlap reach
                ' the last, polygon-versus-polygon, test.
                If InterSectionEX(p1, p2, Ip1, Ip2) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckLineVSPolygonIntersect(p1, p2, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckLineVSPolygonIntersect(Ip1, Ip2, cp2) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckPolygonVSPolygonIntersect(cp3, cp2) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp2 = Nothing
            ElseIf objType = EnumObjectSelect.mm_LineBalloon Then
                ' The selected lead's segment is tested against the balloon, then the balloon
                ' against the selected lead's polygon.
                If SubCheckLineVSLineBalloonIntersect(p1, p2, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckLineBalloonVSPolygonIntersect(cObject, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            Else
                ' For a rectangle-like candidate, the selected segment is tested against its
                ' polygon, then that polygon against the lead polygon.
                cp = MakePolygonFromRect(cObject, objType)
                If SubCheckLineVSPolygonIntersect(p1, p2, cp) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckPolygonVSPolygonIntersect(cp, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp = Nothing
            End If
            cp3 = Nothing
        ElseIf skind <> EnumObjectSelect.mm_YokoTextBox And skind <> EnumObjectSelect.mm_TateTextBox Then
            Dim cp3 As cPolygon
            If objType = EnumObjectSelect.mm_Polygon Then
                cp3 = MakePolygonFromRect(po, skind)
                If SubCheckPolygonVSPolygonIntersect(cp3, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp3 = Nothing
            ElseIf objType = EnumObjectSelect.mm_Ellipse Then
                Dim CPellipse As cPolygon
                cp3 = MakePolygonFromRect(po, skind)
                CPellipse = MakePolygonFromEllipseObject(cObject)
                If SubCheckPolygonVSPolygonIntersect(cp3, CPellipse) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp3 = Nothing : CPellipse = Nothing
            ElseIf objType = EnumObjectSelect.mm_Line Or objType = EnumObjectSelect.mm_Arrow Or objType = EnumObjectSelect.mm_Pole Then
                With cObject
                    px1 = .PX1 : py1 = .PY1 : Px2 = .PX2 : py2 = .PY2
                End With
                ' The candidate segment is tested against the polygon built from the selected
                ' object's rectangle.
                p1.X = px1 : p1.Y = py1 : p2.X = Px2 : p2.Y = py2
                cp3 = MakePolygonFromRect(po, skind)
                If SubCheckLineVSPolygonIntersect(p1, p2, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
            ElseIf objType = EnumObjectSelect.mm_Lead Then
                p11.X = cObject.PX1 : p11.Y = cObject.PY1
                p12.X = cObject.PX2 : p12.Y = cObject.PY2
                Dim cp2 As cPolygon
                cp2 = MakePolygonFromLeadObject(cObject)
                cp3 = MakePolygonFromRect(po, skind)
                ' A lead candidate against a selected rectangle is tested with its segment first,
                ' then with its polygon cp2.
                If SubCheckLineVSPolygonIntersect(p11, p12, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckPolygonVSPolygonIntersect(cp3, cp2) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp3 = Nothing : cp2 = Nothing
            ElseIf objType <> EnumObjectSelect.mm_YokoTextBox And objType <> EnumObjectSelect.mm_TateTextBox Then
                If objType <> EnumObjectSelect.mm_LineBalloon Then
                    cp3 = MakePolygonFromRect(po, skind)
                    cp = MakePolygonFromRect(cObject, objType)
                    If SubCheckPolygonVSPolygonIntersect(cp3, cp) = True Then
                        Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                    End If
                    cp3 = Nothing : cp = Nothing
                Else
                    cp3 = MakePolygonFromRect(po, skind)
                    If SubCheckLineBalloonVSPolygonIntersect(cObject, cp3) = True Then
                        Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                    End If
                    cp3 = Nothing
                End If
            Else
                ' Text-box candidates are compared with the same rectangle-versus-rectangle test
                ' as the other rectangle kinds.
                cp3 = MakePolygonFromRect(po, skind)
                cp = MakePolygonFromRect(cObject, objType)
                If SubCheckPolygonVSPolygonIntersect(cp3, cp) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp3 = Nothing : cp = Nothing
            End If
        Else
            ' Only the two text-box kinds reach this branch. Its polygon cp is built up front, and
            ' the inner cases mirror the preceding branch. The last three cases rebuild cp from po
            ' before using it, replacing the up-front copy.
            cp = MakePolygonFromRect(po, skind)
            If objType = EnumObjectSelect.mm_Polygon Then
                If SubCheckPolygonVSPolygonIntersect(cp, cObject) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp = Nothing
            ElseIf objType = EnumObjectSelect.mm_Ellipse Then
                Dim CPellipse As cPolygon
                CPellipse = MakePolygonFromEllipseObject(cObject)
                If SubCheckPolygonVSPolygonIntersect(cp, CPellipse) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                CPellipse = Nothing : cp = Nothing
            ElseIf objType = EnumObjectSelect.mm_Line Or objType = EnumObjectSelect.mm_Arrow Or objType = EnumObjectSelect.mm_Pole Then
                With cObject
                    px1 = .PX1 : py1 = .PY1 : Px2 = .PX2 : py2 = .PY2
                End With
                p1.X = px1 : p1.Y = py1 : p2.X = Px2 : p2.Y = py2
                If SubCheckLineVSPolygonIntersect(p1, p2, cp) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp = Nothing
            ElseIf objType = EnumObjectSelect.mm_Lead Then
                p11.X = cObject.PX1 : p11.Y = cObject.PY1
                p12.X = cObject.PX2 : p12.Y = cObject.PY2
                Dim cp3 As cPolygon
                cp3 = MakePolygonFromLeadObject(cObject)
                ' The lead segment is tested against the text box polygon, then the text box
                ' polygon against the lead polygon cp3.
                If SubCheckLineVSPolygonIntersect(p11, p12, cp) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                ElseIf SubCheckPolygonVSPolygonIntersect(cp, cp3) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp3 = Nothing : cp = Nothing
            ElseIf objType <> EnumObjectSelect.mm_YokoTextBox And objType <> EnumObjectSelect.mm_TateTextBox Then
                If objType <> EnumObjectSelect.mm_LineBalloon Then
                    Dim cp2 As cPolygon
                    cp = MakePolygonFromRect(po, skind)
                    cp2 = MakePolygonFromRect(cObject, objType)
                    If SubCheckPolygonVSPolygonIntersect(cp, cp2) = True Then
                        Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                    End If
                    cp = Nothing : cp2 = Nothing
                Else
                    ' A balloon candidate against a selected text box uses the
                    ' balloon-versus-polygon test, with the balloon first.
                    cp = MakePolygonFromRect(po, skind)
                    If SubCheckLineBalloonVSPolygonIntersect(cObject, cp) = True Then
                        Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                    End If
                    cp = Nothing
                End If

            Else
                ' A text box against a text box: both are reduced to rectangle polygons and
                ' compared polygon against polygon.
                Dim cp2 As cPolygon
                cp = MakePolygonFromRect(po, skind)
                cp2 = MakePolygonFromRect(cObject, objType)
                If SubCheckPolygonVSPolygonIntersect(cp, cp2) = True Then
                    Call SetDynamicArray(k, Num, objType, ObjectCandidateNum, ObjectCandidateKind)
                End If
                cp = Nothing : cp2 = Nothing
            End If
        End If
    End Sub

End Module
End Namespace
