' Pastes copies of every selected drawing object onto the page at Index, shifted by how far the
' mouse moved since the press at m_MouseDownX/m_MouseDownY. One pass over SelectedObjectClass
' clones each source object into a new object of its kind and raises MaxZorder, where that kind
' does so, and the per-kind counter. It adds the clone to that kind's collection under the new
' number and records it for grouping, and for some kinds for measuring. After the loop
' EachGrouping and EachMeasuring rebuild groups and measures among the copies, the selection is
' replaced by the copies, and the new groups and measures are flagged as selected. The page is
' then redrawn, the toolbar refreshed and undo information reserved.
Imports Microsoft.VisualBasic.ControlChars
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports FreePhotomasterPro.NET.Measuring
Imports Microsoft.Office.Interop.Excel

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
#Region "CopyDrawClass"
    ''' <summary>
    ''' Index selects the page in every per-page array and collection. X and Y are the current mouse
    ''' position in screen units, and tmpPageScale converts the distance from the press point into
    ''' page units. For example, with X = 150, m_MouseDownX = 100 and tmpPageScale = 2, every copied
    ''' x coordinate moves by +25. Xorg and Yorg are used only for the final redraw, where they are
    ''' passed negated.
    ''' </summary>
    Private Sub CopyDrawClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal tmpPageScale As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal X As Single, ByVal Y As Single)
        Dim tObject As Object
        Dim tmpobject As Object
        Dim FlagFirst As Boolean
        Dim PrevStartID As Integer
        ' Row 0 holds a kind code and row 1 the new per-kind number of each copy, one column per
        ' copy. The columns grow on the last dimension because ReDim Preserve can only resize that
        ' one.
        Dim SelectObject(,) As Integer
        Dim SelectNum As Integer
        ' These three group arrays and the three measure arrays below collect group and measure
        ' membership for each copy. They are filled by SetGroupMember and SetMeasureMember inside
        ' the loop and consumed by EachGrouping and EachMeasuring after it.
        Dim m_PastedGroupObject(,) As mObjectCommon.EnumObjectSelect
        Dim m_PastedGroupID() As Integer
        Dim m_PastedGroup(,) As Integer
        Dim m_PastedMeasureObject(,) As mObjectCommon.EnumObjectSelect
        Dim m_PastedMeasureID() As Integer
        Dim m_PastedMeasure(,) As Integer
        Dim tmpLen As Single
        Dim tmpLen1 As Single
        Dim XX As Single, YY As Single
        Dim tmpGroupStart As Integer
        Dim tmpMeasureStart As Integer
        Dim pObjectID As mObjectCommon.EnumObjectSelect
        Dim i As Integer
        Dim j As Integer

        ' SelectNum starts at -1 so that the first copy's increment makes it column 0 of
        ' SelectObject.
        SelectNum = -1
        m_PastedGroupObject = Nothing
        m_PastedGroup = Nothing
        ' Both ID arrays get InitSetting entries, indices 0 to InitSetting - 1. The reset loop
        ' below relies on them having the same length, because it uses the upper bound of the
        ' group array for both.
        ReDim m_PastedGroupID(InitSetting - 1)
        m_PastedMeasureObject = Nothing
        m_PastedMeasure = Nothing
        ReDim m_PastedMeasureID(InitSetting - 1)

        ' FlagFirst starts True so that the first pole met opens a new StartID run. No other case
        ' touches it, so a run can continue across entries of other kinds.
        FlagFirst = True
        '####上にコピーしてくる
        ReArrangeSelectedObjectClassByZorder(0)

        ' Every ID slot is set to -1 before any copy is recorded.
        For i = 0 To cDrawPicture.GetUbound(m_PastedGroupID, 0)
            m_PastedGroupID(i) = -1
            m_PastedMeasureID(i) = -1
        Next

        ' Each column of SelectedObjectClass is one selected source object, and row 0 holds its
        ' kind.
        For i = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)

            pObjectID = SelectedObjectClass(0, i)

            ' Entries whose source object cannot be fetched are skipped without consuming a number
            ' or a Z-order.
            tObject = GetSelectedObjectClass(Index, i)
            If tObject Is Nothing Then
                Continue For
            End If

            ' Every object case follows the same order. It checks the count limit, raises
            ' MaxZorder and the kind counter, and records the copy in SelectObject. It then clones
            ' and shifts the copy, adds it under the new number and registers its group
            ' membership.
            Select Case pObjectID
                Case mObjectCommon.EnumObjectSelect.mm_NonObject
                    Continue For

                Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox 'BookMark:YokoTextBox

                    With Me

                        ' When the limit for this kind is reached, the entry is skipped before any
                        ' counter moves, so it leaves no gap in the numbering.
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_YokoTextBox) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        ' The counters are raised before use. The new YokoTextBoxNum is both the
                        ' collection key and the number stored in the selection, and the new
                        ' MaxZorder puts the copy above everything already on the page.
                        MaxZorder(Index) += 1
                        YokoTextBoxNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        ' After the loop this literal lands in row 0 of SelectedObjectClass, which
                        ' is read back as the object kind. Each case writes its own fixed code
                        ' here: 1, 11, 2, 3, 4, 5, 6, 7, 8, 9, 10, 12, 13, 14 or 15.
                        SelectObject(0, SelectNum) = 1
                        SelectObject(1, SelectNum) = YokoTextBoxNum(Index)

                        tmpobject = New cTextBox
                        ' The clone starts with all of the source's data. Only its position and
                        ' Z-order are changed afterwards.
                        cAlbumObjectArray.cTextBoxCopy(tObject, tmpobject)

                        With tmpobject
                            ' The offset is divided by tmpPageScale because PL and pT are in page
                            ' units while X and m_MouseDownX are in screen units.
                            .PL = .PL + (X - m_MouseDownX) / tmpPageScale
                            .pT = .pT + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        ' The key is the counter value just raised, so it differs from every
                        ' earlier key this method produced for this kind on this page.
                        colYokoTextBox(Index).Add(CStr(YokoTextBoxNum(Index)), tmpobject)

                        ' The copy is registered under its new number so that EachGrouping can
                        ' rebuild any group the source belonged to, using the copies.
                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       YokoTextBoxNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        ' Only the local reference is dropped; the collection still holds the
                        ' copy.
                        tmpobject = Nothing
                    End With 'Me

                Case mObjectCommon.EnumObjectSelect.mm_LineBalloon 'BookMark:LineBalloon

                    With Me

                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_LineBalloon) = True Then
                            tObject = Nothing
                            Continue For
                        End If


                        MaxZorder(Index) += 1
                        LineBalloonNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 11
                        SelectObject(1, SelectNum) = LineBalloonNum(Index)

                        tmpobject = New cLineBalloon
                        cAlbumObjectArray.cLineBalloonCopy(tObject, tmpobject)

                        ' XX and YY are computed once and added to the joint points as well as to
                        ' PL/pT. This keeps the balloon's joint points at the same offset from its
                        ' body after the move.
                        XX = (X - m_MouseDownX) / tmpPageScale
                        With tmpobject
                            .JointStartX = .JointStartX + XX
                            .JointMiddleX = .JointMiddleX + XX
                            .PL = .PL + XX

                            YY = (Y - m_MouseDownY) / tmpPageScale
                            .JointStartY = .JointStartY + YY
                            .JointMiddleY = .JointMiddleY + YY
                            .pT = .pT + YY

                            .Zorder = MaxZorder(Index)
                        End With

                        colLineBalloon(Index).Add(CStr(LineBalloonNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       LineBalloonNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)

                        tmpobject = Nothing
                    End With 'Me

                Case mObjectCommon.EnumObjectSelect.mm_TateTextBox 'BookMark:TateTextBox
                    With Me

                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_TateTextBox) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        TateTextBoxNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 2
                        SelectObject(1, SelectNum) = TateTextBoxNum(Index)

                        ' TateTextBox copies use the same cTextBox class and shift as YokoTextBox.
                        ' They go into their own counter and collection.
                        tmpobject = New cTextBox
                        cAlbumObjectArray.cTextBoxCopy(tObject, tmpobject)

                        With tmpobject
                            .PL = .PL + (X - m_MouseDownX) / tmpPageScale
                            .pT = .pT + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colTateTextBox(Index).Add(CStr(TateTextBoxNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       TateTextBoxNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Arrow 'BookMark:Arrow
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Arrow) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        ArrowNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 3
                        SelectObject(1, SelectNum) = ArrowNum(Index)

                        ' Both endpoints move by the same offset, so the arrow keeps its length
                        ' and direction.
                        tmpobject = New cLine
                        cAlbumObjectArray.cLineCopy(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colArrow(Index).Add(CStr(ArrowNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       ArrowNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)
                        ' Arrows, lines, leads and AddLines are also passed to SetMeasureMember,
                        ' so EachMeasuring can rebuild measures that involve them. The other kinds
                        ' only take part in grouping.
                        SetMeasureMember(Index, tmpobject, pObjectID, _
                                       ArrowNum(Index), m_PastedMeasureObject, _
                                       m_PastedMeasure, m_PastedMeasureID)

                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Ellipse 'BookMark:Ellipse
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Ellipse) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        EllipseNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 4
                        SelectObject(1, SelectNum) = EllipseNum(Index)

                        tmpobject = New cEllipse
                        cAlbumObjectArray.cEllipseCopy(tObject, tmpobject)

                        With tmpobject
                            ' When the text box is shown, its offset from PX1/PY1 is saved before
                            ' the shift and reapplied after it. For example, with PX1 = 10, PL =
                            ' 14 and an x shift of 20, tmpLen = 4, PX1 becomes 30 and PL becomes
                            ' 34. When the flag is off, PL and pT are left as cloned.
                            If .FlagTextBoxShow Then
                                tmpLen = .PL - .PX1
                                tmpLen1 = .pT - .PY1
                            End If
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            If .FlagTextBoxShow Then
                                .PL = .PX1 + tmpLen
                                .pT = .PY1 + tmpLen1
                            End If
                            .Zorder = MaxZorder(Index)
                        End With

                        colEllipse(Index).Add(CStr(EllipseNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       EllipseNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Rect 'BookMark:Rect
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Rect) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        RectNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 5
                        SelectObject(1, SelectNum) = RectNum(Index)

                        tmpobject = New cRect
                        cAlbumObjectArray.cRectCopy(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colRect(Index).Add(CStr(RectNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       RectNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Line 'BookMark:Line
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Line) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        LineNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 6
                        SelectObject(1, SelectNum) = LineNum(Index)

                        tmpobject = New cLine
                        cAlbumObjectArray.cLineCopy(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colLine(Index).Add(CStr(LineNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       LineNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)

                        SetMeasureMember(Index, tmpobject, pObjectID, _
                               LineNum(Index), m_PastedMeasureObject, _
                               m_PastedMeasure, m_PastedMeasureID)

                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Brackets 'BookMark:Brackets
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Brackets) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        BracketsNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 7
                        SelectObject(1, SelectNum) = BracketsNum(Index)

                        ' Brackets, CurlyBrace and LeftBracket copies use cRect and the same
                        ' two-corner shift as Rect.
                        tmpobject = New cRect
                        cAlbumObjectArray.cRectCopy(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colBrackets(Index).Add(CStr(BracketsNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       BracketsNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_CurlyBrace 'BookMark:CurlyBrace
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_CurlyBrace) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        CurlyBraceNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 8
                        SelectObject(1, SelectNum) = CurlyBraceNum(Index)

                        tmpobject = New cRect
                        cAlbumObjectArray.cRectCopy(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colCurlyBrace(Index).Add(CStr(CurlyBraceNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       CurlyBraceNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_LeftBracket 'BookMark:LeftBracket
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_LeftBracket) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        LeftBracketNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 9
                        SelectObject(1, SelectNum) = LeftBracketNum(Index)

                        tmpobject = New cRect
                        cAlbumObjectArray.cRectCopy(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            ' LeftBracket also moves TX2 by the x offset; it receives no y offset.
                            .TX2 = .TX2 + (X - m_MouseDownX) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colLeftBracket(Index).Add(CStr(LeftBracketNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       LeftBracketNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_ClipPic 'BookMark:Trimming
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_ClipPic) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        ' A ClipPic whose source has an m_cBKBoard is skipped. This happens after
                        ' the limit check but before any counter is raised.
                        If tObject.m_cBKBoard Is Nothing = False Then 'bkObject
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        ClipPicNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 10
                        SelectObject(1, SelectNum) = ClipPicNum(Index)

                        tmpobject = New cClipPic
                        If tObject.m_cBKBoard Is Nothing = False Then
                            tmpobject.m_cBKboard = New cBKBoard
                        End If

                        ' The clip picture uses its own copy routine rather than the plain field
                        ' copy used for the other kinds.
                        cAlbumObjectArray.cClipPicCopyWithHandle(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colClipPic(Index).Add(CStr(ClipPicNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       ClipPicNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Polygon 'BookMark:Polygon
                    With Me

                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Polygon) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        PolygonNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 12
                        SelectObject(1, SelectNum) = PolygonNum(Index)

                        tmpobject = New cPolygon
                        cAlbumObjectArray.cPolygonCopy(tObject, tmpobject)

                        ' The offset is converted once and added to every vertex from 0 to
                        ' NumPoint - 1 and to the center. For example, with a y offset of 30 and a
                        ' scale of 3, every PY(j) and CenterY rise by 10.
                        tmpLen = (X - m_MouseDownX) / tmpPageScale
                        tmpLen1 = (Y - m_MouseDownY) / tmpPageScale
                        With tmpobject
                            For j = 0 To .NumPoint - 1
                                .PX(j) += tmpLen
                                .PY(j) += tmpLen1
                            Next

                            .CenterX += tmpLen
                            .CenterY += tmpLen1

                            .Zorder = MaxZorder(Index)
                        End With
                        ' The bounding box is recomputed after the points move, so it matches the
                        ' shifted vertices and not the source's.
                        CalcBoundingBox(tmpobject)

                        colPolygon(Index).Add(CStr(PolygonNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       PolygonNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Pole 'BookMark:Pole
                    With Me

                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Pole) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        PoleNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 13
                        SelectObject(1, SelectNum) = PoleNum(Index)

                        tmpobject = New cPole
                        cAlbumObjectArray.cPoleCopy(tObject, tmpobject)

                        ' A new run of poles starts when the source StartID differs from
                        ' PrevStartID. PrevStartID holds the source StartID of the current run, and
                        ' the PoleNum of the copy that opened the run is written to StartID of
                        ' every copy in the run.
                        If FlagFirst = False Then
                            If PrevStartID <> tObject.StartID Then
                                FlagFirst = True
                            End If
                        End If

                        ' Example: source StartIDs 5, 5, 8 with PoleNum at 2 give copies numbered
                        ' 3, 4 and 5 with StartIDs 3, 3 and 5. The first two copies share a run,
                        ' and the third opens a new one because 8 differs from PrevStartID 5.
                        If FlagFirst = True Then
                            PrevStartID = tObject.StartID
                            tmpGroupStart = PoleNum(Index)
                            FlagFirst = False
                        End If

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                            .StartID = tmpGroupStart
                        End With

                        colPole(Index).Add(CStr(PoleNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       PoleNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)


                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_Lead 'BookMark:Lead
                    With Me

                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Lead) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        MaxZorder(Index) += 1
                        LeadNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 14
                        SelectObject(1, SelectNum) = LeadNum(Index)

                        tmpobject = New cLead
                        cAlbumObjectArray.cLeadCopy(tObject, tmpobject)

                        With tmpobject
                            .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            .pX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            .pY2 = .pY2 + (Y - m_MouseDownY) / tmpPageScale
                            .Zorder = MaxZorder(Index)
                        End With

                        colLead(Index).Add(CStr(LeadNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       LeadNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)

                        SetMeasureMember(Index, tmpobject, pObjectID, _
                                           LeadNum(Index), m_PastedMeasureObject, _
                                           m_PastedMeasure, m_PastedMeasureID)

                        tmpobject = Nothing
                    End With

                Case mObjectCommon.EnumObjectSelect.mm_AddLine 'BookMark:AddLine
                    With Me
                        If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_AddLine) = True Then
                            tObject = Nothing
                            Continue For
                        End If

                        ' Only the AddLine counter is raised here. This case does not touch
                        ' MaxZorder, and the With block below does not set the copy's Zorder.
                        AddLineNum(Index) += 1

                        SelectNum += 1
                        ReDim Preserve SelectObject(1, SelectNum)
                        SelectObject(0, SelectNum) = 15
                        SelectObject(1, SelectNum) = AddLineNum(Index)

                        tmpobject = New cLine
                        cAlbumObjectArray.cLineCopy(tObject, tmpobject)

                        With tmpobject
                            ' Each coordinate equal to 10000 is left at 10000, while any other
                            ' value is shifted. For example, PX1 = 10000 stays as it is, and PY1 =
                            ' 40 with a y offset of 5 becomes 45.
                            If .PX1 <> 10000 Then
                                .PX1 = .PX1 + (X - m_MouseDownX) / tmpPageScale
                            Else
                                .PX1 = 10000
                            End If

                            If .PY1 <> 10000 Then
                                .PY1 = .PY1 + (Y - m_MouseDownY) / tmpPageScale
                            Else
                                .PY1 = 10000
                            End If

                            If .PX2 <> 10000 Then
                                .PX2 = .pX2 + (X - m_MouseDownX) / tmpPageScale
                            Else
                                .PX2 = 10000
                            End If

                            If .PY2 <> 10000 Then
                                .PY2 = .PY2 + (Y - m_MouseDownY) / tmpPageScale
                            Else
                                .PY2 = 10000
                            End If

                        End With

                        colAddLine(Index).Add(CStr(AddLineNum(Index)), tmpobject)

                        SetGroupMember(Index, tmpobject, pObjectID, _
                                       AddLineNum(Index), m_PastedGroupObject, _
                                       m_PastedGroup, m_PastedGroupID)
                        SetMeasureMember(Index, tmpobject, pObjectID, _
                                       AddLineNum(Index), m_PastedMeasureObject, _
                                       m_PastedMeasure, m_PastedMeasureID)

                        tmpobject = Nothing
                    End With

            End Select

            ' The source reference is cleared on every pass through the loop, including after
            ' Continue For in the ClipPic case.
            tObject = Nothing
        Next

        ' The counts are read before EachGrouping and EachMeasuring run. Every index from these
        ' starts up to the new counts belongs to the groups and measures created for the copies,
        ' and the flag loops below select exactly that range.
        tmpGroupStart = mGroupObject.GroupNum(Index)
        tmpMeasureStart = mMeasureObject.MeasureNum(Index)

        EachGrouping(Index, m_PastedGroupObject, m_PastedGroup, m_PastedGroupID)
        ' EachMeasuring also receives False and cAlbumObjectArray.PastedMeasureObject alongside
        ' the arrays filled in the loop.
        EachMeasuring(Index, m_PastedMeasureObject, m_PastedMeasure, m_PastedMeasureID, False, cAlbumObjectArray.PastedMeasureObject)
        ' The selection now lists the copies instead of the sources. SelectNum rises at most once
        ' per source entry, so SelectObject never has more columns than SelectedObjectClass.
        For i = 0 To cDrawPicture.GetUbound(SelectObject, 1)
            SelectedObjectClass(0, i) = SelectObject(0, i)
            SelectedObjectClass(1, i) = SelectObject(1, i)
        Next
        ' Columns past the last copy are marked mm_NonObject. This covers sources that were
        ' skipped, so the selection loop ignores them later.
        For i = cDrawPicture.GetUbound(SelectObject, 1) + 1 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            SelectedObjectClass(0, i) = mObjectCommon.EnumObjectSelect.mm_NonObject
        Next

        ' The flag array is resized to the new group count and cleared, and only the groups added
        ' by this paste are set. For example, with 3 groups before and 5 after, flags 0 to 4 exist
        ' and only 3 and 4 are True.
        ReDim mGroupObject.m_FlagGroupSelected(mGroupObject.GroupNum(Index) - 1)
        For i = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
            mGroupObject.m_FlagGroupSelected(i) = False
        Next
        For i = tmpGroupStart To mGroupObject.GroupNum(Index) - 1
            mGroupObject.m_FlagGroupSelected(i) = True
        Next

        ' The measure selection flags are rebuilt the same way, so only measures created for the
        ' copies are selected.
        ReDim mMeasureObject.m_FlagMeasureSelected(mMeasureObject.MeasureNum(Index) - 1)
        For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
            mMeasureObject.m_FlagMeasureSelected(i) = False
        Next
        For i = tmpMeasureStart To mMeasureObject.MeasureNum(Index) - 1
            mMeasureObject.m_FlagMeasureSelected(i) = True
        Next

        ' The redraw comes after the collections, the selection and the flags are all updated, so
        ' it shows the pasted copies as selected.
        Me.DrawAutoShapeEx(-Xorg, -Yorg)

        ' The toolbar state is refreshed from the new selection.
        ToolBarFormatButtonsEnabledChange()

        ' This runs last, once every collection, counter and flag reflects the pasted state.
        ReserveReDoUnDoCommentInfoAutoShape()

    End Sub
#End Region


End Class
End Namespace
