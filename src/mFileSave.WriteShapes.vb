' Saves drawing objects of several shape classes as positional text: each routine writes one value
' per StreamWriter line in a fixed order, so field order and the embedded counts together define
' the record layout. Variable-length parts are preceded by a count line (MaxIndex, MemberNum,
' NumPoint, Col, LineNum and ArrowNum), which tells how many lines follow. Free text goes through
' CheckstrText and is followed by a strSeparatorNew line that closes the block. The module-level
' m_FlagExcludeFromSave array is shared state read at write time and drops trailing fields from
' text box, balloon and polygon records. A clip picture nests a complete board record through
' WritecBKBoardObjectData after a True/False presence line.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Module mFileSave

    ''' <summary>
    ''' Writes a text box in this order: geometry (PL, pt, pW, pH), style indices, the text block,
    ''' font and alignment settings, group membership, then the optional alpha-blend fields at the
    ''' end.
    ''' </summary>
    Private Sub WritecTextBoxObjectData(ByVal sw As StreamWriter, ByVal cObject As cTextBox)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.PL))
            sw.WriteLine(CStr(.pt))
            sw.WriteLine(CStr(.pW))
            sw.WriteLine(CStr(.pH))
            sw.WriteLine(CStr(.BackColorIndex))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(.PenStyle))
            ' The body text passes through CheckstrText, and the separator written next marks
            ' where the text block ends.
            sw.WriteLine(CheckstrText(.strText))
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.RectFontName))
            sw.WriteLine(CStr(.RectFontBold))
            sw.WriteLine(CStr(.RectFontSize))
            sw.WriteLine(CStr(.RectFontColorIndex))
            sw.WriteLine(CStr(.RectAlignH))
            sw.WriteLine(CStr(.RectAlignV))
            sw.WriteLine(CStr(.RectULine))
            sw.WriteLine(CStr(.AutoSize))
            sw.WriteLine(CStr(.Zorder))
            sw.WriteLine(CStr(.PicInfo))
            sw.WriteLine(CStr(.Orientation))
            sw.WriteLine(CStr(.FlagGrouped))
            ' The loop runs 0 To MaxIndex inclusive, so it writes MaxIndex + 1 lines after the
            ' count: MaxIndex 2 gives three group object numbers, and MaxIndex -1 gives none.
            sw.WriteLine(CStr(.MaxIndex))
            For i = 0 To .MaxIndex
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            sw.WriteLine(CStr(.FlagBKBoard))
            ' When an exclusion element is set, its field is left out entirely, with no
            ' placeholder line, so the record is one line shorter per set element; element 0
            ' governs FlagAlphaBlend and element 1 governs AlphaBlendPercent.
            If Not m_FlagExcludeFromSave(0) Then
                sw.WriteLine(CStr(.FlagAlphaBlend))
            End If
            If Not m_FlagExcludeFromSave(1) Then
                sw.WriteLine(CStr(.AlphaBlendPercent))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Follows the text box layout but adds arrowhead settings and joint points before the text
    ''' block, and writes no PicInfo line.
    ''' </summary>
    Private Sub WritecLineBalloonObjectData(ByVal sw As StreamWriter, ByVal cObject As cLineBalloon)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.PL))
            sw.WriteLine(CStr(.pt))
            sw.WriteLine(CStr(.pW))
            sw.WriteLine(CStr(.pH))
            sw.WriteLine(CStr(.BackColorIndex))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(.PenStyle))
            sw.WriteLine(CStr(.BeginArrowHeadSize))
            sw.WriteLine(CStr(.BeginArrowHeadStyle))
            sw.WriteLine(CStr(.EndArrowHeadSize))
            sw.WriteLine(CStr(.EndArrowHeadStyle))
            ' The joint points are written as the middle X/Y pair first, then the start X/Y pair.
            sw.WriteLine(CStr(.JointMiddleX))
            sw.WriteLine(CStr(.JointMiddleY))
            sw.WriteLine(CStr(.JointStartX))
            sw.WriteLine(CStr(.JointStartY))
            sw.WriteLine(CheckstrText(.strText))
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.RectFontName))
            sw.WriteLine(CStr(.RectFontBold))
            sw.WriteLine(CStr(.RectFontSize))
            sw.WriteLine(CStr(.RectFontColorIndex))
            sw.WriteLine(CStr(.RectAlignH))
            sw.WriteLine(CStr(.RectAlignV))
            sw.WriteLine(CStr(.RectULine))
            sw.WriteLine(CStr(.AutoSize))
            sw.WriteLine(CStr(.Zorder))
            sw.WriteLine(CStr(.Orientation))
            sw.WriteLine(CStr(.FlagGrouped))
            sw.WriteLine(CStr(.MaxIndex))
            For i = 0 To .MaxIndex
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            sw.WriteLine(CStr(.FlagBKBoard))
            If Not m_FlagExcludeFromSave(0) Then
                sw.WriteLine(CStr(.FlagAlphaBlend))
            End If
            If Not m_FlagExcludeFromSave(1) Then
                sw.WriteLine(CStr(.AlphaBlendPercent))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes a clip picture: the corner coordinates, a constant slot, the file name, display and
    ''' style values, group membership, an optional nested board record and finally Index.
    ''' </summary>
    Private Sub WritecClipPicObjectData(ByVal sw As StreamWriter, ByVal cObject As cClipPic)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.pX2))
            sw.WriteLine(CStr(.pY2))
            ' A literal 0 fills this slot whatever the object's state, which keeps FileName and
            ' every later field at a fixed position.
            sw.WriteLine(CStr(0))
            ' FileName is written as is, with no CheckstrText call and no separator after it.
            sw.WriteLine(.FileName)
            sw.WriteLine(CStr(.PicType))
            sw.WriteLine(CStr(.FlagTextBoxShow))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(.PenStyle))
            sw.WriteLine(CStr(.Zorder))
            sw.WriteLine(CStr(.FlagGrouped))
            sw.WriteLine(CStr(.MaxIndex))
            For i = 0 To .MaxIndex
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            sw.WriteLine(CStr(.FlagBKBoard))
            ' A True line is followed immediately by the full board record, while a False line
            ' stands alone; Index is written after whichever form appears.
            If .m_cBKBoard IsNot Nothing Then
                sw.WriteLine(CStr(True))
                WritecBKBoardObjectData(sw, .m_cBKBoard)
            Else
                sw.WriteLine(CStr(False))
            End If
            sw.WriteLine(CStr(.Index))
        End With
    End Sub

    ''' <summary>
    ''' Writes a board: the style name, seven indexed values, layout and font settings, seven rows
    ''' of four text cells, the free-section settings and text, location and width values, then the
    ''' member list.
    ''' </summary>
    Private Sub WritecBKBoardObjectData(ByVal sw As StreamWriter, ByVal cObject As cBKBoard)
        Dim i As Integer
        Dim memberCount As Integer
        With cObject
            sw.WriteLine(.StyleName)
            ' The bound 0 To 6 is fixed, so exactly seven values are written through the default
            ' indexed member, with no count line before them.
            For i = 0 To 6
                sw.WriteLine(cObject(i))
            Next i
            sw.WriteLine(CStr(.RatioIndex))
            sw.WriteLine(CStr(.BackColorIndex))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.OuterLineWeightIndex))
            sw.WriteLine(CStr(.InnerLineWeightIndex))
            sw.WriteLine(CStr(.AddShade))
            sw.WriteLine(CStr(.ShadeLocationIndex))
            sw.WriteLine(CStr(.ItemFontName))
            sw.WriteLine(CStr(.ItemFontBold))
            sw.WriteLine(CStr(.ItemFontSizeIndex))
            sw.WriteLine(CStr(.ItemFontColorIndex))
            sw.WriteLine(CStr(.BKItemAlignH))
            sw.WriteLine(CStr(.Item1Adjust))
            sw.WriteLine(CStr(.Item2Adjust))
            sw.WriteLine(CStr(.ContentFontName))
            sw.WriteLine(CStr(.ContentFontBold))
            sw.WriteLine(CStr(.ContentFontSizeIndex))
            sw.WriteLine(CStr(.ContentFontColorIndex))
            sw.WriteLine(CStr(.BKContentAlignH))
            ' Each of the seven rows writes four text blocks, each followed by a separator, which
            ' makes 7 × 4 × 2 = 56 WriteLine calls.
            For i = 0 To 6
                sw.WriteLine(CheckstrText(.RowItem1ListString(i)))
                sw.WriteLine(strSeparatorNew)
                sw.WriteLine(CheckstrText(.RowItem2ListString(i)))
                sw.WriteLine(strSeparatorNew)
                sw.WriteLine(CheckstrText(.RowContents1(i)))
                sw.WriteLine(strSeparatorNew)
                sw.WriteLine(CheckstrText(.RowContents2(i)))
                sw.WriteLine(strSeparatorNew)
            Next i
            sw.WriteLine(CStr(.FreeSectionFontName))
            sw.WriteLine(CStr(.FreeSectionFontBold))
            sw.WriteLine(CStr(.FreeSectionFontSizeIndex))
            sw.WriteLine(CStr(.FreeSectionFontColorIndex))
            sw.WriteLine(CStr(.FreeSectionAlignH))
            sw.WriteLine(CStr(.FreeSectionAlignV))
            sw.WriteLine(CStr(.FreeSectionULine))
            sw.WriteLine(CheckstrText(.FreeSectionText))
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.LocationIndex))
            sw.WriteLine(CStr(.LocationOffset))
            sw.WriteLine(CStr(.FreeSectionIndent))
            sw.WriteLine(CStr(.WidthIndex))
            ' MemberNum is converted once and kept, so the count line and the loop bound always
            ' agree; each member adds two lines (class, then object number), so three members give
            ' six lines and zero members give none.
            memberCount = CInt(.MemberNum)
            sw.WriteLine(CStr(memberCount))
            For i = 0 To memberCount - 1
                sw.WriteLine(CStr(.MemberClass(i)))
                sw.WriteLine(CStr(.MemberObjNum(i)))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Writes a polygon: the point list first, then the bounding rectangle and centre, style
    ''' values, arrowheads, grouping and the optional trailing fields.
    ''' </summary>
    Private Sub WritecPolygonObjectData(ByVal sw As StreamWriter, ByVal cObject As cPolygon)
        Dim i As Integer
        With cObject
            ' Each point adds an X line followed by a Y line, so NumPoint 4 writes eight
            ' coordinate lines after the count.
            sw.WriteLine(CStr(.NumPoint))
            For i = 0 To .NumPoint - 1
                sw.WriteLine(CStr(.PX(i)))
                sw.WriteLine(CStr(.PY(i)))
            Next i
            sw.WriteLine(CStr(.Rect_tlX))
            sw.WriteLine(CStr(.Rect_tlY))
            sw.WriteLine(CStr(.Rect_brX))
            sw.WriteLine(CStr(.Rect_brY))
            sw.WriteLine(CStr(.CenterX))
            sw.WriteLine(CStr(.CenterY))
            sw.WriteLine(CStr(.BackColorIndex))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(.PenStyle))
            ' Here FlagAlphaBlend is written unconditionally, unlike the text box and balloon
            ' records, where it depends on an exclusion element.
            sw.WriteLine(CStr(.FlagAlphaBlend))
            sw.WriteLine(CStr(.FreeFormType))
            sw.WriteLine(CStr(.Zorder))
            sw.WriteLine(CStr(.BeginArrowHeadStyle))
            sw.WriteLine(CStr(.BeginArrowHeadSize))
            sw.WriteLine(CStr(.EndArrowHeadStyle))
            sw.WriteLine(CStr(.EndArrowHeadSize))
            sw.WriteLine(CStr(.PolyLineType))
            sw.WriteLine(CStr(.FlagGrouped))
            sw.WriteLine(CStr(.MaxIndex))
            For i = 0 To .MaxIndex
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            sw.WriteLine(CStr(.FlagBKBoard))
            ' Element 0 alone governs all three trailing fields (AlphaBlendPercent,
            ' FlagClosedCurve and rotation), so they are either all written or all left out.
            If Not m_FlagExcludeFromSave(0) Then
                sw.WriteLine(CStr(.AlphaBlendPercent))
                sw.WriteLine(CStr(.FlagClosedCurve))
                sw.WriteLine(CStr(.rotation))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes a group: its bounding corners, the member count, two lines per member and the board
    ''' flag.
    ''' </summary>
    Private Sub WritecGroupObjectData(ByVal sw As StreamWriter, ByVal cObject As cGroup)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.PX2))
            sw.WriteLine(CStr(.PY2))
            sw.WriteLine(.MemberNum)
            For i = 0 To .MemberNum - 1
                ' Each member's first line comes from the class's default indexed member and is
                ' paired with MemberObjNum(i) for the same index.
                sw.WriteLine(CStr(cObject(i)))
                sw.WriteLine(CStr(.MemberObjNum(i)))
            Next i
            sw.WriteLine(CStr(.FlagBKBoard))
        End With
    End Sub

    ''' <summary>
    ''' Writes a measure: type, row and column count, per-column texts and flags, drawing and font
    ''' style, the attached-text settings, the line and arrow object lists, then angle and
    ''' measurement settings.
    ''' </summary>
    Private Sub WritecMeasureObjectData(ByVal sw As StreamWriter, ByVal cObject As cMeasure)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.Type))
            sw.WriteLine(CStr(.Row))
            sw.WriteLine(.Col)
            ' Both column loops use Col as their bound: all text blocks are written first, then
            ' all staggered flags, so Col 3 gives three separated texts followed by three flag
            ' lines.
            For i = 0 To .Col - 1
                sw.WriteLine(CheckstrText(cObject(i)))
                sw.WriteLine(strSeparatorNew)
            Next i
            For i = 0 To .Col - 1
                sw.WriteLine(.FlagStaggered(i))
            Next i
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(.PenStyle))
            sw.WriteLine(CStr(.BeginArrowHeadStyle))
            sw.WriteLine(CStr(.EndArrowHeadStyle))
            sw.WriteLine(CStr(.ArrowHeadSize))
            sw.WriteLine(CStr(.RectFontName))
            sw.WriteLine(CStr(.RectFontBold))
            sw.WriteLine(CStr(.RectFontSize))
            sw.WriteLine(CStr(.RectFontColorIndex))
            sw.WriteLine(CStr(.BackColorIndex))
            sw.WriteLine(CStr(.RowLength))
            sw.WriteLine(CStr(.ExtendLength))
            sw.WriteLine(CStr(.FlagDrawMeasure))
            sw.WriteLine(CStr(.FlagAttachPreFirstLineText))
            sw.WriteLine(CStr(.FlagAttachPostFirstLineText))
            sw.WriteLine(CStr(.FlagAttachPreSecondLineText))
            sw.WriteLine(CStr(.FlagAttachPostSecondLineText))
            ' These four texts are written raw, with no CheckstrText call and no separator after
            ' them, unlike the column texts.
            sw.WriteLine(.PreFirstLineText)
            sw.WriteLine(.PostFirstLineText)
            sw.WriteLine(.PreSecondLineText)
            sw.WriteLine(.PostSecondLineText)
            ' Both counts come before either list, so LineNum 2 and ArrowNum 1 give two count
            ' lines, then two line object numbers, then one arrow object number.
            sw.WriteLine(.LineNum)
            sw.WriteLine(.ArrowNum)
            For i = 0 To .LineNum - 1
                sw.WriteLine(CStr(.LineObjNum(i)))
            Next i
            For i = 0 To .ArrowNum - 1
                sw.WriteLine(CStr(.ArrowObjNum(i)))
            Next i
            sw.WriteLine(CStr(.Angle))
            sw.WriteLine(CStr(.MeasureDecimal))
            sw.WriteLine(CheckstrText(.strUpperMeasure))
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.FlagMeasureInputInfoType))
            ' Both the current and the previous sub-line angle are stored.
            sw.WriteLine(CStr(.SubLineAngle))
            sw.WriteLine(CStr(.OldSubLineAngle))
        End With
    End Sub

    ''' <summary>
    ''' Writes a pole: line style, endpoints, pole colours and spacing, distances, group membership,
    ''' then Zorder and the closing flags.
    ''' </summary>
    Private Sub WritecPoleObjectData(ByVal sw As StreamWriter, ByVal cObject As cPole)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            ' The endpoints are written as X1, X2, Y1, Y2, with both X values before both Y
            ' values, whereas the clip picture and group records use the order X1, Y1, X2, Y2.
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PX2))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.PY2))
            sw.WriteLine(CStr(.PoleBackColorIndex))
            sw.WriteLine(CStr(.PoleForeColorIndex))
            sw.WriteLine(CStr(.PoleInterval))
            sw.WriteLine(CStr(.PoleWidth))
            sw.WriteLine(CStr(.PenStyle))
            sw.WriteLine(CStr(.Distance))
            sw.WriteLine(CStr(.ExcludedDistance))
            sw.WriteLine(CStr(.StartColorIndex))
            sw.WriteLine(CStr(.FlagGrouped))
            sw.WriteLine(CStr(.MaxIndex))
            For i = 0 To .MaxIndex
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            ' In this record Zorder comes after the group list, whereas the other shapes that
            ' store Zorder write it before their grouping fields.
            sw.WriteLine(CStr(.Zorder))
            sw.WriteLine(CStr(.StartID))
            sw.WriteLine(CStr(.FlagEndRightAngle))
            sw.WriteLine(CStr(.FlagMeasurePole))
            sw.WriteLine(CStr(.FlagBKBoard))
        End With
    End Sub

End Module
End Namespace
