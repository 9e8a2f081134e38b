' Collects and puts back the format attributes of the objects selected on the form at index
' m_GetSelectedIndex. SetInitialSelectedObjectAttri clears the em fields through InitProc, then
' walks the selection and folds each eligible object's values into them through the Set helpers.
' Each field ends up holding the value all objects share, or InValidSetting (-1000 for the Single
' fields) once two objects differ. StoreAlphaBlendSelectedObjectAttri saves six colour, line and
' alpha-blend values of the eligible shapes in OrgObjectInfoArray, and
' RestoreAlphaBlendSelectedObjectAttri writes them back, matched by object kind and number through
' GetOrgObjectInfo. A restore only finds entries for objects that were present at the last store,
' and every loop applies the same background-board filter before it touches an object.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmObjectFormat
	Inherits System.Windows.Forms.Form
	
	
    ''' <summary>
    ''' Start and end arrow-head values for the selection; InitProc sets them to InitSetting, and
    ''' SetInitialSelectedObjectAttri sets them back to InitSetting when a leader's line is hidden.
    ''' </summary>
    Dim emBeginArrowHeadStyle As mArrowObject.EnumArrowHeadStyle
    Dim emBeginArrowHeadSize As mArrowObject.EnumArrowHeadSize
    Dim emEndArrowHeadStyle As mArrowObject.EnumArrowHeadStyle
    Dim emEndArrowHeadSize As mArrowObject.EnumArrowHeadSize
    ''' <summary>
    ''' Index values shared across the selection; InitProc sets each to InitSetting, meaning no
    ''' object has given a value yet.
    ''' </summary>
    Dim emFontNameIndex As Integer
    Dim emFontSizeIndex As Integer
    Dim emFontBoldIndex As Integer
    Dim emAlignHIndex As Integer
    Dim emAlignVIndex As Integer
    Dim emULineIndex As Integer
    Dim emFlagAlphaBlendIndex As Integer
    Dim emAutoSizeIndex As Integer
    Private emOrientation As mYokoTextBoxObject.EnumOrientation
    ' Poleオブジェクト用
    Private emPoleWidth As Single
    ''' <summary>
    ''' The pole width and interval, emRotation and emAlphaBlendPercent are Singles, so they use
    ''' 1000 for "not yet set" and -1000 for "objects differ" in place of InitSetting and
    ''' InValidSetting.
    ''' </summary>
    Private emPoleInterval As Single
    Private emRotation As Single
    ''' <summary>
    ''' Ends as 1, 0, InitSetting or InValidSetting, as set by SetFlagSameWidthAndHeight and the
    ''' check at the end of SetInitialSelectedObjectAttri.
    ''' </summary>
    Private emFlagSameWidthAndHeightIndex As Integer '正円、正方形フラグ
    Private emAlphaBlendPercent As Single
    ''' <summary>
    ''' Values saved by StoreAlphaBlendSelectedObjectAttri; the array is erased at each store and
    ''' grows by one entry per eligible shape, in selection order.
    ''' </summary>
    Private OrgObjectInfoArray() As OrgObjectInfo

    ''' <summary>
    ''' Saves the colour, line and alpha-blend values of every selected polygon, ellipse, rect, line
    ''' balloon or text box that passes the background-board filter, so that
    ''' RestoreAlphaBlendSelectedObjectAttri can put them back later.
    ''' </summary>
    Private Sub StoreAlphaBlendSelectedObjectAttri()
        Dim i As Integer
        Dim tmpSelectedObjectClass As mObjectCommon.EnumObjectSelect
        Dim ObjNum As Integer
        Dim intFormIndex As Integer
        Dim flagBKBoardAutoShapeDrawShown As Boolean
        Dim objBKBoard As cClipPic
        Dim ChildCount As Integer
        Dim SelectedObjectClass As Object

        intFormIndex = mObjectCommon.m_GetSelectedIndex()
        flagBKBoardAutoShapeDrawShown = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()
        objBKBoard = mObjectCommon.GetBKBoardObject(-1)
        ' Drops the previous save, so a restore never matches objects that are only in an older
        ' selection.
        Erase OrgObjectInfoArray
        ChildCount = 0
        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) '本体 2017/08/30 整理No.3-2 全てGetUboundに統一
            tmpSelectedObjectClass = CType(mObjectCommon.SelectedObjectClass(0, i), mObjectCommon.EnumObjectSelect)
            ObjNum = mObjectCommon.SelectedObjectClass(1, i)
            SelectedObjectClass = mObjectCommon.GetSelectedObjectClass(intFormIndex, i)
            If SelectedObjectClass Is Nothing Then
                Continue For
            End If
            ' With the background-board drawing form hidden, board objects are skipped; with it
            ' shown, only board objects are kept, minus those that IsReggedBKBoardObjectMember
            ' reports for objBKBoard.
            If flagBKBoardAutoShapeDrawShown = False Then '背景設定が描画対象外なら
                If SelectedObjectClass.FlagBKBoard Then
                    SelectedObjectClass = Nothing '背景で色変えはできない
                    Continue For
                End If
            Else '背景設定が描画対象なら
                If SelectedObjectClass.FlagBKBoard Then
                    If mObjectCommon.IsReggedBKBoardObjectMember(objBKBoard, tmpSelectedObjectClass, ObjNum) = True Then
                        SelectedObjectClass = Nothing
                        Continue For '背景で色変えはできない
                    End If
                Else
                    SelectedObjectClass = Nothing
                    Continue For
                End If
            End If


            With SelectedObjectClass
                ' Only these six kinds are saved; other selected objects pass the filter but leave
                ' no entry.
                If tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Rect Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                    ' ChildCount counts only saved entries, so the array length matches the
                    ' eligible shapes rather than the selection size; for example, a selection of
                    ' rect, line, ellipse gives two entries.
                    ReDim Preserve OrgObjectInfoArray(ChildCount)
                    OrgObjectInfoArray(ChildCount).tmpSelectedObjectClass = tmpSelectedObjectClass
                    OrgObjectInfoArray(ChildCount).ObjNum = ObjNum

                    OrgObjectInfoArray(ChildCount).BackColorIndex = .BackColorIndex
                    OrgObjectInfoArray(ChildCount).LineColorIndex = .LineColorIndex
                    OrgObjectInfoArray(ChildCount).LineWeightIndex = .LineWeightIndex
                    OrgObjectInfoArray(ChildCount).PenStyle = .PenStyle
                    OrgObjectInfoArray(ChildCount).FlagAlphaBlend = .FlagAlphaBlend
                    OrgObjectInfoArray(ChildCount).AlphaBlendPercent = .AlphaBlendPercent
                    ChildCount = ChildCount + 1
                End If
            End With
            SelectedObjectClass = Nothing

        Next i
    End Sub

    ''' <summary>
    ''' Writes the saved values back onto the same objects, using the same filter and kind test as
    ''' the store, so each object is matched with its own entry by kind and number.
    ''' </summary>
    Private Sub RestoreAlphaBlendSelectedObjectAttri()
        Dim i As Integer
        Dim tmpSelectedObjectClass As mObjectCommon.EnumObjectSelect
        Dim ObjNum As Integer
        Dim OrgObjectInfo As OrgObjectInfo
        Dim intFormIndex As Integer
        Dim flagBKBoardAutoShapeDrawShown As Boolean
        Dim objBKBoard As cClipPic
        Dim ChildCount As Integer
        Dim SelectedObjectClass As Object

        intFormIndex = mObjectCommon.m_GetSelectedIndex()
        flagBKBoardAutoShapeDrawShown = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown()
        objBKBoard = mObjectCommon.GetBKBoardObject(-1)
        ChildCount = 0
        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) '本体 2017/08/30 整理No.3-2 全てGetUboundに統一
            tmpSelectedObjectClass = CType(mObjectCommon.SelectedObjectClass(0, i), mObjectCommon.EnumObjectSelect)
            ObjNum = mObjectCommon.SelectedObjectClass(1, i)
            SelectedObjectClass = mObjectCommon.GetSelectedObjectClass(intFormIndex, i)
            If SelectedObjectClass Is Nothing Then
                Continue For
            End If
            If flagBKBoardAutoShapeDrawShown = False Then '背景設定が描画対象外なら
                If SelectedObjectClass.FlagBKBoard Then
                    SelectedObjectClass = Nothing '背景で色変えはできない
                    Continue For
                End If
            Else
                If SelectedObjectClass.FlagBKBoard Then
                    '背景設定が描画対象なら
                    If mObjectCommon.IsReggedBKBoardObjectMember(objBKBoard, tmpSelectedObjectClass, ObjNum) = True Then
                        SelectedObjectClass = Nothing
                        Continue For '背景で色変えはできない
                    End If
                Else
                    SelectedObjectClass = Nothing
                    Continue For
                End If
            End If

            ' Objects added to the selection after the last store have no entry and are left as
            ' they are.
            If GetOrgObjectInfo(tmpSelectedObjectClass, ObjNum, OrgObjectInfo) = False Then Continue For


            With SelectedObjectClass
                If tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Polygon Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Ellipse Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_Rect Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_LineBalloon Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_TateTextBox Or tmpSelectedObjectClass = mObjectCommon.EnumObjectSelect.mm_YokoTextBox Then
                    .BackColorIndex = OrgObjectInfo.BackColorIndex
                    .LineColorIndex = OrgObjectInfo.LineColorIndex
                    .LineWeightIndex = OrgObjectInfo.LineWeightIndex
                    .PenStyle = OrgObjectInfo.PenStyle
                    .FlagAlphaBlend = OrgObjectInfo.FlagAlphaBlend
                    .AlphaBlendPercent = OrgObjectInfo.AlphaBlendPercent

                End If

            End With
            SelectedObjectClass = Nothing
        Next i
    End Sub


    ''' <summary>
    ''' Linear search of OrgObjectInfoArray for the first entry with the same kind and object
    ''' number; it copies that entry into tmpOrgObjectInfo and returns True, or returns False and
    ''' leaves the argument unchanged.
    ''' </summary>
    Private Function GetOrgObjectInfo(ByVal tmpSelectedObjectClass As mObjectCommon.EnumObjectSelect, ByVal ObjNum As Integer, ByRef tmpOrgObjectInfo As OrgObjectInfo) As Boolean
        Dim i As Integer
        For i = 0 To cDrawPicture.GetUbound(OrgObjectInfoArray, 0) '本体 2017/08/30 整理No.3-2 全てGetUboundに統一
            If OrgObjectInfoArray(i).tmpSelectedObjectClass = tmpSelectedObjectClass And OrgObjectInfoArray(i).ObjNum = ObjNum Then
                tmpOrgObjectInfo = OrgObjectInfoArray(i)
                Return True
            End If
        Next i

        Return False
    End Function
    ''' <summary>
    ''' Undoes the live alpha-blend changes only when emFlagAlphaBlendRefreshDirty is set, then
    ''' redraws so the restored values are shown.
    ''' </summary>
    Private Sub CancelAlphaBlendSelectedObjectAttri()
        If emFlagAlphaBlendRefreshDirty = True Then

            Call RestoreAlphaBlendSelectedObjectAttri()
            CommentInfo.DrawAutoShape(Nothing)

        End If

    End Sub
	
	''' <summary>
	''' Fills the em fields with the attributes shared by the filtered selection, using the rule of
	''' the Set helpers: the first object sets a field and any later object with a different value
	''' marks it InValidSetting.
	''' </summary>
	Private Sub SetInitialSelectedObjectAttri()
		
		Dim i As Integer
		Dim tmpSelectedObjectClass As mObjectCommon.EnumObjectSelect
		Dim ObjNum As Integer
		Dim intFormIndex As Integer
		Dim flagBKBoardAutoShapeDrawShown As Boolean
		Dim objBKBoard As cClipPic
		Dim objMeasure As cMeasure
		Dim tmpULineIndex As Integer
		Dim tmpAlignHIndex As Integer
		Dim tmpAlignVIndex As Integer
		Dim tmpAutoSizeIndex As Integer
		
		Dim SelectedObjectClass As Object
		
		intFormIndex = mObjectCommon.m_GetSelectedIndex
		flagBKBoardAutoShapeDrawShown = mObjectCommon.IsfrmBKBoardAutoShapeDrawShown
		objBKBoard = GetBKBoardObject(-1)
		
		' All fields must start at InitSetting or 1000, or the first object's values would be
		' compared against those left from an earlier call.
		Call InitProc()
		For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1) '本体 2017/08/30 整理No.3-2 全てGetUboundに統一
			tmpSelectedObjectClass = CType(mObjectCommon.SelectedObjectClass(0, i), mObjectCommon.EnumObjectSelect)
			ObjNum = mObjectCommon.SelectedObjectClass(1, i)
			SelectedObjectClass = mObjectCommon.GetSelectedObjectClass(intFormIndex, i)
			If SelectedObjectClass Is Nothing Then
				' Every skip jumps to label a so that the object reference is still cleared before
				' the next pass.
				GoTo a
			End If
			
			If flagBKBoardAutoShapeDrawShown = False Then '背景設定が描画対象外なら
				If SelectedObjectClass.FlagBKBoard Then
					SelectedObjectClass = Nothing '背景で色変えはできない
					GoTo a
				End If
			Else
				If SelectedObjectClass.FlagBKBoard Then 
					'背景設定が描画対象なら
					
					If mObjectCommon.IsReggedBKBoardObjectMember(objBKBoard, tmpSelectedObjectClass, ObjNum) = True Then
						SelectedObjectClass = Nothing
						GoTo a '背景で色変えはできない
					End If
				Else
					SelectedObjectClass = Nothing
					GoTo a
				End If
				
			End If
			
			
			With SelectedObjectClass
				Select Case tmpSelectedObjectClass
					Case EnumObjectSelect.mm_YokoTextBox, EnumObjectSelect.mm_TateTextBox
						Call SetRectAttri(SelectedObjectClass)
						Call SetFontAttri(SelectedObjectClass)
						Call SetFlagAlphaBlend(SelectedObjectClass) 
						If tmpSelectedObjectClass = EnumObjectSelect.mm_YokoTextBox Then
							Call SetOrientationAttri(SelectedObjectClass)
						End If
						
					Case EnumObjectSelect.mm_Lead
						' The four indexes are saved before the helper calls and written back
						' after them, whatever those calls did to them.
						tmpULineIndex = emULineIndex
						tmpAlignHIndex = emAlignHIndex
						tmpAlignVIndex = emAlignVIndex
						tmpAutoSizeIndex = emAutoSizeIndex
						Call SetRectAttri(SelectedObjectClass)
						Call SetFontAttri(SelectedObjectClass)
						Call SetArrowAttri(SelectedObjectClass)
						
						' The values held before this leader are put back, so the leader does
						' not take part in these attributes.
						emULineIndex = tmpULineIndex
						emAlignHIndex = tmpAlignHIndex
						emAlignVIndex = tmpAlignVIndex
						emAutoSizeIndex = tmpAutoSizeIndex
						
						' With the leader line hidden, the arrow heads are reset to InitSetting.
						If SelectedObjectClass.FlagLineShow = False Then
							' This also discards arrow-head values merged from earlier objects, so
							' later objects start the comparison afresh.
							emBeginArrowHeadStyle = InitSetting
							emBeginArrowHeadSize = InitSetting
							emEndArrowHeadStyle = InitSetting
							emEndArrowHeadSize = InitSetting
						End If
						
					Case EnumObjectSelect.mm_LineBalloon
						Call SetRectAttri(SelectedObjectClass)
						Call SetFontAttri(SelectedObjectClass)
						Call SetArrowAttri(SelectedObjectClass)
						Call SetOrientationAttri(SelectedObjectClass)
						Call SetFlagAlphaBlend(SelectedObjectClass)

					' Text attributes count only when the shape shows its text box; rotation,
					' alpha blend and the same-width-and-height flag are read only from ellipses
					' and rects.
					Case EnumObjectSelect.mm_Ellipse, EnumObjectSelect.mm_Rect, EnumObjectSelect.mm_Brackets, EnumObjectSelect.mm_CurlyBrace, EnumObjectSelect.mm_LeftBracket
						Call SetRectAttri(SelectedObjectClass)
						If SelectedObjectClass.FlagTextBoxShow Then
							Call SetFontAttri(SelectedObjectClass)
							Call SetOrientationAttri(SelectedObjectClass)
						End If
						If tmpSelectedObjectClass = EnumObjectSelect.mm_Ellipse Or tmpSelectedObjectClass = EnumObjectSelect.mm_Rect Then
							Call SetRotation(SelectedObjectClass)
						End If
						If tmpSelectedObjectClass = EnumObjectSelect.mm_Ellipse Or tmpSelectedObjectClass = EnumObjectSelect.mm_Rect Then
							Call SetFlagAlphaBlend(SelectedObjectClass)
						End If
						If tmpSelectedObjectClass = EnumObjectSelect.mm_Rect Or tmpSelectedObjectClass = EnumObjectSelect.mm_Ellipse Then
							Call SetFlagSameWidthAndHeight(SelectedObjectClass)
						End If
						
						
					Case EnumObjectSelect.mm_Polygon
						' A closed polygon gives rotation without arrows; other free forms give
						' arrows, and only the polyline type also gives rotation.
						If SelectedObjectClass.FreeFormType = EnumFreeFormType.mm_Polygon Then
							Call SetRectAttri(SelectedObjectClass)
							Call SetFlagAlphaBlend(SelectedObjectClass)
							Call SetRotation(SelectedObjectClass)
						Else
							
							Call SetRectAttri(SelectedObjectClass)
							Call SetFlagAlphaBlend(SelectedObjectClass)
							Call SetArrowAttri(SelectedObjectClass)
							If SelectedObjectClass.PolyLineType = EnumPolyLineType.mm_LineTypePolyLine Then
								Call SetRotation(SelectedObjectClass)
							End If
							
						End If
						
					Case EnumObjectSelect.mm_Line
						Call SetLineAttri(SelectedObjectClass)
						Call SetArrowAttri(SelectedObjectClass)
						
					Case EnumObjectSelect.mm_Pole, EnumObjectSelect.mm_Arrow
						
						If tmpSelectedObjectClass = EnumObjectSelect.mm_Arrow Then
							'表や字などで入力した場合  2013.06.03
							If SelectedObjectClass.FlagMeasured Then
								If SelectedObjectClass.FlagGrouped Then
									' colMeasure(0) is keyed by the measure number as a string,
									' and the lookup may return Nothing, which is checked next.
									objMeasure = colMeasure(0)(SelectedObjectClass.MeasureObjNum.ToString)
									If Not objMeasure Is Nothing Then
										Call SetRectAttri(objMeasure)
										Call SetFontColor(objMeasure)
										Call SetFontName(objMeasure)
										Call SetFontSize(objMeasure)
										Call SetFontBold(objMeasure)
										' Resetting after the font calls makes the alignment and
										' underline state start over instead of keeping values
										' merged from earlier objects.
										emAlignHIndex = InitSetting
										emAlignVIndex = InitSetting
										emULineIndex = InitSetting
										objMeasure = Nothing
									End If
								Else
									Call SetRectAttri(SelectedObjectClass)
									Call SetFontColor(SelectedObjectClass)
									Call SetFontName(SelectedObjectClass)
									Call SetFontSize(SelectedObjectClass)
									Call SetFontBold(SelectedObjectClass)
									emAlignHIndex = InitSetting
									emAlignVIndex = InitSetting
									emULineIndex = InitSetting
								End If
							End If
							
							Call SetLineAttri(SelectedObjectClass)
							Call SetArrowAttri(SelectedObjectClass)
						ElseIf tmpSelectedObjectClass = EnumObjectSelect.mm_Pole Then 
							Call SetPoleAttri(SelectedObjectClass)
						Else
							Call SetLineAttri(SelectedObjectClass)
							Call SetArrowAttri(SelectedObjectClass)
							
						End If
						If tmpSelectedObjectClass = EnumObjectSelect.mm_LineBalloon Then
							Call SetFlagAlphaBlend(SelectedObjectClass)
						End If
						
					Case EnumObjectSelect.mm_ClipPic
						Call SetLineAttri(SelectedObjectClass)
						
				End Select
			End With
a: 
			SelectedObjectClass = Nothing
			
		Next i
		' The same-width-and-height flag keeps its value only when
		' SelectedObjectClassIncludeOnlyOneEllipseAndRect agrees; otherwise it is marked
		' InValidSetting.
		If Not SelectedObjectClassIncludeOnlyOneEllipseAndRect() Then
			
			emFlagSameWidthAndHeightIndex = InValidSetting
			
		End If
		
	End Sub
	
	''' <summary>
	''' Puts every merged field back to its "not yet set" state: InitSetting for the index fields,
	''' and 1000 for the Single fields, which use -1000 as "objects differ".
	''' </summary>
	Private Sub InitProc()
		
		emBackColorIndex = InitSetting
		emLineColorIndex = InitSetting
		emLineWeightIndex = InitSetting
		emPenStyle = (InitSetting)
		emFormerPenStyle = (InitSetting)
		emBeginArrowHeadStyle = (InitSetting)
		emBeginArrowHeadSize = (InitSetting)
		emEndArrowHeadStyle = (InitSetting)
		emEndArrowHeadSize = (InitSetting)
		emFontColorIndex = InitSetting
		emFontNameIndex = InitSetting
		emFontSizeIndex = InitSetting
		emFontBoldIndex = InitSetting
		emAlignHIndex = InitSetting
		emAlignVIndex = InitSetting
		emULineIndex = InitSetting
        emFlagAlphaBlendIndex = InitSetting
        emAutoSizeIndex = InitSetting
		emOrientation = InitSetting
		
		emPoleBackColorIndex = InitSetting
		emPoleForeColorIndex = InitSetting
		' 1000 is the "not yet set" mark that SetPoleAttri tests for, not a real width or
		' interval.
		emPoleWidth = 1000
		emPoleInterval = 1000
		emPoleLineColorIndex = InitSetting
		emPoleLineWeightIndex = InitSetting
		
		emRotation = 1000
		
		emFlagSameWidthAndHeightIndex = InitSetting
		
        emAlphaBlendPercent = 1000
	End Sub
	
	''' <summary>
	''' Box shapes add the back colour to the three line attributes that SetLineAttri merges.
	''' </summary>
	Private Sub SetRectAttri(ByVal objClass As Object)
		Call SetBackColor(objClass)
		Call SetLineColor(objClass)
		Call SetLineWeight(objClass)
		Call SetPenStyle(objClass)
		
	End Sub
	
	Private Sub SetLineAttri(ByVal objClass As Object)
		Call SetLineColor(objClass)
		Call SetLineWeight(objClass)
		Call SetPenStyle(objClass)
	End Sub
	
	''' <summary>
	''' Folds one pole into six pole fields: each colour and weight index follows the InitSetting
	''' and InValidSetting rule, and width and interval follow the 1000 and -1000 rule.
	''' </summary>
	Private Sub SetPoleAttri(ByVal objClass As cPole)
		With objClass
			
			If emPoleBackColorIndex = InitSetting Then
				emPoleBackColorIndex = .PoleBackColorIndex
				
			ElseIf emPoleBackColorIndex <> InValidSetting Then 
				If emPoleBackColorIndex <> .PoleBackColorIndex Then
					emPoleBackColorIndex = InValidSetting
					
				End If
				
			End If
			
            If emPoleForeColorIndex = InitSetting Then
                emPoleForeColorIndex = .PoleForeColorIndex
            ElseIf emPoleForeColorIndex <> InValidSetting Then
                If emPoleForeColorIndex <> .PoleForeColorIndex Then
                    emPoleForeColorIndex = InValidSetting
                End If
            End If
			
			If emPoleLineColorIndex = InitSetting Then
				emPoleLineColorIndex = .LineColorIndex
			ElseIf emPoleLineColorIndex <> InValidSetting Then 
				If emPoleLineColorIndex <> .LineColorIndex Then
					emPoleLineColorIndex = InValidSetting
				End If
			End If
			
			If emPoleLineWeightIndex = InitSetting Then
				emPoleLineWeightIndex = .LineWeightIndex
			ElseIf emPoleLineWeightIndex <> InValidSetting Then 
				If emPoleLineWeightIndex <> .LineWeightIndex Then
					emPoleLineWeightIndex = InValidSetting
				End If
			End If
			
			' For example, intervals 5 then 5 keep 5, and a third pole with 8 sets -1000, which no
			' later pole can change.
			If emPoleInterval = 1000 Then
				emPoleInterval = .PoleInterval
			ElseIf emPoleInterval <> -1000 Then 
				If emPoleInterval <> .PoleInterval Then
					emPoleInterval = -1000
				End If
			End If			
			
			If emPoleWidth = 1000 Then
				emPoleWidth = .PoleWidth
			ElseIf emPoleWidth <> -1000 Then 
				If emPoleWidth <> .PoleWidth Then
					emPoleWidth = -1000
				End If
			End If
		End With
		
	End Sub
	
	
    ''' <summary>
    ''' A grouped shape always marks the flag InValidSetting. Otherwise the first ellipse or rect
    ''' sets 1 or 0 from FlagSameWidthAndHeight, and any second one marks it InValidSetting even
    ''' when both flags match.
    ''' </summary>
    Private Sub SetFlagSameWidthAndHeight(ByVal objClass As Object)
       
        If objClass.FlagGrouped Then
            emFlagSameWidthAndHeightIndex = InValidSetting

        End If
		' Example: one ungrouped rect with the flag set gives 1; a second rect, with any flag
		' value, gives InValidSetting.
		If emFlagSameWidthAndHeightIndex = InitSetting Then
			If objClass.FlagSameWidthAndHeight Then
				emFlagSameWidthAndHeightIndex = 1
			Else
				emFlagSameWidthAndHeightIndex = 0
			End If
			
		ElseIf emFlagSameWidthAndHeightIndex <> InValidSetting Then 
			emFlagSameWidthAndHeightIndex = InValidSetting
		End If
	End Sub
	
	
	''' <summary>
	''' Merges the shape's rotation in degrees using 1000 as "not yet set" and -1000 as "angles
	''' differ".
	''' </summary>
	Private Sub SetRotation(ByVal objClass As Object)
		Dim tmpRotation As Single
		
		' The rotation property is in radians and is turned into degrees; for example, 1.5707963
		' gives 90.
		tmpRotation = CType(objClass.rotation * 180 / 3.141592653589793, Single)
		If emRotation = 1000 Then
			emRotation = tmpRotation
		ElseIf emRotation <> -1000 Then 
			If emRotation <> tmpRotation Then
				emRotation = -1000
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Merge rule: InitSetting takes the object's value, a different value gives InValidSetting,
	''' and InValidSetting stays for good; for example, back colours 3, 3 and 5 give 3, then 3, then
	''' InValidSetting.
	''' </summary>
	Private Sub SetBackColor(ByVal objClass As Object)
		If emBackColorIndex = InitSetting Then
			emBackColorIndex = objClass.BackColorIndex
		ElseIf emBackColorIndex <> InValidSetting Then 
            If emBackColorIndex <> objClass.BackColorIndex Then
                emBackColorIndex = InValidSetting
            End If
        End If
	End Sub
	
	''' <summary>
	''' Same merge rule as SetBackColor, applied to the line colour index.
	''' </summary>
	Private Sub SetLineColor(ByVal objClass As Object)
		If emLineColorIndex = InitSetting Then
			emLineColorIndex = objClass.LineColorIndex
		ElseIf emLineColorIndex <> InValidSetting Then 
            If emLineColorIndex <> objClass.LineColorIndex Then
                emLineColorIndex = InValidSetting
            End If
        End If
	End Sub
	
	''' <summary>
	''' Same merge rule, applied to the line weight index.
	''' </summary>
	Private Sub SetLineWeight(ByVal objClass As Object)
		If emLineWeightIndex = InitSetting Then
			emLineWeightIndex = objClass.LineWeightIndex
		ElseIf emLineWeightIndex <> InValidSetting Then 
            If emLineWeightIndex <> objClass.LineWeightIndex Then
                emLineWeightIndex = InValidSetting
            End If

        End If
    End Sub


    ''' <summary>
    ''' Same merge rule, applied to the pen style.
    ''' </summary>
    Private Sub SetPenStyle(ByVal objClass As Object)
        If emPenStyle = (InitSetting) Then
            emPenStyle = objClass.PenStyle

        ElseIf emPenStyle <> (InValidSetting) Then
            If emPenStyle <> objClass.PenStyle Then
                emPenStyle = (InValidSetting)

            End If

        End If
    End Sub

End Class
End Namespace
