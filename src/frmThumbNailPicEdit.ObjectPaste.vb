' Pastes the objects held in PastedObject onto one board of the thumbnail edit form. Each entry is
' cloned into a new object of its own class and shifted so the pasted set lands at the mouse-down
' point. The clone also gets the next z-order and is added to that board's collection for its
' kind. While the loop runs, each clone's group, measure and clip-picture links are gathered into
' temporary arrays, which EachGrouping and EachMeasuring receive after the loop. Unless the caller
' passes FlagBKBoard as True, the clones and the groups and measures they formed become the
' current selection and the board is redrawn. Option Strict is off so one Object variable can hold
' every copy class and reach its members late-bound.
Option Strict Off
Option Explicit On
Imports FreePhotomasterPro.NET.cAlbumObjectArray
Imports FreePhotomasterPro.NET.cDrawPicture
Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
    '
    '   Function Name   : ObjectPaste
    '   Description     : PastedObjectから端板上にオブジェクトを貼り付ける
    '   Return          : none
    '   Argument        : ByVal Pict As System.Windows.Forms.PictureBox
    '   Argument        : ByVal Index As Integer : 端板インデックス
    '   Argument        : ByVal tmpPageScale As Single : 倍率
    '   Argument        : ByVal Xorg As Single
    '   Argument        : ByVal Yorg As Single
    '   Argument        : Flagbkboard As Boolean
    '   Update History  : 07/01/18      Elipse,Rect
    '                     07/03/01      引数 FlagBkBoard追加
    '
    '
    Public Sub ObjectPaste(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Index As Integer, _
                        ByVal tmpPageScale As Single, ByVal Xorg As Single, ByVal Yorg As Single, _
                        ByVal FlagBKBoard As Boolean)
        ' Each visited entry is checked against the object limit, counted, cloned, offset,
        ' numbered and registered. After the loop the gathered group and measure links are
        ' applied, and the selection is rebuilt only when FlagBKBoard is False. Index picks the
        ' element of MaxZorder, of every *Num counter and of every col* collection that this call
        ' changes.
        Dim i As Integer
        ' TmpObjectObjClassArray, TmpObjectObjNumArray and TmpObjectGroupArray are filled by
        ' SetGroupMember for every added copy and handed together to EachGrouping after the loop.
        Dim TmpObjectObjClassArray(,) As EnumObjectSelect
        Dim TmpObjectObjNumArray(,) As Integer
        ' Row 0 holds the object kind and row 1 that kind's new number; the entry count lives in
        ' the second dimension because ReDim Preserve may resize only the last dimension.
        Dim TmpSelectedObjectClass(,) As Integer
        Dim TmpObjectGroupArray() As Integer
        ' Measure link arrays, filled only for Arrow and Line copies through SetMeasureMember and
        ' then passed to EachMeasuring.
        Dim TmpObjectMeasureTypeArray(,) As EnumObjectSelect
        Dim TmpObjectMeasureArray(,) As Integer
        Dim TmpObjectMeasureGroupArray() As Integer
        Dim j As Integer
        ' Filled by SetClipPicMember for each pasted kind except ClipPic, which registers only its
        ' group links.
        Dim TmpObjectClipPicTypeArray() As EnumObjectSelect
        Dim TmpObjectClipPicArray() As Integer
        ' Declared As Object so one variable can hold a cTextBox, cLine, cRect, cEllipse,
        ' cClipPic, cPolygon, cPole, cLead or cLineBalloon; members such as PL or PX1 are resolved
        ' at run time.
        Dim mcCopy As Object
        Dim mcCopyClipPic As cClipPic
        ' dX and dY hold the paste shift for kinds that move several coordinate fields by the same
        ' amount.
        Dim dX As Single
        Dim dY As Single
        Dim order As Integer

        ' Filled by GetMinLeftTop before the loop and subtracted from every shift, so an object
        ' whose left edge equals LeftX lands exactly on the mouse point.
        Dim LeftX As Single = 0 '２008/02/05 左上座標
        Dim TopY As Single = 0 '２008/02/05 左上座標
        ' Starts at -1 so the first appended object goes to column 0 of TmpSelectedObjectClass.
        Dim LastCounter As Integer = -1
        ' Holds the measure count taken before EachMeasuring runs; measures at this index and
        ' above are the ones this paste creates.
        Dim MeasureStartXCounter As Integer
        ' For left brackets, the horizontal distance from PX1 to TX2, kept so TX2 can follow the
        ' moved corner.
        Dim mX1 As Single
        ' For ellipses with a visible text box, the distance from the shape corner to the text box
        ' corner, kept across the move.
        Dim TextOffsetX As Single
        Dim TextOffsetY As Single
        ' Size taken before PX1/PY1 move so PX2/PY2 can be rebuilt from the new corner. A negative
        ' value is kept as it is, so the end point stays on the same side of the start point.
        Dim rectWidth As Single
        Dim rectHeight As Single
        ' Passed to GetBKBoardClipPicNum when checking for an existing blackboard; nothing in this
        ' method assigns it.
        Dim tmpBlackBoardNumber As Integer

        ' The link arrays start empty and are passed to the Set*Member helpers on every added
        ' copy.
        TmpObjectObjClassArray = Nothing
        TmpObjectObjNumArray = Nothing
        ReDim TmpObjectGroupArray(InitSetting - 1)
        TmpObjectMeasureTypeArray = Nothing
        TmpObjectMeasureArray = Nothing ' 07/03/27
        ReDim TmpObjectMeasureGroupArray(InitSetting - 1)
        TmpObjectClipPicTypeArray = Nothing ' 07/03/27
        TmpObjectClipPicArray = Nothing
        mcCopyClipPic = Nothing
        ' The loop hands out increasing MaxZorder values in array order, so the order this call
        ' leaves in PastedObject decides the stacking of the pasted copies; the existing note
        ' marks the call as mandatory.
        Call ReArrangePastedObjectByZorder() '!!!!必須!!!

        ' Both group arrays were sized InitSetting entries, so one loop over TmpObjectGroupArray's
        ' bound resets both to -1.
        For j = 0 To GetUbound(TmpObjectGroupArray, 0)
            TmpObjectGroupArray(j) = -1
            TmpObjectMeasureGroupArray(j) = -1
        Next j
        ' Shift used below is (mouse - origin) / scale - min. Example: Xorg 100, m_MouseDownX 300,
        ' tmpPageScale 2, LeftX 40 gives (300-100)/2 - 40 = 60. An object at PL 40 moves to 100
        ' and one at PL 70 moves to 130, keeping the 30-unit gap.
        Call GetMinLeftTop(LeftX, TopY)
        ' Entries are visited in array order, and each entry that is added gets a higher Zorder
        ' than those added before it.
        For i = 0 To GetUbound(PastedObjectType, 0)
            Select Case PastedObjectType(i)
                ' Empty slots are ignored: no counter, z-order or selection entry is touched.
                Case EnumObjectSelect.mm_NonObject

                Case EnumObjectSelect.mm_YokoTextBox
                    ' When IsObjectKosuLimits returns True the entry is skipped before any counter
                    ' moves. MaxZorder, the kind counter and LastCounter therefore advance only
                    ' for objects actually added; every kind below follows the same rule.
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_YokoTextBox) = True Then Continue For
                    ' The kind counter is raised first, and its new value serves as the collection
                    ' key, the selection number and the number handed to the Set*Member helpers.
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    YokoTextBoxNum(Index) = YokoTextBoxNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ' Grows the last dimension by one while keeping earlier entries; the new
                    ' column is written on the next two lines.
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_YokoTextBox
                    TmpSelectedObjectClass(1, LastCounter) = YokoTextBoxNum(Index)
                    ' The pasted entry itself is not added to the board; a new object is filled by
                    ' cTextBoxCopy and that new object is stored.
                    mcCopy = New cTextBox
                    cTextBoxCopy(CType(PastedObject(i), cTextBox), CType(mcCopy, cTextBox))
                    ' 07/01/12
                    With mcCopy
                        ' Objects whose own FlagBKBoard is True keep their copied coordinates. All
                        ' others shift by the same offset, so the pasted set keeps its layout.
                        If .FlagBKBoard = False Then
                            ' Text boxes move only their left/top corner; the formula adds the
                            ' shift straight onto the copied PL and pT.
                            .PL = (-Xorg + m_MouseDownX) / tmpPageScale + .PL - LeftX
                            .pT = (-Yorg + m_MouseDownY) / tmpPageScale + .pT - TopY '!!

                        End If
                        ' Set after any move and in both branches, so every added copy gets the
                        ' new top z-order of the board.
                        .Zorder = MaxZorder(Index)
                    End With

                    ' The key is the new number as a string, matching the number stored in row 1
                    ' of TmpSelectedObjectClass for this copy.
                    colYokoTextBox(Index).Add(CStr(YokoTextBoxNum(Index)), mcCopy)
                    ' Both helpers receive the kind and the new number, the same identity used as
                    ' the collection key and for the selection.
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_YokoTextBox, YokoTextBoxNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_YokoTextBox, YokoTextBoxNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    ' Drops the local reference; the collection keeps the object, and the next
                    ' case assigns a fresh instance.
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_LineBalloon
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_LineBalloon) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    LineBalloonNum(Index) = LineBalloonNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_LineBalloon
                    TmpSelectedObjectClass(1, LastCounter) = LineBalloonNum(Index)
                    mcCopy = New cLineBalloon
                    cLineBalloonCopy(CType(PastedObject(i), cLineBalloon), CType(mcCopy, cLineBalloon))
                    '07/01/29
                    With mcCopy
                        ' A line balloon moves its joint start, joint middle and text corner by
                        ' one shared dX/dY. Example: dX 60 takes JointStartX 10, JointMiddleX 25
                        ' and PL 40 to 70, 85 and 100.
                        If .FlagBKBoard = False Then
                            dX = (-Xorg + m_MouseDownX) / tmpPageScale - LeftX
                            .JointStartX += dX
                            .JointMiddleX += dX
                            .PL += dX
                            dY = (-Yorg + m_MouseDownY) / tmpPageScale - TopY
                            .JointStartY += dY
                            .JointMiddleY += dY
                            .pT += dY
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colLineBalloon(Index).Add(CStr(LineBalloonNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_LineBalloon, LineBalloonNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_LineBalloon, LineBalloonNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing ' 07/01/29
                ' Vertical text boxes use the same cTextBox class and shift rule as horizontal
                ' ones, with their own counter and collection.
                Case EnumObjectSelect.mm_TateTextBox
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_TateTextBox) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    TateTextBoxNum(Index) = TateTextBoxNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_TateTextBox
                    TmpSelectedObjectClass(1, LastCounter) = TateTextBoxNum(Index)
                    mcCopy = New cTextBox
                    cTextBoxCopy(CType(PastedObject(i), cTextBox), CType(mcCopy, cTextBox))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then '07/03/01
                            .PL = (-Xorg + m_MouseDownX) / tmpPageScale + .PL - LeftX
                            .pT = (-Yorg + m_MouseDownY) / tmpPageScale + .pT - TopY
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colTateTextBox(Index).Add(CStr(TateTextBoxNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_TateTextBox, TateTextBoxNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_TateTextBox, TateTextBoxNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_Arrow
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Arrow) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    ArrowNum(Index) = ArrowNum(Index) + 1

                    ' 07/01/12

                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Arrow
                    TmpSelectedObjectClass(1, LastCounter) = ArrowNum(Index)
                    ' Arrows are stored as cLine, so the pasted entry must be a cLine for the cast
                    ' in cLineCopy to succeed.
                    mcCopy = New cLine
                    cLineCopy(CType(PastedObject(i), cLine), CType(mcCopy, cLine))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then '07/03/01
                            ' Example: PX1 50 and pX2 20 give rectWidth -30; if PX1 moves to 150,
                            ' pX2 becomes 120, so the line keeps its direction and length.
                            rectWidth = .pX2 - .PX1
                            rectHeight = .pY2 - .PY1
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colArrow(Index).Add(CStr(ArrowNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Arrow, ArrowNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    ' Arrow and Line are the only kinds passed to SetMeasureMember, so only they
                    ' feed EachMeasuring after the loop.
                    Call SetMeasureMember(Index, mcCopy, EnumObjectSelect.mm_Arrow, ArrowNum(Index), TmpObjectMeasureTypeArray, TmpObjectMeasureArray, TmpObjectMeasureGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Arrow, ArrowNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_Ellipse
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Ellipse) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    EllipseNum(Index) = EllipseNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Ellipse
                    TmpSelectedObjectClass(1, LastCounter) = EllipseNum(Index)
                    mcCopy = New cEllipse
                    cEllipseCopy(CType(PastedObject(i), cEllipse), CType(mcCopy, cEllipse))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then
                            '07/03/01Mod

                            '   08/03/18 Add ST
                            If .FlagTextBoxShow Then
                                ' テキストボックス間の距離を求める

                                TextOffsetX = .PL - .PX1
                                TextOffsetY = .pT - .PY1

                            End If
                            '08/01/11
                            rectWidth = .pX2 - .PX1
                            ' Same width/height rebuild as for rectangles; only the ellipse adds
                            ' the text box offset around it.
                            rectHeight = .pY2 - .PY1
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight

                            '   08/03/18 Add ST
                            If .FlagTextBoxShow Then
                                ' Example: PL 120 and PX1 100 give TextOffsetX 20; after PX1 moves
                                ' to 160, PL becomes 180, so the text box moves together with the
                                ' ellipse.
                                .PL = .PX1 + TextOffsetX
                                .pT = .PY1 + TextOffsetY
                                ' テキストボックスを配置
                            End If

                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colEllipse(Index).Add(CStr(EllipseNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Ellipse, EllipseNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Ellipse, EllipseNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_Rect
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Rect) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    RectNum(Index) = RectNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Rect
                    TmpSelectedObjectClass(1, LastCounter) = RectNum(Index)
                    ' Rect, Brackets, CurlyBrace and LeftBracket all use cRect, each with its own
                    ' counter and collection.
                    mcCopy = New cRect
                    cRectCopy(CType(PastedObject(i), cRect), CType(mcCopy, cRect))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then '07/03/01
                            rectWidth = .pX2 - .PX1
                            rectHeight = .pY2 - .PY1
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colRect(Index).Add(CStr(RectNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Rect, RectNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Rect, RectNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_Line
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Line) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    LineNum(Index) = LineNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Line
                    TmpSelectedObjectClass(1, LastCounter) = LineNum(Index)
                    mcCopy = New cLine
                    cLineCopy(CType(PastedObject(i), cLine), CType(mcCopy, cLine))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then
                            rectWidth = .pX2 - .PX1
                            rectHeight = .pY2 - .PY1
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colLine(Index).Add(CStr(LineNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Line, LineNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetMeasureMember(Index, mcCopy, EnumObjectSelect.mm_Line, LineNum(Index), TmpObjectMeasureTypeArray, TmpObjectMeasureArray, TmpObjectMeasureGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Line, LineNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing

                Case EnumObjectSelect.mm_Brackets
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Brackets) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    BracketsNum(Index) = BracketsNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Brackets
                    TmpSelectedObjectClass(1, LastCounter) = BracketsNum(Index)
                    ' Brackets share the cRect class and corner-and-size shift with rectangles but
                    ' keep their own numbering.
                    mcCopy = New cRect
                    cRectCopy(CType(PastedObject(i), cRect), CType(mcCopy, cRect))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then '07/03/01
                            rectWidth = .pX2 - .PX1
                            rectHeight = .pY2 - .PY1
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colBrackets(Index).Add(CStr(BracketsNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Brackets, BracketsNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Brackets, BracketsNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing

                Case EnumObjectSelect.mm_CurlyBrace
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_CurlyBrace) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    CurlyBraceNum(Index) = CurlyBraceNum(Index) + 1
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_CurlyBrace
                    TmpSelectedObjectClass(1, LastCounter) = CurlyBraceNum(Index)
                    ' Curly braces also use cRect and the same corner-and-size shift.
                    mcCopy = New cRect
                    cRectCopy(CType(PastedObject(i), cRect), CType(mcCopy, cRect))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then
                            rectWidth = .pX2 - .PX1
                            rectHeight = .pY2 - .PY1
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colCurlyBrace(Index).Add(CStr(CurlyBraceNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_CurlyBrace, CurlyBraceNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_CurlyBrace, CurlyBraceNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_LeftBracket
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_LeftBracket) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    LeftBracketNum(Index) = LeftBracketNum(Index) + 1 ' 07/01/12
                    LastCounter = LastCounter + 1 ' 07/01/12
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_LeftBracket
                    TmpSelectedObjectClass(1, LastCounter) = LeftBracketNum(Index)
                    mcCopy = New cRect
                    cRectCopy(CType(PastedObject(i), cRect), CType(mcCopy, cRect))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then
                            rectWidth = .pX2 - .PX1
                            rectHeight = .pY2 - .PY1
                            ' x2_y2 test
                            mX1 = .TX2 - .PX1
                            ' mX1 was taken from the old PX1 just above. TX2 is rebuilt from the
                            ' new PX1 below, keeping that distance. Example: PX1 40 and TX2 55
                            ' give mX1 15; PX1 moving to 90 makes TX2 105.
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight
                            ' X2_Y2_test
                            .TX2 = .PX1 + mX1
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colLeftBracket(Index).Add(CStr(LeftBracketNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_LeftBracket, LeftBracketNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_LeftBracket, LeftBracketNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing

                Case EnumObjectSelect.mm_ClipPic
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_ClipPic) = True Then Continue For

                    ' A clip picture that carries a blackboard is refused with a message when the
                    ' blackboard count is already above zero. Continue For skips it before any
                    ' counter or z-order changes.
                    If cAlbumObjectArray.PastedObject(i).m_cBKBoard Is Nothing = False Then
                        '電子黒板は一個しか貼り付け不可
                        If mBKBoard.GetBKBoardClipPicNum(tmpBlackBoardNumber) > 0 Then
                            MessageBox.Show("既に電子黒板があるので、電子黒板は貼り付けられません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Continue For
                        End If
                    End If
                    ' Counters move only after both the limit check and the blackboard check have
                    ' passed.
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    ClipPicNum(Index) = ClipPicNum(Index) + 1
                    LastCounter = LastCounter + 1 ' 07/01/12
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_ClipPic
                    TmpSelectedObjectClass(1, LastCounter) = ClipPicNum(Index)
                    mcCopy = New cClipPic
                    ' When the source carries a blackboard, the copy is given its own cBKBoard
                    ' instance before cClipPicCopyWithHandle runs.
                    If cAlbumObjectArray.PastedObject(i).m_cBKBoard Is Nothing = False Then
                        '電子黒板の場合は、contrustする
                        mcCopy.m_cBKboard = New cBKBoard
                    End If
                    cClipPicCopyWithHandle(CType(cAlbumObjectArray.PastedObject(i), cClipPic), CType(mcCopy, cClipPic))


                    ' Blackboard copies are placed by SetBKBoardLocation instead of by the mouse
                    ' offset; they still take the new top z-order.
                    If mcCopy.m_cBKBoard Is Nothing = False Then
                        '電子黒板の場合
                        mcCopyClipPic = mcCopy ' CopyClipPic用クラスへコピー
                        '表の左上座標を指定
                        Call mBKBoard.SetBKBoardLocation(mcCopy, False) ' 座標設定用ルーチンを呼び出す
                        mcCopy.Zorder = MaxZorder(Index)

                    Else
                        'クリアボードの場合
                        '07/01/29
                        With mcCopy
                            ' Plain clip pictures use the same corner-and-size shift as
                            ' rectangles.
                            If .FlagBKBoard = False Then ' 07/03/01
                                rectWidth = .pX2 - .PX1
                                rectHeight = .pY2 - .PY1
                                .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                                .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                                .pX2 = .PX1 + rectWidth
                                .pY2 = .PY1 + rectHeight
                            Else
                                .FlagBKBoard = True
                            End If
                            .Zorder = MaxZorder(Index)
                        End With

                    End If
                    ' ClipPic registers only group links here; it is the one kind not passed to
                    ' SetClipPicMember.
                    colClipPic(Index).Add(CStr(ClipPicNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_ClipPic, ClipPicNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_Polygon
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Polygon) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    PolygonNum(Index) = PolygonNum(Index) + 1 ' 07/01/12
                    LastCounter = LastCounter + 1 ' 07/01/12
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Polygon
                    TmpSelectedObjectClass(1, LastCounter) = PolygonNum(Index)
                    mcCopy = New cPolygon
                    cPolygonCopy(CType(PastedObject(i), cPolygon), CType(mcCopy, cPolygon))
                    ' 07/01/12

                    With mcCopy
                        ' A polygon shifts its center and each point from 0 to NumPoint - 1 by the
                        ' same dX/dY, so its shape is unchanged.
                        If .FlagBKBoard = False Then
                            dX = (-Xorg + m_MouseDownX) / tmpPageScale - LeftX
                            dY = (-Yorg + m_MouseDownY) / tmpPageScale - TopY
                            .CenterX += dX
                            .CenterY += dY
                            For order = 0 To .NumPoint - 1
                                .PX(order) = .PX(order) + dX
                                .PY(order) = .PY(order) + dY
                            Next
                        Else
                            .FlagBKBoard = True
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    ' Run after the move in both branches, so the center and bounding box are
                    ' recomputed from the points the copy actually has.
                    CalcCenter(CType(mcCopy, cPolygon))
                    CalcBoundingBox(CType(mcCopy, cPolygon))

                    colPolygon(Index).Add(CStr(PolygonNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Polygon, PolygonNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Polygon, PolygonNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_Pole
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Pole) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    PoleNum(Index) = PoleNum(Index) + 1
                    ' 07/01/12
                    LastCounter = LastCounter + 1
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Pole
                    TmpSelectedObjectClass(1, LastCounter) = PoleNum(Index)
                    mcCopy = New cPole
                    cPoleCopy(CType(PastedObject(i), cPole), CType(mcCopy, cPole))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then
                            ' Poles use the same corner-and-size shift as rectangles.
                            rectWidth = .pX2 - .PX1
                            rectHeight = .pY2 - .PY1
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .pX2 = .PX1 + rectWidth
                            .pY2 = .PY1 + rectHeight
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colPole(Index).Add(CStr(PoleNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Pole, PoleNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Pole, PoleNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                Case EnumObjectSelect.mm_Lead
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Lead) = True Then Continue For
                    MaxZorder(Index) = MaxZorder(Index) + 1
                    LeadNum(Index) = LeadNum(Index) + 1
                    LastCounter = LastCounter + 1 ' 07/01/12
                    ReDim Preserve TmpSelectedObjectClass(1, LastCounter)
                    TmpSelectedObjectClass(0, LastCounter) = EnumObjectSelect.mm_Lead
                    TmpSelectedObjectClass(1, LastCounter) = LeadNum(Index)
                    mcCopy = New cLead
                    cLeadCopy(CType(PastedObject(i), cLead), CType(mcCopy, cLead))
                    ' 07/01/12
                    With mcCopy
                        If .FlagBKBoard = False Then
                            ' Both ends of a lead get the same shift independently, so no size
                            ' needs saving: the vector from end 1 to end 2 is unchanged.
                            .PX1 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX1 - LeftX
                            .PY1 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY1 - TopY
                            .PX2 = (-Xorg + m_MouseDownX) / tmpPageScale + .PX2 - LeftX
                            .PY2 = (-Yorg + m_MouseDownY) / tmpPageScale + .PY2 - TopY
                        End If
                        .Zorder = MaxZorder(Index)
                    End With

                    colLead(Index).Add(CStr(LeadNum(Index)), mcCopy)
                    Call SetGroupMember(Index, mcCopy, EnumObjectSelect.mm_Lead, LeadNum(Index), TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)
                    Call SetClipPicMember(Index, mcCopy, EnumObjectSelect.mm_Lead, LeadNum(Index), TmpObjectClipPicTypeArray, TmpObjectClipPicArray)
                    mcCopy = Nothing
                ' Kinds not listed above are ignored like empty slots.
                Case Else
            End Select
        Next i

        ' Example: 3 measures before and 5 after EachMeasuring means indices 3 and 4 were created
        ' by this paste.
        MeasureStartXCounter = mMeasureObject.MeasureNum(Index)

        ' Runs once after the loop, when every copy is already in its collection and all group
        ' links have been gathered.
        Call EachGrouping(Index, TmpObjectObjClassArray, TmpObjectObjNumArray, TmpObjectGroupArray)

        ' Receives the measure links gathered for Arrow and Line copies, together with True and
        ' PastedMeasureObject.
        Call EachMeasuring(Index, TmpObjectMeasureTypeArray, TmpObjectMeasureArray, TmpObjectMeasureGroupArray, True, PastedMeasureObject)
        ' Runs whatever the FlagBKBoard argument is; when it is True the rebuild below is skipped
        ' and no selection is set here.
        Call EraseSelectedObjectClass()
        ' Only with FlagBKBoard False do the new copies become the selection and is the board
        ' redrawn.
        If FlagBKBoard = False Then
            'オブジェクトクラス配列初期化
            ReDim SelectedObjectClass(1, GetUbound(TmpSelectedObjectClass, 1))
            For j = 0 To GetUbound(TmpSelectedObjectClass, 1)
                SelectedObjectClass(0, j) = TmpSelectedObjectClass(0, j)
                SelectedObjectClass(1, j) = TmpSelectedObjectClass(1, j)
            Next j
            Dim mTempArray() As Integer = Nothing
            ' One flag per group on this board, all False, then the groups returned by
            ' GetSelectedGroupNumArray are set. The bound check skips any number outside the flag
            ' array.
            ReDim mGroupObject.m_FlagGroupSelected(mGroupObject.GroupNum(Index) - 1)
            For j = 0 To GetUbound(mGroupObject.m_FlagGroupSelected, 0)
                mGroupObject.m_FlagGroupSelected(j) = False
            Next
            GetSelectedGroupNumArray(Index, mTempArray)
            For j = 0 To GetUbound(mTempArray, 0)
                If mTempArray(j) <= GetUbound(mGroupObject.m_FlagGroupSelected, 0) Then
                    mGroupObject.m_FlagGroupSelected(mTempArray(j)) = True
                End If
            Next
            ' 07/11/19
            ReDim mMeasureObject.m_FlagMeasureSelected(mMeasureObject.MeasureNum(Index) - 1)
            Dim bb As Integer
            ' One flag per measure on this board, all cleared first; then only the range from
            ' MeasureStartXCounter to the current count minus one is set, which marks just the
            ' measures this paste created.
            For bb = 0 To GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
                mMeasureObject.m_FlagMeasureSelected(bb) = False
            Next
            For bb = MeasureStartXCounter To mMeasureObject.MeasureNum(Index) - 1
                mMeasureObject.m_FlagMeasureSelected(bb) = True
            Next bb
            ' The grouping button state is refreshed after the group flags are set, then the board
            ' is redrawn with the negated origin.
            Call SetGroupingButton()   ' 07/09/05
            Call DrawAutoShapeEx(-Xorg, -Yorg) ' 07/03/14

            ' Toolbar format buttons are updated only when the function below reports False.
            If IsfrmBKBoardAutoShapeDrawShown() = False Then
                ToolBarFormatButtonsEnabledChange() ' 07/08/29
            End If

        End If
        ' Runs on every call, even when every entry was skipped or FlagBKBoard is True.
        ReserveReDoUnDoCommentInfoAutoShape()

    End Sub


End Class
End Namespace
