' Handles arrow and line objects on a picture-box canvas. It sizes and orients arrowheads,
' hit-tests the mouse against a line's endpoints, its body and an attached measurement label,
' picks resize cursors, and previews drags as inverted (NOT-mode) rubber-band lines. The hit tests
' IsArrowSelected and CursorInArrow record the part that was hit in ArrowHandlePos.
' ArrowDrawMoveLine and SetArrowLocation later read that value, together with the mouse-down
' point, to decide whether one end moves or the whole line moves. Both drag routines leave their
' result, in screen pixels, in the ArrowSnX/ArrowSnY/ArrowEnX/ArrowEnY fields. Lines tied to a
' measurement take separate paths that keep the move within bounds set by the measurement's
' neighbouring extension arrows.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mArrowObject
    ''' <summary>
    ''' Two arrow collections, one for each canvas Index (0 and 1), keyed by the arrow's object
    ''' number as a string. A Hashtable lookup of a missing key yields Nothing, and every loop here
    ''' skips such gaps.
    ''' </summary>
    Public colArrow(1) As Hashtable
    ''' <summary>
    ''' Style and size of the arrowhead at each end of a line; the length functions read only the
    ''' fields for their own end.
    ''' </summary>
    Public Structure ArrowHead
        Dim tmBeginArrowHeadStyle As EnumArrowHeadStyle
        Dim tmBeginArrowHeadSize As EnumArrowHeadSize
        Dim tmEndArrowHeadStyle As EnumArrowHeadStyle
        Dim tmEndArrowHeadSize As EnumArrowHeadSize
    End Structure
    ''' <summary>
    ''' Screen-pixel start and end of the latest drag preview or placement. They are written by the
    ''' drag, border-line and measured-move routines; SetArrowLocation and the mm_None handle case
    ''' reset them to zero.
    ''' </summary>
    Public ArrowSnX As Double
    Public ArrowSnY As Double
    Public ArrowEnX As Double
    Public ArrowEnY As Double
    Public ArrowAngle As Double
    ''' <summary>
    ''' Constrained offset that SetArrowLocation stores after moving or stretching a single measured
    ''' line, instead of the raw mouse delta.
    ''' </summary>
    Public m_MeasuredPointD As PointD
    ''' <summary>
    ''' Part of the line found by the last hit test. IsArrowSelected and CursorInArrow set it;
    ''' ArrowDrawMoveLine and SetArrowLocation branch on it.
    ''' </summary>
    Public ArrowHandlePos As EnumArrowHandlePos

    ''' <summary>
    ''' In the length functions mm_Circle has its own shorter length table; every other style,
    ''' mm_None included, uses the triangle table.
    ''' </summary>
    Public Enum EnumArrowHeadStyle
        mm_Triangle = 0
        mm_OpenLine = 1
        mm_Circle = 2
        mm_None = 3
    End Enum
    Public Enum EnumArrowHeadSize
        mm_Small = 0
        mm_Medium = 1
        mm_Big = 2
    End Enum
    ''' <summary>
    ''' mm_None makes both drag routines clear the four result fields; the two handle values move
    ''' one end and mm_InArrow moves the whole line.
    ''' </summary>
    Public Enum EnumArrowHandlePos
        mm_None = 0
        mm_No1Handle = 1
        mm_No2Handle = 2
        mm_InArrow = 3
    End Enum
    ''' <summary>
    ''' Highest arrow object number for each canvas Index. IsArrowSelected loops from 1 through this
    ''' value, so arrows numbered above it are never hit-tested.
    ''' </summary>
    Public ArrowNum(1) As Integer
    ''' <summary>
    ''' Multiplier on arrowhead length while the form named frmThumbNailPicEdit is shown; heads
    ''' there come out three times longer before page scaling.
    ''' </summary>
    Private ArrowLAdjustForfrmThumbNailPicEdit As Single = 3
    ''' <summary>
    ''' Double-precision point used for the offsets that the measured-line routines return.
    ''' </summary>
    Public Structure PointD
        Public X As Double
        Public Y As Double
    End Structure

    ''' <summary>
    ''' Looks up a base length from the begin head's style, size and line weight, then applies the
    ''' form multiplier and the page scale. For example, a Medium triangle with weight 3 and page
    ''' scale 1.5 gives 15 × 1.5 = 22.5, or 45 × 1.5 = 67.5 while the thumbnail edit form is shown.
    ''' A size outside the three enum values leaves Length at 0.
    ''' </summary>
    Public Function GetBeginArrowHeadLength(ByVal tmpArrowHead As ArrowHead, ByVal emLineWeight As Single, ByVal tmpPageScale As Single) As Single
        Dim Length As Single

        ' Weights up to 2 take the smaller value of each pair. Circles use 3/8/13 or 6/13/18,
        ' shorter than the 5/10/15 or 8/15/20 used for all other styles.
        If tmpArrowHead.tmBeginArrowHeadStyle <> EnumArrowHeadStyle.mm_Circle Then
            Select Case tmpArrowHead.tmBeginArrowHeadSize
                Case EnumArrowHeadSize.mm_Small
                    If emLineWeight <= 2 Then
                        Length = 5
                    Else
                        Length = 8
                    End If
                Case EnumArrowHeadSize.mm_Medium
                    If emLineWeight <= 2 Then
                        Length = 10
                    Else
                        Length = 15
                    End If
                Case EnumArrowHeadSize.mm_Big
                    If emLineWeight <= 2 Then
                        Length = 15
                    Else
                        Length = 20
                    End If
            End Select
        Else
            Select Case tmpArrowHead.tmBeginArrowHeadSize
                Case EnumArrowHeadSize.mm_Small
                    If emLineWeight <= 2 Then
                        Length = 3
                    Else
                        Length = 6
                    End If
                Case EnumArrowHeadSize.mm_Medium
                    If emLineWeight <= 2 Then
                        Length = 8
                    Else
                        Length = 13
                    End If
                Case EnumArrowHeadSize.mm_Big
                    If emLineWeight <= 2 Then
                        Length = 13
                    Else
                        Length = 18
                    End If
            End Select
        End If

        ' The multiplier is applied before page scaling, so it is scaled along with the base
        ' length.
        If IsFormShown("frmThumbNailPicEdit") Then
            Length = Length * ArrowLAdjustForfrmThumbNailPicEdit
        End If

        ' The page scale is applied last, so the result is in screen pixels at the current zoom.
        GetBeginArrowHeadLength = Length * tmpPageScale

    End Function

    ''' <summary>
    ''' Mirrors GetBeginArrowHeadLength using the end-head fields, so both ends of a line get the
    ''' same length when their styles and sizes match.
    ''' </summary>
    Public Function GetEndArrowHeadLength(ByVal tmpArrowHead As ArrowHead, ByVal emLineWeight As Single, ByVal tmpPageScale As Single) As Single
        Dim Length As Single

        If tmpArrowHead.tmEndArrowHeadStyle <> EnumArrowHeadStyle.mm_Circle Then
            Select Case tmpArrowHead.tmEndArrowHeadSize
                Case EnumArrowHeadSize.mm_Small
                    If emLineWeight <= 2 Then
                        Length = 5
                    Else
                        Length = 8
                    End If
                Case EnumArrowHeadSize.mm_Medium
                    If emLineWeight <= 2 Then
                        Length = 10
                    Else
                        Length = 15
                    End If
                Case EnumArrowHeadSize.mm_Big
                    If emLineWeight <= 2 Then
                        Length = 15
                    Else
                        Length = 20
                    End If
            End Select
        Else
            Select Case tmpArrowHead.tmEndArrowHeadSize
                Case EnumArrowHeadSize.mm_Small
                    If emLineWeight <= 2 Then
                        Length = 3
                    Else
                        Length = 6
                    End If
                Case EnumArrowHeadSize.mm_Medium
                    If emLineWeight <= 2 Then
                        Length = 8
                    Else
                        Length = 13
                    End If
                Case EnumArrowHeadSize.mm_Big
                    If emLineWeight <= 2 Then
                        Length = 13
                    Else
                        Length = 18
                    End If
            End Select
        End If

        If IsFormShown("frmThumbNailPicEdit") Then
            Length = Length * ArrowLAdjustForfrmThumbNailPicEdit
        End If

        GetEndArrowHeadLength = Length * tmpPageScale

    End Function

    ''' <summary>
    ''' Computes one wing of the begin arrowhead as an offset from the begin point (X1, Y1); X1 and
    ''' Y1 are not added to the result, so the caller must add the offset. CP picks which wing.
    ''' Example: line (0,0) to (100,0) with length 10 gives (8.66, -5) when CP is False and (8.66,
    ''' 5) when CP is True. Both wings point back along the line toward point 2, each 30 degrees off
    ''' it.
    ''' </summary>
    Public Sub GetBeginArrowHead(ByVal tmpArrowHead As ArrowHead, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal emLineWeight As Single, ByRef ArrowHeadX As Single, ByRef ArrowHeadY As Single, ByVal tmpPageScale As Single, ByVal CP As Boolean)
        Dim Theta1 As Double
        Dim Ax As Single
        Dim An As Single
        Dim X0 As Single
        Dim Y0 As Single
        Dim Length As Single

        Length = GetBeginArrowHeadLength(tmpArrowHead, emLineWeight, tmpPageScale)

        ' Rotating (0, Length) by 180° ± 30° produces a short vector angled back along the line;
        ' the two signs give mirror-image wings.
        If CP Then
            '------double arrowHead
            RotateXY(0, Length, Pi + Pi / 6, Ax, An)
        Else
            RotateXY(0, Length, Pi - Pi / 6, Ax, An)
        End If

        ' Theta1 rotates the local wing into line direction. Vertical lines skip Atan to avoid
        ' dividing by zero: 0 when the begin point lies below point 2, Pi otherwise.
        If X1 > X2 Then
            Theta1 = 3 * Pi / 2 + System.Math.Atan((Y1 - Y2) / (X1 - X2))
        ElseIf X1 < X2 Then
            Theta1 = Pi / 2 + System.Math.Atan((Y1 - Y2) / (X1 - X2))
        ElseIf Y1 > Y2 Then
            Theta1 = 0
        Else
            Theta1 = Pi
        End If
        ' This second rotation turns the locally built wing into the line's actual direction.
        RotateXY(Ax, An, Theta1, X0, Y0)

        ArrowHeadX = X0
        ArrowHeadY = Y0
    End Sub

    ''' <summary>
    ''' Same construction for the end point (X2, Y2). It starts from (0, -Length) rotated ±30° and
    ''' uses an angle measured from point 1 toward point 2. For line (0,0) to (100,0) with length
    ''' 10, the result is (-8.66, 5) when CP is False and (-8.66, -5) when CP is True, both pointing
    ''' back toward point 1.
    ''' </summary>
    Public Sub GetEndArrowHead(ByVal tmpArrowHead As ArrowHead, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal emLineWeight As Single, ByRef ArrowHeadX As Single, ByRef ArrowHeadY As Single, ByVal tmpPageScale As Single, ByVal CP As Boolean)
        Dim Theta As Double
        Dim Ax As Single
        Dim An As Single
        Dim X0 As Single
        Dim Y0 As Single
        Dim Length As Single

        Length = GetEndArrowHeadLength(tmpArrowHead, emLineWeight, tmpPageScale)

        If CP Then
            '------double arrowHead
            RotateXY(0, -Length, Pi / 6, Ax, An)
        Else
            RotateXY(0, -Length, -Pi / 6, Ax, An)
        End If

        ' The branch order matches GetBeginArrowHead with the endpoints swapped, so the rotation
        ' puts the wing on the far side of point 2.
        If X2 > X1 Then
            Theta = 3 * Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))
        ElseIf X2 < X1 Then
            Theta = Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))
        ElseIf Y2 > Y1 Then
            Theta = 0
        Else
            Theta = Pi
        End If
        RotateXY(Ax, An, Theta, X0, Y0)

        ArrowHeadX = X0
        ArrowHeadY = Y0
    End Sub

    ''' <summary>
    ''' Standard counter-clockwise rotation of (X1, Y1) by Theta radians, returned through XX2 and
    ''' YY2. The ×100 before and ÷100 after cancel out, so the result is the plain rotation. Single
    ''' variables passed ByRef are converted in and copied back by VB.
    ''' </summary>
    Public Sub RotateXY(ByVal X1 As Double, ByVal Y1 As Double, ByVal Theta As Double, ByRef XX2 As Double, ByRef YY2 As Double)
        X1 = X1 * 100
        Y1 = Y1 * 100
        XX2 = X1 * System.Math.Cos(Theta) - Y1 * System.Math.Sin(Theta)
        YY2 = X1 * System.Math.Sin(Theta) + Y1 * System.Math.Cos(Theta)
        XX2 = XX2 / 100
        YY2 = YY2 / 100
    End Sub

    ''' <summary>
    ''' Treats the line as a band HandleBT wide on each side. Two perpendicular offsets, A and B,
    ''' are added to both endpoints to form a four-point polygon, and IsPointInPolygon tests the
    ''' mouse against it. For line (0,0) to (100,0) with HandleBT 4, the polygon spans y = -4 to 4,
    ''' so (50, 3) is inside and (50, 6) is not.
    ''' </summary>
    Public Function IsPtInArrow(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal X As Single, ByVal Y As Single) As Boolean
        Dim CP(3) As Point
        Dim PP As Point
        Dim Theta1 As Double
        Dim A1 As Single
        Dim A2 As Single
        Dim B1 As Single
        Dim B2 As Single

        If X2 > X1 Then
            Theta1 = 3 * Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))
        ElseIf X2 < X1 Then
            Theta1 = Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))
        ElseIf Y2 > Y1 Then
            Theta1 = 0
        Else
            Theta1 = Pi
        End If

        ' Rotating (HandleBT, 0) by the line angle gives a vector perpendicular to the line; its
        ' negation is the opposite side.
        RotateXY(HandleBT, 0, Theta1, A1, A2)

        RotateXY(-HandleBT, 0, Theta1, B1, B2)

        ' The corners go around the band in order (start+A, end+A, end+B, start+B), so the polygon
        ' does not self-intersect. CInt rounds each corner to a whole pixel.
        CP(0).X = CInt(X1 + A1)
        CP(0).Y = CInt(Y1 + A2)

        CP(1).X = CInt(X2 + A1)
        CP(1).Y = CInt(Y2 + A2)

        CP(2).X = CInt(X2 + B1)
        CP(2).Y = CInt(Y2 + B2)

        CP(3).X = CInt(X1 + B1)
        CP(3).Y = CInt(Y1 + B2)

        PP.X = CInt(X)
        PP.Y = CInt(Y)

        ' Any non-zero return from IsPointInPolygon counts as inside.
        If IsPointInPolygon(PP, 4, CP(0)) <> 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Scans every arrow on the canvas Index. It returns True with cNum set only when an endpoint
    ''' handle of an arrow that is already selected is hit. Body and label hits do not return; they
    ''' record in SelectedObjectNumCandidate the hit arrow with the highest Zorder and set
    ''' ArrowHandlePos to mm_InArrow. The function then returns False and leaves cNum untouched.
    ''' </summary>
    Public Function IsArrowSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean

        Dim KeyNum As String
        Dim tmpRect As RECTEx
        Dim tmpZorder As Integer
        Dim objNum As Integer
        Dim flagBKBoardAutoShapeDraw As Boolean = IsfrmBKBoardAutoShapeDrawShown()
        Dim objBKBoardClass As cClipPic = GetBKBoardObject(Index)
        Dim objClass As cLine
        Dim maxObjCount As Integer
        Dim pageScale As Single
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single
        Dim Y2 As Single

        ' Stored coordinates are relative to (Xorg, Yorg) and unscaled. Every test below works in
        ' screen pixels, so the scale is fetched once per call.
        pageScale = GetPageScaleExtend(Pict)

        '----Object has not been selected
        SelectedObjectNumCandidate(EnumObjectSelect.mm_Arrow) = -1

        ' The upper bound is read once. Missing keys inside 1..maxObjCount are skipped by the
        ' Nothing check.
        maxObjCount = ArrowNum(Index)
        For objNum = 1 To maxObjCount
            objClass = CType(colArrow(Index)(CStr(objNum)), cLine)
            If objClass Is Nothing Then Continue For
            ' Outside the background-board shape-drawing form, arrows flagged as board members are
            ' ignored. While that form is shown, arrows already registered to the board object are
            ' skipped instead.
            If Not flagBKBoardAutoShapeDraw Then
                If objClass.FlagBKBoard Then
                    objClass = Nothing
                    Continue For
                End If
            Else
                If IsReggedBKBoardObjectMember(objBKBoardClass, EnumObjectSelect.mm_Arrow, objNum) Then
                    objClass = Nothing
                    Continue For
                End If
            End If

            With objClass
                ' Converts the stored endpoints to screen pixels.
                X1 = Xorg + .PX1 * pageScale
                Y1 = Yorg + .PY1 * pageScale
                X2 = Xorg + .PX2 * pageScale
                Y2 = Yorg + .PY2 * pageScale
            End With

            ' The handle box is a square extending HandleBT pixels around the endpoint.
            SetRect(tmpRect, CInt(X1 - HandleBT), CInt(Y1 - HandleBT), CInt(X1 + HandleBT), CInt(Y1 + HandleBT))
            If PtInRect(tmpRect, CInt(X), CInt(Y)) Then
                ' A handle counts only for an arrow already in the selection. An unselected arrow
                ' falls through to the body test, so clicking near its end selects the whole arrow
                ' rather than starting a resize.
                If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Arrow, objNum) Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                    objClass = Nothing
                    cNum = objNum
                    Return True
                End If
            End If

            SetRect(tmpRect, CInt(X2 - HandleBT), CInt(Y2 - HandleBT), CInt(X2 + HandleBT), CInt(Y2 + HandleBT))
            If PtInRect(tmpRect, CInt(X), CInt(Y)) Then
                If SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Arrow, objNum) Then
                    ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                    objClass = Nothing
                    cNum = objNum
                    Return True
                End If
            End If

            If IsPtInArrow(X1, Y1, X2, Y2, X, Y) Then
                ' tmpZorder starts at 0, so only arrows whose Zorder is higher than every earlier
                ' hit, and above 0, replace the candidate. The topmost overlapping arrow wins.
                If objClass.Zorder > tmpZorder Then
                    tmpZorder = objClass.Zorder
                    SelectedObjectNumCandidate(EnumObjectSelect.mm_Arrow) = objNum
                    ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
                End If
            End If

            ' Check if inside measured line text box
            If objClass.FlagMeasured Then
                ' A label hit counts like a body hit and uses the same Zorder comparison.
                If IsPtInMeasure(Index, Pict, objClass, objNum, X1, Y1, X2, Y2, X, Y, pageScale) Then
                    If objClass.Zorder > tmpZorder Then
                        tmpZorder = objClass.Zorder
                        SelectedObjectNumCandidate(EnumObjectSelect.mm_Arrow) = objNum
                        ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
                    End If
                End If
            End If

            objClass = Nothing
        Next objNum

        ' False here does not mean nothing was hit; callers must also check
        ' SelectedObjectNumCandidate for a body or label hit.
        Return False

    End Function

    ' Check if pointer location is inside measured line text box
    ' Input:
    '   X, Y        Target pointer location
    '   X1, Y1      Arrow start point
    '   X2, Y2      Arrow end point
    '   objNum      Measured line object number
    '   tmpPageScale
    Private Function IsPtInMeasure(ByVal Index As Integer, ByVal Pict As PictureBox,
                                           ByVal objClass As cLine,
                                           ByVal ArrowObjNum As Integer,
                                           ByVal X1 As Single, ByVal Y1 As Single,
                                           ByVal X2 As Single, ByVal Y2 As Single,
                                           ByVal X As Single, ByVal Y As Single,
                                           ByVal tmpPageScale As Single) As Boolean

        ' The label's screen rectangle is rebuilt from the measurement's font and text each call,
        ' so it always matches the current zoom and text.
        Dim measureObjNum As Integer
        Dim objClassMeasure As cMeasure
        Dim strMeasure As String
        Dim strText As String
        Dim FontSize As Integer
        Dim elxy As Single
        measureObjNum = objClass.MeasureObjNum
        ' The measurement is found through the line's MeasureObjNum in colMeasure for the same
        ' canvas Index.
        objClassMeasure = CType(colMeasure(Index)(measureObjNum.ToString), cMeasure)
        If objClassMeasure Is Nothing Then Return False
        ' Hidden measurements and empty label text cannot be hit, so both return False before any
        ' GDI work.
        If objClassMeasure.FlagDrawMeasure = False Then Return False
        Dim tmpMeasureInfo As MeasureInfo = GetMeasureInfo(objClassMeasure, ArrowObjNum)
        If tmpMeasureInfo.strMeasure = String.Empty Then Return False
        Dim hDC As Integer
        With objClassMeasure
            strText = GetFontNameArray(.RectFontName)

            FontSize = .RectFontSize
            Dim flagFontBold As Boolean = .RectFontBold
            Dim fontBold As Integer
            ' 700 and 400 are the GDI bold and normal font weights.
            If flagFontBold Then
                fontBold = 700
            Else
                fontBold = 400
            End If
            ' Font height in pixels is the font size times the page scale times CPointToPixelY,
            ' never less than 3.5 × CPointToPixelY, so small zooms still give a usable label size.
            elxy = FontSize * tmpPageScale * CPointToPixelY
            If elxy < (3.5 * CPointToPixelY) Then elxy = 3.5 * CPointToPixelY

            ' A device context is borrowed from a temporary Graphics only to measure text. It is
            ' released and the Graphics disposed before any further work, since the Graphics
            ' object cannot be used while the HDC is held.
            Dim baseGraphics As System.Drawing.Graphics = Pict.CreateGraphics()
            hDC = baseGraphics.GetHdc()
            Dim TextSize As SizeF = GetMeasureTextSize(hDC, tmpMeasureInfo.strMeasure,
                                    strText, elxy, fontBold, EnumTargetText.MM_Album)
            baseGraphics.ReleaseHdc(hDC)
            baseGraphics.Dispose()

            ' The border gap from GetMeasureBT is scaled with the page, like everything else here.
            Dim tmpBt As Single = GetMeasureBT(.BackColorIndex) * tmpPageScale

            Select Case objClassMeasure.Type
                Case EnumMeasureType.MM_Horz
                    Dim measureRect As RECTEx
                    Dim measureRectTmp1 As RECTEx
                    Dim measureRectTmp2 As RECTEx
                    Dim rectFMeasure As RectangleF
                    ' Centres the text along the line. For X1=100, X2=300 and text width 50, lP1X
                    ' = 175, so the label spans 175 to 225 around the midpoint 200.
                    Dim lP1X As Single = X1 + (X2 - X1 - TextSize.Width) / 2
                    rectFMeasure = GetMeasureRectangleF(lP1X, Y1, objClassMeasure, tmpMeasureInfo, TextSize, tmpBt)
                    SetRect(measureRect, CInt(rectFMeasure.Left), CInt(rectFMeasure.Top), CInt(rectFMeasure.Right), CInt(rectFMeasure.Bottom))

                    CopyRect(measureRectTmp1, measureRect)

                    ' Widens the rectangle by 2 pixels on the left and right so clicks just beside
                    ' the text still count.
                    InflateRect(measureRectTmp1, 2, 0) '--pt select range compensate

                    If PtInRect(measureRectTmp1, CInt(X), CInt(Y)) Then
                        Return True
                    End If
                    Return False
                Case EnumMeasureType.MM_Vert
                    Dim measureRect As RECTEx
                    Dim measureRectTmp1 As RECTEx
                    Dim measureRectTmp2 As RECTEx
                    Dim rectFMeasure As RectangleF
                    ' Vertical labels are laid along Y, so TextSize.Width is used as the vertical
                    ' extent and centred between Y1 and Y2.
                    Dim lP1Y As Single = Y1 + (Y2 - Y1 - TextSize.Width) / 2
                    If Not tmpMeasureInfo.FlagStaggered Then
                        SetRect(measureRect, CInt(X1 - TextSize.Height - tmpBt), CInt(lP1Y), CInt(X1 - tmpBt), CInt(lP1Y + TextSize.Width))
                    Else
                        SetRect(measureRect, CInt(X1 + tmpBt), CInt(lP1Y), CInt(X1 + TextSize.Height + tmpBt), CInt(lP1Y + TextSize.Width))
                    End If
                    ' The rectangle actually tested comes from GetMeasureRectangleF, which
                    ' replaces the one built just above.
                    rectFMeasure = GetMeasureRectangleF(X1, lP1Y, objClassMeasure, tmpMeasureInfo, TextSize, tmpBt)
                    SetRect(measureRect, CInt(rectFMeasure.Left), CInt(rectFMeasure.Top), CInt(rectFMeasure.Right), CInt(rectFMeasure.Bottom))

                    CopyRect(measureRectTmp2, measureRect)

                    ' For vertical labels the 2-pixel allowance goes on the top and bottom
                    ' instead.
                    InflateRect(measureRectTmp2, 0, 2) '--pt select range compensate

                    If PtInRect(measureRectTmp2, CInt(X), CInt(Y)) Then
                        Return True
                    End If
                    Return False
                Case EnumMeasureType.MM_Diagonal
                    ' Diagonal labels are laid out as if the line were horizontal from (X1, Y1)
                    ' with the same length. Each corner is then rotated about (X1, Y1) by the
                    ' measurement's Angle.
                    Dim Length As Single = CSng(System.Math.Sqrt(CDbl(((X1 - X2) * (X1 - X2)) + ((Y1 - Y2) * (Y1 - Y2)))))
                    Dim MeasureArrange(3) As Point
                    Dim MeasureAngle As Single = objClassMeasure.Angle
                    Dim MeasurePoint As Point = New Point(CInt(X), CInt(Y))
                    Dim MeasureX1 As Single = X1 + Length
                    Dim MeasureY1 As Single = Y1

                    ' Same centring as the horizontal case, using the unrotated length instead of
                    ' X2.
                    Dim lP1X As Single = X1 + (MeasureX1 - X1 - TextSize.Width) / 2
                    Dim rectFMeasure As RectangleF = GetMeasureRectangleF(lP1X, Y1, objClassMeasure, tmpMeasureInfo, TextSize, tmpBt)

                    RotateXY(rectFMeasure.Left - X1, rectFMeasure.Top - Y1, MeasureAngle, MeasureX1, MeasureY1)
                    Dim xy As PointF = New PointF(X1 + MeasureX1, Y1 + MeasureY1)

                    Dim rectfMeasure1 As RectangleF = New RectangleF(rectFMeasure.Left, rectFMeasure.Top, rectFMeasure.Width, rectFMeasure.Height)
                    rectfMeasure1.Inflate(2, 0)
                    ' Each corner of the widened rectangle is rotated relative to (X1, Y1) and
                    ' shifted back, giving the four points of the tilted label in order.
                    RotateXY(rectfMeasure1.Left - X1, rectfMeasure1.Top - Y1, MeasureAngle, MeasureX1, MeasureY1)
                    Dim Xm As Single = X1 + MeasureX1
                    Dim Ym As Single = Y1 + MeasureY1
                    MeasureArrange(0).X = CInt(Xm)
                    MeasureArrange(0).Y = CInt(Ym)

                    RotateXY(rectfMeasure1.Right - X1, rectfMeasure1.Top - Y1, MeasureAngle, MeasureX1, MeasureY1)
                    Xm = X1 + MeasureX1
                    Ym = Y1 + MeasureY1
                    MeasureArrange(1).X = CInt(Xm)
                    MeasureArrange(1).Y = CInt(Ym)

                    RotateXY(rectfMeasure1.Right - X1, rectfMeasure1.Bottom - Y1, MeasureAngle, MeasureX1, MeasureY1)
                    Xm = X1 + MeasureX1
                    Ym = Y1 + MeasureY1
                    MeasureArrange(2).X = CInt(Xm)
                    MeasureArrange(2).Y = CInt(Ym)

                    RotateXY(rectfMeasure1.Left - X1, rectfMeasure1.Bottom - Y1, MeasureAngle, MeasureX1, MeasureY1)
                    Xm = X1 + MeasureX1
                    Ym = Y1 + MeasureY1
                    MeasureArrange(3).X = CInt(Xm)
                    MeasureArrange(3).Y = CInt(Ym)
                    ' The rotated rectangle is tested as a polygon. A measurement Type outside the
                    ' three cases leaves the function without a Return, so it yields False.
                    If IsPointInPolygon(MeasurePoint, 4, MeasureArrange(0)) <> 0 Then
                        Return True
                    Else
                        Return False
                    End If

            End Select
        End With

    End Function

    ''' <summary>
    ''' Picks a two-headed resize cursor that matches the line's slope. The line angle is snapped to
    ''' one of 17 steps of 22.5°, numbered 0 to 16 as in the diagram. For example, (0,0) to
    ''' (100,-100) gives 5Pi/4, index 10, and SizeNESW; a horizontal line gives index 4 or 12 and
    ''' SizeWE.
    ''' </summary>
    Private Function GetDirectionCursor(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Cursor
        Dim Theta As Double
        Dim DeltaTheta As Double
        Dim k As Integer
        Dim DirectIndex As Integer
        '
        '========================================================================================================================
        '
        '                                                 8
        '                                       9                 7
        '                             10                                  6
        '                    11                                                  5
        '             12                                                                  4
        '                    13                                                  3
        '                             14                                  2
        '                                      15                  1
        '                                                0 16
        DeltaTheta = Pi / 8             '            90/16=45/8=22.5=Pi/8
        ' Lines whose end lies to the right of their start get indices 8 to 16, the others 0 to 8.
        ' Exactly vertical lines go to 0 or 8 without Atan, avoiding division by zero.
        If X2 > X1 Then
            Theta = 3 * Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))   '             3rd and 4th  Quardrant (270~359.99 deg) working
            ' CInt rounds to the nearest index, with exact halves going to the even one; Theta is
            ' then snapped to that index.
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        ElseIf X2 < X1 Then
            Theta = Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))    '             1st and 2nd  Quardrant (180~269.99 deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        ElseIf Y2 > Y1 Then
            Theta = 0           '                                          on the Y+    (270 deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        Else
            Theta = Pi          '                                          on the Y-   (90 Deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        End If

        ' The ranges overlap at 1, 3, 9 and 11, and the first matching branch wins. NS covers 0,
        ' 1, 7, 8, 9, 15 and 16; NESW covers 2, 3, 10 and 11; WE covers 4, 5, 12 and 13; NWSE
        ' covers 6 and 14.
        If DirectIndex >= 15 Or DirectIndex <= 1 Or (DirectIndex >= 7 And DirectIndex <= 9) Then
            Return Cursors.SizeNS
        ElseIf (DirectIndex >= 1 And DirectIndex <= 3) Or (DirectIndex >= 9 And DirectIndex <= 11) Then
            Return Cursors.SizeNESW
        ElseIf (DirectIndex >= 3 And DirectIndex <= 5) Or (DirectIndex >= 11 And DirectIndex <= 13) Then
            Return Cursors.SizeWE
        Else
            Return Cursors.SizeNWSE
        End If
    End Function
    ''' <summary>
    ''' Same angle snapping as GetDirectionCursor, but each cursor is turned 90 degrees. A
    ''' horizontal line (index 4 or 12) gives SizeNS and a vertical one gives SizeWE, so the cursor
    ''' runs across the line rather than along it.
    ''' </summary>
    Private Function GetMeasuredDirectionCursor(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Cursor
        Dim Theta As Double
        Dim DeltaTheta As Double
        Dim k As Integer
        Dim DirectIndex As Integer
        '
        '========================================================================================================================
        '
        '                                                 8
        '                                       9                 7
        '                             10                                  6
        '                    11                                                  5
        '             12                                                                  4
        '                    13                                                  3
        '                             14                                  2
        '                                      15                  1
        '                                                0 16
        DeltaTheta = Pi / 8             '            90/16=45/8=22.5=Pi/8
        If X2 > X1 Then
            Theta = 3 * Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))   '             3rd and 4th  Quardrant (270~359.99 deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        ElseIf X2 < X1 Then
            Theta = Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))    '             1st and 2nd  Quardrant (180~269.99 deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        ElseIf Y2 > Y1 Then
            Theta = 0           '                                          on the Y+    (270 deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        Else
            Theta = Pi          '                                          on the Y-   (90 Deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        End If

        If DirectIndex >= 15 Or DirectIndex <= 1 Or (DirectIndex >= 7 And DirectIndex <= 9) Then
            Return Cursors.SizeWE
        ElseIf (DirectIndex >= 1 And DirectIndex <= 3) Or (DirectIndex >= 9 And DirectIndex <= 11) Then
            Return Cursors.SizeNWSE
        ElseIf (DirectIndex >= 3 And DirectIndex <= 5) Or (DirectIndex >= 11 And DirectIndex <= 13) Then
            Return Cursors.SizeNS
        Else
            Return Cursors.SizeNESW
        End If
    End Function

    ''' <summary>
    ''' Sets the hover cursor and ArrowHandlePos for the selection slot objNum when that slot holds
    ''' an arrow or a line. Tests are checked in priority order: start handle, end handle, line
    ''' body, then measurement label. Grouped objects report False on their handles. It returns True
    ''' as soon as one test matches.
    ''' </summary>
    Public Function CursorInArrow(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean

        Dim selObjectClass As EnumObjectSelect
        Dim selectedObjectNum As Integer
        Dim objClass As cLine = Nothing
        Dim pageScale As Single

        ' Row 0 of SelectedObjectClass holds the object kind of selection slot objNum; row 1 holds
        ' that object's number.
        selObjectClass = CType(SelectedObjectClass(0, objNum), EnumObjectSelect)
        selectedObjectNum = SelectedObjectClass(1, objNum)
        If selObjectClass = EnumObjectSelect.mm_Arrow Or selObjectClass = EnumObjectSelect.mm_Line Then
            pageScale = GetPageScaleExtend(Pict)

            objClass = CType(GetSelectedObjectClass(Index, objNum), cLine)
            If objClass Is Nothing Then Return False

            Dim X1 As Single
            Dim X2 As Single
            Dim Y1 As Single
            Dim Y2 As Single
            Dim rectTmp As RECTEx

            With objClass
                X1 = Xorg + .PX1 * pageScale
                Y1 = Yorg + .PY1 * pageScale
                X2 = Xorg + .PX2 * pageScale
                Y2 = Yorg + .PY2 * pageScale
            End With

            SetRect(rectTmp, CInt(X1 - HandleBT), CInt(Y1 - HandleBT), CInt(X1 + HandleBT), CInt(Y1 + HandleBT))
            If PtInRect(rectTmp, CInt(X), CInt(Y)) Then
                ' Grouped lines cannot be resized by their own handles, so the start handle
                ' reports no hit.
                If objClass.FlagGrouped Then
                    objClass = Nothing
                    Return False
                Else
                    objClass = Nothing
                    Pict.Cursor = GetDirectionCursor(X1, Y1, X2, Y2)
                    ArrowHandlePos = EnumArrowHandlePos.mm_No1Handle
                    Return True
                End If
            End If

            SetRect(rectTmp, CInt(X2 - HandleBT), CInt(Y2 - HandleBT), CInt(X2 + HandleBT), CInt(Y2 + HandleBT))
            If PtInRect(rectTmp, CInt(X), CInt(Y)) Then
                ' In single measured-line mode, the selected measured line's end handle shows a
                ' cross and counts as a hit even when the line is grouped.
                If objClass.FlagMeasured Then
                    If m_FlagSingleMeasuredLineMove Then
                        If selectedObjectNum = m_MeasuredLineObjNum Then
                            Pict.Cursor = Cursors.Cross
                            ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                            objClass = Nothing
                            Return True
                        End If
                    End If
                End If
                If objClass.FlagGrouped Then
                    objClass = Nothing
                    Return False
                Else
                    objClass = Nothing
                    Pict.Cursor = GetDirectionCursor(X1, Y1, X2, Y2)
                    ArrowHandlePos = EnumArrowHandlePos.mm_No2Handle
                    Return True
                End If
            End If

            If IsPtInArrow(X1, Y1, X2, Y2, X, Y) Then
                If objClass.FlagMeasured Then
                    If m_FlagSingleMeasuredLineMove Then
                        If selectedObjectNum = m_MeasuredLineObjNum Then
                            Pict.Cursor = Cursors.SizeAll
                            ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
                            objClass = Nothing
                            Return True
                        End If
                    End If
                End If
                ' Ctrl while over the body shows the drag-copy cursor; otherwise the move cursor
                ' is shown.
                If (KeyValues And Keys.Control) <> 0 Then
                    Pict.Cursor = DragCopyCursor
                Else
                    Pict.Cursor = Cursors.SizeAll
                End If
                ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
                objClass = Nothing
                Return True
            End If

            ' Check if inside measured line text box
            If objClass.FlagMeasured Then
                ' Label hits are checked only after the handle and body tests fail.
                If IsPtInMeasure(Index, Pict, objClass, selectedObjectNum, X1, Y1, X2, Y2, X, Y, pageScale) Then
                    Pict.Cursor = Cursors.SizeAll
                    ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
                    objClass = Nothing
                    Return True
                End If
            End If

            objClass = Nothing

        End If
        Return False

    End Function

    ''' <summary>
    ''' Draws the live drag preview as a one-pixel line in inverted (NOT) mode, so drawing the same
    ''' segment again restores the pixels underneath. It chooses between three paths: a group-handle
    ''' resize, a single measured-line move or stretch, or a plain handle or body drag. The final
    ''' screen endpoints are left in ArrowSnX/ArrowSnY/ArrowEnX/ArrowEnY.
    ''' </summary>
    Public Sub ArrowDrawMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer, ByVal blnFlag As Boolean)

        Dim objClass As Object = GetSelectedObjectClass(Index, objNum)
        Dim selectedObjectNum As Integer
        selectedObjectNum = SelectedObjectClass(1, objNum)
        Dim ObjectClass As EnumObjectSelect = CType(SelectedObjectClass(0, objNum), EnumObjectSelect)
        Dim FlagShiftKey As Boolean
        Dim FlagGroupedSelect As Boolean
        Dim FlagSingleMeasuredLineMove As Boolean
        Dim tmpPageScale As Single

        If objClass Is Nothing Then
            Exit Sub
        End If
        ' Shift in KeyValues turns on angle snapping here.
        If (KeyValues And Keys.Shift) <> 0 Then
            FlagShiftKey = True
        Else
            FlagShiftKey = False
        End If

        tmpPageScale = GetPageScaleExtend(Pict)

        ' objClass is late-bound Object so that both arrow and line classes work. The endpoints
        ' are converted to screen pixels.
        Dim X1 As Double = Xorg + objClass.PX1 * tmpPageScale
        Dim Y1 As Double = Yorg + objClass.PY1 * tmpPageScale
        Dim X2 As Double = Xorg + objClass.PX2 * tmpPageScale
        Dim Y2 As Double = Yorg + objClass.PY2 * tmpPageScale
        ' The drag delta is measured from the mouse-down point stored elsewhere, not from the
        ' previous mouse-move event.
        Dim MoveX As Double = X - m_MouseDownX
        Dim MoveY As Double = Y - m_MouseDownY

        FlagGroupedSelect = objClass.FlagGrouped

        ' Single measured-line mode applies only when the slot holds a line, that line is
        ' measured, and its number matches m_MeasuredLineObjNum.
        FlagSingleMeasuredLineMove = False
        If m_FlagSingleMeasuredLineMove = True Then
            If SelectedObjectClass(0, objNum) = EnumObjectSelect.mm_Line Then
                If objClass.FlagMeasured Then
                    If selectedObjectNum = m_MeasuredLineObjNum Then
                        FlagSingleMeasuredLineMove = True
                    End If
                End If
            End If
        End If


        ' When a grouped object is dragged by a group handle, its segment is stretched with the
        ' group's bounding rectangle instead of by its own handles.
        If Not FlagSingleMeasuredLineMove And FlagGroupedSelect And GroupRectHandlePos <> EnumRectHandlePos.mm_None Then

            If objClass.FlagMeasured Then
                Dim obMeasure As cMeasure
                obMeasure = colMeasure(Index)(objClass.MeasureObjNum.ToString)
                If Not obMeasure Is Nothing Then
                    ' Diagonal measurements force the Shift behaviour. With Shift, the side
                    ' handles 2, 4, 6 and 8 draw nothing for measured lines.
                    If obMeasure.Type = EnumMeasureType.MM_Diagonal Then
                        FlagShiftKey = True
                    End If
                    obMeasure = Nothing
                End If
                If FlagShiftKey Then
                    If GroupRectHandlePos = EnumRectHandlePos.mm_No2Handle Or
                    GroupRectHandlePos = EnumRectHandlePos.mm_No4Handle Or
                    GroupRectHandlePos = EnumRectHandlePos.mm_No6Handle Or
                    GroupRectHandlePos = EnumRectHandlePos.mm_No8Handle Then
                        Exit Sub
                    End If
                End If
            End If

            ' The endpoints are passed as a rectangle (start as left/top, end as right/bottom).
            ' SetOnCaseKeyValue rescales it against the group boundary, and the fields are read
            ' back as the new endpoints.
            Dim tmpSelectedRectF As RECTF = SetRectF(CSng(X1), CSng(Y1), CSng(X2), CSng(Y2))
            Dim tmpBoundaryRectF As RECTF = GetGroupBoundaryRect(Index, objClass, Xorg, Yorg, tmpPageScale)

            SetOnCaseKeyValue(FlagShiftKey, tmpSelectedRectF, tmpBoundaryRectF, FlagGroupedSelect, CSng(MoveX), CSng(MoveY), GroupRectHandlePos)
            X1 = tmpSelectedRectF.LeftF
            Y1 = tmpSelectedRectF.TopF
            X2 = tmpSelectedRectF.RightF
            Y2 = tmpSelectedRectF.BottomF

            ' Every preview draw saves the old ROP mode and pen, then restores and deletes them.
            ' Without this the device context would keep drawing inverted lines with a leaked pen.
            Dim tROP2 As Integer = SetROP2NOT(pHDC)
            Dim tPen As Integer = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
            Dim tmpPen As Integer = SelectObject(pHDC, tPen)
            Dim tmpPoint As Point
            MoveToEx(pHDC, X2, Y2, tmpPoint)
            LineTo(pHDC, X1, Y1)
            SelectObject(pHDC, tmpPen)
            DeleteObject(tPen)
            SetROP2(pHDC, tROP2)

            ' These fields keep the last preview for later use, whatever path drew it.
            ArrowSnX = X1
            ArrowSnY = Y1
            ArrowEnX = X2
            ArrowEnY = Y2


        Else
            Dim rectTmp As RECTEx
            Dim Ax As Single
            Dim ay As Single
            ' The handle cases act only if the mouse went down inside that handle's box, so
            ' ArrowHandlePos left over from an earlier hover cannot trigger a resize.
            Select Case ArrowHandlePos
                Case EnumArrowHandlePos.mm_No1Handle
                    SetRect(rectTmp, CInt(X1 - HandleBT), CInt(Y1 - HandleBT), CInt(X1 + HandleBT), CInt(Y1 + HandleBT))
                    If PtInRect(rectTmp, CInt(m_MouseDownX), CInt(m_MouseDownY)) Then
                        If objClass.FlagGrouped Then
                            Exit Sub
                        Else
                            Pict.Cursor = Cursors.Cross
                            X1 = X1 + MoveX
                            Y1 = Y1 + MoveY
                            ' With Shift, the moved start is snapped around the fixed end in 15°
                            ' steps.
                            If FlagShiftKey Then
                                AngleByStep(X2, Y2, X1, Y1)
                            End If
                            Dim tROP2 As Integer = SetROP2NOT(pHDC)
                            Dim tPen As Integer = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                            Dim tmpPen As Integer = SelectObject(pHDC, tPen)
                            Dim tmpPoint As Point
                            MoveToEx(pHDC, X2, Y2, tmpPoint)
                            LineTo(pHDC, X1, Y1)
                            SelectObject(pHDC, tmpPen)
                            DeleteObject(tPen)
                            SetROP2(pHDC, tROP2)

                            ArrowSnX = X1
                            ArrowSnY = Y1
                            ArrowEnX = X2
                            ArrowEnY = Y2
                        End If
                    End If
                Case EnumArrowHandlePos.mm_No2Handle
                    SetRect(rectTmp, CInt(X2 - HandleBT), CInt(Y2 - HandleBT), CInt(X2 + HandleBT), CInt(Y2 + HandleBT))
                    If PtInRect(rectTmp, CInt(m_MouseDownX), CInt(m_MouseDownY)) Then
                        If m_FlagSingleMeasuredLineMove Then
                            If SelectedObjectClass(0, objNum) = EnumObjectSelect.mm_Line Then
                                If FlagGroupedSelect Then
                                    If objClass.FlagMeasured Then
                                        If m_FlagSingleMeasuredLineMove Then
                                            If selectedObjectNum = m_MeasuredLineObjNum Then
                                                ' A selected measured line's end handle stretches
                                                ' only along its own direction. The helper also
                                                ' rewrites MoveX and MoveY with the constrained
                                                ' offset.
                                                MeasuredSingleLineStretch(Index, X, Y, X1, Y1, X2, Y2, MoveX, MoveY, Xorg, Yorg, tmpPageScale)

                                                Dim tROP2 As Integer = SetROP2NOT(pHDC)
                                                Dim tPen As Integer = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                                                Dim tmpPen As Integer = SelectObject(pHDC, tPen)
                                                Dim tmpPoint As Point
                                                MoveToEx(pHDC, X1, Y1, tmpPoint)
                                                LineTo(pHDC, X2, Y2)
                                                SelectObject(pHDC, tmpPen)
                                                DeleteObject(tPen)
                                                SetROP2(pHDC, tROP2)
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If objClass.FlagGrouped Then
                            Exit Sub
                        Else
                            Pict.Cursor = Cursors.Cross
                            X2 = X2 + MoveX
                            Y2 = Y2 + MoveY
                            If FlagShiftKey Then
                                AngleByStep(X1, Y1, X2, Y2)
                            End If
                            Dim tROP2 As Integer = SetROP2NOT(pHDC)
                            Dim tPen As Integer = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                            Dim tmpPen As Integer = SelectObject(pHDC, tPen)
                            Dim tmpPoint As Point
                            MoveToEx(pHDC, X1, Y1, tmpPoint)
                            LineTo(pHDC, X2, Y2)
                            SelectObject(pHDC, tmpPen)
                            DeleteObject(tPen)
                            SetROP2(pHDC, tROP2)

                            ArrowSnX = X1
                            ArrowSnY = Y1
                            ArrowEnX = X2
                            ArrowEnY = Y2
                        End If
                    End If
                Case EnumArrowHandlePos.mm_InArrow
                    If m_FlagSingleMeasuredLineMove Then
                        If SelectedObjectClass(0, objNum) = EnumObjectSelect.mm_Line Then
                            If FlagGroupedSelect Then
                                If objClass.FlagMeasured Then
                                    If m_FlagSingleMeasuredLineMove Then
                                        If selectedObjectNum = m_MeasuredLineObjNum Then
                                            ' The measured line moves by the offset from
                                            ' MeasuredSingleLineMove, which rewrites MoveX and
                                            ' MoveY. MeasuredSingleArrowMove then uses those
                                            ' constrained values to redraw the neighbouring
                                            ' extension arrows.
                                            MeasuredSingleLineMove(Index, X, Y, X1, Y1, X2, Y2, MoveX, MoveY, Xorg, Yorg, tmpPageScale)
                                            Dim tROP2a As Integer = SetROP2NOT(pHDC)
                                            Dim tPena As Integer = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                                            Dim tmpPena As Integer = SelectObject(pHDC, tPena)
                                            Dim tmpPointa As Point
                                            MoveToEx(pHDC, X1, Y1, tmpPointa)
                                            LineTo(pHDC, X2, Y2)
                                            SelectObject(pHDC, tmpPena)
                                            DeleteObject(tPena)
                                            SetROP2(pHDC, tROP2a)

                                            MeasuredSingleArrowMove(Index, pHDC, MoveX, MoveY, Xorg, Yorg, tmpPageScale)
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' blnFlag controls only the cursor change; the preview is drawn either way.
                    If blnFlag = True Then Pict.Cursor = Cursors.SizeAll
                    Dim tROP2 As Integer = SetROP2NOT(pHDC)
                    Dim tPen As Integer = CreatePen(PS_SOLID, 1, FromColor(Color.Black))
                    Dim tmpPen As Integer = SelectObject(pHDC, tPen)

                    Dim tmpPoint As Point
                    ' A body drag shifts both endpoints by the same raw mouse delta, keeping the
                    ' line's length and angle.
                    MoveToEx(pHDC, X1 + MoveX, Y1 + MoveY, tmpPoint)
                    LineTo(pHDC, X2 + MoveX, Y2 + MoveY)
                    SelectObject(pHDC, tmpPen)
                    DeleteObject(tPen)
                    SetROP2(pHDC, tROP2)
                    ArrowSnX = X1 + MoveX
                    ArrowSnY = Y1 + MoveY
                    ArrowEnX = X2 + MoveX
                    ArrowEnY = Y2 + MoveY
                ' With no part hit, the preview fields are cleared and nothing is drawn.
                Case EnumArrowHandlePos.mm_None
                    ArrowSnX = 0
                    ArrowSnY = 0
                    ArrowEnX = 0
                    ArrowEnY = 0
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies the constrained move offset to both endpoints, publishes them to the preview fields,
    ''' and overwrites pX/pY with that offset so the caller's later steps use it.
    ''' </summary>
    Private Sub MeasuredSingleLineMove(ByVal Index As Integer, ByVal X As Double, ByVal Y As Double, ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef pX As Double, ByRef pY As Double, ByVal Xorg As Double, ByVal Yorg As Double, ByVal tmpPageScale As Double)

        Dim tmpPointD As PointD = GetMeasuredMoveDef(Index, X, Y, Xorg, Yorg, tmpPageScale)
        X1 = X1 + tmpPointD.X
        X2 = X2 + tmpPointD.X
        Y1 = Y1 + tmpPointD.Y
        Y2 = Y2 + tmpPointD.Y
        ArrowSnX = X1
        ArrowSnY = Y1
        ArrowEnX = X2
        ArrowEnY = Y2
        pX = tmpPointD.X
        pY = tmpPointD.Y
    End Sub
    ''' <summary>
    ''' Previews how the measured line's neighbouring extension arrows change as the line moves by
    ''' (pX, pY). On each neighbour, only the end attached to the measured line is shifted, and the
    ''' result is drawn with pen style 2, the GDI dotted style.
    ''' </summary>
    Private Sub MeasuredSingleArrowMove(ByVal Index As Integer, ByVal pHDC As Integer, ByVal pX As Double, ByVal pY As Double, ByVal Xorg As Double, ByVal Yorg As Double, ByVal tmpPageScale As Double)
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim Theta As Double
        Dim ObjClass As cLine
        Dim objClass1 As cLine = Nothing
        Dim objClass2 As cLine = Nothing
        Dim PreArrowObjClass As cLine = Nothing
        Dim NextArrowObjClass As cLine = Nothing
        ObjClass = colLine(Index)(CType(m_MeasuredLineObjNum, String))
        If ObjClass Is Nothing Then Exit Sub
        With ObjClass
            X1 = Xorg + .PX1 * tmpPageScale
            Y1 = Yorg + .PY1 * tmpPageScale
            X2 = Xorg + .PX2 * tmpPageScale
            Y2 = Yorg + .PY2 * tmpPageScale
        End With
        ' A vertical measured line uses Pi/2 directly, avoiding division by zero.
        If X1 <> X2 Then
            Theta = System.Math.Atan((Y2 - Y1) / (X2 - X1))
        Else
            Theta = System.Math.PI / 2
        End If
        Dim PreArrowObjNum As Integer
        Dim NextArrowObjNum As Integer
        Dim objMeaasure As cMeasure
        Dim PreX1 As Double
        Dim PreY1 As Double
        Dim currentObjClass As cLine

        ' The previous neighbour number comes back as 0 when there is none, and the next as 10000.
        GetNeighborArrowNum(Index, ObjClass, m_MeasuredLineObjNum, PreArrowObjNum, NextArrowObjNum)
        objMeaasure = colMeasure(Index)(ObjClass.MeasureObjNum.ToString)
        If objMeaasure Is Nothing Then Exit Sub

        If PreArrowObjNum <> 0 Then
            objClass1 = colArrow(Index)(CType(PreArrowObjNum, String))
            If objClass1 Is Nothing Then Exit Sub
        Else
            ' For double-row measurements, a missing neighbour falls back to the last arrow in the
            ' measurement's ArrowObjNum list.
            If objMeaasure.Row = EnumMeasureRow.MM_Double Then
                PreArrowObjNum = objMeaasure.ArrowObjNum(CInt(objMeaasure.ArrowNum - 1))
                objClass1 = colArrow(Index)(CType(PreArrowObjNum, String))
            End If
        End If
        If NextArrowObjNum <> 10000 Then
            objClass2 = colArrow(Index)(CType(NextArrowObjNum, String))
            If objClass2 Is Nothing Then Exit Sub
        Else
            If objMeaasure.Row = EnumMeasureRow.MM_Double Then
                NextArrowObjNum = objMeaasure.ArrowObjNum(CInt(objMeaasure.ArrowNum - 1))
                objClass2 = colArrow(Index)(CType(NextArrowObjNum, String))
            End If
        End If
        ' The measured line's screen start is kept, because X1/Y1 are about to be reused for the
        ' neighbour's endpoints.
        PreX1 = X1
        PreY1 = Y1
        If objClass1 IsNot Nothing Then
            With objClass1
                X1 = Xorg + .PX1 * tmpPageScale
                Y1 = Yorg + .PY1 * tmpPageScale
                X2 = Xorg + .PX2 * tmpPageScale
                Y2 = Yorg + .PY2 * tmpPageScale

                ' Measures the distance from the measured line's start to a line parallel to it
                ' through the neighbour's start. Under 1 pixel means the neighbour's start sits on
                ' the measured line, so the start moves; otherwise the end moves.
                Dim lH As Double = GetVerticalLineFootH(Theta, X1, Y1, PreX1, PreY1)
                If lH < 1 Then
                    X1 = X1 + pX
                    Y1 = Y1 + pY
                Else
                    X2 = X2 + pX
                    Y2 = Y2 + pY

                End If
            End With
            ' The ROP mode is not changed here, so this draws in whatever mode the device context
            ' already has.
            Dim tPen As Integer = CreatePen(2, 1, FromColor(Color.Black))
            Dim tmpPen As Integer = SelectObject(pHDC, tPen)
            Dim tmpPoint As Point
            MoveToEx(pHDC, X1, Y1, tmpPoint)
            LineTo(pHDC, X2, Y2)
            SelectObject(pHDC, tmpPen)
            DeleteObject(tPen)
        End If
        If objClass2 IsNot Nothing Then
            With objClass2
                X1 = Xorg + .PX1 * tmpPageScale
                Y1 = Yorg + .PY1 * tmpPageScale
                X2 = Xorg + .PX2 * tmpPageScale
                Y2 = Yorg + .PY2 * tmpPageScale


                Dim lH As Double = GetVerticalLineFootH(Theta, X1, Y1, PreX1, PreY1)
                If lH < 1 Then
                    X1 = X1 + pX
                    Y1 = Y1 + pY
                Else
                    X2 = X2 + pX
                    Y2 = Y2 + pY

                End If
            End With
            Dim tPen As Integer = CreatePen(2, 1, FromColor(Color.Black))
            Dim tmpPen As Integer = SelectObject(pHDC, tPen)
            Dim tmpPoint As Point
            MoveToEx(pHDC, X1, Y1, tmpPoint)
            LineTo(pHDC, X2, Y2)
            SelectObject(pHDC, tmpPen)
            DeleteObject(tPen)
        End If

    End Sub
    ''' <summary>
    ''' Converts a perpendicular distance h into a length along a sub-line at angle Theta by
    ''' dividing by |cos Theta|. For h = 10 and Theta = Pi/3 it gives 20. An argument exactly equal
    ''' to Pi/2 returns h unchanged.
    ''' </summary>
    Private Function Seth(ByVal h As Single, ByVal Theta As Single) As Single
        If Theta = System.Math.PI / 2 Then
            Seth = h
        Else
            Seth = CSng(System.Math.Abs(h / System.Math.Cos(CDbl(Theta))))
        End If

    End Function
    ''' <summary>
    ''' Returns the offset by which a measured line may move when dragged by its body. The
    ''' neighbouring extension arrow (Arr1) is resized so that its far end stays put and its new
    ''' length equals the mouse's distance from that far end. That length is held between a 2-pixel
    ''' minimum and an upper bound. It returns a zero offset when any needed object is missing.
    ''' </summary>
    Private Function GetMeasuredMoveDef(ByVal Index As Integer, ByVal X As Double, ByVal Y As Double, ByVal Xorg As Double, ByVal Yorg As Double, ByVal tmpPageScale As Double) As PointD
        Dim ObjClass As cLine
        Dim objClass1 As cLine = Nothing
        Dim objClass2 As cLine = Nothing
        Dim PreArrowObjClass As cLine = Nothing
        Dim NextArrowObjClass As cLine = Nothing
        Dim tmpPointD As PointD
        Dim FlagOutRange As Integer
        Dim A As Double
        Dim B As Double
        Dim H1m As Double
        Dim H2m As Double
        Dim EnH As Double
        Dim Theta As Double
        Dim objMeasure As cMeasure
        Dim Aarr As Double
        ' The minimum extension length is 2 pixels at scale 1 and grows with zoom.
        Dim measuredMino As Double = 2 * tmpPageScale
        Dim PrearrowObjNum As Integer
        Dim Nextarrowobjnum As Integer
        Dim Arr1W As Double
        Dim Arr1H As Double
        Dim Arr2W As Double
        Dim Arr2H As Double
        Dim Arr1X1 As Double
        Dim Arr1Y1 As Double
        Dim Arr1X2 As Double
        Dim Arr1Y2 As Double
        Dim Arr2X1 As Double
        Dim Arr2Y1 As Double
        Dim Arr2X2 As Double
        Dim Arr2Y2 As Double
        Dim PtX As Double
        Dim PtY As Double
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        ObjClass = colLine(Index)(CType(m_MeasuredLineObjNum, String))
        If ObjClass Is Nothing Then Return tmpPointD
        With colMeasure(Index)
            objMeasure = .Item(ObjClass.MeasureObjNum.ToString)
            If objMeasure Is Nothing Then Return tmpPointD
            With objMeasure
                X1 = Xorg + ObjClass.PX1 * tmpPageScale
                Y1 = Yorg + ObjClass.PY1 * tmpPageScale
                X2 = Xorg + ObjClass.PX2 * tmpPageScale
                Y2 = Yorg + ObjClass.PY2 * tmpPageScale
            End With
        End With
        ' The neighbour numbers use the same sentinels as in MeasuredSingleArrowMove: 0 for no
        ' previous and 10000 for no next.
        GetNeighborArrowNum(Index, ObjClass, m_MeasuredLineObjNum, PrearrowObjNum, Nextarrowobjnum)
        '
        If PrearrowObjNum <> 0 Then
            objClass1 = colArrow(Index)(CType(PrearrowObjNum, String))
            If objClass1 Is Nothing Then Return tmpPointD
        End If
        If Nextarrowobjnum <> 10000 Then
            objClass2 = colArrow(Index)(CType(Nextarrowobjnum, String))
            If objClass2 Is Nothing Then Return tmpPointD
        End If
        If objClass1 IsNot Nothing Then
            '-----Find Arr1 to PResent H1m
            With objClass1
                Arr1X1 = Xorg + .PX1 * tmpPageScale
                Arr1Y1 = Yorg + .PY1 * tmpPageScale
                Arr1X2 = Xorg + .PX2 * tmpPageScale
                Arr1Y2 = Yorg + .PY2 * tmpPageScale
            End With
            ' With a previous arrow, Arr1 is that arrow and Aarr is its length.
            A = measuredMino
            Aarr = (System.Math.Sqrt((Arr1X1 - Arr1X2) * (Arr1X1 - Arr1X2) + (Arr1Y1 - Arr1Y2) * (Arr1Y1 - Arr1Y2)))

            If objClass2 IsNot Nothing Then
                '-----Find Arr2 to PResent H2m
                With objClass2
                    Arr2X1 = Xorg + .PX1 * tmpPageScale
                    Arr2Y1 = Yorg + .PY1 * tmpPageScale
                    Arr2X2 = Xorg + .PX2 * tmpPageScale
                    Arr2Y2 = Yorg + .PY2 * tmpPageScale
                End With
                B = (System.Math.Sqrt((Arr2X1 - Arr2X2) * (Arr2X1 - Arr2X2) + (Arr2Y1 - Arr2Y2) * (Arr2Y1 - Arr2Y2)))
            Else
                ' With no next arrow, B = 10000 effectively removes the upper limit.
                B = 10000
            End If
            ' The upper bound EnH is the previous arrow's length plus the next arrow's length (or
            ' 10000), minus the minimum.
            EnH = Aarr + B - measuredMino   '             Enlargement Distance
        Else
            ' Without a previous arrow, the next arrow becomes Arr1 and Aarr stays 0, so the bound
            ' is 10000 minus the minimum.
            A = measuredMino
            If objClass2 IsNot Nothing Then
                '-----Find Arr1 to PResent H1m
                With objClass2
                    Arr1X1 = Xorg + .PX1 * tmpPageScale
                    Arr1Y1 = Yorg + .PY1 * tmpPageScale
                    Arr1X2 = Xorg + .PX2 * tmpPageScale
                    Arr1Y2 = Yorg + .PY2 * tmpPageScale
                End With
            End If
            B = 10000
            EnH = Aarr + B - measuredMino   '             Enlargement Distance
            '
        End If
        If X1 <> X2 Then
            Theta = System.Math.Atan((Y2 - Y1) / (X2 - X1))
        Else
            Theta = System.Math.PI / 2
        End If '-- Theta angle of L1 line 1st Line
        ' If Arr1's start is more than 1 pixel from the measured line, the start is the far end;
        ' otherwise the end is.
        H1m = GetVerticalLineFootH(Theta, X1, Y1, Arr1X1, Arr1Y1)
        If H1m > 1 Then
            PtX = Arr1X1
            PtY = Arr1Y1
        Else
            PtX = Arr1X2
            PtY = Arr1Y2
        End If

        ' The new extension length is the mouse's distance from a line parallel to the measured
        ' line through the far end.
        H1m = GetVerticalLineFootH(Theta, X, Y, PtX, PtY)  '     H1m is a footline of X,Y on
        ' Seth corrects that distance for a sub-line drawn at SubLineAngle rather than square to
        ' the line.
        H1m = Seth(CSng(H1m), objMeasure.SubLineAngle)  '             Convert to Projected draw length to measured line distance

        ' Clamp to [A, EnH] so the extension never collapses below the minimum or overruns the
        ' neighbours.
        If H1m < A Then H1m = A  '                                    Define Higher Limit No1 point of H1m
        If H1m > EnH Then H1m = EnH  '                                Define Lower Limit No2 point of H1m
        ' d is Arr1's current length; scaling its vector by H1m/d and subtracting the original
        ' gives the change that makes it H1m long.
        Dim d As Double = System.Math.Sqrt(CDbl((Arr1X1 - Arr1X2) * (Arr1X1 - Arr1X2) + (Arr1Y1 - Arr1Y2) * (Arr1Y1 - Arr1Y2)))
        Theta = objMeasure.Angle
        ' Example with a previous arrow: measured line y=200, Arr1 from (100,200) to (100,170),
        ' mouse at (150,180). The far end is (100,170), H1m is 10 and d is 30. The vertical branch
        ' gives (0, 30×10/30 - 30) = (0, -20), moving the line to y=180 under the mouse.
        If Arr1X1 <> Arr1X2 Then
            If PtX = Arr1X1 Then
                If Arr1X1 = Arr1X2 Or Arr1Y1 = Arr1Y2 Then
                    PtX = (Arr1X2 - Arr1X1) * H1m / d - (Arr1X2 - Arr1X1)
                    PtY = (Arr1Y2 - Arr1Y1) * H1m / d - (Arr1Y2 - Arr1Y1)
                Else
                    PtX = (Arr1X2 - Arr1X1) * H1m / d - (Arr1X2 - Arr1X1)
                    ' Slanted arrows derive the Y change from the X change and the measurement's
                    ' Angle.
                    PtY = PtX * System.Math.Tan(Theta)
                End If
            Else
                If Arr1X1 = Arr1X2 Or Arr1Y1 = Arr1Y2 Then
                    PtX = (Arr1X1 - Arr1X2) * H1m / d - (Arr1X1 - Arr1X2)
                    PtY = (Arr1Y1 - Arr1Y2) * H1m / d - (Arr1Y1 - Arr1Y2)
                Else
                    PtX = (Arr1X1 - Arr1X2) * H1m / d - (Arr1X1 - Arr1X2)
                    PtY = PtX * System.Math.Tan(Theta)
                End If
            End If
        Else
            ' Vertical arrows are compared on Y to tell which end is the far one, since both X
            ' values match.
            If PtY = Arr1Y1 Then
                PtX = (Arr1X2 - Arr1X1) * H1m / d - (Arr1X2 - Arr1X1)
                PtY = (Arr1Y2 - Arr1Y1) * H1m / d - (Arr1Y2 - Arr1Y1)
            Else
                PtX = (Arr1X1 - Arr1X2) * H1m / d - (Arr1X1 - Arr1X2)
                PtY = (Arr1Y1 - Arr1Y2) * H1m / d - (Arr1Y1 - Arr1Y2)
            End If
        End If
        tmpPointD.X = PtX
        tmpPointD.Y = PtY
        Return tmpPointD
    End Function
    ''' <summary>
    ''' Applies the constrained stretch offset to the end point only, publishes both endpoints, and
    ''' returns the offset through pX/pY.
    ''' </summary>
    Private Sub MeasuredSingleLineStretch(ByVal Index As Integer, ByVal X As Double, ByVal Y As Double, ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef pX As Double, ByRef pY As Double, ByVal Xorg As Double, ByVal Yorg As Double, ByVal tmpPageScale As Double)

        Dim tmpPointD As PointD = GetMeasuredStretchDef(Index, X, Y, Xorg, Yorg, tmpPageScale)
        X2 = X2 + tmpPointD.X
        Y2 = Y2 + tmpPointD.Y
        ArrowSnX = X1
        ArrowSnY = Y1
        ArrowEnX = X2
        ArrowEnY = Y2
        pX = tmpPointD.X
        pY = tmpPointD.Y
    End Sub
    ''' <summary>
    ''' Returns the change to the measured line's end so that its length equals the mouse's
    ''' projection along the line from the start. The length never goes below a minimum made of the
    ''' extend length plus 12 pixels, scaled, plus the row length for the first or last line of a
    ''' double-row measurement.
    ''' </summary>
    Private Function GetMeasuredStretchDef(ByVal Index As Integer, ByVal X As Double, ByVal Y As Double, ByVal Xorg As Double, ByVal Yorg As Double, ByVal tmpPageScale As Double) As PointD
        Dim ObjClass As cLine
        ObjClass = colLine(Index)(CType(m_MeasuredLineObjNum, String))
        Dim tmpPointD As PointD
        If ObjClass Is Nothing Then Return tmpPointD
        Dim objMeasure As cMeasure
        Dim A As Double
        Dim B As Double
        Dim H1m As Double
        Dim H2m As Double
        Dim EnH As Double
        Dim Bh As Single
        Dim Theta As Double
        Dim Length As Double
        Dim DeltaX As Double
        Dim DeltaY As Double
        Dim Arr1W As Single = 0
        Dim Arr1H As Double
        With colMeasure(Index)
            objMeasure = .Item(ObjClass.MeasureObjNum.ToString)
            ' ExtendLength is converted with CMillToPixelY and scaled. The 12 × scale margin added
            ' to it sets the shortest allowed length.
            Bh = (objMeasure.ExtendLength) * CMillToPixelY * tmpPageScale
            A = Bh + 12 * tmpPageScale
            If objMeasure IsNot Nothing Then
                ' Only the outer lines of a double row reserve extra room for the row length.
                If objMeasure.Row = EnumMeasureRow.MM_Double Then
                    If m_MeasuredLineObjNum = objMeasure.LineObjNum(0) Or
                            m_MeasuredLineObjNum = objMeasure.LineObjNum(CInt(objMeasure.LineNum - 1)) Then
                        Arr1W = (objMeasure.RowLength) * CMillToPixelY * tmpPageScale
                    End If
                End If
            End If
        End With
        Dim SnX1 As Double
        Dim SnY1 As Double
        Dim EnX2 As Double
        Dim EnY2 As Double
        With ObjClass
            SnX1 = Xorg + .PX1 * tmpPageScale
            SnY1 = Yorg + .PY1 * tmpPageScale
            EnX2 = Xorg + .PX2 * tmpPageScale
            EnY2 = Yorg + .PY2 * tmpPageScale
        End With
        If SnX1 <> EnX2 Then
            Theta = System.Math.Atan((EnY2 - SnY1) / (EnX2 - SnX1))
        Else
            Theta = System.Math.PI / 2
        End If
        ' Turning the angle by 90° makes the next call measure the mouse's distance along the
        ' line, from a perpendicular through the start.
        Theta = Theta + System.Math.PI / 2
        ' Example: line (0,0) to (100,0), mouse (160,30). The angle becomes exactly Pi/2, so H1m =
        ' |160 - 0| = 160; with SubLineAngle 0, Seth keeps 160.
        H1m = GetVerticalLineFootH(Theta, SnX1, SnY1, X, Y)  '     H1m is a footline of X,Y on
        H1m = Seth(CSng(H1m), objMeasure.SubLineAngle)  '             Convert to Projected draw length to measured line distance

        Length = (System.Math.Sqrt((SnX1 - EnX2) * (SnX1 - EnX2) + (SnY1 - EnY2) * (SnY1 - EnY2)))
        ' Only a lower limit applies here; stretching is unbounded above.
        If H1m < Arr1W + A Then H1m = Arr1W + A
        ' Continuing the example: DeltaX = 100 × 160/100 - 100 = 60 and DeltaY = 0, so the end
        ' moves to (160, 0).
        DeltaX = (EnX2 - SnX1) * H1m / Length - (EnX2 - SnX1)
        DeltaY = (EnY2 - SnY1) * H1m / Length - (EnY2 - SnY1)
        tmpPointD.X = DeltaX
        tmpPointD.Y = DeltaY
        Return tmpPointD
    End Function


    ''' <summary>
    ''' Perpendicular distance from (X0, Y0) to the line through (XX1, YY1) at angle Theta, using
    ''' the direction vector (100, 100·tan Theta). For Theta = 0 it reduces to |Y0 - YY1|.
    ''' </summary>
    Public Function GetVerticalLineFootH(ByVal Theta As Double, ByVal XX1 As Double, ByVal YY1 As Double, ByVal X0 As Double, ByVal Y0 As Double) As Double
        Dim A As Double
        Dim B As Double
        A = 100
        If Theta <> System.Math.PI / 2 Then
            B = A * System.Math.Tan(Theta)
            ' This is the usual |B·Δx - A·Δy| / √(A² + B²) point-to-line formula.
            GetVerticalLineFootH = System.Math.Abs(B * X0 - A * Y0 - B * XX1 + A * YY1) / System.Math.Sqrt(A * A + B * B)
        Else
            ' When Theta equals Pi/2 exactly, the line is vertical and the distance is just the X
            ' difference, avoiding tan of Pi/2.
            GetVerticalLineFootH = System.Math.Abs(X0 - XX1)
        End If
    End Function

    ''' <summary>
    ''' Computes the final placement for a drag without drawing, using the same three paths as
    ''' ArrowDrawMoveLine. It returns True when ArrowSnX/ArrowSnY/ArrowEnX/ArrowEnY hold a position
    ''' to apply. Shift comes from m_FlagKeysShift rather than a key argument. A handle case whose
    ''' mouse-down point lies outside the handle, or a grouped handle, returns False.
    ''' </summary>
    Public Function SetArrowLocation(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean

        Dim objClass As Object = GetSelectedObjectClass(Index, objNum)
        Dim selectedObjectNum As Integer
        selectedObjectNum = SelectedObjectClass(1, objNum)
        Dim FlagShiftKey As Boolean
        Dim FlagGroupedSelect As Boolean
        Dim FlagSingleMeasuredLineMove As Boolean
        Dim tmpPageScale As Single

        If objClass Is Nothing Then Return False

        tmpPageScale = GetPageScaleExtend(Pict)

        Dim X1 As Double = Xorg + objClass.PX1 * tmpPageScale
        Dim Y1 As Double = Yorg + objClass.PY1 * tmpPageScale
        Dim X2 As Double = Xorg + objClass.PX2 * tmpPageScale
        Dim Y2 As Double = Yorg + objClass.PY2 * tmpPageScale
        Dim MoveX As Double = X - m_MouseDownX
        Dim MoveY As Double = Y - m_MouseDownY

        FlagGroupedSelect = objClass.FlagGrouped

        FlagSingleMeasuredLineMove = False
        If m_FlagSingleMeasuredLineMove = True Then
            If SelectedObjectClass(0, objNum) = EnumObjectSelect.mm_Line Then
                If objClass.FlagMeasured Then
                    If selectedObjectNum = m_MeasuredLineObjNum Then
                        FlagSingleMeasuredLineMove = True
                    End If
                End If
            End If
        End If
        ' The preview fields are cleared first, so any False return leaves them zero.
        ArrowSnX = 0
        ArrowSnY = 0
        ArrowEnX = 0
        ArrowEnY = 0
        If Not FlagSingleMeasuredLineMove And FlagGroupedSelect And GroupRectHandlePos <> EnumRectHandlePos.mm_None Then
            If objClass.FlagMeasured Then
                Dim obMeasure As cMeasure
                obMeasure = colMeasure(Index)(objClass.MeasureObjNum.ToString)
                If Not obMeasure Is Nothing Then
                    If obMeasure.Type = EnumMeasureType.MM_Diagonal Then
                        ' Unlike the drawing routine, this sets the shared m_FlagKeysShift, so the
                        ' forced Shift behaviour persists after the call.
                        m_FlagKeysShift = True
                    End If
                    obMeasure = Nothing
                End If
                If m_FlagKeysShift Then
                    If GroupRectHandlePos = EnumRectHandlePos.mm_No2Handle Or
                    GroupRectHandlePos = EnumRectHandlePos.mm_No4Handle Or
                    GroupRectHandlePos = EnumRectHandlePos.mm_No6Handle Or
                    GroupRectHandlePos = EnumRectHandlePos.mm_No8Handle Then
                        Return False
                    End If
                End If
            End If
            Dim tmpSelectedRectF As RECTF = SetRectF(CSng(X1), CSng(Y1), CSng(X2), CSng(Y2))
            Dim tmpBoundaryRectF As RECTF = GetGroupBoundaryRect(Index, objClass, Xorg, Yorg, tmpPageScale)

            ' The group resize uses the same rectangle round-trip as the preview, so the committed
            ' endpoints match what was drawn.
            SetOnCaseKeyValue(m_FlagKeysShift, tmpSelectedRectF, tmpBoundaryRectF, FlagGroupedSelect, CSng(MoveX), CSng(MoveY), GroupRectHandlePos)
            X1 = tmpSelectedRectF.LeftF
            Y1 = tmpSelectedRectF.TopF
            X2 = tmpSelectedRectF.RightF
            Y2 = tmpSelectedRectF.BottomF

            ArrowSnX = X1
            ArrowSnY = Y1
            ArrowEnX = X2
            ArrowEnY = Y2

            Return True
        Else
            Dim rectTmp As RECTEx
            Dim Ax As Single
            Dim ay As Single
            Select Case ArrowHandlePos
                Case EnumArrowHandlePos.mm_No1Handle
                    SetRect(rectTmp, CInt(X1 - HandleBT), CInt(Y1 - HandleBT), CInt(X1 + HandleBT), CInt(Y1 + HandleBT))
                    ' The same mouse-down-in-handle check as the preview keeps the placement
                    ' consistent with it.
                    If PtInRect(rectTmp, CInt(m_MouseDownX), CInt(m_MouseDownY)) Then
                        If objClass.FlagGrouped Then
                            Return False
                        Else
                            X1 = X1 + MoveX
                            Y1 = Y1 + MoveY
                            If m_FlagKeysShift Then
                                AngleByStep(X2, Y2, X1, Y1)
                            End If
                            ArrowSnX = X1
                            ArrowSnY = Y1
                            ArrowEnX = X2
                            ArrowEnY = Y2
                            Return True
                        End If
                    End If
                Case EnumArrowHandlePos.mm_No2Handle
                    SetRect(rectTmp, CInt(X2 - HandleBT), CInt(Y2 - HandleBT), CInt(X2 + HandleBT), CInt(Y2 + HandleBT))
                    If PtInRect(rectTmp, CInt(m_MouseDownX), CInt(m_MouseDownY)) Then
                        If m_FlagSingleMeasuredLineMove Then
                            If SelectedObjectClass(0, objNum) = EnumObjectSelect.mm_Line Then
                                If FlagGroupedSelect Then
                                    If objClass.FlagMeasured Then
                                        If m_FlagSingleMeasuredLineMove Then
                                            If selectedObjectNum = m_MeasuredLineObjNum Then
                                                MeasuredSingleLineStretch(Index, X, Y, X1, Y1, X2, Y2, MoveX, MoveY, Xorg, Yorg, tmpPageScale)

                                                ' Besides the endpoints, the constrained offset is
                                                ' kept in m_MeasuredPointD for whatever applies the
                                                ' measured move.
                                                m_MeasuredPointD.X = MoveX
                                                m_MeasuredPointD.Y = MoveY

                                                Return True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If objClass.FlagGrouped Then
                            Return False
                        Else
                            X2 = X2 + MoveX
                            Y2 = Y2 + MoveY
                            If m_FlagKeysShift Then
                                AngleByStep(X1, Y1, X2, Y2)
                            End If
                            ArrowSnX = X1
                            ArrowSnY = Y1
                            ArrowEnX = X2
                            ArrowEnY = Y2
                            Return True
                        End If
                    End If
                Case EnumArrowHandlePos.mm_InArrow
                    ' The body case repeats the measured-line conditions before using the
                    ' constrained move; all other body drags shift both ends by the raw delta.
                    If SelectedObjectClass(0, objNum) = EnumObjectSelect.mm_Line Then
                        If FlagGroupedSelect Then
                            If objClass.FlagMeasured Then
                                If m_FlagSingleMeasuredLineMove Then
                                    If selectedObjectNum = m_MeasuredLineObjNum Then
                                        MeasuredSingleLineMove(Index, X, Y, X1, Y1, X2, Y2, MoveX, MoveY, Xorg, Yorg, tmpPageScale)

                                        m_MeasuredPointD.X = MoveX
                                        m_MeasuredPointD.Y = MoveY

                                        Return True
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ArrowSnX = X1 + MoveX
                    ArrowSnY = Y1 + MoveY
                    ArrowEnX = X2 + MoveX
                    ArrowEnY = Y2 + MoveY
                    Return True
                ' With no part hit, the fields are cleared and False tells the caller there is
                ' nothing to apply.
                Case EnumArrowHandlePos.mm_None
                    ArrowSnX = 0
                    ArrowSnY = 0
                    ArrowEnX = 0
                    ArrowEnY = 0
                    Return False
                Case Else
            End Select
        End If
    End Function

    ''' <summary>
    ''' Snaps (X2, Y2) around the fixed (X1, Y1) to the nearest 15° step while keeping the length.
    ''' Example: (0,0) to (100,10) gives index 18, so the end becomes about (100.5, 0), with Y2 then
    ''' set exactly to Y1.
    ''' </summary>
    Public Sub AngleByStep(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single)
        Dim Theta As Double
        Dim DeltaTheta As Double
        Dim k As Integer
        Dim DirectIndex As Integer
        Dim Length As Single
        ' 24 steps of 15° cover the full turn; the angle is built so that rotating (0, Length) by
        ' it points from point 1 toward point 2.
        DeltaTheta = Pi / 12            '            90/24=15=Pi/12
        If X2 > X1 Then
            Theta = 3 * Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))   '             3rd and 4th  Quardrant (270~359.99 deg) working
            ' CInt rounds to the nearest step, and Theta is replaced by the snapped angle.
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        ElseIf X2 < X1 Then
            Theta = Pi / 2 + System.Math.Atan((Y2 - Y1) / (X2 - X1))    '             1st and 2nd  Quardrant (180~269.99 deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        ElseIf Y2 > Y1 Then
            Theta = 0           '                                          on the Y+    (270 deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        Else
            Theta = Pi          '                                          on the Y-   (90 Deg) working
            DirectIndex = CInt(Theta / DeltaTheta)
            Theta = DirectIndex * DeltaTheta
        End If
        Length = CSng(System.Math.Sqrt((X2 - X1) * (X2 - X1) + (Y2 - Y1) * (Y2 - Y1)))
        ' The snapped vector is written into X2/Y2 as an offset and then moved back to be relative
        ' to X1/Y1.
        RotateXY(0, Length, Theta, X2, Y2)
        X2 = X1 + X2
        Y2 = Y1 + Y2
        '=============================================================================
        Select Case DirectIndex
            ' Vertical (0, 12) and horizontal (6, 18) results are made exact, which removes the
            ' small floating-point drift left by the rotation.
            Case 0, 12
                X2 = X1
            Case 6, 18
                Y2 = Y1
            ' At the 45° diagonals, |ΔY| is set to equal |ΔX| exactly, with the sign that matches
            ' the direction.
            Case 3, 15
                Y2 = Y1 - (X2 - X1)
            Case 9, 21
                Y2 = Y1 + (X2 - X1)
        End Select
    End Sub

    ''' <summary>
    ''' Draws a filled square of half-size HandleBT at each end of the line. The squares are white
    ''' normally and yellow when a single measured object is selected.
    ''' </summary>
    Public Sub DrawArrowHandle(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal objClass As cLine, ByVal Xorg As Single, ByVal Yorg As Single, ByVal FlagMeasuredSingleObjectSelected As Boolean)
        Dim hBrush As Integer
        Dim hBrushOld As Integer
        Dim tmpRect As RECTEx
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single
        Dim Y2 As Single
        Dim tmpPageScale As Single = GetPageScaleExtend(Pict)
        ' Translate relative X, Y into absolute location
        With objClass
            X1 = Xorg + .PX1 * tmpPageScale
            Y1 = Yorg + .PY1 * tmpPageScale
            X2 = Xorg + .PX2 * tmpPageScale
            Y2 = Yorg + .PY2 * tmpPageScale
        End With
        ' The brush colour is the only visual difference between the normal and measured-single
        ' handle states.
        If Not FlagMeasuredSingleObjectSelected Then
            hBrush = CreateSolidBrush(RGB(255, 255, 255))
        Else
            hBrush = CreateSolidBrush(FromColor(Drawing.Color.Yellow))
        End If
        hBrushOld = SelectObject(pHDC, hBrush)

        SetRect(tmpRect, CInt(X1 - HandleBT), CInt(Y1 - HandleBT), CInt(X1 + HandleBT), CInt(Y1 + HandleBT))
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)
        SetRect(tmpRect, CInt(X2 - HandleBT), CInt(Y2 - HandleBT), CInt(X2 + HandleBT), CInt(Y2 + HandleBT))
        RectangleEx(pHDC, tmpRect.intLeft, tmpRect.intTop, tmpRect.intRight, tmpRect.intBottom)

        ' The old brush is put back before deleting the new one; GDI objects should not be deleted
        ' while selected into a device context.
        SelectObject(pHDC, hBrushOld)
        DeleteObject(hBrush)
    End Sub

    ''' <summary>
    ''' Shows the line being created, from the mouse-down point to (X, Y). It snaps the angle when
    ''' Shift is held and stores the endpoints in the preview fields.
    ''' </summary>
    Public Sub DrawArrowBorderLine(ByVal Pict As PictureBox, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single)
        Dim hDC As Integer
        Dim pen1 As Integer
        Dim hpenOld As Integer
        Dim tmpPoint As Point
        Dim nPen As Integer

        ' Refresh repaints the picture box first, clearing the previous preview, so only one line
        ' is on screen at a time.
        Pict.Refresh()
        Dim baseGraphics As System.Drawing.Graphics = Pict.CreateGraphics()
        hDC = baseGraphics.GetHdc()
        Dim X1 As Single = m_MouseDownX
        Dim Y1 As Single = m_MouseDownY
        Dim X2 As Single = X
        Dim Y2 As Single = Y
        ' Only the moving end snaps; the mouse-down point stays fixed.
        If (KeyValues And Keys.Shift) <> 0 Then
            AngleByStep(X1, Y1, X2, Y2)
        End If
        ArrowSnX = X1
        ArrowSnY = Y1
        ArrowEnX = X2
        ArrowEnY = Y2

        ' The current ROP mode is saved and restored around the inverted draw, and the borrowed
        ' HDC is released before the Graphics object is disposed.
        nPen = GetROP2(hDC)
        SetROP2(hDC, R2_NOT)
        pen1 = CreatePen(PS_SOLID, 1, FromColor(Drawing.Color.Black))
        hpenOld = SelectObject(hDC, pen1)
        MoveToEx(hDC, CInt(X1), CInt(Y1), tmpPoint)
        LineTo(hDC, CInt(X2), CInt(Y2))
        SelectObject(hDC, hpenOld)
        DeleteObject(pen1)
        SetROP2(hDC, nPen)
        baseGraphics.ReleaseHdc(hDC)
        baseGraphics.Dispose()
    End Sub
End Module
End Namespace
