' Rescales the annotation objects attached to one picture of the set Index by the factors sX and
' sY. Object kinds are handled one after another: each kind's per-picture count comes from its
' matching *Array function, and each object is looked up by a key built from PicNum and its slot,
' taken out, changed and added back under the same key. X values are multiplied by sX, Y values by
' sY, and font sizes by the smaller of the two. Clip pictures tied to a background board are the
' exception: they are placed again from the picture's computed layout on the page, and sX and sY
' are not used for them.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray
    ''' <summary>
    ''' PicNum counts from 1, because picture 1's keys start at 1 and each later picture takes the
    ''' next block of ObjectNumPerPic keys. Only objects whose FlagBKBoard equals the argument are
    ''' touched; it defaults to True.
    ''' </summary>
    Public Sub ObjectSizeAdjust(ByVal Index As Integer, ByVal sX As Single, ByVal sY As Single, ByVal PicNum As Integer, Optional ByVal FlagBKBoard As Boolean = True)

        Dim i As Integer
        Dim w As Integer, h As Integer
        Dim ImageW As Integer, ImageH As Integer
        Dim m_Location As cAPIFunctions.RECTEx
        Dim szEx As System.Drawing.SizeF
        Dim PicW As Single, PicH As Single
        Dim PX As Integer, PY As Integer
        Dim size As EnumPicSizeRate
        Dim AlignH As nAlignH
        Dim AlignV As nAlignV
        Dim ObjectSize As Single
        Dim tCol As Object

        ' Fonts follow the tighter axis so text does not outgrow a box that shrank more one way
        ' than the other; with sX = 0.8 and sY = 1.2 the factor is 0.8, so a 20 pt font goes to
        ' retNearFontsize(16).
        ObjectSize = System.Math.Min(sX, sY)
        ' With errors resumed, a lookup that fails leaves tCol unchanged, and the loops depend on
        ' that value already being Nothing so the Is Nothing test skips the slot.
        On Error Resume Next
        Dim ObjectNum As Integer
        ' ObjectNum is a slot count, not a count of stored objects, so empty slots between 1 and
        ' ObjectNum are expected and get skipped.
        ObjectNum = YokoTextBoxArray(Index, PicNum)
        For i = 1 To ObjectNum
            ' Key example: if ObjectNumPerPic were 50, the second object of picture 3 would have
            ' the key "102" ((3 - 1) * 50 + 2).
            tCol = m_colYokoTextBox(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextYokoTextBox
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextYokoTextBox
            ' The object is taken out of the collection before it is changed and added back under
            ' the same key afterwards, so it keeps its slot number.
            m_colYokoTextBox(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PL = .PL * sX
                tCol.pT = .pT * sY
                tCol.pw = .pw * sX
                tCol.ph = .ph * sY
                ' Position and size scale per axis, but the font scales by the single ObjectSize
                ' factor.
                tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            ' The auto-size pass runs after the new box and font are set and before the object is
            ' stored again, so it works on the scaled values.
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_YokoTextBox)
            m_colYokoTextBox(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextYokoTextBox:
            ' Clearing tCol here is what lets the next slot's failed lookup show up as Nothing
            ' instead of handing back this object again.
            tCol = Nothing
        Next i

        ObjectNum = LineBalloonArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colLineBalloon(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextLineBalloonTextBox
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextLineBalloonTextBox
            m_colLineBalloon(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PL = .PL * sX
                tCol.pT = .pT * sY
                tCol.pw = .pw * sX
                tCol.ph = .ph * sY
                ' The joint points get the same per-axis factors as the box, so the balloon's tail
                ' keeps its place relative to the box.
                tCol.JointStartX = .JointStartX * sX
                tCol.JointStartY = .JointStartY * sY
                tCol.JointMiddleX = .JointMiddleX * sX
                tCol.JointMiddleY = .JointMiddleY * sY
                tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_LineBalloon)
            m_colLineBalloon(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextLineBalloonTextBox:
            tCol = Nothing
        Next i

        ObjectNum = TateTextBoxArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colTateTextBox(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextTateTextBox
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextTateTextBox
            m_colTateTextBox(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PL = .PL * sX
                tCol.pT = .pT * sY
                tCol.pw = .pw * sX
                tCol.ph = .ph * sY
                ' Vertical text boxes scale their font by ObjectSize, like the horizontal boxes.
                ' With sX = 0.5 and sY = 2 this font halves, as the horizontal boxes' fonts do.
                tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_TateTextBox)
            m_colTateTextBox(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextTateTextBox:
            tCol = Nothing
        Next i

        ObjectNum = ArrowArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colArrow(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextArrowTextBox
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextArrowTextBox
            m_colArrow(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                ' Arrows scale only their two end points; they get no font change and no auto-size
                ' pass.
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
            End With
            m_colArrow(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextArrowTextBox:
            tCol = Nothing
        Next i

        ObjectNum = EllipseArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colEllipse(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextEllipse
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextEllipse
            m_colEllipse(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
                ' TX2 is an X value, so only sX applies to it.
                tCol.TX2 = .TX2 * sX
                tCol.PL = .PL * sX
                tCol.pT = .pT * sY
                tCol.pw = .pw * sX
                tCol.ph = .ph * sY
                ' The font changes only while the shape's text box is shown, but the auto-size
                ' pass below runs either way.
                If .FlagTextBoxShow Then tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_Ellipse)
            m_colEllipse(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextEllipse:
            tCol = Nothing
        Next i

        ObjectNum = RectArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colRect(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextRect
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextRect
            m_colRect(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
                ' Unlike ellipses, rectangles scale only their corner points and TX2; they have no
                ' PL, pT, pw or ph step here.
                tCol.TX2 = .TX2 * sX
                If .FlagTextBoxShow Then tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_Rect)
            m_colRect(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextRect:
            tCol = Nothing
        Next i

        ObjectNum = LineArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colLine(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextLine
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextLine
            m_colLine(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
            End With
            m_colLine(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextLine:
            tCol = Nothing
        Next i

        ObjectNum = BracketsArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colBrackets(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextBrackets
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextBrackets
            m_colBrackets(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
                tCol.TX2 = .TX2 * sX
                If .FlagTextBoxShow Then tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_Brackets)
            m_colBrackets(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextBrackets:
            tCol = Nothing
        Next i

        ObjectNum = CurlyBraceArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colCurlyBrace(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextCurlyBrace
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextCurlyBrace
            m_colCurlyBrace(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
                tCol.TX2 = .TX2 * sX
                If .FlagTextBoxShow Then tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_CurlyBrace)
            m_colCurlyBrace(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextCurlyBrace:
            tCol = Nothing
        Next i

        ObjectNum = LeftBracketArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colLeftBracket(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextLeftBracket
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextLeftBracket
            m_colLeftBracket(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
                tCol.TX2 = .TX2 * sX
                If .FlagTextBoxShow Then tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            AdjustTextBoxAutoSize(tCol, Index, EnumObjectSelect.mm_LeftBracket)
            m_colLeftBracket(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextLeftBracket:
            tCol = Nothing
        Next i

        ObjectNum = ClipPicArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colClipPic(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextClipPic
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextClipPic
            ' Clip pictures without a background board are scaled like lines; those with one are
            ' placed again from the picture's layout instead.
            If tCol.m_cBKBoard Is Nothing Then
                m_colClipPic(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                With tCol
                    tCol.PX1 = .PX1 * sX
                    tCol.PY1 = .PY1 * sY
                    tCol.pX2 = .pX2 * sX
                    tCol.pY2 = .pY2 * sY
                End With
                m_colClipPic(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextClipPic:
                tCol = Nothing
            Else
                m_colClipPic(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
                With tCol
                    ' The clip's current width and height are read before anything changes, so
                    ' SetBKLocationValue gets the size it had before this call.
                    PicW = .PX2 - .PX1
                    PicH = .PY2 - .PY1
                End With

                ' szEx receives the frame size for the page that holds this picture, and both
                ' branches below measure against it.
                GetAlbumPictureSize(GetPicPageNum(PicNum), szEx, m_FlagPaperSize, True)
                Dim PicFileName As String
                PicFileName = m_AlbumTempDataFolderPath & PicArray(PicNum)
                ' When the picture file is present, its pixel size decides the placed rectangle.
                ' When it is not, the rectangle is the whole frame from the origin; for a 400 x
                ' 300 frame that is PX = 0, PY = 0, w = 400, h = 300.
                If My.Computer.FileSystem.FileExists(PicFileName) Then
                    GetPicSizeEx(PicFileName, ImageW, ImageH)
                    PicRectPictureShow(PX, w, PY, h, ImageW, ImageH, szEx.Height, szEx.Width, 1)
                Else
                    PX = 0
                    PY = 0
                    ImageW = CInt(szEx.Width)
                    ImageH = CInt(szEx.Height)
                    w = ImageW
                    h = ImageH
                End If

                ' The picture's own size rate and alignment move the rectangle inside the frame,
                ' so the clip follows the picture where it is actually drawn.
                size = m_PicSizeRates(PicNum)
                AlignH = m_PicAlignH(PicNum)
                AlignV = m_PicAlignV(PicNum)
                GetPicSizeRateLocation(PX, PY, w, h, szEx.Width, szEx.Height, _
                             size, AlignH, AlignV)
                SetRect(m_Location, PX, PY, PX + w, PY + h)
                ' The clip is placed against the new picture rectangle using its old width and
                ' height; sX and sY play no part in this branch.
                SetBKLocationValue(tCol, m_Location, 1, PicW, PicH)
                m_colClipPic(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextClipPiccc:
                tCol = Nothing
            End If
        Next i

        ObjectNum = PolygonArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colPolygon(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextPolygon
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextPolygon
            m_colPolygon(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                ' Each vertex is scaled on its own axis; NumPoint counts the points from index 0.
                For h = 0 To tCol.NumPoint - 1
                    tCol.PX(h) = tCol.PX(h) * sX
                    tCol.PY(h) = tCol.PY(h) * sY
                Next h
                ' The center and bounding box come from the points, so they are worked out again
                ' after the points move.
                mPolygonObject.CalcCenter(tCol)
                mPolygonObject.CalcBoundingBox(tCol)
            End With
            m_colPolygon(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextPolygon:
            tCol = Nothing
        Next i

        ObjectNum = PoleArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colPole(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextPole
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextPole
            m_colPole(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
            End With
            m_colPole(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextPole:
            tCol = Nothing
        Next i

        ObjectNum = GroupArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colGroup(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextGroup
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextGroup
            m_colGroup(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
            End With
            ' Groups scale only their two corner points in this step.
            m_colGroup(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextGroup:
            tCol = Nothing
        Next i

        ObjectNum = LeadArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colLead(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextLead
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextLead
            m_colLead(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
                ' Leads scale their end points and font but get no auto-size pass.
                tCol.RectFontSize = retNearFontsize(.RectFontSize * ObjectSize)
            End With
            m_colLead(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextLead:
            tCol = Nothing
        Next i

        ObjectNum = MeasureArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colMeasure(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextMeasure
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextMeasure
            m_colMeasure(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            ' Measures change only their font size; their coordinates are left as they are.
            tCol.RectFontSize = retNearFontsize(tCol.RectFontSize * ObjectSize)
            m_colMeasure(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextMeasure:
            tCol = Nothing
        Next i

        ObjectNum = AddLineArray(Index, PicNum)
        For i = 1 To ObjectNum
            tCol = m_colAddLine(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + i))
            If tCol Is Nothing Then GoTo NextGuageLine
            If tCol.FlagBKBoard <> FlagBKBoard Then GoTo NextGuageLine
            m_colAddLine(Index).Remove(CStr((PicNum - 1) * ObjectNumPerPic + i))
            With tCol
                ' Added lines scale their end points only, with no font or auto-size step.
                tCol.PX1 = .PX1 * sX
                tCol.PY1 = .PY1 * sY
                tCol.pX2 = .pX2 * sX
                tCol.pY2 = .pY2 * sY
            End With
            m_colAddLine(Index).Add(CStr((PicNum - 1) * ObjectNumPerPic + i), tCol)
NextGuageLine:
            tCol = Nothing
        Next i

    End Sub

End Module
End Namespace
