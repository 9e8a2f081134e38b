' Moves the objects of one picture that have FlagBKBoard set from one layer to another, going
' through seventeen object kinds one after another. Each kind has two parts that must stay in step
' on both layers. One is a per-layer collection in cAlbumObjectDraw, keyed by the picture's base
' (PicNum - 1) * ObjectNumPerPic plus a 1-based slot. The other is a count array indexed by layer
' and picture. Stacking is kept by two outside calls: cAlbum1.AlbumDecrementZorder, given the
' item's old Zorder on the source layer, and cAlbumObjectDraw.GetMaxZorder, which sets the new
' Zorder on the destination layer.
Namespace FreePhotomasterPro.NET

Partial Module cAlbumObjectArray

    ''' <summary>
    ''' Moves every item of picture PicNum whose FlagBKBoard is set from layer SrcIndex to layer
    ''' DestIndex, across all the item kinds below. Items without the flag stay on the source layer;
    ''' items after a moved one shift down to close its key gap. Each kind follows the same steps:
    ''' take it off the source layer, close its gap in the source stacking order, then append it at
    ''' the top of the destination layer.
    ''' </summary>
    Public Sub MoveBKBoardAutoShape(ByVal SrcIndex As Integer, ByVal DestIndex As Integer, ByVal PicNum As Integer)
        Dim i As Integer, N As Integer
        Dim nMoved As Integer
        ' obj is declared As Object, so FlagBKBoard and Zorder are resolved by late binding at run
        ' time. Every item stored in any of these collections must expose both members, or the
        ' access fails when that item is reached.
        Dim obj As Object
        Dim buf As Integer

        ' The loop bound is taken once, before the loop starts. The count is lowered inside the
        ' loop, so a live bound would stop early. For example, with 3 items where the first is
        ' moved, the count drops to 2, yet slot 3 must still be visited and re-keyed.
        N = YokoTextBoxArray(SrcIndex, PicNum)
        ' nMoved counts the items of this kind that have left so far. Each kept item after them is
        ' re-keyed down by exactly this amount.
        nMoved = 0
        For i = 1 To N
            ' Slots of unvisited items still have their original keys, so reading by i stays
            ' correct while earlier slots are removed or re-keyed. For picture 1 the base is 0 and
            ' slot i is key CStr(i); for picture 2 it is CStr(ObjectNumPerPic + i).
            obj = cAlbumObjectDraw.m_colYokoTextBox(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            ' When the lookup yields Nothing, the slot is passed over: it is neither moved nor
            ' re-keyed, and nMoved does not change.
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colYokoTextBox(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    ' The count drops. Items later in the source shift down by the number moved so
                    ' far, so the source keys stay contiguous.
                    YokoTextBoxArray(SrcIndex, PicNum) = YokoTextBoxArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    ' The destination count is raised before the Add, so buf is the new 1-based
                    ' slot. A destination with 2 text boxes gives buf = 3 and key base + 3, which
                    ' appends directly after its existing keys.
                    buf = YokoTextBoxArray(DestIndex, PicNum)
                    buf = buf + 1
                    YokoTextBoxArray(DestIndex, PicNum) = buf
                    ' Zorder is set before the Add, while obj is in neither collection. The item
                    ' then sits one above whatever GetMaxZorder returns for the destination layer
                    ' and picture.
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colYokoTextBox(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    ' Worked case: N = 4 and only slot 2 is flagged. Slot 1 stays. Slot 2 moves,
                    ' so nMoved = 1. Slot 3 goes to key 2, and slot 4 goes to key 3, which slot 3
                    ' had just vacated. The old key must be removed first, because the next kept
                    ' item can land on exactly that key.
                    cAlbumObjectDraw.m_colYokoTextBox(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colYokoTextBox(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                ' The next iteration assigns obj again from Item, so this line only drops the
                ' reference early.
                obj = Nothing
            End If
        Next i

        ' nMoved is reset for each kind because the shift applies within one collection only.
        ' Carrying the text-box count over would move balloon keys down by items that were never
        ' in this collection.
        N = LineBalloonArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colLineBalloon(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colLineBalloon(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    ' Two flagged items in a row, for example slots 1 and 2 of 3, leave nMoved =
                    ' 2. Slot 3 is then re-keyed to 1 and the source count ends at 1.
                    LineBalloonArray(SrcIndex, PicNum) = LineBalloonArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = LineBalloonArray(DestIndex, PicNum)
                    buf = buf + 1
                    LineBalloonArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colLineBalloon(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colLineBalloon(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colLineBalloon(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' AlbumDecrementZorder and GetMaxZorder take only a layer and a picture, never a kind.
        ' Each removal and placement here therefore works on the stacking values left by the
        ' text-box and balloon passes before it.
        N = TateTextBoxArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colTateTextBox(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colTateTextBox(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    TateTextBoxArray(SrcIndex, PicNum) = TateTextBoxArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = TateTextBoxArray(DestIndex, PicNum)
                    buf = buf + 1
                    TateTextBoxArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colTateTextBox(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colTateTextBox(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colTateTextBox(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' If every arrow is flagged, for example N = 2, the ElseIf branch never runs. The source
        ' count reaches 0 and the destination count rises by 2.
        N = ArrowArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colArrow(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colArrow(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    ArrowArray(SrcIndex, PicNum) = ArrowArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = ArrowArray(DestIndex, PicNum)
                    buf = buf + 1
                    ArrowArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colArrow(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colArrow(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colArrow(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' If no ellipse is flagged, nMoved stays 0 and the ElseIf never runs, so the source
        ' collection and its count are left exactly as they were.
        N = EllipseArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colEllipse(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colEllipse(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    EllipseArray(SrcIndex, PicNum) = EllipseArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = EllipseArray(DestIndex, PicNum)
                    buf = buf + 1
                    EllipseArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colEllipse(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colEllipse(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colEllipse(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' With a count of 0, For 1 To 0 runs no iterations, so a kind that is absent from the
        ' source picture costs nothing.
        N = RectArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colRect(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colRect(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    RectArray(SrcIndex, PicNum) = RectArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = RectArray(DestIndex, PicNum)
                    buf = buf + 1
                    RectArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colRect(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colRect(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colRect(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' If the destination has no lines for this picture, the first moved line gets buf = 1,
        ' which is key base + 1. A second moved line gets base + 2.
        N = LineArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colLine(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colLine(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    LineArray(SrcIndex, PicNum) = LineArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = LineArray(DestIndex, PicNum)
                    buf = buf + 1
                    LineArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colLine(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colLine(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colLine(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' The flagged bracket is removed from the source before later slots are read. Those later
        ' slots still have their original keys, because only visited slots have been touched.
        N = BracketsArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colBrackets(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colBrackets(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    BracketsArray(SrcIndex, PicNum) = BracketsArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = BracketsArray(DestIndex, PicNum)
                    buf = buf + 1
                    BracketsArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colBrackets(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colBrackets(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colBrackets(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' The first index of both the collection array and the count array is the layer, and the
        ' second index of the count array is the picture. SrcIndex and DestIndex select whole
        ' collections, while PicNum selects a key range within one.
        N = CurlyBraceArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colCurlyBrace(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colCurlyBrace(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    CurlyBraceArray(SrcIndex, PicNum) = CurlyBraceArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = CurlyBraceArray(DestIndex, PicNum)
                    buf = buf + 1
                    CurlyBraceArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colCurlyBrace(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colCurlyBrace(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colCurlyBrace(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' The same object reference is removed from the source and added to the destination. Apart
        ' from Zorder, no property of the item is changed here.
        N = LeftBracketArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colLeftBracket(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colLeftBracket(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    LeftBracketArray(SrcIndex, PicNum) = LeftBracketArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = LeftBracketArray(DestIndex, PicNum)
                    buf = buf + 1
                    LeftBracketArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colLeftBracket(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colLeftBracket(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colLeftBracket(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' Mixed case: N = 5 with slots 2 and 4 flagged. Slot 3 moves to key 2, and slot 5 moves to
        ' key 3 because nMoved is 2 by then. The source count ends at 3 and the destination count
        ' rises by 2.
        N = PolygonArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colPolygon(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colPolygon(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    PolygonArray(SrcIndex, PicNum) = PolygonArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = PolygonArray(DestIndex, PicNum)
                    buf = buf + 1
                    PolygonArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colPolygon(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colPolygon(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colPolygon(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' FlagBKBoard is read through late binding and converted to Boolean for the If, so any
        ' value that converts to True counts as set.
        N = PoleArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colPole(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colPole(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    PoleArray(SrcIndex, PicNum) = PoleArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = PoleArray(DestIndex, PicNum)
                    buf = buf + 1
                    PoleArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colPole(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colPole(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colPole(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' A group is handled as one entry of its own collection, with one key, one count and one
        ' Zorder. Nothing inside it is visited separately by this loop.
        N = GroupArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colGroup(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colGroup(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    GroupArray(SrcIndex, PicNum) = GroupArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = GroupArray(DestIndex, PicNum)
                    buf = buf + 1
                    GroupArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colGroup(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colGroup(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colGroup(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' Each destination Zorder is fetched again from GetMaxZorder at the moment of its move,
        ' rather than being computed once per kind.
        N = MeasureArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colMeasure(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colMeasure(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    MeasureArray(SrcIndex, PicNum) = MeasureArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = MeasureArray(DestIndex, PicNum)
                    buf = buf + 1
                    MeasureArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colMeasure(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colMeasure(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colMeasure(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' The destination key uses buf, the new destination count, not i - nMoved. The two layers
        ' number their slots independently, so a source slot 5 can become destination slot 1.
        N = LeadArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colLead(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colLead(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    LeadArray(SrcIndex, PicNum) = LeadArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = LeadArray(DestIndex, PicNum)
                    buf = buf + 1
                    LeadArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colLead(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colLead(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colLead(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' The source and destination counts move in opposite directions by the same amount, one
        ' step for each moved item.
        N = ClipPicArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colClipPic(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colClipPic(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    ClipPicArray(SrcIndex, PicNum) = ClipPicArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = ClipPicArray(DestIndex, PicNum)
                    buf = buf + 1
                    ClipPicArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colClipPic(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colClipPic(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colClipPic(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

        ' This is the last kind. Once it finishes, the source counts across all kinds have dropped
        ' by the total number of flagged items, and the destination counts have risen by the same
        ' total.
        N = AddLineArray(SrcIndex, PicNum)
        nMoved = 0
        For i = 1 To N
            obj = cAlbumObjectDraw.m_colAddLine(SrcIndex).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If Not obj Is Nothing Then
                If obj.FlagBKBoard Then
                    cAlbumObjectDraw.m_colAddLine(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbum1.AlbumDecrementZorder(SrcIndex, obj.Zorder, PicNum)
                    AddLineArray(SrcIndex, PicNum) = AddLineArray(SrcIndex, PicNum) - 1
                    nMoved = nMoved + 1

                    buf = AddLineArray(DestIndex, PicNum)
                    buf = buf + 1
                    AddLineArray(DestIndex, PicNum) = buf
                    obj.Zorder = cAlbumObjectDraw.GetMaxZorder(DestIndex, PicNum) + 1
                    cAlbumObjectDraw.m_colAddLine(DestIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + buf), obj)
                ElseIf nMoved > 0 Then
                    cAlbumObjectDraw.m_colAddLine(SrcIndex).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                    cAlbumObjectDraw.m_colAddLine(SrcIndex).Add(CStr((PicNum - 1) * ObjectNumPerPic + i - nMoved), obj)
                End If
                obj = Nothing
            End If
        Next i

    End Sub

End Module

End Namespace
