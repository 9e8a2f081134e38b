' Scans every drawable object kind stored for one page index and passes each object's left edge,
' together with a reference X, to CalcMinPlusMaxMinusX. A running value is handed to each of those
' calls by reference, so its result builds up across all kinds in scan order. The selected object
' is found by decoding its combined selection number into a kind and a number within that kind,
' and only that one object is left out of the scan. A companion routine fetches one object by kind
' and number and returns its top coordinate. Objects are held as late-bound Object values, so
' properties such as PX1, PL or Rect_tlX are looked up at run time, which Option Strict Off
' permits.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices


Namespace FreePhotomasterPro.NET
Partial Module mObjectExt
    ''' <summary>
    ''' Index selects which set of per-kind collections to read, and every kind is walked for that
    ''' same Index. MinPlusX is never assigned here, only passed by reference to each
    ''' CalcMinPlusMaxMinusX call, so it must hold a usable starting value on entry.
    ''' blnIncludeSelectedObject does not decide any skipping; it is only forwarded unchanged to
    ''' each call.
    ''' </summary>
    Private Sub GetNearObject(Index As Integer, X1 As Single, ByRef MinPlusX As Single, SelectedObjNum As Integer, Optional blnIncludeSelectedObject As Boolean = True)

        Dim i As Integer

        Dim obj As Object

        Dim TempEnd As Integer

        Dim SelectObjType As mObjectCommon.EnumObjectSelect

        Dim SelectedObjectNum As Integer

        ' SelectedObjectClass is read twice with the same SelectedObjNum: selector 0 yields the
        ' object kind and selector 1 the number within that kind. Both are needed, because a
        ' per-kind number alone would match one object in every kind.
        SelectObjType = mObjectCommon.SelectedObjectClass(0, SelectedObjNum)

        SelectedObjectNum = mObjectCommon.SelectedObjectClass(1, SelectedObjNum)

        'Rect

        TempEnd = mRectObject.RectNum(Index)

        ' Each per-kind block follows the same pattern: read the count for this Index, then fetch
        ' items 1 up to that count. With a count of zero the loop body does not run. Example: if
        ' the selection decodes to mm_Line number 3, Rect item 3 is still measured here because
        ' the kind differs; only Line item 3 is skipped.
        For i = 1 To TempEnd

            ' Items are fetched by the string form of their position, so each collection must hold
            ' keys "1" up to the count with no gaps, and the count must stay in step with the keys
            ' when objects are added or removed.
            obj = mRectObject.colRect(Index).Item(CStr(i))


            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Rect Then
                If i <> SelectedObjectNum Then
                    ' Only the selected item is skipped; every other item of the selected kind
                    ' still contributes.
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                ' When the selection is of another kind, every item of this kind is passed on.
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            ' Drops the late-bound reference before the next item is fetched into the same
            ' variable.
            obj = Nothing

        Next


        'Brackets

        TempEnd = mBracketsObject.BracketsNum(Index)

        For i = 1 To TempEnd

            obj = mBracketsObject.colBrackets(Index).Item(CStr(i))

            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Brackets Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        'CurlyBrace

        TempEnd = mCurlyBraceObject.CurlyBraceNum(Index)

        For i = 1 To TempEnd

            obj = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))

            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_CurlyBrace Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If
            obj = Nothing

        Next

        'LeftBracket

        TempEnd = mLeftBracketObject.LeftBracketNum(Index)

        For i = 1 To TempEnd

            obj = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))

            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_LeftBracket Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        'Line

        TempEnd = mLineObject.LineNum(Index)

        For i = 1 To TempEnd

            obj = mLineObject.colLine(Index).Item(CStr(i))

            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Line Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        'Arrow

        TempEnd = mArrowObject.ArrowNum(Index)

        For i = 1 To TempEnd

            obj = mArrowObject.colArrow(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        'Ellipse

        TempEnd = mEllipseObject.EllipseNum(Index)

        For i = 1 To TempEnd

            obj = mEllipseObject.colEllipse(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Ellipse Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        'テキストボックス

        TempEnd = mTateTextBoxObject.TateTextBoxNum(Index)

        ' Both text box kinds expose their left edge as PL rather than PX1, so these two loops
        ' pass PL as the coordinate.
        For i = 1 To TempEnd

            obj = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_TateTextBox Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PL, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PL, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next



        TempEnd = mYokoTextBoxObject.YokoTextBoxNum(Index)

        For i = 1 To TempEnd

            obj = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PL, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PL, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        TempEnd = mClipPicObject.ClipPicNum(Index)

        For i = 1 To TempEnd

            obj = mClipPicObject.colClipPic(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_ClipPic Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        'LineBalloon

        TempEnd = mLineBalloonObject.LineBalloonNum(Index)

        For i = 1 To TempEnd

            obj = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_LineBalloon Then
                If i <> SelectedObjectNum Then
                    ' pL differs from PL only in letter case; Visual Basic late binding matches
                    ' member names without regard to case, so this reads the same property name as
                    ' the text box blocks.
                    CalcMinPlusMaxMinusX(obj.pL, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.pL, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next


        TempEnd = mPolygonObject.PolygonNum(Index)

        For i = 1 To TempEnd

            obj = mPolygonObject.colPolygon(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Polygon Then
                If i <> SelectedObjectNum Then
                    ' Polygons are measured by the left side of their bounding rectangle,
                    ' Rect_tlX, instead of PX1.
                    CalcMinPlusMaxMinusX(obj.Rect_tlX, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.Rect_tlX, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        TempEnd = mPoleObject.PoleNum(Index)

        For i = 1 To TempEnd

            obj = mPoleObject.colPole(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Pole Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next

        ' Lead is the last kind scanned, so after this loop MinPlusX holds whatever the final
        ' CalcMinPlusMaxMinusX call left in it.
        TempEnd = mLeadObject.LeadNum(Index)

        For i = 1 To TempEnd

            obj = mLeadObject.colLead(Index).Item(CStr(i))
            If SelectObjType = mObjectCommon.EnumObjectSelect.mm_Lead Then
                If i <> SelectedObjectNum Then
                    CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)
                End If
            Else
                CalcMinPlusMaxMinusX(obj.PX1, X1, MinPlusX, blnIncludeSelectedObject)

            End If

            obj = Nothing

        Next
    End Sub

    ''' <summary>
    ''' Returns through Y1 the top coordinate of one object chosen by kind and by its number within
    ''' that kind, reading the same per-Index collections as GetNearObject. ObjectMidCandidateNum
    ''' must be an existing key in that kind's collection or the lookup fails. If objType matches
    ''' none of the cases, Y1 keeps the value the caller passed in.
    ''' </summary>
    Private Sub GetPY1(Index As Integer, ObjectMidCandidateNum As Integer, ByRef Y1 As Single, objType As mObjectCommon.EnumObjectSelect)
        Dim obj As Object

        Select Case objType

            Case mObjectCommon.EnumObjectSelect.mm_Rect

                obj = mRectObject.colRect(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_Brackets

                obj = mBracketsObject.colBrackets(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace

                obj = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_LeftBracket

                obj = mLeftBracketObject.colLeftBracket(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_Line

                obj = mLineObject.colLine(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_Arrow

                obj = mArrowObject.colArrow(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_Ellipse

                obj = mEllipseObject.colEllipse(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_TateTextBox

                obj = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(ObjectMidCandidateNum))

                ' Text boxes report their top as pT, pairing with the PL left edge used for them
                ' in the X scan; the line balloon case reads PT, which late binding treats as the
                ' same name.
                Y1 = obj.pT

            Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox

                obj = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.pT

            Case mObjectCommon.EnumObjectSelect.mm_ClipPic

                obj = mClipPicObject.colClipPic(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_LineBalloon

                obj = mLineBalloonObject.colLineBalloon(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PT

            Case mObjectCommon.EnumObjectSelect.mm_Polygon

                obj = mPolygonObject.colPolygon(Index).Item(CStr(ObjectMidCandidateNum))

                ' Polygons give the top of their bounding rectangle, pairing with Rect_tlX in the
                ' X scan.
                Y1 = obj.Rect_tlY

            Case mObjectCommon.EnumObjectSelect.mm_Pole

                obj = mPoleObject.colPole(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

            Case mObjectCommon.EnumObjectSelect.mm_Lead

                obj = mLeadObject.colLead(Index).Item(CStr(ObjectMidCandidateNum))

                Y1 = obj.PY1

        End Select

        ' Also reached when no case matched, in which case obj is already Nothing.
        obj = Nothing
    End Sub

End Module
End Namespace
