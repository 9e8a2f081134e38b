' Shifts the stacking order of the drawn shapes that belong to the entry selected by Index,
' leaving an empty level just above OrderNum. Fourteen shape collections are walked in turn, from
' rectangles to leads, each with the same loop. Every shape whose Zorder is greater than OrderNum
' moves up by one, and the shared maximum Zorder for that entry then grows by one to match.
Imports System.io
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
    
    ''' <summary>
    ''' Shapes whose Zorder equals OrderNum or is lower keep their level. For example, Zorders 1, 2,
    ''' 3, 4 with OrderNum 2 become 1, 2, 4, 5, so level 3 is free and the maximum goes from 4 to 5.
    ''' </summary>
    Sub IncrementZorder(ByVal Index As Integer, ByVal OrderNum As Integer)
        ' Any run-time error, such as a missing key or member, is skipped and execution carries on
        ' with the next statement, so no error reaches the caller.
        On Error Resume Next
        Dim i As Integer
        ' Both variables are typed Object, so Zorder is resolved by late binding at run time for
        ' each kind of shape.
        Dim obj As Object
        Dim NewVar As Object


        ' Each collection is keyed by the strings "1" up to its count for this Index. An empty
        ' collection makes the loop run zero times.
        For i = 1 To mRectObject.RectNum(Index)
            obj = mRectObject.colRect(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            ' Clearing obj on each pass keeps the last shape from being held after the loop ends.
            obj = Nothing
        Next i

        For i = 1 To mBracketsObject.BracketsNum(Index)
            obj = mBracketsObject.colBrackets(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mCurlyBraceObject.CurlyBraceNum(Index)
            obj = mCurlyBraceObject.colCurlyBrace(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mLeftBracketObject.LeftBracketNum(Index)
            obj = mLeftBracketObject.colLeftBracket(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mLineObject.LineNum(Index)
            obj = mLineObject.colLine(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mArrowObject.ArrowNum(Index)
            obj = mArrowObject.colArrow(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mEllipseObject.EllipseNum(Index)
            obj = mEllipseObject.colEllipse(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mTateTextBoxObject.TateTextBoxNum(Index)
            obj = mTateTextBoxObject.colTateTextBox(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mYokoTextBoxObject.YokoTextBoxNum(Index)
            obj = mYokoTextBoxObject.colYokoTextBox(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mLineBalloonObject.LineBalloonNum(Index)
            obj = mLineBalloonObject.colLineBalloon(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mClipPicObject.ClipPicNum(Index)
            obj = mClipPicObject.colClipPic(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mPolygonObject.PolygonNum(Index)
            obj = mPolygonObject.colPolygon(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mPoleObject.PoleNum(Index)
            obj = mPoleObject.colPole(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        For i = 1 To mLeadObject.LeadNum(Index)
            obj = mLeadObject.colLead(Index)(CStr(i))
            If obj.Zorder > OrderNum Then
                NewVar = obj
                NewVar.Zorder = NewVar.Zorder + 1
            End If
            obj = Nothing
        Next i

        ' Adds one to the top level, because every shape above OrderNum moved up by exactly one.
        ' This holds even when no shape was moved.
        mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) + 1

    End Sub

End Class
End Namespace
