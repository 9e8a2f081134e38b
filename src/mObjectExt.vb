' Finds which drawn object in the collections selected by Index sits at a requested Zorder, by
' scanning fourteen per-kind collections in a fixed order. For each kind, GetIndicatedZorderObject
' reads the item count through that module's ...Num(Index) accessor. It then fetches items from
' the matching col...(Index) collection by the string keys "1" up to that count and compares each
' item's Zorder with the requested value. The first match ends the search and is returned; if
' nothing matches, the function falls through and returns Nothing. Option Strict Off is what
' allows Zorder to be read late-bound on values typed as Object.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module mObjectExt
	
	''' <summary>
	''' Search order is Rect, Brackets, CurlyBrace, LeftBracket, Line, Arrow, Ellipse, TateTextBox,
	''' YokoTextBox, LineBalloon, ClipPic, Polygon, Pole, Lead. If two items share a Zorder, the
	''' earlier kind wins: with a Rect item and an Ellipse item both at Zorder 5, the Rect item is
	''' returned. The same Index value is passed to every count accessor and every collection.
	''' </summary>
	Public Function GetIndicatedZorderObject(ByVal Index As Integer, ByVal tmpZorder As Integer) As Object
		
		' Loop counter shared by all fourteen blocks; CStr(i) turns it into the collection key, so
		' i = 2 looks up the key "2".
		Dim i As Integer
		
        ' Item count of the kind currently being scanned; it is reloaded from that kind's
        ' ...Num(Index) before each loop.
        Dim tmpLoop As Integer
        ' Typed as Object so one variable can hold an item of any kind; each item must expose a
        ' Zorder member, or the late-bound access raises a run-time error.
        Dim tmpObject As Object
        '枠
        tmpLoop = mRectObject.RectNum(Index)
        i = -1

        ' Keys run from "1" to the count, so each collection must hold exactly those string keys
        ' for this Index; a count of zero or less skips the loop and never touches the collection.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mRectObject.colRect().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mRectObject.colRect(Index).Item(CStr(i))

            ' Compared late-bound; with tmpZorder 3 and Rect items whose Zorder values are 1, 3,
            ' 3, the item keyed "2" matches and the one keyed "3" is never read.
            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                ' Leaving here is what makes the first match win: later items of this kind and
                ' every later kind are never examined.
                Exit Function
            End If
            ' Releases the non-matching item before the next fetch, so after a loop with no match
            ' tmpObject holds Nothing.
            tmpObject = Nothing
        Next i

        '括弧
        tmpLoop = mBracketsObject.BracketsNum(Index)
        ' Brackets are reached only after every Rect item has failed to match, so the block order
        ' in this function is also its tie-break order.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mBracketsObject.colBrackets().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mBracketsObject.colBrackets(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i

        '中括弧
        tmpLoop = mCurlyBraceObject.CurlyBraceNum(Index)
        ' Each block repeats the same count, fetch, compare and exit steps for one kind; a kind
        ' with no block here can never be returned for any Zorder.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mCurlyBraceObject.colCurlyBrace().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i

        '左括弧
        tmpLoop = mLeftBracketObject.LeftBracketNum(Index)
        ' LeftBracket items are counted and stored apart from Brackets and CurlyBrace, so each of
        ' the three kinds is scanned through its own accessor and collection.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mLeftBracketObject.colLeftBracket().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i
        '線
        tmpLoop = mLineObject.LineNum(Index)
        ' Line items are checked only when none of the four kinds above holds the requested
        ' Zorder.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mLineObject.colLine().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mLineObject.colLine(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i
        '2003/09/08 start
        '矢印
        tmpLoop = mArrowObject.ArrowNum(Index)
        ' Arrow is scanned between Line and Ellipse; moving this block would change which item
        ' wins when an Arrow and a later kind share a Zorder.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mArrowObject.colArrow().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mArrowObject.colArrow(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i
        '2003/09/08 end


        '楕円
        tmpLoop = mEllipseObject.EllipseNum(Index)
        ' Ellipse items follow the same key scheme, "1" up to EllipseNum(Index).
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mEllipseObject.colEllipse().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mEllipseObject.colEllipse(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i

        '縦テキスト
        tmpLoop = mTateTextBoxObject.TateTextBoxNum(Index)
        ' TateTextBox and YokoTextBox are separate kinds with separate counts, so both blocks are
        ' needed to cover text items.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mTateTextBoxObject.colTateTextBox().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i

        '横テキスト
        tmpLoop = mYokoTextBoxObject.YokoTextBoxNum(Index)
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mYokoTextBoxObject.colYokoTextBox().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i

        '吹き出し
        tmpLoop = mLineBalloonObject.LineBalloonNum(Index)
        ' LineBalloon items are reached only after both text box kinds have been searched in full.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mLineBalloonObject.colLineBalloon().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i
        '切りぬき画像

        tmpLoop = mClipPicObject.ClipPicNum(Index)
        i = -1
        ' Same pattern for ClipPic; the For statement sets i to 1 regardless of its earlier value.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mClipPicObject.colClipPic().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mClipPicObject.colClipPic(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i

        '多角形
        tmpLoop = mPolygonObject.PolygonNum(Index)
        ' Polygon items are searched after ClipPic and before Pole.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mPolygonObject.colPolygon().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mPolygonObject.colPolygon(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i
        '旗付
        tmpLoop = mPoleObject.PoleNum(Index)
        ' Pole items are checked next to last; only Lead comes after them.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mPoleObject.colPole().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mPoleObject.colPole(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                Exit Function
            End If
            tmpObject = Nothing
        Next i
        '指し線
        tmpLoop = mLeadObject.LeadNum(Index)
        ' Lead is the last kind scanned, so a Lead item is returned only when no other kind has an
        ' item at the requested Zorder.
        For i = 1 To tmpLoop
            'UPGRADE_WARNING: オブジェクト mLeadObject.colLead().Item() の既定メンバーの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            tmpObject = mLeadObject.colLead(Index).Item(CStr(i))

            If tmpObject.Zorder = tmpZorder Then
                'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject の既定プロパティの解決が必要です。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
                GetIndicatedZorderObject = tmpObject
                ' Without a match in any block, control reaches End Function with the result still
                ' at its default, Nothing, which a caller sees as no object at that Zorder.
                Exit Function
            End If
            tmpObject = Nothing
        Next i

        'UPGRADE_WARNING: オブジェクト GetIndicatedZorderObject を解放しませんでした。ガベージ コレクションが行われた時点で解放されます。
	End Function
End Module
End Namespace
