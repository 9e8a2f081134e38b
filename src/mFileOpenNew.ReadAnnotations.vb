' Rebuilds measure, pole, lead and added-line drawing objects from a flat sequence of string
' tokens read from a saved file. Each reader picks its token source: the module array strXData, or
' an array taken from mFileOpenNewestByBlock.m_strXDataArrayList when FlagArrayList is True. It
' then fills the object's properties in a fixed order and moves the ByRef cursor k past every
' token it used, so a caller can read one object after another from the same stream. Fields added
' in later file formats are read only when VerName compares at or above a given version string, so
' the token order must match what the writer produced for that version. Option Strict Off lets
' string tokens be assigned straight to Boolean flags and enum properties.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew

    ''' <summary>
    ''' ArrowNum is first read as the count of arrow texts and staggered flags, then reused as the
    ''' count of arrow object numbers taken from token k+23. For an old-format file with ArrowNum =
    ''' 2 and k = 0 on entry, the header takes tokens 0–2, the arrow texts 3–4, the staggered flags
    ''' 5–6 and the 24 fixed fields 7–30, leaving k = 31 before the line numbers.
    ''' </summary>
    Public Sub ReadcMeasureObjectData(ByRef k As Integer, _
                                    ByVal cObject As cMeasure, ByVal VerName As String, _
                                     ByVal FlagArrayList As Boolean)
        Dim j As Integer
        Dim ArrowNum As Integer
        Dim LineNum As Integer
        Dim strXDataLocal() As String

        '=============================================================
        If Not FlagArrayList Then
            strXDataLocal = strXData
        Else
            ' ToArray takes a copy of the list's current contents, so each reader call works on
            ' its own array; k still counts from the start of the list.
            strXDataLocal = DirectCast(mFileOpenNewestByBlock.m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        '=============================================================
        With cObject
            .Type = CType(Val(strXDataLocal(k)), mMeasureObject.EnumMeasureType)
            .Row = CType(Val(strXDataLocal(k + 1)), mMeasureObject.EnumMeasureRow)
            ArrowNum = Val(strXDataLocal(k + 2))
            k = k + 3
            '*************************************************************************************************
            If VerName.ToLower >= "ProVer2.06.16".ToLower Then
                ' k is not advanced in this loop, so the following reads rely on
                ' GetstrTextFromTwoWay moving k past each rich text it consumes; the older branch
                ' below takes exactly one token per arrow.
                For j = 0 To ArrowNum - 1
                    .Arrow(j) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                Next
            Else
                For j = 0 To ArrowNum - 1
                    .Arrow(j) = strXDataLocal(k)
                    k = k + 1
                Next
            End If
            '*************************************************************************************************
            For j = 0 To ArrowNum - 1
                .FlagStaggered(j) = strXDataLocal(k)
                k = k + 1
            Next
            ' These are 24 fixed tokens at offsets 0 to 23 from k, and the cursor passes them only
            ' at k = k + 24. Adding a field here means shifting every later offset and that
            ' increment.
            .LineColorIndex = Val(strXDataLocal(k))
            .LineWeightIndex = Val(strXDataLocal(k + 1))
            .PenStyle = CType(Val(strXDataLocal(k + 2)), mObjectCommon.cPenStyle)
            .BeginArrowHeadStyle = CType(Val(strXDataLocal(k + 3)), mArrowObject.EnumArrowHeadStyle)
            .EndArrowHeadStyle = CType(Val(strXDataLocal(k + 4)), mArrowObject.EnumArrowHeadStyle)
            .ArrowHeadSize = CType(Val(strXDataLocal(k + 5)), mArrowObject.EnumArrowHeadSize)
            .RectFontName = Val(strXDataLocal(k + 6))
            .RectFontBold = strXDataLocal(k + 7)
            .RectFontSize = Val(strXDataLocal(k + 8))
            .RectFontColorIndex = Val(strXDataLocal(k + 9))
            .BackColorIndex = Val(strXDataLocal(k + 10))
            .RowLength = Val(strXDataLocal(k + 11))
            .ExtendLength = Val(strXDataLocal(k + 12))
            .FlagDrawMeasure = strXDataLocal(k + 13)

            .FlagAttachPreFirstLineText = strXDataLocal(k + 14)
            .FlagAttachPostFirstLineText = strXDataLocal(k + 15)
            .FlagAttachPreSecondLineText = strXDataLocal(k + 16)
            .FlagAttachPostSecondLineText = strXDataLocal(k + 17)
            .PreFirstLineText = strXDataLocal(k + 18)
            .PostFirstLineText = strXDataLocal(k + 19)
            .PreSecondLineText = strXDataLocal(k + 20)
            .PostSecondLineText = strXDataLocal(k + 21)

            ' LineNum and the reassigned ArrowNum give the lengths of the two id lists that
            ' follow. A zero or negative count reads nothing and leaves the matching array entries
            ' as they were.
            LineNum = Val(strXDataLocal(k + 22))
            ArrowNum = Val(strXDataLocal(k + 23))

            k = k + 24
            For j = 0 To LineNum - 1
                .LineObjNum(j) = Val(strXDataLocal(k))
                k = k + 1
            Next
            For j = 0 To ArrowNum - 1
                .ArrowObjNum(j) = Val(strXDataLocal(k))
                k = k + 1
            Next
            .Angle = Val(strXDataLocal(k))
            k = k + 1

            '2006.7.5(S)********************************************************************
            If VerName.ToLower >= "ProVer2.06.05".ToLower Then
                .MeasureDecimal = Val(strXDataLocal(k))
                k = k + 1
            Else
                ' Files older than ProVer2.06.05 carry no decimal token, so a default of 2 is set
                ' without consuming one.
                .MeasureDecimal = 2
            End If
            '2006.7.5(E)********************************************************************

            '**************************************************************************
            If VerName.ToLower >= "ProVer2.06.16".ToLower Then
                ' As with the arrow texts, FlagMeasureInputInfoType is read at whatever k
                ' GetstrTextFromTwoWay leaves behind.
                .strUpperMeasure = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                .FlagMeasureInputInfoType = CType(Val(strXDataLocal(k)), mMeasureObject.EnumMeasureInputInfoType)
                k = k + 1
            Else
                .strUpperMeasure = String.Empty
                ' Older files get an empty upper text and the MM_Kyori input type while reading no
                ' tokens, so k is unchanged on this branch.
                .FlagMeasureInputInfoType = mMeasureObject.EnumMeasureInputInfoType.MM_Kyori
            End If
            '**************************************************************************
            If VerName.ToLower >= "ProVer2.11.07".ToLower Then
                ' There is no Else branch, so for files before ProVer2.11.07 both sub-line angles
                ' keep whatever values cObject already held.
                .SubLineAngle = Val(strXDataLocal(k))
                .OldSubLineAngle = Val(strXDataLocal(k + 1))
                k = k + 2
            End If
        End With
    End Sub

    '*****************************************************************************************************************
    Public Sub ReadcPoleObjectData(ByRef k As Integer, _
                                    ByVal cObject As cPole, ByVal VerName As String, _
                                     ByVal FlagArrayList As Boolean)
        Dim LineNum As Integer
        Dim strXDataLocal() As String

        If Not FlagArrayList Then
            strXDataLocal = strXData
        Else
            strXDataLocal = DirectCast(mFileOpenNewestByBlock.m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .LineColorIndex = Val(strXDataLocal(k))
            .LineWeightIndex = Val(strXDataLocal(k + 1))
            ' Only the four coordinates pass through AdjustByDPI; colors, interval, width and
            ' distances are used as stored.
            .PX1 = AdjustByDPI(Val(strXDataLocal(k + 2)))
            .PX2 = AdjustByDPI(Val(strXDataLocal(k + 3)))
            .PY1 = AdjustByDPI(Val(strXDataLocal(k + 4)))
            .PY2 = AdjustByDPI(Val(strXDataLocal(k + 5)))
            .PoleBackColorIndex = Val(strXDataLocal(k + 6))
            .PoleForeColorIndex = Val(strXDataLocal(k + 7))
            .PoleInterval = Val(strXDataLocal(k + 8))
            .PoleWidth = Val(strXDataLocal(k + 9))
            .PenStyle = CType(Val(strXDataLocal(k + 10)), mObjectCommon.cPenStyle)
            .Distance = Val(strXDataLocal(k + 11))
            .ExcludedDistance = Val(strXDataLocal(k + 12))
            .StartColorIndex = Val(strXDataLocal(k + 13))
            .FlagGrouped = strXDataLocal(k + 14)

            k = k + 15
            '*************************************************************************************
            Dim i As Integer
            ' The group count is followed by LineNum + 1 tokens because the loop runs from 0 to
            ' LineNum inclusive; for example, LineNum = 0 still reads one group token.
            If VerName.ToLower >= "ProVer2.05.29".ToLower Then  'グループコマンド対応
                LineNum = Val(strXDataLocal(k))
                k = k + 1
                For i = 0 To LineNum
                    .GroupObjNum = Val(strXDataLocal(k))
                    k = k + 1
                Next
            Else
                ' Files before ProVer2.05.29 store exactly one group number with no count in front
                ' of it.
                .GroupObjNum = Val(strXDataLocal(k))
                k = k + 1
            End If
            '*************************************************************************************
            .Zorder = Val(strXDataLocal(k))
            k = k + 1
            '*************************************************************************************
            If VerName.ToLower >= "ProVer2.05.27".ToLower Then
                .StartID = Val(strXDataLocal(k))
                k = k + 1
            End If
            '*************************************************************************************
            '*************************************************************************************
            If VerName.ToLower >= "ProVer2.05.28".ToLower Then
                .FlagEndRightAngle = strXDataLocal(k)
                k = k + 1
            End If
            '*************************************************************************************
            If VerName.ToLower >= "ProVer2.05.32".ToLower Then
                .FlagMeasurePole = strXDataLocal(k)
                k = k + 1
            End If
            '***********************************************************************************************
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = strXDataLocal(k)
                k = k + 1
            Else
                ' Unlike the earlier optional fields, FlagBKBoard is explicitly reset to False for
                ' older files.
                .FlagBKBoard = False
            End If
            '***********************************************************************************************
        End With
    End Sub

    '******************************************************************************
    Public Sub ReadcLeadObjectData(ByRef k As Integer, _
                                   ByVal cObject As cLead, ByVal VerName As String, _
                                   ByVal FlagArrayList As Boolean)
        Dim i As Integer
        Dim LineNum As Integer
        Dim strXDataLocal() As String

        If Not FlagArrayList Then
            strXDataLocal = strXData
        Else
            strXDataLocal = DirectCast(mFileOpenNewestByBlock.m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            ' Coordinates are read here in X1, X2, Y1, Y2 order, while ReadcAddLineObjectData
            ' reads X1, Y1, X2, Y2.
            .PX1 = AdjustByDPI(Val(strXDataLocal(k)))
            .PX2 = AdjustByDPI(Val(strXDataLocal(k + 1)))
            .PY1 = AdjustByDPI(Val(strXDataLocal(k + 2)))
            .PY2 = AdjustByDPI(Val(strXDataLocal(k + 3)))
            .Angle = Val(strXDataLocal(k + 4))
            .W1 = Val(strXDataLocal(k + 5))
            .W2 = Val(strXDataLocal(k + 6))
            .T = Val(strXDataLocal(k + 7))
            .BackColorIndex = Val(strXDataLocal(k + 8))

            ' Nine fixed tokens come before the rich text. The second fixed block, read from the
            ' new k, assumes GetstrTextFromTwoWay has already moved k past the text.
            k = k + 9
            '********************************************************************
            .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            '********************************************************************
            .RectFontName = Val(strXDataLocal(k))
            .RectFontBold = strXDataLocal(k + 1)
            .RectFontSize = Val(strXDataLocal(k + 2))
            .RectFontColorIndex = Val(strXDataLocal(k + 3))
            .LineColorIndex = Val(strXDataLocal(k + 4))
            .LineWeightIndex = Val(strXDataLocal(k + 5))
            .BeginArrowHeadStyle = CType(Val(strXDataLocal(k + 6)), mArrowObject.EnumArrowHeadStyle)
            .BeginArrowHeadSize = CType(Val(strXDataLocal(k + 7)), mArrowObject.EnumArrowHeadSize)
            .FlagGrouped = strXDataLocal(k + 8)

            k = k + 9
            ' The group block has the same layout as in ReadcPoleObjectData: a count, then count +
            ' 1 group tokens, followed here by the FlagLineShow token.
            If VerName.ToLower >= "ProVer2.05.29".ToLower Then  'グループコマンド対応
                LineNum = Val(strXDataLocal(k))
                k = k + 1
                For i = 0 To LineNum
                    .GroupObjNum = Val(strXDataLocal(k))
                    k = k + 1
                Next
                .FlagLineShow = strXDataLocal(k)
                '*****************************************************
                'ver2.06.14まで=>5.25.40~ver2.06.12対応
                If VerName.ToLower <= "ProVer2.06.14".ToLower Then
                    If .FlagLineShow = False Then
                        .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
                    End If
                End If
                '*****************************************************
                k = k + 1
            Else
                .GroupObjNum = Val(strXDataLocal(k))
                k = k + 1
            End If
            .Zorder = Val(strXDataLocal(k))
            k = k + 1
            '***********************************************************************************************
            '2015.10.15(S)-------------------------------------
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = strXDataLocal(k)
                k = k + 1
            Else
                .FlagBKBoard = False
            End If
            '2015.10.15(E)-------------------------------------
            '***********************************************************************************************
            '↓5.26.36=>0.01.32~ver0.01.33
            If VerName.ToLower >= "ProVer2.09.11".ToLower Then
                ' From ProVer2.09.11 the pen style has its own token, which overrides anything set
                ' above. Older files have no such token, so a False FlagLineShow gives a null pen
                ' instead. Files before ProVer2.05.29 never read FlagLineShow from the stream, so
                ' for them this test uses whatever value cObject already held.
                .PenStyle = CType(Val(strXDataLocal(k)), mObjectCommon.cPenStyle)
                k = k + 1
            ElseIf .FlagLineShow = False Then       'ver0.2以降（False=>NULL) ver0.3.15meから
                .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL
            End If
            '***********************************************************************************************
        End With
    End Sub

    ''' <summary>
    ''' Reads seven tokens in a fixed order with no version checks: start point, end point, color
    ''' index, weight index and pen style. Each coordinate is scaled through AdjustByDPI, and k ends
    ''' seven past its entry value.
    ''' </summary>
    Public Sub ReadcAddLineObjectData(ByRef k As Integer, _
                                 ByVal cObject As cLine, ByVal VerName As String, _
                                 ByVal FlagArrayList As Boolean)
        Dim strXDataLocal() As String

        If Not FlagArrayList Then
            strXDataLocal = strXData
        Else
            strXDataLocal = DirectCast(mFileOpenNewestByBlock.m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            .PX1 = AdjustByDPI(Val(strXDataLocal(k)))
            .PY1 = AdjustByDPI(Val(strXDataLocal(k + 1)))
            .PX2 = AdjustByDPI(Val(strXDataLocal(k + 2)))
            .PY2 = AdjustByDPI(Val(strXDataLocal(k + 3)))
            .LineColorIndex = Val(strXDataLocal(k + 4))
            .LineWeightIndex = Val(strXDataLocal(k + 5))
            .PenStyle = CType(Val(strXDataLocal(k + 6)), mObjectCommon.cPenStyle)
            k = k + 7
        End With
    End Sub

End Module
End Namespace
