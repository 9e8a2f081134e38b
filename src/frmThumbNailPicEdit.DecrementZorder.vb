' Keeps the drawing objects for one Index consistent with each other: it shifts stacking numbers
' down, renumbers entries in the selection table, selects every object at once, and finds which
' ungroup records hold a given object. All of it works over the same per-kind modules, such as
' mRectObject, mArrowObject and mLeadObject. Each module has a count per Index and a 1-based
' collection of late-bound objects. The selection is the two-row table
' mObjectCommon.SelectedObjectClass: row 0 holds a kind from EnumObjectSelect and row 1 holds the
' object's 1-based number within that kind. DecrementZorder and ReArrangeSelectedObjectNum follow
' the same rule, lowering by one only the values strictly above a threshold, so values at or below
' it never change.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Lowers by one the Zorder of each object for Index whose Zorder is above OrderNum, across
    ''' every kind listed below, then lowers MaxZorder(Index) by one. Example: Zorders 3, 5 and 6
    ''' with OrderNum 4 become 3, 4 and 5, and an object exactly at OrderNum keeps its value. Group
    ''' and measure objects are not visited here.
    ''' </summary>
    Public Sub DecrementZorder(ByVal Index As Integer, ByVal OrderNum As Integer)
        ' Any runtime error, such as a missing collection item or a late-bound Zorder that an
        ' object lacks, is skipped and the next statement runs, so one failing object does not
        ' stop the renumbering of the rest.
        On Error Resume Next
        Dim i As Integer
        ' Declared As Object so that Zorder is resolved at run time under Option Strict Off,
        ' whatever the kind of object fetched.
        Dim ObjectParent As Object

        '指定したインデックスの背面にある全てのオブジェクトのZorderを1下げる
        Dim Num As Integer
        '短冊
        Num = mRectObject.RectNum(Index)
        ' The collections are 1-based, so the loop runs from 1 to Num, and with Num 0 it does
        ' nothing; every kind below repeats this pattern.
        For i = 1 To Num
            ObjectParent = mRectObject.colRect(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ' Cleared on each pass so that, if the next Item call fails under Resume Next,
            ' ObjectParent is Nothing and the following Zorder access errors and is skipped,
            ' instead of lowering the previous object a second time.
            ObjectParent = Nothing
        Next i

        '角括弧
        Num = mBracketsObject.BracketsNum(Index)
        For i = 1 To Num
            ObjectParent = mBracketsObject.colBrackets(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '波括弧
        Num = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To Num
            ObjectParent = mCurlyBraceObject.colCurlyBrace(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '左括弧
        Num = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To Num
            ObjectParent = mLeftBracketObject.colLeftBracket(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '縦棒
        Num = mLineObject.LineNum(Index)
        For i = 1 To Num
            ObjectParent = mLineObject.colLine(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '矢印
        Num = mArrowObject.ArrowNum(Index)
        For i = 1 To Num
            ObjectParent = mArrowObject.colArrow(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '円
        Num = mEllipseObject.EllipseNum(Index)
        For i = 1 To Num
            ObjectParent = mEllipseObject.colEllipse(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        'テキスト
        '縦書
        Num = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To Num
            ObjectParent = mTateTextBoxObject.colTateTextBox(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '横書
        Num = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To Num
            ObjectParent = mYokoTextBoxObject.colYokoTextBox(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '吹き出し
        Num = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To Num
            ObjectParent = mLineBalloonObject.colLineBalloon(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '画像
        Num = mClipPicObject.ClipPicNum(Index)
        For i = 1 To Num
            ObjectParent = mClipPicObject.colClipPic(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '多角形
        Num = mPolygonObject.PolygonNum(Index)
        For i = 1 To Num
            ObjectParent = mPolygonObject.colPolygon(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        '標柱
        Num = mPoleObject.PoleNum(Index)
        For i = 1 To Num
            ObjectParent = mPoleObject.colPole(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        'リード
        Num = mLeadObject.LeadNum(Index)
        For i = 1 To Num
            ObjectParent = mLeadObject.colLead(Index).Item(i)
            If ObjectParent.Zorder > OrderNum Then
                ObjectParent.Zorder = ObjectParent.Zorder - 1
            End If
            ObjectParent = Nothing
        Next i

        ' Runs whether or not any object was lowered, so each call reduces MaxZorder by exactly
        ' one; for example, 6 becomes 5.
        mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) - 1
    End Sub

    ''' <summary>
    ''' For selection entries of kind objType, lowers by one each object number greater than k,
    ''' leaving other kinds and numbers at or below k unchanged. Example: entries (RectType,2),
    ''' (RectType,5), (ArrowType,5) with objType RectType and k 3 become (RectType,2), (RectType,4),
    ''' (ArrowType,5).
    ''' </summary>
    Private Sub ReArrangeSelectedObjectNum(ByVal objType As mObjectCommon.EnumObjectSelect, ByVal k As Integer)
        Dim i As Integer
        Dim n() As Integer
        ' n is a copy of row 1 taken before any change, so the comparison in the second loop
        ' always uses the original numbers.
        ReDim n(cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1))
        For i = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            n(i) = mObjectCommon.SelectedObjectClass(1, i)
        Next
        Dim j As Integer
        Dim AType As mObjectCommon.EnumObjectSelect
        For j = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            AType = mObjectCommon.SelectedObjectClass(0, j)
            If objType = AType Then
                If n(j) > k Then
                    mObjectCommon.SelectedObjectClass(1, j) = mObjectCommon.SelectedObjectClass(1, j) - 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Menu handler for selecting everything; the work is done in ObjectAllSelect.
    ''' </summary>
    Private Sub mnuAllObjectSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAllObjectSelect.Click
        Call ObjectAllSelect()
    End Sub

    ''' <summary>
    ''' Rebuilds the selection so that it holds every object for Index 0. Entries are appended kind
    ''' by kind in a fixed order, groups and measure lines are marked through their own flag arrays,
    ''' and then the text mode, the drawing and the toolbar are refreshed. Example: two strips and
    ''' one arrow give columns (RectType,1), (RectType,2), (ArrowType,1) at k 0 to 2.
    ''' </summary>
    Private Sub ObjectAllSelect()
        Dim Index As Integer = 0
        ' k is the last filled column of SelectedObjectClass; -1 means none yet, so the first
        ' append writes column 0.
        Dim k As Integer = -1
        Dim Num As Integer
        Dim i As Integer

        ' Cleared first so the new entries are not appended after an older selection.
        Call EraseSelectedObjectClass()


        '短冊の選択
        Num = mRectObject.RectNum(Index)
        For i = 1 To Num
            k = k + 1
            ' ReDim Preserve can grow only the last dimension, so each entry is a column (row 0
            ' kind, row 1 number) and the array gains one column per object.
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.RectType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '角括弧の選択
        Num = mBracketsObject.BracketsNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.BracketsType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '波括弧の選択
        Num = mCurlyBraceObject.CurlyBraceNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.CurlyBraceType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '左側括弧の選択
        Num = mLeftBracketObject.LeftBracketNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.LeftBracketType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '縦棒の選択
        Num = mLineObject.LineNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.LineType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '矢印の選択
        Num = mArrowObject.ArrowNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.ArrowType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '円の選択
        Num = mEllipseObject.EllipseNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.EllipseType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '縦書テキストの選択
        Num = mTateTextBoxObject.TateTextBoxNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.TateTextBoxType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '横書テキストの選択
        Num = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.YokoTextBoxType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '吹き出しボックスの選択
        Num = mLineBalloonObject.LineBalloonNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.LineBalloonType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '画像の選択
        Num = mClipPicObject.ClipPicNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.ClipPicType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '多角形の選択
        Num = mPolygonObject.PolygonNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.PolygonType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        '標柱
        Num = mPoleObject.PoleNum(Index)
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.PoleType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        'グループの選択
        Num = mGroupObject.GroupNum(Index)
        ' Groups and measure lines do not go into SelectedObjectClass; instead each gets a Boolean
        ' flag, resized to Num elements (0 to Num - 1) and all set True. With Num 0 this becomes
        ' ReDim(-1), a zero-length array.
        ReDim mGroupObject.m_FlagGroupSelected(Num - 1)
        For i = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
            mGroupObject.m_FlagGroupSelected(i) = True
        Next i

        '計測線の選択
        Num = mMeasureObject.MeasureNum(Index)
        ReDim mMeasureObject.m_FlagMeasureSelected(Num - 1)
        For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
            mMeasureObject.m_FlagMeasureSelected(i) = True
        Next i

        'リード線の選択
        Num = mLeadObject.LeadNum(Index)
        ' Leads are appended after the group and measure flags are set, so their columns follow
        ' those of poles.
        For i = 1 To Num
            k = k + 1
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = mObjectCommon.EnumObjectSelect.LeadType
            mObjectCommon.SelectedObjectClass(1, k) = i
        Next i

        'テキスト編集モードをMoveに設定
        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move

        ' Redraws only after the whole selection table and both flag arrays are built.
        Call DrawAutoShape(Nothing)

        'ツールバーの書式(フォント、フォントサイズ)を更新する
        Call ToolBarFormatButtonsEnabledChange()
    End Sub

	''' <summary>
	''' Collects into GroupedIndexArray the index of every non-empty emUnGroupObjectArray entry
	''' whose members include the object of kind ObjType and number ObjNum. The scan runs from the
	''' highest index down, so results come out in descending order; for example, matches at 0 and 2
	''' give {2, 0}. If nothing matches, the array passed in is left as it was.
	''' </summary>
	Private Sub GetUnGroupedObjectArray(ByVal ObjType As mObjectCommon.EnumObjectSelect, ByVal ObjNum As Integer, ByRef GroupedIndexArray() As Integer)
		Dim tGroup As cGroup
		Dim Index As Integer
		Dim i As Integer
		Dim j As Integer = 0
		' k is the last filled position in GroupedIndexArray. The first match resizes it to one
		' element with ReDim Preserve, so any longer array passed in is cut down to just the
		' matches.
		Dim k As Integer = -1
		
		'まず、グループのオブジェクトの配列を取得する
		'全てのグループ化した
		For Index = cDrawPicture.GetUbound(emUnGroupObjectArray, 0) To 0 Step -1 
			tGroup = emUnGroupObjectArray(Index)
			If tGroup Is Nothing = False Then
				With tGroup
				' MemberType(i) and MemberObjNum(i) are read at the same index i for each member;
				' with MemberNum 0 the loop does not run.
				For i = 0 To CInt(.MemberNum - 1)
					'オブジェクトタイプとオブジェクトのインデックスが一致した場合
					If .MemberType(i) = ObjType And .MemberObjNum(i) = ObjNum Then
						'該当のオブジェクトだった場合、その配列を返す
						k = k + 1
						ReDim Preserve GroupedIndexArray(k)
						GroupedIndexArray(k) = Index
						' Stops at the first matching member, so each group index is added at most
						' once.
						Exit For
					End If
				Next
				End With
			End If
			tGroup = Nothing
		Next 
	End Sub
End Class
End Namespace
