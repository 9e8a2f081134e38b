' Moves the selection in slot SelectedObjNum of drawing Index to another object, choosing it by
' position. SeekNextObject reads the selected object's left X and top Y, gathers candidate objects
' into paired number and kind arrays through GetNearObject and GetObjectArray, and measures each
' candidate's top with GetPY1. SetTargetClass keeps only the candidates whose top sits exactly a
' given offset from a base Y (through GetFinObjectArray and SetDynamicArray), resolves each one
' with GetIndicatedObject and picks one by Zorder. The choice is written back into
' SelectedObjectClass, with the kind in row 0 and the number in row 1. Each object kind lives in
' its own per-drawing collection keyed by the object number as a string, so every helper shown
' branches on EnumObjectSelect to reach the right collection.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module mObjectExt
	
	'ïÇëÃã‰ÇóÒãìÇ∑ÇÈ
	Private Sub GetFinObjectArray(ByVal Index As Integer, ByVal ObjectMidCandidateNum As Integer, ByVal ObjectMidCandidateKind As EnumObjectSelect, ByRef k As Integer, ByVal MinPlusY As Single, ByVal Y1 As Single, ByRef ObjectFinCandidateNum() As Integer, ByRef ObjectFinCandidateKind() As EnumObjectSelect)
		
        ' Keeps one mid candidate as a final candidate only if its top edge lies exactly MinPlusY
        ' below Y1. The top is read by kind: pT for the two text box kinds, PT for line balloons,
        ' Rect_tlY for polygons and PY1 for the rest. Example: with Y1 = 100 and MinPlusY = 20, a
        ' rect whose PY1 is 120 is kept but one at 120.5 is not, because the Single values must be
        ' exactly equal. k and both output arrays are passed by reference, so they are shared
        ' across the caller's loop. A kind with no Case adds nothing.
        Dim tempObj As Object

        Select Case ObjectMidCandidateKind
            Case EnumObjectSelect.mm_Rect
                ' The kind's collection for this drawing is looked up with the candidate number
                ' converted to a string key, and every branch below follows the same pattern.
                tempObj = colRect(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_Brackets
                tempObj = colBrackets(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If


            Case EnumObjectSelect.mm_CurlyBrace
                tempObj = colCurlyBrace(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_LeftBracket
                tempObj = colLeftBracket(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_Line
                tempObj = colLine(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_Arrow
                tempObj = colArrow(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_Ellipse
                tempObj = colEllipse(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_TateTextBox
                tempObj = colTateTextBox(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.pT - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_YokoTextBox
                tempObj = colYokoTextBox(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.pT - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_ClipPic
                tempObj = colClipPic(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_LineBalloon
                tempObj = colLineBalloon(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PT - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_Polygon
                tempObj = colPolygon(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.Rect_tlY - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_Pole
                tempObj = colPole(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

            Case EnumObjectSelect.mm_Lead
                tempObj = colLead(Index).Item(CStr(ObjectMidCandidateNum))
                If MinPlusY = tempObj.PY1 - Y1 Then
                    Call SetDynamicArray(k, ObjectMidCandidateNum, ObjectMidCandidateKind, ObjectFinCandidateNum, ObjectFinCandidateKind)
                End If

        End Select
		tempObj = Nothing
		
	End Sub
	
	''' <summary>
	''' Resolves a kind and number pair to the object held in that kind's collection for drawing
	''' Index, using the number's string form as the key. A kind with no Case returns Nothing.
	''' SetTargetClass uses this lookup to read each final candidate's Zorder.
	''' </summary>
	Private Function GetIndicatedObject(ByVal Index As Integer, ByVal ObjectFinCandidateNum As Integer, ByVal ObjectFinCandidateKind As EnumObjectSelect) As Object
		
        Dim tempObj As Object = Nothing
        Dim returnValue As Object

        Select Case ObjectFinCandidateKind
            Case EnumObjectSelect.mm_Rect
                tempObj = colRect(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_Brackets
                tempObj = colBrackets(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_CurlyBrace
                tempObj = colCurlyBrace(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_LeftBracket
                tempObj = colLeftBracket(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_Line
                tempObj = colLine(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_Arrow
                tempObj = colArrow(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_Ellipse
                tempObj = colEllipse(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_TateTextBox
                tempObj = colTateTextBox(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_YokoTextBox
                tempObj = colYokoTextBox(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_LineBalloon
                tempObj = colLineBalloon(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_ClipPic
                tempObj = colClipPic(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_Polygon
                tempObj = colPolygon(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_Pole
                tempObj = colPole(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case EnumObjectSelect.mm_Lead
                tempObj = colLead(Index).Item(CStr(ObjectFinCandidateNum))
                returnValue = tempObj
                tempObj = Nothing
            Case Else
                Return Nothing

        End Select

        Return returnValue
	End Function
	
	''' <summary>
	''' Filters the mid candidates down to those whose top is exactly MinPlusY below Y2, then picks
	''' one of them by Zorder and stores it as the selection in slot SelectedObjNum. Returns True
	''' when a choice was written. Returns False when no candidate matched or, in group mode, none
	''' qualified, and SelectedObjectClass is then left unchanged. tmpObj holds the currently
	''' selected object and is read before that selection is overwritten.
	''' </summary>
	Private Function SetTargetClass(ByVal Index As Integer, ByVal MinPlusY As Single, ByVal Y2 As Single, ByRef ObjectMidCandidateNum() As Integer, ByRef ObjectMidCandidateKind() As EnumObjectSelect, ByVal blnInGroup As Boolean, ByVal SelectedObjNum As Integer) As Boolean
		
        Dim i As Integer
        Dim temp As Integer
        Dim ObjectNumTemp As Integer
        Dim ObjectKindTemp As EnumObjectSelect

        Dim k As Integer
        Dim tmpObj As Object
		
		Dim tempIndicatedObject As Object
		Dim tmpZorder As Integer

		Dim ObjectFinCandidateNum() As Integer
		Dim ObjectFinCandidateKind() As EnumObjectSelect
		
		tmpObj = mObjectCommon.GetSelectedObjectClass(Index, SelectedObjNum)
		
		' k starts at -1 and is passed by reference to every GetFinObjectArray call, so all
		' iterations fill the same final arrays.
		k = - 1
		For i = 0 To cDrawPicture.GetUbound(ObjectMidCandidateNum, 0)
            GetFinObjectArray(Index, ObjectMidCandidateNum(i), ObjectMidCandidateKind(i), k, MinPlusY, Y2, ObjectFinCandidateNum, ObjectFinCandidateKind)
		Next 
		
        ' An upper bound of -1 means no candidate had the required offset.
        If cDrawPicture.GetUbound(ObjectFinCandidateNum, 0) <> -1 Then
			' tmpZorder starts at InValidValue and serves as the bound that any accepted candidate
			' must beat.
			tmpZorder = InValidValue
			Dim blnExists As Boolean
			blnExists = False
			
			' Group mode picks the candidate whose Zorder is just above the selected object's.
			' Example: a selected Zorder of 5 and candidates at 3, 7 and 9 give differences of -2,
			' 2 and 4. Only positive differences count, so 7 wins. The selected object itself has
			' a difference of 0 and is never chosen. Because the comparison is strict, ties keep
			' the earliest candidate.
			If blnInGroup Then
				temp = tmpObj.Zorder
				For i = 0 To cDrawPicture.GetUbound(ObjectFinCandidateNum, 0)
					tempIndicatedObject = GetIndicatedObject(Index, ObjectFinCandidateNum(i), ObjectFinCandidateKind(i))
					If (tempIndicatedObject.Zorder - temp > 0) And (tempIndicatedObject.Zorder - temp < tmpZorder) Then
						tmpZorder = tempIndicatedObject.Zorder - temp
						ObjectNumTemp = ObjectFinCandidateNum(i)
						ObjectKindTemp = ObjectFinCandidateKind(i)
						blnExists = True
					End If
					tempIndicatedObject = Nothing
				Next 
				' When no candidate lies above the selected Zorder, nothing is written and the
				' caller moves on to its fallback search.
				If blnExists = False Then
					SetTargetClass = False
					Exit Function
				End If
			Else
				' Outside group mode the candidate with the lowest Zorder wins, so of 3, 7 and 9
				' the 3 is taken. Ties keep the earliest candidate in array order because the
				' comparison is strict.
				For i = 0 To cDrawPicture.GetUbound(ObjectFinCandidateNum, 0)
					tempIndicatedObject = GetIndicatedObject(Index, ObjectFinCandidateNum(i), ObjectFinCandidateKind(i))
					If tempIndicatedObject.Zorder < tmpZorder Then
						tmpZorder = tempIndicatedObject.Zorder
						ObjectNumTemp = ObjectFinCandidateNum(i)
						ObjectKindTemp = ObjectFinCandidateKind(i)
					End If
					tempIndicatedObject = Nothing
				Next 
			End If
			tmpObj = Nothing
			
			' Row 1 receives the object number and row 0 its kind, which replaces the previous
			' selection in this slot.
			SelectedObjectClass(1, SelectedObjNum) = ObjectNumTemp
			SelectedObjectClass(0, SelectedObjNum) = ObjectKindTemp
			
			SetTargetClass = True
			Exit Function
		End If

        SetTargetClass = False
    End Function
	
	''' <summary>
	''' Picks the next object from the selected one by position. The selected object's left X (j)
	''' and top Y (Y1) anchor the search. The first GetNearObject result chooses the path: a
	''' MinPlusY of 0 examines candidates at the same position, any other found value falls into
	''' Step2, and the 10000 sentinel jumps to Step3, which repeats the Step2 search from X = 0. Any
	''' lookup that finds no candidates exits and leaves the selection unchanged.
	''' </summary>
	Public Sub SeekNextObject(ByVal Index As Integer, ByVal SelectedObjNum As Integer)
		
		Dim i As Integer
		Dim j As Single
		Dim k As Single
		
		Dim Y1 As Single
		Dim MinPlusY As Single
		Dim MinMinusY As Single
        Dim tmpObj As Object
		
		Dim ObjectMidCandidateNum() As Integer
		Dim ObjectMidCandidateKind() As EnumObjectSelect
		
		Dim tmpObjKind As EnumObjectSelect
		' The kind and the object are read before On Error Resume Next is set, so an error here is
		' not suppressed.
		tmpObjKind = SelectedObjectClass(0, SelectedObjNum)
		tmpObj = mObjectCommon.GetSelectedObjectClass(Index, SelectedObjNum)
		
		' From this point on, a runtime error in any statement is skipped and execution continues
		' with the next statement.
		On Error Resume Next
		
        ' With no selection slots at all there is nothing to move from.
        If cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) = -1 Then Exit Sub
		
		Dim ObjectNum As Integer
		ObjectNum = 0
        ' Ten kinds are counted through their per-kind counters and four more through their
        ' collection Count. A total of exactly 1 ends the search.
        ObjectNum = mYokoTextBoxObject.YokoTextBoxNum(Index) + mArrowObject.ArrowNum(Index) + mEllipseObject.EllipseNum(Index) + mTateTextBoxObject.TateTextBoxNum(Index) + mRectObject.RectNum(Index) + mLineObject.LineNum(Index) + mBracketsObject.BracketsNum(Index) + mCurlyBraceObject.CurlyBraceNum(Index) + mLeftBracketObject.LeftBracketNum(Index) + mPolygonObject.PolygonNum(Index)
        ObjectNum = ObjectNum + colLineBalloon(Index).Count + colClipPic(Index).Count + colPole(Index).Count + colLead(Index).Count
        If ObjectNum = 1 Then Exit Sub
		
        ' The anchor X depends on the kind: PL for text boxes and line balloons, Rect_tlX for
        ' polygons and PX1 otherwise. The top Y read further down uses the matching pT, Rect_tlY
        ' or PY1.
        If tmpObjKind = EnumObjectSelect.mm_YokoTextBox Or tmpObjKind = EnumObjectSelect.mm_TateTextBox Or tmpObjKind = EnumObjectSelect.mm_LineBalloon Then
            j = tmpObj.PL
        ElseIf tmpObjKind = EnumObjectSelect.mm_Polygon Then
            j = tmpObj.Rect_tlX
        Else
            j = tmpObj.PX1
        End If

        ' 10000 is the "not found" sentinel checked after GetNearObject, so a real result of
        ' exactly 10000 would also be read as not found.
        MinPlusY = 10000
        MinMinusY = 10000
		
		' GetNearObject receives MinPlusY by reference. If it leaves the value at 10000, control
		' goes to Step3.
		Call GetNearObject(Index, j, MinPlusY, SelectedObjNum, True)
		
		If MinPlusY = 10000 Then GoTo Step3
		' A result of 0 takes this path. Any other value skips the block and falls into Step2.
		If MinPlusY = 0 Then
			'ìØÇ∂â°à íÜÇ…ì^Ç¶ÇÁÇÍÇΩÉIÉuÉWÉFÉNÉgÇ™ Ç†ÇÈèÍçáÅB
			Call GetObjectArray(Index, MinPlusY, j, ObjectMidCandidateNum, ObjectMidCandidateKind, SelectedObjNum)
			' If there are no candidates, the selection stays as it is.
			If cDrawPicture.GetUbound(ObjectMidCandidateNum, 0) = -1 Then Exit Sub
			
            If tmpObjKind = EnumObjectSelect.mm_YokoTextBox Or tmpObjKind = EnumObjectSelect.mm_TateTextBox Or tmpObjKind = EnumObjectSelect.mm_LineBalloon Then
                Y1 = tmpObj.pT
            ElseIf tmpObjKind = EnumObjectSelect.mm_Polygon Then
                Y1 = tmpObj.Rect_tlY

            Else
                Y1 = tmpObj.PY1
            End If

            ' Finds the smallest non-negative gap between a candidate's top and Y1. Example: with
            ' Y1 = 50 and tops of 40, 50 and 80, the gaps are -10, 0 and 30, so MinMinusY becomes
            ' 0. With only the tops 40 and 80 it becomes 30.
            For i = 0 To cDrawPicture.GetUbound(ObjectMidCandidateNum, 0)
                Call GetPY1(Index, ObjectMidCandidateNum(i), k, ObjectMidCandidateKind(i))
                If (k - Y1 >= 0) And (k - Y1 < MinMinusY) Then
                    MinMinusY = k - Y1
                End If
            Next


            'ÉNÉäÉbÉNÇ≥ÇÍÇΩÉIÉuÉWÉFÉNÉgÇÃè„Ç…âΩÇ©ÇµÇÁÇÃÉIÉuÉWÉFÉNÉgÇ™ èdÇ»ÇÈÇ©Ç©Ç¡ÇƒÇ¢ÇÈèÍçáÅB
            If MinMinusY = 10000 Then
                ' No candidate lies at or below Y1. Both values switch to the InValidValue
                ' sentinel and GetNearObject is asked again with False. If it still reports
                ' InValidValue, control goes to Step3; otherwise execution falls through to Step2.
                MinPlusY = InValidValue
                MinMinusY = InValidValue
                Call GetNearObject(Index, j, MinPlusY, SelectedObjNum, False)
                If MinPlusY = InValidValue Then GoTo Step3
                'èÊÇËè¨Ç≥Ç¢ÇµÇÍÇ™ Ç©Ç¨   ∂Åó
                'ÇÃèÍçáÇÕ Type2 ÇÃâ∫çÒÇ∑Ç±Ç…èàóùÇ∑Ç
            ElseIf MinMinusY = 0 Then
                ' A gap of 0 means some candidates share the selected object's top. Group mode
                ' steps to the next higher Zorder among them. If there is none, the same fallback
                ' as above runs before Step2 or Step3.
                If SetTargetClass(Index, MinMinusY, Y1, ObjectMidCandidateNum, ObjectMidCandidateKind, True, SelectedObjNum) = False Then
                    MinPlusY = InValidValue
                    MinMinusY = InValidValue
                    Call GetNearObject(Index, j, MinPlusY, SelectedObjNum, False)
                    If MinPlusY = InValidValue Then GoTo Step3
                Else
                    Exit Sub
                End If
            Else
                ' The nearest lower row is chosen by lowest Zorder; its result is not checked.
                Call SetTargetClass(Index, MinMinusY, Y1, ObjectMidCandidateNum, ObjectMidCandidateKind, False, SelectedObjNum)
                Exit Sub
            End If
		
		End If
		
' Reached by falling through, either after a nonzero first MinPlusY or after a fallback.
' Candidates are gathered again for the current MinPlusY and j.
Step2:
		'ìØÇ∂â°à íÜÇ…ÉIÉuÉWÉFÉNÉgÇ™Ç»Ç¢ èÍçáÅAMinK1
		Call GetObjectArray(Index, MinPlusY, j, ObjectMidCandidateNum, ObjectMidCandidateKind, SelectedObjNum)
        If cDrawPicture.GetUbound(ObjectMidCandidateNum, 0) = -1 Then Exit Sub

        ' Here MinMinusY becomes the smallest absolute candidate top rather than a gap, which is
        ' why SetTargetClass is then called with Y2 = 0. Example: tops of 80, 60 and 95 give 60,
        ' and only candidates whose top is exactly 60 remain. MinMinusY starts at either 10000 or
        ' InValidValue depending on the path taken, and a top that is not below that starting
        ' value is never taken.
        For i = 0 To cDrawPicture.GetUbound(ObjectMidCandidateNum, 0)
            Call GetPY1(Index, ObjectMidCandidateNum(i), k, ObjectMidCandidateKind(i))
            If k < MinMinusY Then
                MinMinusY = k
            End If
        Next


        If cDrawPicture.GetUbound(ObjectMidCandidateNum, 0) = -1 Then
            Exit Sub
        Else
            ' Among the candidates on the topmost row, the one with the lowest Zorder is chosen,
            ' and the result is not checked.
            Call SetTargetClass(Index, MinMinusY, 0, ObjectMidCandidateNum, ObjectMidCandidateKind, False, SelectedObjNum)
            Exit Sub
        End If

' Restarts the search with fresh 10000 sentinels. It is reached when no near object was found from
' the selected position.
Step3:

        MinPlusY = 10000
        MinMinusY = 10000

        ' This repeats the Step2 search, anchored at X = 0 instead of the selected object's X.
        Call GetNearObject(Index, 0, MinPlusY, SelectedObjNum, True)
        Call GetObjectArray(Index, MinPlusY, 0, ObjectMidCandidateNum, ObjectMidCandidateKind, SelectedObjNum)

        If cDrawPicture.GetUbound(ObjectMidCandidateNum, 0) = -1 Then Exit Sub

        For i = 0 To cDrawPicture.GetUbound(ObjectMidCandidateNum, 0)
            Call GetPY1(Index, ObjectMidCandidateNum(i), k, ObjectMidCandidateKind(i))
            If k < MinMinusY Then
                MinMinusY = k
            End If
        Next

        ' A False result leaves the selection unchanged, and either way the routine ends here.
        If SetTargetClass(Index, MinMinusY, 0, ObjectMidCandidateNum, ObjectMidCandidateKind, False, SelectedObjNum) = False Then
            Exit Sub
        End If
		
	End Sub
	
	
End Module
End Namespace
