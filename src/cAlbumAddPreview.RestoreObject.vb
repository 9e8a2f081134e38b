' Merges sheets held in the module's temp count arrays and temp collections back into the album's
' main per-sheet object counts (cAlbumObjectArray) and object collections (cAlbumObjectDraw),
' placing them either after the existing sheets or in front of them. Objects of every kind are
' looked up by a string key built as (sheet - 1) * 1000 + (index + 1), so moving a sheet means
' taking each object out under its old key and adding it under a new one. When the new sheets go
' in front, the existing sheets are first re-keyed upward by the number of incoming sheets, and
' then the freed low sheet numbers are filled from the temp data. The temp collections and count
' arrays are emptied and released at the end, so they must be filled again before another call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Module cAlbumAddPreview
    ''' <summary>
    ''' Expects the temp count arrays and temp collections to be filled for both first-dimension
    ''' slots (0 and 1). Each temp count must match the objects stored under the temp keys, since
    ''' the loops fetch exactly that many keys per sheet. Every main array must already reach the
    ''' same sheet bound as YokoTextBoxArray, because that one bound drives the resize and the shift
    ''' for all seventeen object kinds.
    ''' </summary>
    Private Sub ReStoreObject()
        Dim l_intCntSub, l_intCntIdx As Integer
        Dim l_intTempCnt As Integer
        ' l_intTempEndCnt is the highest incoming (temp) sheet number and l_intEndTempCnt the
        ' highest existing sheet number; the two names differ only in word order, so read them
        ' carefully when editing.
        Dim l_intEndTempCnt, l_intTempEndCnt As Integer
        ' l_intCntSubMain walks the first array dimension (0 and 1). l_intCntSubMainRev is the
        ' last destination sheet in the copy-in loop, not a reverse counter.
        Dim l_intCntSubMain, l_intCntSubMainRev As Integer
        ' First destination sheet for the temp data; subtracting it from a destination sheet
        ' number gives back the matching temp sheet position.
        Dim l_intStartCnt As Integer
        ' Carries one object between the lookup under its old key and the Add under its new key;
        ' it is typed Object so one variable serves all seventeen kinds.
        Dim l_Obj As Object

        'まずタイアウト分を増やす
        l_intTempEndCnt = cDrawPicture.GetUbound(tempYokoTextBoxArray, 1)
        ' Both bounds are read before any resize, so this is the old sheet bound of the main
        ' arrays. The loops below treat each bound as the highest sheet number and never visit
        ' slot 0.
        l_intEndTempCnt = cDrawPicture.GetUbound(cAlbumObjectArray.YokoTextBoxArray, 1)

        ' Each main count array grows to old plus incoming sheets while its first dimension stays
        ' 0..1. ReDim Preserve may only change the last dimension, which is why the sheet index
        ' sits there. Example: 3 existing sheets and 2 incoming give a new upper bound of 5, and
        ' the new slots hold the element type's default until the code below fills them.
        ReDim Preserve cAlbumObjectArray.YokoTextBoxArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.TateTextBoxArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.ArrowArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.EllipseArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.RectArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.LineArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.BracketsArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.CurlyBraceArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.LeftBracketArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.ClipPicArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.LineBalloonArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.PolygonArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.PoleArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.GroupArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.MeasureArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.LeadArray(1, l_intEndTempCnt + l_intTempEndCnt)
        ReDim Preserve cAlbumObjectArray.AddLineArray(1, l_intEndTempCnt + l_intTempEndCnt)

        ' Inserting in front: existing sheets must move up by the incoming sheet count before the
        ' temp sheets can take sheet numbers 1 to l_intTempEndCnt.
        If cPublicVar.m_AlbumAddWhere = cPublicVar.EnumAlbumAdd.MM_Backward Then
            ' The shift runs separately for each first-dimension slot, and each slot has its own
            ' collection per object kind.
            For l_intCntSubMain = 0 To 1

                'オブジェクトの位置移動
                For l_intCntSub = l_intEndTempCnt To 1 Step -1
                    '---------------------------------------------------------
                    '   前のシートのオブジェクト数を取得→コレクションのキーを変える
                    '---------------------------------------------------------
                    l_intTempCnt = cAlbumObjectArray.YokoTextBoxArray(l_intCntSubMain, l_intCntSub)
                    ' Moves every object of sheet l_intCntSub to its new key. The enclosing sheet
                    ' loop runs downward so a sheet's new keys never land on keys still used by a
                    ' sheet not yet moved. With 3 existing and 2 incoming sheets, sheet 3 goes to
                    ' 5, then 2 to 4, then 1 to 3; going upward would add sheet 1 under keys from
                    ' 2001 while sheet 3 still held them.
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        ' Key example: sheet 2, object index 0 gives (2 - 1) * 1000 + 1 = "1001".
                        ' With 2 incoming sheets the new key becomes (2 + 2 - 1) * 1000 + 1 =
                        ' "3001". Keys stay distinct between sheets only while a sheet holds at
                        ' most 1000 objects of one kind.
                        l_Obj = cAlbumObjectDraw.m_colYokoTextBox(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        ' The old key is removed before the new one is added, so the object is
                        ' never stored under both keys at once.
                        cAlbumObjectDraw.m_colYokoTextBox(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        ' The new sheet number is l_intCntSub + l_intTempEndCnt, so the new key
                        ' keeps the same shape and is exactly l_intTempEndCnt * 1000 higher than
                        ' the old one.
                        cAlbumObjectDraw.m_colYokoTextBox(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    ' The same re-keying is repeated for line balloons and for each remaining
                    ' kind. Adding a new object kind needs its own block here, in the copy-in
                    ' loop, in the ReDim list and in the cleanup.
                    l_intTempCnt = cAlbumObjectArray.LineBalloonArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1
                        l_Obj = cAlbumObjectDraw.m_colLineBalloon(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLineBalloon(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLineBalloon(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.TateTextBoxArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1
                        l_Obj = cAlbumObjectDraw.m_colTateTextBox(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colTateTextBox(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colTateTextBox(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.ArrowArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1
                        l_Obj = cAlbumObjectDraw.m_colArrow(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colArrow(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colArrow(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.EllipseArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colEllipse(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colEllipse(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colEllipse(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.RectArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colRect(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colRect(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colRect(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.LineArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colLine(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLine(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLine(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.BracketsArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colBrackets(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colBrackets(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colBrackets(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.CurlyBraceArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colCurlyBrace(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colCurlyBrace(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colCurlyBrace(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.LeftBracketArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colLeftBracket(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLeftBracket(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLeftBracket(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.ClipPicArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colClipPic(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colClipPic(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colClipPic(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.PolygonArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colPolygon(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colPolygon(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colPolygon(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.PoleArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colPole(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colPole(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colPole(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.GroupArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colGroup(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colGroup(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colGroup(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.MeasureArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colMeasure(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colMeasure(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colMeasure(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    l_intTempCnt = cAlbumObjectArray.LeadArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colLead(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLead(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colLead(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    ' AddLine is the last kind. After its block, every object of this sheet
                    ' carries keys of sheet l_intCntSub + l_intTempEndCnt.
                    l_intTempCnt = cAlbumObjectArray.AddLineArray(l_intCntSubMain, l_intCntSub)
                    For l_intCntIdx = 0 To l_intTempCnt - 1

                        l_Obj = cAlbumObjectDraw.m_colAddLine(l_intCntSubMain).Item((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colAddLine(l_intCntSubMain).Remove((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))))
                        cAlbumObjectDraw.m_colAddLine(l_intCntSubMain).Add((CStr((l_intCntSub + l_intTempEndCnt - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                        l_Obj = Nothing
                    Next

                    ' The per-sheet counts follow their objects to sheet l_intCntSub +
                    ' l_intTempEndCnt. The old slot is not zeroed here; slots 1 to l_intTempEndCnt
                    ' are overwritten by the copy-in loop below. Because the loop descends, each
                    ' destination slot lies above every source still to be read.
                    cAlbumObjectArray.YokoTextBoxArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.YokoTextBoxArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.TateTextBoxArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.TateTextBoxArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.ArrowArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.ArrowArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.EllipseArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.EllipseArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.RectArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.RectArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.LineArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.LineArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.BracketsArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.BracketsArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.CurlyBraceArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.CurlyBraceArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.LeftBracketArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.LeftBracketArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.ClipPicArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.ClipPicArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.LineBalloonArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.LineBalloonArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.PolygonArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.PolygonArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.PoleArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.PoleArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.GroupArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.GroupArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.MeasureArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.MeasureArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.LeadArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.LeadArray(l_intCntSubMain, l_intCntSub)
                    cAlbumObjectArray.AddLineArray(l_intCntSubMain, l_intCntSub + l_intTempEndCnt) = cAlbumObjectArray.AddLineArray(l_intCntSubMain, l_intCntSub)

                Next
            Next
        End If
        ' Chooses the destination sheets for the temp data: after the existing ones when adding
        ' forward, otherwise sheets 1 to l_intTempEndCnt. The second range relies on the
        ' MM_Backward shift above having freed those sheet numbers.
        If cPublicVar.m_AlbumAddWhere = cPublicVar.EnumAlbumAdd.MM_Forward Then
            ' Example: 3 existing and 2 incoming sheets give destinations 4 to 5.
            l_intStartCnt = l_intEndTempCnt + 1
            l_intCntSubMainRev = l_intEndTempCnt + l_intTempEndCnt
        Else
            ' Example with 2 incoming sheets: destinations 1 to 2, which the shift above has
            ' vacated.
            l_intStartCnt = 1
            l_intCntSubMainRev = l_intTempEndCnt
        End If

        ' Copies every temp sheet into its destination for both first-dimension slots, kind by
        ' kind. Each block writes the count before moving that kind's objects.
        For l_intCntSubMain = 0 To 1
            For l_intCntSub = l_intStartCnt To l_intCntSubMainRev
                ' l_intCntSub - l_intStartCnt + 1 turns the destination sheet back into the temp
                ' sheet number. For example, going forward with l_intStartCnt = 4, destination 5
                ' reads temp sheet 2.
                l_intTempCnt = tempYokoTextBoxArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                ' Sets the main count for the destination sheet from the temp count, replacing
                ' whatever the slot held. In the MM_Backward case, that old value is a count
                ' already copied upward.
                cAlbumObjectArray.YokoTextBoxArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    ' Temp keys use the temp sheet number. Destination 5 with l_intStartCnt = 4
                    ' reads keys from (5 - 4) * 1000 + 1 = "1001", and the next line stores them
                    ' from (5 - 1) * 1000 + 1 = "4001".
                    l_Obj = tempcolYokoTextBox(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    ' Nothing is removed from the temp collection here; all temp collections are
                    ' emptied in one pass after both slots are copied.
                    cAlbumObjectDraw.m_colYokoTextBox(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                ' Each following block repeats the same count copy and key translation for one
                ' more object kind, reading its own temp count array and temp collection.
                l_intTempCnt = tempLineBalloonArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.LineBalloonArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolLineBalloon(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colLineBalloon(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempTateTextBoxArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.TateTextBoxArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolTateTextBox(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colTateTextBox(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempArrowArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.ArrowArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolArrow(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colArrow(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempEllipseArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.EllipseArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolEllipse(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colEllipse(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempRectArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.RectArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolRect(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colRect(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempLineArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.LineArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolLine(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colLine(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempBracketsArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.BracketsArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolBrackets(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colBrackets(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempCurlyBraceArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.CurlyBraceArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolCurlyBrace(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colCurlyBrace(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempLeftBracketArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.LeftBracketArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolLeftBracket(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colLeftBracket(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempClipPicArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.ClipPicArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolClipPic(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colClipPic(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempPolygonArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.PolygonArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolPolygon(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colPolygon(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempPoleArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.PoleArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolPole(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colPole(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempGroupArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.GroupArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolGroup(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colGroup(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempMeasureArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.MeasureArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolMeasure(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colMeasure(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempLeadArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.LeadArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolLead(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    cAlbumObjectDraw.m_colLead(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

                l_intTempCnt = tempAddLineArray(l_intCntSubMain, l_intCntSub - l_intStartCnt + 1)
                cAlbumObjectArray.AddLineArray(l_intCntSubMain, l_intCntSub) = l_intTempCnt
                For l_intCntIdx = 0 To l_intTempCnt - 1
                    l_Obj = tempcolAddLine(l_intCntSubMain).Item((CStr((l_intCntSub - l_intStartCnt) * 1000 + (l_intCntIdx + 1))))
                    ' After this last block, the destination sheet holds every kind of object that
                    ' the temp sheet had.
                    cAlbumObjectDraw.m_colAddLine(l_intCntSubMain).Add((CStr((l_intCntSub - 1) * 1000 + (l_intCntIdx + 1))), l_Obj)
                    l_Obj = Nothing
                Next

            Next
        Next

        'Temp Information Clear

        For l_intCntSubMain = 0 To 1

            ' Cleanup runs only after both slots have been copied, because the loops above read
            ' from the temp collections. The Nothing checks let a slot whose temp collection was
            ' never created pass without error.
            If tempcolYokoTextBox(l_intCntSubMain) IsNot Nothing Then
                tempcolYokoTextBox(l_intCntSubMain).Clear()
            End If

            If tempcolTateTextBox(l_intCntSubMain) IsNot Nothing Then
                tempcolTateTextBox(l_intCntSubMain).Clear()
            End If

            If tempcolArrow(l_intCntSubMain) IsNot Nothing Then
                tempcolArrow(l_intCntSubMain).Clear()
            End If

            If tempcolEllipse(l_intCntSubMain) IsNot Nothing Then
                tempcolEllipse(l_intCntSubMain).Clear()
            End If

            If tempcolRect(l_intCntSubMain) IsNot Nothing Then
                tempcolRect(l_intCntSubMain).Clear()
            End If

            If tempcolLine(l_intCntSubMain) IsNot Nothing Then
                tempcolLine(l_intCntSubMain).Clear()
            End If

            If tempcolBrackets(l_intCntSubMain) IsNot Nothing Then
                tempcolBrackets(l_intCntSubMain).Clear()
            End If

            If tempcolCurlyBrace(l_intCntSubMain) IsNot Nothing Then
                tempcolCurlyBrace(l_intCntSubMain).Clear()
            End If

            If tempcolLeftBracket(l_intCntSubMain) IsNot Nothing Then
                tempcolLeftBracket(l_intCntSubMain).Clear()
            End If

            If tempcolClipPic(l_intCntSubMain) IsNot Nothing Then
                tempcolClipPic(l_intCntSubMain).Clear()
            End If

            If tempcolLineBalloon(l_intCntSubMain) IsNot Nothing Then
                tempcolLineBalloon(l_intCntSubMain).Clear()
            End If

            If tempcolPolygon(l_intCntSubMain) IsNot Nothing Then
                tempcolPolygon(l_intCntSubMain).Clear()
            End If

            If tempcolPole(l_intCntSubMain) IsNot Nothing Then
                tempcolPole(l_intCntSubMain).Clear()
            End If

            If tempcolGroup(l_intCntSubMain) IsNot Nothing Then
                tempcolGroup(l_intCntSubMain).Clear()
            End If

            If tempcolMeasure(l_intCntSubMain) IsNot Nothing Then
                tempcolMeasure(l_intCntSubMain).Clear()
            End If

            If tempcolLead(l_intCntSubMain) IsNot Nothing Then
                tempcolLead(l_intCntSubMain).Clear()
            End If

            If tempcolAddLine(l_intCntSubMain) IsNot Nothing Then
                tempcolAddLine(l_intCntSubMain).Clear()
            End If

            ' Releasing the references leaves every temp collection as Nothing, so they must be
            ' created and filled again before ReStoreObject can run another merge.
            tempcolYokoTextBox(l_intCntSubMain) = Nothing
            tempcolTateTextBox(l_intCntSubMain) = Nothing
            tempcolArrow(l_intCntSubMain) = Nothing
            tempcolEllipse(l_intCntSubMain) = Nothing
            tempcolRect(l_intCntSubMain) = Nothing
            tempcolLine(l_intCntSubMain) = Nothing
            tempcolBrackets(l_intCntSubMain) = Nothing
            tempcolCurlyBrace(l_intCntSubMain) = Nothing
            tempcolLeftBracket(l_intCntSubMain) = Nothing
            tempcolClipPic(l_intCntSubMain) = Nothing
            tempcolLineBalloon(l_intCntSubMain) = Nothing
            tempcolPolygon(l_intCntSubMain) = Nothing
            tempcolPole(l_intCntSubMain) = Nothing
            tempcolGroup(l_intCntSubMain) = Nothing
            tempcolMeasure(l_intCntSubMain) = Nothing
            tempcolLead(l_intCntSubMain) = Nothing
            tempcolAddLine(l_intCntSubMain) = Nothing

        Next


        ' The temp count arrays are released as well. The main arrays already hold their counts,
        ' since these were written element by element in the copy-in loop.
        tempYokoTextBoxArray = Nothing
        tempTateTextBoxArray = Nothing
        tempArrowArray = Nothing
        tempEllipseArray = Nothing
        tempRectArray = Nothing
        tempLineArray = Nothing
        tempBracketsArray = Nothing
        tempCurlyBraceArray = Nothing
        tempLeftBracketArray = Nothing
        tempClipPicArray = Nothing
        tempLineBalloonArray = Nothing
        tempPolygonArray = Nothing
        tempPoleArray = Nothing
        tempGroupArray = Nothing
        tempMeasureArray = Nothing
        tempLeadArray = Nothing
        tempAddLineArray = Nothing
    End Sub
End Module
End Namespace
