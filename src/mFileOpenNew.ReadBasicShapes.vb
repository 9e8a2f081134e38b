' Rebuilds rectangle, ellipse, line, text box and polygon objects from a flat array of string
' tokens loaded from a saved file. Each reader takes a shared cursor k by reference, reads its
' fields at fixed offsets from k, and moves k past everything it consumed, so the caller can go
' straight on to the next record. FlagArrayList picks the token source: strXData or an array
' copied from m_strXDataArrayList. The same flag goes to the text reader so it reads from the same
' source. Fields added in later formats are read only when the stored version name compares at or
' above the version that added them; otherwise defaults are filled in.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew
	
    ''' <summary>
    ''' Reads one rectangle record starting at k and leaves k on the first token after it, including
    ''' any optional trailing fields the version allows.
    ''' </summary>
    Public Sub ReadcRectObjectData(ByRef k As Integer, ByVal cObject As cRect, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        ' FlagArrayList = False uses the module array as is; True converts the ArrayList into a
        ' fresh String array on every call.
        Dim strData() As String
        If FlagArrayList = False Then
            strData = strXData
        Else
            strData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            ' Val returns 0 for text that does not start with a number, so a damaged coordinate
            ' loads as 0 rather than failing; AdjustByDPI then scales it.
            .PX1 = AdjustByDPI(CSng(Val(strData(k))))
            .PY1 = AdjustByDPI(CSng(Val(strData(k + 1))))
            .PX2 = AdjustByDPI(CSng(Val(strData(k + 2))))
            .PY2 = AdjustByDPI(CSng(Val(strData(k + 3))))

            .TX2 = AdjustByDPI(CSng(Val(strData(k + 4))))

            .BackColorIndex = Val(strData(k + 5))
            .LineColorIndex = Val(strData(k + 6))
            .LineWeightIndex = Val(strData(k + 7))
            .PenStyle = Val(strData(k + 8))
            .FlagTextBoxShow = strData(k + 9)

            ' The fixed part of the record is the ten tokens k to k+9; k now points at the text
            ' block.
            k = k + 10

            ' Version names are compared as strings, character by character, so "ProVer2.05.29" >=
            ' "ProVer2.04.02" is true because '5' sorts after '4'. This works only while every
            ' part keeps the same two-digit width.
            If VerName >= "ProVer2.04.02" Then
                ' The next fields are read from strData(k), so both text readers must move k past
                ' the text tokens they consume.
                .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Else
                .strText = GetstrText(k)
            End If

            ' Nine font, alignment and order tokens follow the text, at k to k+8.
            .RectFontName = Val(strData(k))
            .RectFontBold = CBool(strData(k + 1))
            .RectFontSize = Val(strData(k + 2))
            .RectFontColorIndex = Val(strData(k + 3))
            .RectAlignH = Val(strData(k + 4))
            .RectAlignV = Val(strData(k + 5))
            .RectULine = strData(k + 6)
            .AutoSize = strData(k + 7)
            .Zorder = Val(strData(k + 8))
            k = k + 9

            If VerName.ToLower >= "ProVer2.05.20".ToLower Then
                .Orientation = Val(strData(k))
                k = k + 1
            End If

            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                ' The grouping block exists only from 2.05.23. Older files carry no tokens for it,
                ' so k is not moved and the grouping fields keep their previous values.
                .FlagGrouped = CBool(strData(k))
                k = k + 1
                Dim nIndex As Integer
                Dim j As Integer
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    ' From 2.05.29 a count nIndex comes first, then nIndex+1 group numbers. Each
                    ' one overwrites GroupObjNum, so only the last stays. Example: nIndex = 2
                    ' reads three numbers, and k advances by 4 including the count.
                    nIndex = Val(strData(k))
                    k = k + 1
                    For j = 0 To nIndex
                        .GroupObjNum = Val(strData(k))
                        k = k + 1
                    Next
                Else
                    .GroupObjNum = Val(strData(k))
                    k = k + 1
                End If
            End If

            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CBool(strData(k))
                k = k + 1
            Else
                ' Older files have no background-board token, so the flag is cleared explicitly
                ' instead of keeping a stale value.
                .FlagBKBoard = False
            End If

            If VerName.ToLower >= "ProVer2.11.29".ToLower Then
                .FlagAlphaBlend = CBool(strData(k))
                k = k + 1
                .FlagSameWidthAndheight = CBool(strData(k))
                k = k + 1
            Else
                .FlagAlphaBlend = False
                .FlagSameWidthAndheight = False
            End If

            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = CSng(Val(strData(k)))
                k = k + 1
            Else
                ' 60 is the blend percent given to objects from files older than 3.00.21, which
                ' store no percent.
                .AlphaBlendPercent = 60
            End If

            If VerName >= "ProVer3.01.16" Then
                .rotation = CSng(Val(strData(k)))
                k = k + 1
            Else
                ' Rotation is the last field of a rectangle record. Files before 3.01.16 load
                ' unrotated.
                .rotation = 0
            End If

        End With

    End Sub
    ''' <summary>
    ''' Reads one ellipse record. The layout matches the rectangle except for four extra box tokens
    ''' (PL, pt, pW, pH), so the fixed part is 14 tokens. The rotation token also comes earlier,
    ''' before the alpha-blend flags.
    ''' </summary>
    Public Sub ReadcEllipseObjectData(ByRef k As Integer, ByVal cObject As cEllipse, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim strData() As String
        If FlagArrayList = False Then
            strData = strXData
        Else
            strData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .PX1 = AdjustByDPI(CSng(Val(strData(k))))
            .PY1 = AdjustByDPI(CSng(Val(strData(k + 1))))
            .PX2 = AdjustByDPI(CSng(Val(strData(k + 2))))
            .PY2 = AdjustByDPI(CSng(Val(strData(k + 3))))

            .TX2 = AdjustByDPI(CSng(Val(strData(k + 4))))

            ' This second box, at k+5 to k+8, is read in addition to the two corner points.
            .PL = AdjustByDPI(CSng(Val(strData(k + 5))))
            .pt = AdjustByDPI(CSng(Val(strData(k + 6))))
            .pW = AdjustByDPI(CSng(Val(strData(k + 7))))
            .pH = AdjustByDPI(CSng(Val(strData(k + 8))))

            .BackColorIndex = Val(strData(k + 9))
            .LineColorIndex = Val(strData(k + 10))
            .LineWeightIndex = Val(strData(k + 11))
            .PenStyle = Val(strData(k + 12))

            .FlagTextBoxShow = strData(k + 13)
            ' Fourteen fixed tokens, k to k+13, are consumed before the text block.
            k = k + 14

            If VerName.ToLower >= "ProVer2.04.02".ToLower Then
                .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Else
                .strText = GetstrText(k)
            End If

            .RectFontName = Val(strData(k))
            .RectFontBold = CBool(strData(k + 1))
            .RectFontSize = Val(strData(k + 2))
            .RectFontColorIndex = Val(strData(k + 3))
            .RectAlignH = Val(strData(k + 4))
            .RectAlignV = Val(strData(k + 5))
            .RectULine = strData(k + 6)
            .AutoSize = strData(k + 7)
            .Zorder = Val(strData(k + 8))
            k = k + 9

            If VerName.ToLower >= "ProVer2.05.20".ToLower Then
                .Orientation = Val(strData(k))
                k = k + 1
            End If

            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CBool(strData(k))
                k = k + 1
                Dim nIndex As Integer
                Dim j As Integer
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    nIndex = Val(strData(k))
                    k = k + 1
                    For j = 0 To nIndex
                        .GroupObjNum = Val(strData(k))
                        k = k + 1
                    Next
                Else
                    .GroupObjNum = Val(strData(k))
                    k = k + 1
                End If
            End If

            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CBool(strData(k))
                k = k + 1
            Else
                .FlagBKBoard = False
            End If

            If VerName.ToLower >= "ProVer2.09.20".ToLower Then
                ' Ellipse rotation starts at 2.09.20 and is stored before the alpha-blend flags.
                ' When the version is older, rotation is not assigned here and keeps whatever
                ' value the object already had.
                .rotation = CSng(Val(strData(k)))
                k = k + 1
            End If

            If VerName.ToLower >= "ProVer2.11.29".ToLower Then
                .FlagAlphaBlend = CBool(strData(k))
                k = k + 1
                .FlagSameWidthAndheight = CBool(strData(k))
                k = k + 1
            Else
                .FlagAlphaBlend = False
                .FlagSameWidthAndheight = False
            End If

            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = CSng(Val(strData(k)))
                k = k + 1
            Else
                ' Same default of 60 as the other shapes when the file stores no percent.
                .AlphaBlendPercent = 60
            End If

        End With

    End Sub
    ''' <summary>
    ''' Reads one line record: two end points, pen, arrow-head and order settings in 12 fixed
    ''' tokens. Optional grouping, measuring, label font and background blocks follow, each gated by
    ''' version. The line record has no text block.
    ''' </summary>
    Public Sub ReadcLineObjectData(ByRef k As Integer, ByVal cObject As cLine, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim strData() As String
        If FlagArrayList = False Then
            strData = strXData
        Else
            strData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .PX1 = AdjustByDPI(CSng(Val(strData(k))))
            .PY1 = AdjustByDPI(CSng(Val(strData(k + 1))))
            .PX2 = AdjustByDPI(CSng(Val(strData(k + 2))))
            .PY2 = AdjustByDPI(CSng(Val(strData(k + 3))))

            .LineColorIndex = Val(strData(k + 4))
            .LineWeightIndex = Val(strData(k + 5))
            .PenStyle = Val(strData(k + 6))
            .BeginArrowHeadStyle = Val(strData(k + 7))
            .BeginArrowHeadSize = Val(strData(k + 8))
            .EndArrowHeadStyle = Val(strData(k + 9))
            .EndArrowHeadSize = Val(strData(k + 10))

            .Zorder = Val(strData(k + 11))
            k = k + 12

            ' Grouping comes before the measure fields in line records. The order of these gated
            ' blocks must match the writer, or every later token shifts.
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CBool(strData(k))
                k = k + 1
                Dim nIndex As Integer
                Dim j As Integer
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    nIndex = Val(strData(k))
                    k = k + 1
                    For j = 0 To nIndex
                        .GroupObjNum = Val(strData(k))
                        k = k + 1
                    Next
                Else
                    .GroupObjNum = Val(strData(k))
                    k = k + 1
                End If
            End If

            If VerName.ToLower >= "ProVer2.05.25".ToLower Then
                ' Two tokens: the measured flag at k, then its object number at k+1.
                .FlagMeasured = CBool(strData(k))
                .MeasureObjNum = Val(strData(k + 1))
                k = k + 2
            End If

            If VerName.ToLower >= "ProVer2.06.17".ToLower Then
                ' From 2.06.17 five tokens, k to k+4, hold a background colour and a reduced font
                ' set with no alignment or autosize.
                .BackColorIndex = Val(strData(k))

                .RectFontName = Val(strData(k + 1))
                .RectFontBold = CBool(strData(k + 2))
                .RectFontSize = CSng(Val(strData(k + 3)))
                .RectFontColorIndex = Val(strData(k + 4))

                k = k + 5
            End If

            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CBool(strData(k))
                k = k + 1
            Else
                .FlagBKBoard = False
            End If
        End With

    End Sub
    ''' <summary>
    ''' Reads one text box record, positioned by left, top, width and height rather than corner
    ''' points, then the text and font blocks.
    ''' </summary>
    Public Sub ReadcTextBoxObjectData(ByRef k As Integer, ByVal cObject As cTextBox, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim strData() As String
        If FlagArrayList = False Then
            strData = strXData
        Else
            strData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .PL = AdjustByDPI(CSng(Val(strData(k))))
            .pt = AdjustByDPI(CSng(Val(strData(k + 1))))
            .pW = AdjustByDPI(CSng(Val(strData(k + 2))))
            .pH = AdjustByDPI(CSng(Val(strData(k + 3))))

            .BackColorIndex = Val(strData(k + 4))
            .LineColorIndex = Val(strData(k + 5))
            .LineWeightIndex = Val(strData(k + 6))
            .PenStyle = Val(strData(k + 7))
            ' Eight fixed tokens, k to k+7, precede the text.
            k = k + 8

            If VerName >= "ProVer2.04.02" Then
                .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Else
                .strText = GetstrText(k)
            End If

            .RectFontName = Val(strData(k))
            .RectFontBold = CBool(strData(k + 1))
            .RectFontSize = Val(strData(k + 2))
            .RectFontColorIndex = Val(strData(k + 3))
            .RectAlignH = Val(strData(k + 4))
            .RectAlignV = Val(strData(k + 5))
            .RectULine = strData(k + 6)
            .AutoSize = strData(k + 7)
            .Zorder = Val(strData(k + 8))

            ' Zorder is at k+8 in both branches. The picture-info token at k+9 exists only when
            ' IsVerNameOverVersion109 accepts the version name, which decides whether k moves by
            ' 10 or 9.
            If IsVerNameOverVersion109(VerName) = True Then
                .PicInfo = strData(k + 9)
                k = k + 10
            Else
                k = k + 9
            End If

            If VerName >= "ProVer2.05.20" Then
                .Orientation = Val(strData(k))
                k = k + 1

            End If

            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CBool(strData(k))
                k = k + 1
                Dim nIndex As Integer
                Dim j As Integer
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    nIndex = Val(strData(k))
                    k = k + 1
                    For j = 0 To nIndex
                        .GroupObjNum = Val(strData(k))
                        k = k + 1
                    Next
                Else
                    .GroupObjNum = Val(strData(k))
                    k = k + 1
                End If
            End If

            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CBool(strData(k))
                k = k + 1
            Else
                .FlagBKBoard = False
            End If

            ' Unlike rectangle and ellipse, a text box stores only the blend flag here, with no
            ' same-width-and-height flag.
            If VerName.ToLower >= "ProVer2.11.29".ToLower Then
                .FlagAlphaBlend = CBool(strData(k))
                k = k + 1
            Else
                .FlagAlphaBlend = False
            End If

            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = CSng(Val(strData(k)))
                k = k + 1
            Else
                .AlphaBlendPercent = 60
            End If

        End With

    End Sub
    ''' <summary>
    ''' Reads one polygon or free-form record. It reads a point count and that many x,y pairs, then
    ''' box, centre, style and optional fields. Finally it recomputes the bounding box and centre
    ''' from the loaded object.
    ''' </summary>
    Public Sub ReadPolygonObjectData(ByRef k As Integer, ByVal cObject As cPolygon, ByVal VerName As String, ByVal FlagArrayList As Boolean)

        Dim strData() As String
        If FlagArrayList = False Then
            strData = strXData
        Else
            strData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            Dim i As Integer
            ' strData(k) holds the point count. The pairs follow at k+1 onward, which is why every
            ' offset in the loop adds 1.
            .NumPoint = Val(strData(k))
            Dim wk2DPoint As mPolygonObject.Vector2f
            ' With NumPoint = 0 the loop does not run and no point tokens are consumed.
            For i = 0 To .NumPoint - 1
                wk2DPoint.x = AdjustByDPI(CSng(Val(strData(k + 2 * i + 1))))
                wk2DPoint.y = AdjustByDPI(CSng(Val(strData(k + 2 * i + 2))))
                .Point(i) = wk2DPoint
            Next
            ' After this step k sits on the last point's y token, not past it; the +1 offsets
            ' below step over it. Example: three points use k+1 to k+6, so k grows by 6 and the
            ' rectangle starts at the old k+7.
            k = k + .NumPoint * 2

            .Rect_tlX = AdjustByDPI(CSng(Val(strData(k + 1))))
            .Rect_tlY = AdjustByDPI(CSng(Val(strData(k + 2))))
            .Rect_brX = AdjustByDPI(CSng(Val(strData(k + 3))))
            .Rect_brY = AdjustByDPI(CSng(Val(strData(k + 4))))

            .CenterX = AdjustByDPI(CSng(Val(strData(k + 5))))
            .CenterY = AdjustByDPI(CSng(Val(strData(k + 6))))

            .BackColorIndex = Val(strData(k + 7))
            ' Files older than 3.00.21 still carry a background token. Its value is read and then
            ' replaced with -1.
            If VerName < "ProVer3.00.21" Then
                .BackColorIndex = -1
            End If
            .LineColorIndex = Val(strData(k + 8))
            .LineWeightIndex = Val(strData(k + 9))
            .PenStyle = Val(strData(k + 10))
            .FlagAlphaBlend = CBool(strData(k + 11))
            .Zorder = Val(strData(k + 12))

            ' From 2.04.04 the record adds arrow heads and a polyline type at offsets 13 to 17, so
            ' k moves by 18; otherwise it moves by 13, past offsets 1 to 12.
            If VerName >= "ProVer2.04.04" Then
                .BeginArrowHeadStyle = Val(strData(k + 13))
                .BeginArrowHeadSize = Val(strData(k + 14))
                .EndArrowHeadStyle = Val(strData(k + 15))
                .EndArrowHeadSize = Val(strData(k + 16))
                .PolyLineType = Val(strData(k + 17))
                k = k + 18
            Else
                ' FreeFormType is not read in this routine, so its value must already be set on
                ' the object before this call.
                If .FreeFormType = mPolygonObject.EnumFreeFormType.mm_PolyLine Then
                    .PolyLineType = mPolygonObject.EnumPolyLineType.mm_LineTypePolyLine
                End If
                k = k + 13
            End If

            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CBool(strData(k))
                k = k + 1
                Dim nIndex As Integer
                Dim j As Integer
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    nIndex = Val(strData(k))
                    k = k + 1
                    For j = 0 To nIndex
                        .GroupObjNum = Val(strData(k))
                        k = k + 1
                    Next
                Else
                    .GroupObjNum = Val(strData(k))
                    k = k + 1
                End If
            End If

            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CBool(strData(k))
                k = k + 1
            Else
                .FlagBKBoard = False
            End If

            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = CSng(Val(strData(k)))
                k = k + 1
            Else
                .AlphaBlendPercent = 60
            End If

            If VerName >= "ProVer3.00.25" Then
                ' Without this token the curve loads as open.
                .FlagClosedCurve = CBool(strData(k))
                k = k + 1
            Else
                .FlagClosedCurve = False
            End If

            If VerName >= "ProVer3.01.19" Then
                ' Rotation is the last optional polygon field. When absent, the object's existing
                ' rotation is left unchanged.
                .rotation = CSng(Val(strData(k)))
                k = k + 1
            End If
        End With

        ' Both calculations run only after every field, including all points, has been read.
        mPolygonObject.CalcBoundingBox(cObject)
        mPolygonObject.CalcCenter(cObject)

    End Sub

End Module
End Namespace
