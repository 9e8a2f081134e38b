' Manages guide lines that run across the whole picture, either horizontally or vertically, kept
' as cLine objects in two numbered hashtables. A line's direction is not stored on its own: PX1
' equal to m_AddLineVal marks it horizontal, and every routine here derives the direction from
' that. SetAddLineXY turns a stored line into screen coordinates, and the hit tests, handle
' drawing and drag routines all start from its output. During a drag, AddLineDrawMoveLine draws
' the preview and SetAddLineLocation computes the final position. Both clamp the mouse offset with
' CheckAddLineXY and hand the result back through the shared ArrowSnX, ArrowSnY, ArrowEnX and
' ArrowEnY values, with m_AddLineVal in the coordinate that does not apply.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math

Namespace FreePhotomasterPro.NET
Module mAddLineObject

    ''' <summary>
    ''' MM_Horz lines span the full picture width at one Y, and MM_Vertical lines span the full
    ''' height at one X. GetAddLineDirection picks between them from the stored coordinates.
    ''' </summary>
    Enum EnumAddLineDirection
        MM_Horz = 0
        MM_Vertical = 1
    End Enum

    ''' <summary>
    ''' Marker written into the unused coordinate of a line: X for horizontal lines, Y for vertical
    ''' ones. GetAddLineDirection tests only PX1 against it.
    ''' </summary>
    Public Const m_AddLineVal As Integer = 10000
    ''' <summary>
    ''' Two collections, at indexes 0 and 1, keyed by the line number as a string ("1", "2", ...). A
    ''' number may have no entry, so every loop checks for Nothing.
    ''' </summary>
    Public colAddLine(1) As Hashtable
    ''' <summary>
    ''' Highest line number for the matching colAddLine entry. Loops run from 1 to this value rather
    ''' than over the hashtable's Count, so numbers with no entry are skipped instead of cutting the
    ''' loop short.
    ''' </summary>
    Public AddLineNum(1) As Integer

    ''' <summary>
    ''' Copies the current add-line colour, weight and pen style onto every line in collection 0
    ''' only, and collection 1 is left as it is. A Hashtable returns Nothing for a missing key, and
    ''' the loop skips those.
    ''' </summary>
    Public Sub SetAllAddLineClass()
        Dim tmpLoop As Integer
        Dim CurNum As Integer
        Dim i As Integer
        Dim objClass As cLine
        i = 0

        For CurNum = 1 To AddLineNum(i)
            objClass = colAddLine(i).Item(CurNum.ToString)
            If objClass Is Nothing Then Continue For
            With objClass
                .LineColorIndex = m_AddLineColorIndex
                .LineWeightIndex = m_AddLineWeightIndex
                .PenStyle = m_AddLinePenStyle
            End With
        Next

    End Sub

    ''' <summary>
    ''' Resets the shared NewDrawClass to add-line defaults: current colour, weight and pen style,
    ''' no arrowheads, not grouped or measured, and Zorder 0. Does nothing when NewDrawClass is
    ''' Nothing.
    ''' </summary>
    Public Sub AddLineInitialSetting()

        If NewDrawClass Is Nothing Then Exit Sub

        With NewDrawClass
            .LineColorIndex = m_AddLineColorIndex
            .LineWeightIndex = m_AddLineWeightIndex
            .PenStyle = m_AddLinePenStyle

            .EndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
            .BeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
            .FlagGrouped = False
            .FlagMeasured = False
            .Zorder = 0
        End With
    End Sub

    ''' <summary>
    ''' Draws the two square grab handles of a line, with a yellow fill and a black outline. For a
    ''' horizontal line they sit just inside the left and right ends (X1 to X1 + 2*HandleBT and X2 -
    ''' 2*HandleBT to X2), centred on the line's Y. For a vertical line they sit inside the top and
    ''' bottom ends in the same way.
    ''' </summary>
    Public Sub DrawAddLineHandle(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal objClass As cLine, ByVal Xorg As Single, ByVal Yorg As Single)

        Dim tmpBrush As Integer
        Dim tmpBrushOld As Integer
        Dim tmpPen As Integer
        Dim tmpPenOld As Integer
        Dim rc As cAPIFunctions.RECTEx
        Dim tmpPageScale As Single

        Dim FlagAddLineDirection As EnumAddLineDirection
        Dim X1, Y1, X2, Y2 As Single

        FlagAddLineDirection = GetAddLineDirection(objClass)
        tmpPageScale = mObjectCommon.GetPageScaleExtend(Pict)
        SetAddLineXY(objClass, Pict, X1, Y1, X2, Y2, Xorg, Yorg, tmpPageScale)

        ' Each new GDI object is selected into pHDC, and the previous one is reselected before
        ' each DeleteObject at the end. This leaves the DC as it was, and no object is deleted
        ' while it is still selected.
        tmpBrush = cAPIFunctions.CreateSolidBrush(cAlbum2.FromColor(Color.Yellow))
        tmpBrushOld = cAPIFunctions.SelectObject(pHDC, tmpBrush)
        tmpPen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, 1, cAlbum2.FromColor(Color.Black))
        tmpPenOld = cAPIFunctions.SelectObject(pHDC, tmpPen)

        If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
            cAPIFunctions.SetRect(rc, X1, Y1 - mObjectCommon.HandleBT, X1 + 2 * mObjectCommon.HandleBT, Y1 + mObjectCommon.HandleBT)
            cAPIFunctions.RectangleEx(pHDC, rc.intLeft, rc.intTop, rc.intRight, rc.intBottom)
            cAPIFunctions.SetRect(rc, X2 - 2 * mObjectCommon.HandleBT, Y2 - mObjectCommon.HandleBT, X2, Y2 + mObjectCommon.HandleBT)
            cAPIFunctions.RectangleEx(pHDC, rc.intLeft, rc.intTop, rc.intRight, rc.intBottom)
        Else
            cAPIFunctions.SetRect(rc, X1 - mObjectCommon.HandleBT, Y1, X1 + mObjectCommon.HandleBT, Y1 + 2 * mObjectCommon.HandleBT)
            cAPIFunctions.RectangleEx(pHDC, rc.intLeft, rc.intTop, rc.intRight, rc.intBottom)
            cAPIFunctions.SetRect(rc, X2 - mObjectCommon.HandleBT, Y2 - 2 * mObjectCommon.HandleBT, X2 + mObjectCommon.HandleBT, Y2)
            cAPIFunctions.RectangleEx(pHDC, rc.intLeft, rc.intTop, rc.intRight, rc.intBottom)
        End If

        cAPIFunctions.SelectObject(pHDC, tmpBrushOld)
        cAPIFunctions.DeleteObject(tmpBrush)
        cAPIFunctions.SelectObject(pHDC, tmpPenOld)
        cAPIFunctions.DeleteObject(tmpPen)

    End Sub

    ''' <summary>
    ''' Builds a four-corner polygon around the line, widened by 1.8*HandleBT on each side, and asks
    ''' cDrawPicture.IsPointInPolygon whether (X, Y) falls inside. With HandleBT = 5, a horizontal
    ''' line at Y = 100 from X 0 to 400 gives the box X -9..409, Y 91..109. The corners are held in
    ''' Point, so the Single values are converted to whole numbers under Option Strict Off.
    ''' </summary>
    Private Function IsPtInAddLine(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal X As Single, ByVal Y As Single, ByVal FlagAddLineDirection As EnumAddLineDirection) As Boolean

        Dim p(3) As Point
        Dim f As Point

        If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
            p(0).X = X1 - mObjectCommon.HandleBT * 1.8F
            p(0).Y = Y1 - mObjectCommon.HandleBT * 1.8F
            p(1).X = X2 + mObjectCommon.HandleBT * 1.8F
            p(1).Y = Y2 - mObjectCommon.HandleBT * 1.8F
            p(2).X = X2 + mObjectCommon.HandleBT * 1.8F
            p(2).Y = Y2 + mObjectCommon.HandleBT * 1.8F
            p(3).X = X1 - mObjectCommon.HandleBT * 1.8F
            p(3).Y = Y1 + mObjectCommon.HandleBT * 1.8F
        Else
            p(0).X = X1 + mObjectCommon.HandleBT * 1.8F
            p(0).Y = Y1 - mObjectCommon.HandleBT * 1.8F
            p(1).X = X2 + mObjectCommon.HandleBT * 1.8F
            p(1).Y = Y2 + mObjectCommon.HandleBT * 1.8F
            p(2).X = X2 - mObjectCommon.HandleBT * 1.8F
            p(2).Y = Y2 + mObjectCommon.HandleBT * 1.8F
            p(3).X = X1 - mObjectCommon.HandleBT * 1.8F
            p(3).Y = Y1 - mObjectCommon.HandleBT * 1.8F
        End If

        f.X = X : f.Y = Y

        If cDrawPicture.IsPointInPolygon(f, 4, p(0)) Then
            IsPtInAddLine = True
        Else
            IsPtInAddLine = False
        End If

    End Function

    ''' <summary>
    ''' Tests every line in collection Index against (X, Y). The last matching line number is left
    ''' in SelectedObjectNumCandidate(mmAddLineSelect), which stays -1 when nothing matches, and a
    ''' hit also sets ArrowHandlePos to mm_InArrow. The function returns False on every path, so
    ''' callers read the candidate instead.
    ''' </summary>
    Public Function IsAddLineSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single) As Boolean

        Dim FlagAddLineDirection As EnumAddLineDirection
        Dim tmpNum As Integer
        Dim CurNum As Integer
        Dim objClass As cLine
        Dim tmpPageScale As Single
        Dim X1, Y1, X2, Y2 As Single

        tmpPageScale = mObjectCommon.GetPageScaleExtend(Pict)
        SelectedObjectNumCandidate(EnumObjectSelect.mmAddLineSelect) = -1
        tmpNum = AddLineNum(Index)

        For CurNum = 1 To tmpNum
            objClass = colAddLine(Index).Item(CStr(CurNum))
            If objClass Is Nothing Then Continue For

            SetAddLineXY(objClass, Pict, X1, Y1, X2, Y2, Xorg, Yorg, tmpPageScale)
            FlagAddLineDirection = GetAddLineDirection(objClass)
            If IsPtInAddLine(X1, Y1, X2, Y2, X, Y, FlagAddLineDirection) Then
                SelectedObjectNumCandidate(EnumObjectSelect.mmAddLineSelect) = CurNum
                mArrowObject.ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
            End If
            objClass = Nothing
        Next
        IsAddLineSelected = False
    End Function

    ''' <summary>
    ''' Chooses the cursor while the pointer hovers over the selected line objNum. The hit test here
    ''' is mArrowObject.IsPtInArrow on the screen end points, not IsPtInAddLine. A hit also sets
    ''' ArrowHandlePos to mm_InArrow, and the drag routines below act only on that value.
    ''' </summary>
    Public Function CursorInAddLine(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As Keys, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean

        Dim objClass As cLine = Nothing
        Dim ObjectType As EnumObjectSelect
        Dim CurNum As Integer
        Dim tmpPageScale As Single
        Dim X1, Y1, X2, Y2 As Single

        ObjectType = SelectedObjectClass(EnumObjectMember.mmObjectType, objNum)
        CurNum = SelectedObjectClass(EnumObjectMember.mmObjectClassNum, objNum)
        tmpPageScale = mObjectCommon.GetPageScaleExtend(Pict)

        objClass = mObjectCommon.GetSelectedObjectClass(Index, objNum)
        If objClass Is Nothing Then
            CursorInAddLine = False
            Exit Function
        End If

        Dim FlagAddLineDirection As EnumAddLineDirection
        FlagAddLineDirection = GetAddLineDirection(objClass)

        'Checking Current Cursor Position for Dragging
        SetAddLineXY(objClass, Pict, X1, Y1, X2, Y2, Xorg, Yorg, tmpPageScale)
        If mArrowObject.IsPtInArrow(X1, Y1, X2, Y2, X, Y) Then
            ' Keys is a flags value, so And isolates the Control bit, and any non-zero result
            ' counts as True under Option Strict Off.
            If (KeyValues And Keys.Control) Then
                Pict.Cursor = DragCopyCursor
            Else
                SetAddLineCursor(Pict, FlagAddLineDirection)
            End If
            mArrowObject.ArrowHandlePos = EnumArrowHandlePos.mm_InArrow
            objClass = Nothing
            CursorInAddLine = True
            Exit Function
        End If

        objClass = Nothing
        CursorInAddLine = False
    End Function

    ''' <summary>
    ''' Shows HSplit for horizontal lines and VSplit for vertical ones, matching the only axis along
    ''' which each kind of line can move.
    ''' </summary>
    Private Sub SetAddLineCursor(ByVal Pict As PictureBox, ByVal FlagAddLineDirection As EnumAddLineDirection)
        If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
            Pict.Cursor = Cursors.HSplit
        Else
            Pict.Cursor = Cursors.VSplit
        End If

    End Sub

    ''' <summary>
    ''' Only PX1 is examined: a value equal to m_AddLineVal means horizontal, and any other value
    ''' means vertical.
    ''' </summary>
    Private Function GetAddLineDirection(ByVal objClass As cLine) As EnumAddLineDirection
        If objClass.PX1 = m_AddLineVal Then
            GetAddLineDirection = EnumAddLineDirection.MM_Horz
        Else
            GetAddLineDirection = EnumAddLineDirection.MM_Vertical
        End If
    End Function

    ''' <summary>
    ''' Margin that keeps a dragged line away from the picture edges: 5 scaled by the page scale,
    ''' but never below 5. A scale of 2 gives 10, while a scale of 0.5 gives 2.5, which is raised to
    ''' 5.
    ''' </summary>
    Private Function GetAddLineHandleBT(ByVal tmpPageScale As Single) As Single

        GetAddLineHandleBT = 5
        GetAddLineHandleBT = GetAddLineHandleBT * tmpPageScale
        If GetAddLineHandleBT < 5 Then GetAddLineHandleBT = 5

    End Function

    ''' <summary>
    ''' Clamps the drag offset pX or pY, passed ByRef and changed in place, so that the new position
    ''' X1 + pX or Y1 + pY stays between HandleBT and the virtual size minus HandleBT. Only the
    ''' offset across the line is clamped. For example, with HandleBT 5, Y1 = 3 and pY = -10 give
    ''' -7, which is below 5, so pY becomes 2 and the line lands at 5.
    ''' </summary>
    Private Sub CheckAddLineXY(ByVal X1 As Single, ByVal Y1 As Single, ByRef pX As Single, ByRef pY As Single, ByVal tmpPageScale As Single, ByVal FlagAddLineDirection As EnumAddLineDirection)

        Dim HandleBT As Single

        HandleBT = GetAddLineHandleBT(tmpPageScale)

        ' The limits come from the CommentInfo album size when that form is shown, and otherwise
        ' from the frmThumbNailPicEdit picture size.
        If IsFormShown("CommentInfo") Then
            If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
                If Y1 + pY < HandleBT Then pY = HandleBT - Y1
                If Y1 + pY > CommentInfo.VirtualAlbumHeight - HandleBT Then
                    pY = CommentInfo.VirtualAlbumHeight - HandleBT - Y1
                End If
            Else
                If X1 + pX < HandleBT Then pX = HandleBT - X1
                If X1 + pX > CommentInfo.VirtualAlbumWidth - HandleBT Then
                    pX = CommentInfo.VirtualAlbumWidth - HandleBT - X1
                End If
            End If
        Else
            If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
                If Y1 + pY < HandleBT Then pY = HandleBT - Y1
                If Y1 + pY > frmThumbNailPicEdit.VirtualPicHeight - HandleBT Then
                    pY = frmThumbNailPicEdit.VirtualPicHeight - HandleBT - Y1
                End If
            Else
                If X1 + pX < HandleBT Then pX = HandleBT - X1
                If X1 + pX > frmThumbNailPicEdit.VirtualPicWidth - HandleBT Then
                    pX = frmThumbNailPicEdit.VirtualPicWidth - HandleBT - X1
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts a stored line into screen coordinates. Its position coordinate is scaled by
    ''' tmpPageScale and offset by Xorg or Yorg, while the other axis spans from 0 to the picture's
    ''' client size. The results are returned through the ByRef X1, Y1, X2 and Y2 arguments.
    ''' </summary>
    Public Sub SetAddLineXY(ByVal objClass As cLine, ByVal Pict As PictureBox, ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal tmpPageScale As Single)

        Dim FlagAddLineDirection As EnumAddLineDirection
        Dim HScrollBarHeight As Integer
        Dim VScrollBarWidth As Integer

        HScrollBarHeight = 0 : VScrollBarWidth = 0

        ' The scrollbar allowances are read from CommentInfo whatever control Pict is. A wider
        ' album subtracts VScroll1's width from a horizontal line's right end, and a taller album
        ' subtracts HScroll1's height from a vertical line's bottom end.
        With CommentInfo
            FlagAddLineDirection = GetAddLineDirection(objClass)
            If .VirtualAlbumWidth > .BackPanel.ClientRectangle.Width Then
                VScrollBarWidth = CommentInfo.VScroll1.Width
            End If
            If .VirtualAlbumHeight > .BackPanel.ClientRectangle.Height Then
                HScrollBarHeight = CommentInfo.HScroll1.Height
            End If
        End With

        With objClass

            If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
                X1 = 0
                Y1 = Yorg + .PY1 * tmpPageScale
                X2 = Pict.ClientRectangle.Width - VScrollBarWidth
                Y2 = Yorg + .PY2 * tmpPageScale
            Else
                X1 = Xorg + .PX1 * tmpPageScale
                Y1 = 0
                X2 = Xorg + .PX2 * tmpPageScale
                Y2 = Pict.ClientRectangle.Height - HScrollBarHeight
            End If

        End With
    End Sub

    ''' <summary>
    ''' Draws a preview of the dragged line, shifted by the mouse movement since
    ''' m_MouseDownX/m_MouseDownY, and publishes the new end points in ArrowSnX through ArrowEnY.
    ''' This happens only when ArrowHandlePos is mm_InArrow; the handle positions zero the shared
    ''' values instead. When blnFlag is set, the cursor is also refreshed.
    ''' </summary>
    Public Sub AddLineDrawMoveLine(ByVal Pict As PictureBox, ByVal pHDC As Integer, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer, ByVal blnFlag As Boolean)

        Dim CurNum As Integer
        Dim ObjectType As EnumObjectSelect
        Dim tmpPointAPI As Point
        Dim tmpPen As Integer
        Dim tmpPenOld As Integer
        Dim dX As Double
        Dim dY As Double
        Dim tmpPureRotateDegrees As Single
        Dim objClass As Object
        Dim tmpPageScale As Single
        Dim FlagAddLineDirection As EnumAddLineDirection
        Dim X1, Y1, X2, Y2 As Double

        CurNum = SelectedObjectClass(EnumObjectMember.mmObjectClassNum, objNum)
        objClass = mObjectCommon.GetSelectedObjectClass(Index, objNum)
        ObjectType = SelectedObjectClass(EnumObjectMember.mmObjectType, objNum)
        If objClass Is Nothing Then Exit Sub

        FlagAddLineDirection = GetAddLineDirection(objClass)

        tmpPageScale = mObjectCommon.GetPageScaleExtend(Pict)
        SetAddLineXY(objClass, Pict, X1, Y1, X2, Y2, Xorg, Yorg, tmpPageScale)

        dX = X - m_MouseDownX
        dY = Y - m_MouseDownY

        Select Case mArrowObject.ArrowHandlePos
            Case EnumArrowHandlePos.mm_InArrow

                tmpPen = cAPIFunctions.CreatePen(2, 1, cAlbum2.FromColor(Color.Black))
                tmpPenOld = cAPIFunctions.SelectObject(pHDC, tmpPen)

                If blnFlag Then SetAddLineCursor(Pict, FlagAddLineDirection)
                ' Passing the line position minus the origin lets CheckAddLineXY compare it with
                ' the virtual picture size. dX or dY is clamped in place before drawing, so the
                ' preview stops at the margin.
                CheckAddLineXY((-Xorg + X1), (-Yorg + Y1), dX, dY, tmpPageScale, FlagAddLineDirection)

                If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
                    ' The preview spans the full client width or height, without the scrollbar
                    ' allowance that SetAddLineXY applies.
                    cAPIFunctions.MoveToEx(pHDC, 0, CInt(Y1 + dY), tmpPointAPI)
                    cAPIFunctions.LineTo(pHDC, Pict.ClientRectangle.Width, CInt(Y2 + dY))
                Else
                    cAPIFunctions.MoveToEx(pHDC, CInt(X1 + dX), 0, tmpPointAPI)
                    cAPIFunctions.LineTo(pHDC, CInt(X2 + dX), Pict.ClientRectangle.Height)
                End If

                cAPIFunctions.SelectObject(pHDC, tmpPenOld)
                cAPIFunctions.DeleteObject(tmpPen)

                ' The coordinate along the line is set to m_AddLineVal, so the result keeps the
                ' marker that GetAddLineDirection reads. For example, a horizontal line at Y1 =
                ' 120 dragged by dY = 30 gives ArrowSnY = 150 and ArrowSnX = 10000. The values are
                ' screen coordinates, with Xorg and Yorg included.
                If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
                    ArrowSnX = m_AddLineVal : ArrowSnY = Y1 + dY
                    ArrowEnX = m_AddLineVal : ArrowEnY = Y2 + dY
                Else
                    ArrowSnX = X1 + dX : ArrowSnY = m_AddLineVal
                    ArrowEnX = X2 + dX : ArrowEnY = m_AddLineVal
                End If

            Case EnumArrowHandlePos.mm_None, EnumArrowHandlePos.mm_No1Handle, EnumArrowHandlePos.mm_No2Handle

                ArrowSnX = 0 : ArrowSnY = 0
                ArrowEnX = 0 : ArrowEnY = 0

        End Select

    End Sub

    ''' <summary>
    ''' Performs the same calculation as AddLineDrawMoveLine but draws nothing. When a line body is
    ''' being dragged, it returns True and leaves the clamped end points in ArrowSnX through
    ''' ArrowEnY. All four values are zeroed first, so any False result leaves them at 0.
    ''' </summary>
    Public Function SetAddLineLocation(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean

        Dim ObjectType As EnumObjectSelect
        Dim tmpOutX As Double
        Dim tmpOutY As Double
        Dim tmpPureRotateDegrees As Single
        Dim objClass As Object
        Dim CurNum As Integer
        Dim tmpPageScale As Single
        Dim FlagAddLineDirection As EnumAddLineDirection
        Dim X1, Y1, X2, Y2 As Double

        CurNum = SelectedObjectClass(EnumObjectMember.mmObjectClassNum, objNum)
        objClass = mObjectCommon.GetSelectedObjectClass(Index, objNum)

        If objClass Is Nothing Then
            SetAddLineLocation = False
            Exit Function
        End If

        FlagAddLineDirection = GetAddLineDirection(objClass)

        tmpPageScale = mObjectCommon.GetPageScaleExtend(Pict)
        SetAddLineXY(objClass, Pict, X1, Y1, X2, Y2, Xorg, Yorg, tmpPageScale)

        tmpOutX = X - m_MouseDownX
        tmpOutY = Y - m_MouseDownY

        ArrowSnX = 0 : ArrowSnY = 0
        ArrowEnX = 0 : ArrowEnY = 0

        Select Case mArrowObject.ArrowHandlePos
            Case EnumArrowHandlePos.mm_InArrow

                CheckAddLineXY((-Xorg + X1), (-Yorg + Y1), tmpOutX, tmpOutY, tmpPageScale, FlagAddLineDirection)

                If FlagAddLineDirection = EnumAddLineDirection.MM_Horz Then
                    ArrowSnX = m_AddLineVal : ArrowSnY = Y1 + tmpOutY
                    ArrowEnX = m_AddLineVal : ArrowEnY = Y2 + tmpOutY
                Else
                    ArrowSnX = X1 + tmpOutX : ArrowSnY = m_AddLineVal
                    ArrowEnX = X2 + tmpOutX : ArrowEnY = m_AddLineVal
                End If

                SetAddLineLocation = True

                Exit Function

            Case EnumArrowHandlePos.mm_None, EnumArrowHandlePos.mm_No1Handle, EnumArrowHandlePos.mm_No2Handle

                ArrowSnX = 0 : ArrowSnY = 0
                ArrowEnX = 0 : ArrowEnY = 0

                SetAddLineLocation = False

                Exit Function

        End Select

        ' Reached only for ArrowHandlePos values that the Select Case does not list.
        SetAddLineLocation = False

    End Function

End Module
End Namespace
