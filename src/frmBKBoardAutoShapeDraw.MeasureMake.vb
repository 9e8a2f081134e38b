' Handles three board commands: pasting a clipboard picture onto the selected page, deleting all
' of the board's auto shapes, and building a dimension drawing. A dimension is built by
' MakeMeasureGroup from the form's MeasurePointF array and the MeasureHeightF point. It calls a
' sub-line builder and then an arrow builder for the measure type, then groups the result and
' registers it. Each builder creates cLine objects and adds them to the page's line or arrow
' collection. It also appends them to mObjectCommon.SelectedObjectClass through a column counter
' that the builders share ByRef. Everything reads mObjectCommon.NewMeasureClass, which MakeMeasure
' clears at the end, so MakeMeasure must run last.
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices
Imports System.Object
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports FreePhotomasterPro.NET.mConstants
Imports Microsoft.WindowsAPICodePack.Shell

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the draw mode first so a paste also works while another tool is active. If the
    ''' clipboard holds no formats, or DisplayPicture reports failure, the user sees the same "no
    ''' image" message.
    ''' </summary>
    Private Sub PasteClipPic()
        Dim i As Integer
        Dim fFormats(2) As Integer

        'V7.2 L.(201)Ti低減対応
        System.Windows.Forms.Application.DoEvents()

        '7.21 Arrowの時に画像を貼り付けると動作しない　修正
        Call ResetObjectDrawMode(True)
        If mClipBoard.CountClipFormats > 0 Then
            '7.2L.(14)アクセスバイオレーション
            '7.21 アクセスバイオレーション対策
            Call PanelPenBrushVisibleFalse()
            Call PanelFontColorVisibleFalse()
            ' The array order is the priority list given to GetPriorityClipboardFormat together
            ' with the count 3, so resizing the array means changing that count too.
            fFormats(0) = 14
            fFormats(1) = 2
            fFormats(2) = 3
            i = mClipBoard.GetPriorityClipboardFormat(fFormats(0), 3)
            ' The chosen format i is displayed on the selected page at 0,0 in PicView. Only a
            ' successful display refreshes the white-conversion button and marks the settings
            ' dirty.
            If mClipBoard.DisplayPicture(GetSelectedIndex, i, PicView, 0, 0) = True Then
                Call 画像白色変換ToolStripButton2EnabledChange()
                '5.2.0 L.1070 白黒２階調2値化対応
                frmBKBoardSetting.FlagDirty = True
            Else
                System.Windows.Forms.MessageBox.Show("クリップボードに貼り付ける画像はありません。", "フリー版フォトマスターII Pro", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Else
            System.Windows.Forms.MessageBox.Show("クリップボードに貼り付ける画像はありません。", "フリー版フォトマスターII Pro", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

    End Sub
    ''' <summary>
    ''' Hides the pen/brush and font panels and resets the draw mode before deleting, then redraws
    ''' with Nothing. Any exception is shown as a warning instead of being raised. Because FlagDirty
    ''' is set after the delete and redraw, a failure leaves it unset.
    ''' </summary>
    Private Sub btnAllDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllDelete.Click

        Try
            Call PanelPenBrushVisibleFalse()
            Call PanelFontColorVisibleFalse()
            Call ResetObjectDrawMode(True)

            Call DeleteBKUnReggedAutoShape()

            Call DrawAutoShape(Nothing)

            frmBKBoardSetting.FlagDirty = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub
    ''' <summary>
    ''' The board's shapes on the selected page are first recorded as board members and the current
    ''' selection is cleared. Then every member is selected, so the delete acts only on board
    ''' members and not on whatever was selected before.
    ''' </summary>
    Private Sub DeleteBKUnReggedAutoShape()

        Call mBKBoard.SetAllBKBoardMemberAutoShape( _
                    Me.emBKBoardClipPicObject.m_cBKBoard, GetSelectedIndex)

        Call CommentInfo.EraseSelectedObjectClass()

        Call mBKBoard.SelectAllBKMemberAutoShape(Me.emBKBoardClipPicObject)

        '5.9.2
        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move

        '#11 ver5.6.9
        Call CommentInfo.DeleteSelectedObject(GetSelectedIndex, 0, 0, True)

        ' Clears the selection a second time so nothing stays selected that points at the objects
        ' just deleted.
        Call CommentInfo.EraseSelectedObjectClass()

        Call Me.emBKBoardClipPicObject.m_cBKBoard.DeleteMember()

    End Sub
    '４ ver5.7.0
    Private Sub 寸法作図ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 寸法作図ToolStripButton2.Click
        ' Sends the key "寸法作図" to the shared ToolStrip2ButtonClick handler rather than handling
        ' the click here.
        Call ToolStrip2ButtonClick("寸法作図")
    End Sub
    '＃43 ver5.8.6
    Private Function GetVerticalLineFootH(ByRef X1 As Double, ByRef Y1 As Double, ByVal X0 As Double, ByVal Y0 As Double, _
    ByVal Theta As Single, Optional ByVal FlagCheck As Boolean = True) As Double
        Dim b As Double
        Dim c As Double
        Dim tmpFootH As Single
        Dim tmpX0, tmpY0 As Single
        Dim tmpLX1, tmpLY1 As Single

        If Theta = Math.PI / 2 _
                Or Theta = -Math.PI / 2 _
                Then
            b = 0
            c = 1
        Else
            b = 100
            c = 100 * Math.Tan(Theta)
        End If
        tmpLX1 = X1
        tmpLY1 = Y1
        tmpX0 = X0
        tmpY0 = Y0
        ' Both points pass through GetScaleX/GetScaleY into Single temporaries. As a result the
        ' threshold 3 below is measured in scaled units, while the +7 nudge is applied to the
        ' unscaled ByRef inputs.
        tmpX0 = GetScaleX(tmpX0)
        tmpY0 = GetScaleY(tmpY0)

        tmpLX1 = GetScaleX(tmpLX1)
        tmpLY1 = GetScaleY(tmpLY1)
        tmpFootH = (c * (tmpLX1) - b * (tmpLY1) - c * tmpX0 + b * tmpY0) / _
            Math.Sqrt(b * b + c * c)
        ' When FlagCheck is set and the point lies within 3 of the line, X1 and Y1 each move by
        ' +7. Because they are ByRef, the caller receives the moved point, and the distance is
        ' recomputed from it.
        If FlagCheck Then
            If Math.Abs(tmpFootH) <= 3 Then
                X1 = X1 + 7
                Y1 = Y1 + 7
                tmpLX1 = X1
                tmpLY1 = Y1
                tmpLX1 = GetScaleX(tmpLX1)
                tmpLY1 = GetScaleY(tmpLY1)
                tmpFootH = (c * (tmpLX1) - b * (tmpLY1) - c * tmpX0 + b * tmpY0) / _
                    Math.Sqrt(b * b + c * c)
            End If
        End If
        ' The result goes through the Single tmpFootH, so it has Single precision even though the
        ' function returns Double.
        GetVerticalLineFootH = tmpFootH

    End Function
    '＃43 ver5.8.6
    Private Function GetRealVerticalLineFootH(ByRef X1 As Double, ByRef Y1 As Double, ByVal X0 As Double, ByVal Y0 As Double, _
    ByVal Theta As Single, Optional ByVal FlagCheck As Boolean = True) As Double
        Dim b As Double     'collinear vector element
        Dim c As Double     'collinear vector element
        Dim tmpFootH As Single

        If Theta = Math.PI / 2 _
                Or Theta = -Math.PI / 2 _
                Then
            b = 0
            c = 1
        Else
            b = 100
            c = 100 * Math.Tan(Theta)
        End If
        'collinear vector (c,b)
        'order on the line (X1,Y1)
        tmpFootH = (c * (X1) - b * (Y1) - c * X0 + b * Y0) / _
        Math.Sqrt(b * b + c * c)
        If FlagCheck Then
            If Math.Abs(tmpFootH) <= 3 Then
                X1 = X1 + 7
                Y1 = Y1 + 7
                tmpFootH = (c * (X1) - b * (Y1) - c * X0 + b * Y0) / _
                    Math.Sqrt(b * b + c * c)
            End If
        End If
        GetRealVerticalLineFootH = tmpFootH

    End Function
    ''' <summary>
    ''' Does nothing without a NewMeasureClass. The counter i starts at 0 and is passed ByRef to
    ''' both builders, so SelectedObjectClass is filled from column 0 with the sub-lines first and
    ''' the arrows after them.
    ''' </summary>
    Private Sub MakeMeasureGroup()

        Dim i As Integer
        Dim tmpMeasureRow As mMeasureObject.EnumMeasureRow
        Dim EnumMeasureType As mMeasureObject.EnumMeasureType
        Dim tmpTheta As Single
        Dim tmpSubLineTheta As Single   '＃18 ver5.6.4 sub line angle

        If mObjectCommon.NewMeasureClass Is Nothing Then Exit Sub

        '＃42 ver 5.9.0

        EnumMeasureType = mObjectCommon.NewMeasureClass.Type            '寸法種類
        tmpMeasureRow = mObjectCommon.NewMeasureClass.Row    '寸法高さ

        i = 0
        tmpSubLineTheta = Me.emSubLineTheta   '＃18 ver5.6.4
        ' The angle chosen here is 0 for horizontal, π/2 for vertical, or emDiagonalTheta, and it
        ' is stored later as the measure's Angle. An unmatched type builds no lines but still
        ' creates a group and registers the measure with angle 0.
        Select Case EnumMeasureType
            Case mMeasureObject.EnumMeasureType.MM_Horz
                tmpTheta = 0

                Call MakeMeasureHorzSubLine(i, tmpMeasureRow, tmpSubLineTheta)
                Call MakeMeasureHorzArrow(i, tmpMeasureRow, tmpSubLineTheta)

            Case mMeasureObject.EnumMeasureType.MM_Vert
                tmpTheta = Math.PI / 2

                Call MakeMeasureVertSubLine(i, tmpMeasureRow, tmpSubLineTheta)
                Call MakeMeasureVertArrow(i, tmpMeasureRow, tmpSubLineTheta)

            Case mMeasureObject.EnumMeasureType.MM_Diagonal
                tmpTheta = Me.emDiagonalTheta

                Call MakeMeasureDiagonalSubLine(i, tmpTheta, tmpMeasureRow, tmpSubLineTheta)
                Call MakeMeasureDiagonalArrow(i, tmpTheta, tmpMeasureRow, tmpSubLineTheta)

        End Select

        ' MakeGroup must run after the builders so the group takes in the objects they appended to
        ' SelectedObjectClass. MakeMeasure must come after both, because it clears
        ' NewMeasureClass, which the builders read.
        Call Me.MakeGroup()

        '5.5.9
        Call Me.MakeMeasure(tmpTheta, tmpSubLineTheta)

        Call ToolBarFormatButtonsEnabledChange()

        Call SetGroupingButton()

    End Sub
    ''' <summary>
    ''' Increments the page's group counter before using it, so a page whose GroupNum is 0 gets a
    ''' group keyed "1". The new group is registered with the current SelectedObjectClass, which
    ''' links it to the objects just built.
    ''' </summary>
    Private Sub MakeGroup()
        Dim tmpGroupClass As cGroup
        Dim selectedIndex As Integer

        selectedIndex = GetSelectedIndex()

        'グループの作成
        mGroupObject.GroupNum(selectedIndex) = mGroupObject.GroupNum(selectedIndex) + 1
        tmpGroupClass = New cGroup
        Call mGroupObject.colGroup(selectedIndex).Add(CStr(mGroupObject.GroupNum(selectedIndex)), tmpGroupClass)

        Call mObjectCommon.RegGroupClass(selectedIndex, tmpGroupClass, mGroupObject.GroupNum(selectedIndex), mObjectCommon.SelectedObjectClass)

    End Sub
    ''' <summary>
    ''' Shears an endpoint so it follows the sub-line angle. The shift is d·tan Theta, where d is
    ''' the full distance from the endpoint to the origin. For MM_Horz only X moves, in one
    ''' direction when the point is above the origin (YY1 &lt; OrgY) and in the other when it is
    ''' not. MM_Vert moves only Y, depending on which side of OrgX the point lies. For example, with
    ''' origin (100,200), point (100,150) and Theta 0.1, d = 50 and XX1 becomes about 105.0. A Theta
    ''' of exactly 0 returns the point unchanged.
    ''' </summary>
    Private Sub GetMeasureXY(ByRef XX1 As Single, ByRef YY1 As Single, _
    ByVal OrgX As Single, ByVal OrgY As Single, ByVal Theta As Single, _
    ByVal MeasureType As mMeasureObject.EnumMeasureType)

        If Theta = 0! Then Exit Sub

        Dim tmpPX2 As Single
        Dim tmpPY2 As Single
        Dim tmpDistance As Single

        tmpPX2 = XX1 - OrgX
        tmpPY2 = YY1 - OrgY

        tmpDistance = Math.Sqrt(tmpPX2 * tmpPX2 + tmpPY2 * tmpPY2)

        Select Case MeasureType
            Case mMeasureObject.EnumMeasureType.MM_Horz
                If YY1 < OrgY Then
                    XX1 = XX1 + tmpDistance * Math.Tan(Theta)
                Else
                    XX1 = XX1 - tmpDistance * Math.Tan(Theta)
                End If
            Case mMeasureObject.EnumMeasureType.MM_Vert
                If XX1 < OrgX Then
                    YY1 = YY1 - tmpDistance * Math.Tan(Theta)
                Else
                    YY1 = YY1 + tmpDistance * Math.Tan(Theta)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Snaps the endpoint onto the origin's X for horizontal measures, or onto its Y for vertical
    ''' ones. Other types leave both coordinates as they are.
    ''' </summary>
    Private Sub GetArcMeasureXY(ByRef XX1 As Single, ByRef YY1 As Single, _
    ByVal OrgX As Single, ByVal OrgY As Single, ByVal MeasureType As mMeasureObject.EnumMeasureType)


        Select Case MeasureType
            Case mMeasureObject.EnumMeasureType.MM_Horz
                XX1 = OrgX
            Case mMeasureObject.EnumMeasureType.MM_Vert
                YY1 = OrgY
        End Select

    End Sub
    '５．５．９
    Private Sub MakeMeasure(ByVal Angle As Single, ByVal SubLineTheta As Single)
        'グループの作成
        If mObjectCommon.NewMeasureClass Is Nothing Then Exit Sub

        Dim selectedIndex As Integer
        selectedIndex = GetSelectedIndex()

        ' The measure counter is incremented before it is used as the collection key, the same
        ' pattern MakeGroup uses for groups.
        mMeasureObject.MeasureNum(selectedIndex) = mMeasureObject.MeasureNum(selectedIndex) + 1
        mMeasureObject.colMeasure(selectedIndex).Add(CStr(mMeasureObject.MeasureNum(selectedIndex)), mObjectCommon.NewMeasureClass)

        mObjectCommon.NewMeasureClass.Angle = Angle
        mObjectCommon.NewMeasureClass.SubLineAngle = SubLineTheta   '＃18 ver5.6.4

        ' Registers the measure against SelectedObjectClass, which at this point lists the lines
        ' and arrows built for it, and copies its arrow and font attributes. Then NewMeasureClass
        ' is set to Nothing, so a second call returns early.
        Call mObjectCommon.RegMeasureClass(selectedIndex, mObjectCommon.NewMeasureClass, mMeasureObject.MeasureNum(selectedIndex), mObjectCommon.SelectedObjectClass)
        Call mObjectCommon.CopyArrowFontAttriFromMeasureObject(mObjectCommon.NewMeasureClass)
        mObjectCommon.NewMeasureClass = Nothing

    End Sub
    ''' <summary>
    ''' Copies the line color, weight and pen style from NewMeasureClass onto the new line. Arrow
    ''' head styles are copied only for mm_Arrow, with the one ArrowHeadSize used at both ends.
    ''' Callers run this after their With block, so LineColorIndex 39 set there is always
    ''' overwritten, while a mm_Line keeps the "none" head styles it was given.
    ''' </summary>
    Private Sub SetAttri(ByVal objClass As cLine, ByVal objType As mObjectCommon.EnumObjectSelect)

        With objClass
            .LineColorIndex = mObjectCommon.NewMeasureClass.LineColorIndex
            .LineWeightIndex = mObjectCommon.NewMeasureClass.LineWeightIndex
            .PenStyle = mObjectCommon.NewMeasureClass.PenStyle

            If objType = mObjectCommon.EnumObjectSelect.mm_Arrow Then
                .BeginArrowHeadStyle = mObjectCommon.NewMeasureClass.BeginArrowHeadStyle
                .BeginArrowHeadSize = mObjectCommon.NewMeasureClass.ArrowHeadSize
                .EndArrowHeadStyle = mObjectCommon.NewMeasureClass.EndArrowHeadStyle
                .EndArrowHeadSize = mObjectCommon.NewMeasureClass.ArrowHeadSize
            End If
        End With

    End Sub
    ''' <summary>
    ''' Builds one extension line per measure point, running at the point's X from the dimension row
    ''' (MeasureHeightF.Y) to the point's Y. Each line is sheared by the sub-line angle, lengthened
    ''' by ExtendLength, size-checked, and then divided by PageScale to store unscaled coordinates.
    ''' </summary>
    Private Sub MakeMeasureHorzSubLine(ByRef k As Integer, ByVal MeasureRow As mMeasureObject.EnumMeasureRow, ByVal SubLineTheta As Single)

        Dim LX1 As Single
        Dim LY1 As Single
        Dim LX2 As Single
        Dim LY2 As Single
        Dim tmpLX1 As Single
        Dim tmpLY1 As Single
        Dim selectedIndex As Integer
        Dim mLine As cLine
        Dim tmpSignature As Single
        Dim tmpMeasureRowLength As Single
        Dim tmpExtendLength As Single
        Dim t As Integer
        Dim LOrgX As Single
        Dim LOrgY As Single

        selectedIndex = GetSelectedIndex()
        tmpLX1 = 0!
        tmpLY1 = 0!

        ''５．５．８
        tmpMeasureRowLength = mObjectCommon.NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        tmpExtendLength = mObjectCommon.NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        For t = 0 To cDrawPicture.GetUbound(Me.MeasurePointF, 0)

            mObjectCommon.MaxZorder(selectedIndex) = mObjectCommon.MaxZorder(selectedIndex) + 1
            mLine = New cLine

            LX1 = Me.GetScaleX(Me.MeasurePointF(t).X)
            ' With Theta 0, GetSignature returns −1 when the point's Y is greater than the row's Y
            ' in unscaled coordinates. For MM_Double, that places the first and last lines' row
            ' end RowLength further on the side away from the point, so they reach the second row.
            tmpSignature = Me.GetSignature(0, Me.MeasurePointF(t).X, Me.MeasurePointF(t).Y, Me.MeasureHeightF)
            If t = 0 Or t = cDrawPicture.GetUbound(Me.MeasurePointF, 0) Then
                Select Case MeasureRow
                    Case mMeasureObject.EnumMeasureRow.MM_Double
                        LY1 = Me.GetScaleY(Me.MeasureHeightF.Y) + tmpMeasureRowLength * tmpSignature
                    Case mMeasureObject.EnumMeasureRow.MM_Single
                        LY1 = Me.GetScaleY(Me.MeasureHeightF.Y)
                End Select
            Else
                LY1 = Me.GetScaleY(Me.MeasureHeightF.Y)
            End If

            ''end 5.5.8
            'angle
            LX2 = LX1
            LY2 = Me.GetScaleY(Me.MeasurePointF(t).Y)

            ' The measured point is the shear origin, so the point end stays fixed and only the
            ' row end is moved by the sub-line angle.
            LOrgX = LX2
            LOrgY = LY2
            Call Me.GetMeasureXY(LX1, LY1, LOrgX, LOrgY, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            Call mObjectCommon.GetSubLineEndXY(LX1, LY1, LX2, LY2, tmpExtendLength)

            Call mObjectCommon.CheckMeasuredObjectSize(LX1, LY1, LX2, LY2)

            With mLine
                ' tmpLX1 and tmpLY1 are always 0 here, so each stored coordinate is simply the
                ' scaled value divided by PageScale.
                .PX1 = (tmpLX1 + LX1) / PageScale
                .PY1 = (tmpLY1 + LY1) / PageScale
                .PX2 = (tmpLX1 + LX2) / PageScale
                .PY2 = (tmpLY1 + LY2) / PageScale
                .FlagBKBoard = True
                .LineColorIndex = 39

                .BeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
                .Zorder = mObjectCommon.MaxZorder(selectedIndex)
            End With

            Call Me.SetAttri(mLine, mObjectCommon.EnumObjectSelect.mm_Line)

            mLineObject.LineNum(selectedIndex) = mLineObject.LineNum(selectedIndex) + 1
            Call mLineObject.colLine(selectedIndex).Add(mLineObject.LineNum(selectedIndex).ToString, mLine)

            ' ReDim Preserve can grow only the last dimension, which is why the selection array is
            ' laid out as (kind, index) with k as the column. Each line appends the kind 6 and its
            ' line number.
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = 6
            mObjectCommon.SelectedObjectClass(1, k) = mLineObject.LineNum(selectedIndex)
            k = k + 1
            mLine = Nothing

        Next

    End Sub
    ''' <summary>
    ''' Builds one arrow between each pair of consecutive points along the dimension row, so n
    ''' points give n−1 arrows. Each end is sheared about its own measured point, the same origin
    ''' the sub-lines use, so the arrow ends meet the sheared sub-lines.
    ''' </summary>
    Private Sub MakeMeasureHorzArrow(ByRef k As Integer, ByVal MeasureRow As mMeasureObject.EnumMeasureRow, ByVal SubLineTheta As Single)

        Dim LX1 As Single
        Dim LY1 As Single
        Dim LX2 As Single
        Dim LY2 As Single
        Dim tmpLX1 As Single
        Dim tmpLY1 As Single
        Dim selectedIndex As Integer
        Dim mLine As cLine
        Dim tmpMeasureRowLength As Single
        Dim t As Integer
        Dim LOrgX As Single
        Dim LOrgY As Single

        selectedIndex = GetSelectedIndex()
        LOrgX = 0!
        LOrgY = 0!

        ' When the array's upper bound is 0, the loop runs zero times and only a MM_Double row
        ' could add an arrow.
        For t = 0 To cDrawPicture.GetUbound(Me.MeasurePointF, 0) - 1

            mObjectCommon.MaxZorder(selectedIndex) = mObjectCommon.MaxZorder(selectedIndex) + 1
            mLine = New cLine

            LX1 = Me.GetScaleX(Me.MeasurePointF(t).X)
            LY1 = Me.GetScaleY(Me.MeasureHeightF.Y)
            LX2 = Me.GetScaleX(Me.MeasurePointF(t + 1).X)
            LY2 = LY1

            'angle
            Call Me.GetMeasureXY(LX1, LY1, LX1, Me.GetScaleY(Me.MeasurePointF(t).Y), SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)
            Call Me.GetMeasureXY(LX2, LY2, LX2, Me.GetScaleY(Me.MeasurePointF(t + 1).Y), SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            Call mObjectCommon.CheckMeasuredObjectSize(LX1, LY1, LX2, LY2)

            tmpLX1 = 0!
            tmpLY1 = 0!

            With mLine
                .PX1 = (tmpLX1 + LX1) / PageScale
                .PY1 = (tmpLY1 + LY1) / PageScale
                .PX2 = (tmpLX1 + LX2) / PageScale
                .PY2 = (tmpLY1 + LY2) / PageScale
                .FlagBKBoard = True
                .LineColorIndex = 39

                .Zorder = mObjectCommon.MaxZorder(selectedIndex)
            End With

            Call Me.SetAttri(mLine, mObjectCommon.EnumObjectSelect.mm_Arrow)

            mArrowObject.ArrowNum(selectedIndex) = mArrowObject.ArrowNum(selectedIndex) + 1
            Call mArrowObject.colArrow(selectedIndex).Add(mArrowObject.ArrowNum(selectedIndex).ToString, mLine)

            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = 3
            mObjectCommon.SelectedObjectClass(1, k) = mArrowObject.ArrowNum(selectedIndex)
            k = k + 1
            mLine = Nothing

        Next

        If MeasureRow = mMeasureObject.EnumMeasureRow.MM_Double Then

            tmpMeasureRowLength = mObjectCommon.NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
            ' Only point 0 decides the side. The offset is negated when that point lies below the
            ' row in scaled coordinates, which puts the second-row arrow on the side away from the
            ' points.
            If Me.GetScaleY(Me.MeasurePointF(0).Y) > Me.GetScaleY(Me.MeasureHeightF.Y) Then
                tmpMeasureRowLength = tmpMeasureRowLength * -1
            End If

            mObjectCommon.MaxZorder(selectedIndex) = mObjectCommon.MaxZorder(selectedIndex) + 1
            mLine = New cLine

            LX1 = Me.GetScaleX(Me.MeasurePointF(0).X)
            LY1 = Me.GetScaleY(Me.MeasureHeightF.Y) + tmpMeasureRowLength
            ' The second-row arrow spans from the first point to the last, matching the lengthened
            ' first and last sub-lines.
            LX2 = Me.GetScaleX(Me.MeasurePointF(cDrawPicture.GetUbound(Me.MeasurePointF, 0)).X)
            LY2 = LY1

            'angle
            Call Me.GetMeasureXY(LX1, LY1, LX1, Me.GetScaleY(Me.MeasurePointF(0).Y), SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)
            Call Me.GetMeasureXY(LX2, LY2, LX2, Me.GetScaleY(Me.MeasurePointF(cDrawPicture.GetUbound(Me.MeasurePointF, 0)).Y), SubLineTheta, mMeasureObject.EnumMeasureType.MM_Horz)

            Call mObjectCommon.CheckMeasuredObjectSize(LX1, LY1, LX2, LY2)

            tmpLX1 = 0!
            tmpLY1 = 0!

            With mLine
                .PX1 = (tmpLX1 + LX1) / PageScale
                .PY1 = (tmpLY1 + LY1) / PageScale
                .PX2 = (tmpLX1 + LX2) / PageScale
                .PY2 = (tmpLY1 + LY2) / PageScale
                .FlagBKBoard = True
                .LineColorIndex = 39

                .Zorder = mObjectCommon.MaxZorder(selectedIndex)
            End With

            Call Me.SetAttri(mLine, mObjectCommon.EnumObjectSelect.mm_Arrow)

            mArrowObject.ArrowNum(selectedIndex) = mArrowObject.ArrowNum(selectedIndex) + 1
            Call mArrowObject.colArrow(selectedIndex).Add(mArrowObject.ArrowNum(selectedIndex).ToString, mLine)

            ' Arrows are appended with the kind 3 and their arrow number, continuing the same
            ' column counter k after the sub-lines.
            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = 3
            mObjectCommon.SelectedObjectClass(1, k) = mArrowObject.ArrowNum(selectedIndex)
            k = k + 1
            mLine = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Mirrors MakeMeasureHorzSubLine with the axes swapped: each extension line runs at the
    ''' point's Y from the row's X (MeasureHeightF.X) to the point's X.
    ''' </summary>
    Private Sub MakeMeasureVertSubLine(ByRef k As Integer, ByVal MeasureRow As mMeasureObject.EnumMeasureRow, ByVal SubLineTheta As Single)

        Dim LX1 As Single
        Dim LY1 As Single
        Dim LX2 As Single
        Dim LY2 As Single
        Dim tmpLX1 As Single
        Dim tmpLY1 As Single
        Dim selectedIndex As Integer
        Dim mLine As cLine
        Dim tmpSignature As Single
        Dim tmpMeasureRowLength As Single
        Dim tmpExtendLength As Single
        Dim t As Integer
        Dim LOrgX As Single
        Dim LOrgY As Single

        selectedIndex = GetSelectedIndex()
        tmpLX1 = 0!
        tmpLY1 = 0!

        ''５．５．８
        tmpMeasureRowLength = mObjectCommon.NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale
        tmpExtendLength = mObjectCommon.NewMeasureClass.ExtendLength * cPublicVar.CMillToPixelY * PageScale

        For t = 0 To cDrawPicture.GetUbound(Me.MeasurePointF, 0)

            mObjectCommon.MaxZorder(selectedIndex) = mObjectCommon.MaxZorder(selectedIndex) + 1
            mLine = New cLine

            ' With π/2, b = −100 and c = 0, so the result is −1 when the point's X exceeds the
            ' row's X. The doubled row then moves left, away from the point.
            tmpSignature = Me.GetSignature(Math.PI / 2, Me.MeasurePointF(t).X, Me.MeasurePointF(t).Y, Me.MeasureHeightF)
            If t = 0 Or t = cDrawPicture.GetUbound(Me.MeasurePointF, 0) Then
                Select Case MeasureRow
                    Case mMeasureObject.EnumMeasureRow.MM_Double
                        LX1 = Me.GetScaleX(Me.MeasureHeightF.X) + tmpMeasureRowLength * tmpSignature
                    Case mMeasureObject.EnumMeasureRow.MM_Single
                        LX1 = Me.GetScaleX(Me.MeasureHeightF.X)
                End Select
            Else
                LX1 = Me.GetScaleX(Me.MeasureHeightF.X)
            End If

            ''end 5.5.8
            'angle
            LY1 = Me.GetScaleY(Me.MeasurePointF(t).Y)
            LX2 = Me.GetScaleX(Me.MeasurePointF(t).X)
            LY2 = LY1

            ' The point end again serves as the shear origin, so GetMeasureXY with MM_Vert moves
            ' only the row end's Y.
            LOrgX = LX2
            LOrgY = LY2
            Call Me.GetMeasureXY(LX1, LY1, LOrgX, LOrgY, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Vert)

            Call mObjectCommon.GetSubLineEndXY(LX1, LY1, LX2, LY2, tmpExtendLength)

            Call mObjectCommon.CheckMeasuredObjectSize(LX1, LY1, LX2, LY2)

            With mLine
                .PX1 = (tmpLX1 + LX1) / PageScale
                .PY1 = (tmpLY1 + LY1) / PageScale
                .PX2 = (tmpLX1 + LX2) / PageScale
                .PY2 = (tmpLY1 + LY2) / PageScale
                .FlagBKBoard = True
                .LineColorIndex = 39

                .BeginArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
                .EndArrowHeadStyle = mArrowObject.EnumArrowHeadStyle.mm_None
                .Zorder = mObjectCommon.MaxZorder(selectedIndex)
            End With

            Call Me.SetAttri(mLine, mObjectCommon.EnumObjectSelect.mm_Line)

            mLineObject.LineNum(selectedIndex) = mLineObject.LineNum(selectedIndex) + 1
            Call mLineObject.colLine(selectedIndex).Add(mLineObject.LineNum(selectedIndex).ToString, mLine)

            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = 6
            mObjectCommon.SelectedObjectClass(1, k) = mLineObject.LineNum(selectedIndex)
            k = k + 1
            mLine = Nothing

        Next

    End Sub
    ''' <summary>
    ''' Builds vertical arrows at the row's X between consecutive points' Y values, plus a spanning
    ''' arrow for MM_Double. Each end is sheared about the X of its own measured point.
    ''' </summary>
    Private Sub MakeMeasureVertArrow(ByRef k As Integer, ByVal MeasureRow As mMeasureObject.EnumMeasureRow, ByVal SubLineTheta As Single)

        Dim LX1 As Single
        Dim LY1 As Single
        Dim LX2 As Single
        Dim LY2 As Single
        Dim tmpLX1 As Single
        Dim tmpLY1 As Single
        Dim selectedIndex As Integer
        Dim mLine As cLine
        Dim tmpMeasureRowLength As Single
        Dim t As Integer
        Dim LOrgX As Single
        Dim LOrgY As Single

        selectedIndex = GetSelectedIndex()
        LOrgX = 0!
        LOrgY = 0!

        For t = 0 To cDrawPicture.GetUbound(Me.MeasurePointF, 0) - 1

            mObjectCommon.MaxZorder(selectedIndex) = mObjectCommon.MaxZorder(selectedIndex) + 1
            mLine = New cLine

            LX1 = Me.GetScaleX(Me.MeasureHeightF.X)
            LY1 = Me.GetScaleY(Me.MeasurePointF(t).Y)
            LX2 = LX1
            LY2 = Me.GetScaleY(Me.MeasurePointF(t + 1).Y)

            'angle
            Call Me.GetMeasureXY(LX1, LY1, Me.GetScaleX(Me.MeasurePointF(t).X), LY1, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Vert)
            Call Me.GetMeasureXY(LX2, LY2, Me.GetScaleX(Me.MeasurePointF(t + 1).X), LY2, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Vert)

            Call mObjectCommon.CheckMeasuredObjectSize(LX1, LY1, LX2, LY2)

            tmpLX1 = 0!
            tmpLY1 = 0!

            With mLine
                .PX1 = (tmpLX1 + LX1) / PageScale
                .PY1 = (tmpLY1 + LY1) / PageScale
                .PX2 = (tmpLX1 + LX2) / PageScale
                .PY2 = (tmpLY1 + LY2) / PageScale
                .FlagBKBoard = True
                .LineColorIndex = 39
                .Zorder = mObjectCommon.MaxZorder(selectedIndex)
            End With

            Call Me.SetAttri(mLine, mObjectCommon.EnumObjectSelect.mm_Arrow)

            mArrowObject.ArrowNum(selectedIndex) = mArrowObject.ArrowNum(selectedIndex) + 1
            Call mArrowObject.colArrow(selectedIndex).Add(mArrowObject.ArrowNum(selectedIndex).ToString, mLine)

            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = 3
            mObjectCommon.SelectedObjectClass(1, k) = mArrowObject.ArrowNum(selectedIndex)
            k = k + 1
            mLine = Nothing

        Next

        If MeasureRow = mMeasureObject.EnumMeasureRow.MM_Double Then

            tmpMeasureRowLength = mObjectCommon.NewMeasureClass.RowLength * cPublicVar.CMillToPixelY * PageScale

            ' The side is decided from point 0 only, in scaled coordinates, and the offset is
            ' negated when that point lies to the right of the row.
            If Me.GetScaleX(Me.MeasurePointF(0).X) > Me.GetScaleX(Me.MeasureHeightF.X) Then
                tmpMeasureRowLength = tmpMeasureRowLength * -1
            End If

            mObjectCommon.MaxZorder(selectedIndex) = mObjectCommon.MaxZorder(selectedIndex) + 1
            mLine = New cLine

            LX1 = Me.GetScaleX(Me.MeasureHeightF.X) + tmpMeasureRowLength
            LY1 = Me.GetScaleY(Me.MeasurePointF(0).Y)
            LX2 = LX1
            LY2 = Me.GetScaleY(Me.MeasurePointF(cDrawPicture.GetUbound(Me.MeasurePointF, 0)).Y)

            'angle
            Call Me.GetMeasureXY(LX1, LY1, Me.GetScaleX(Me.MeasurePointF(0).X), LY1, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Vert)
            Call Me.GetMeasureXY(LX2, LY2, Me.GetScaleX(Me.MeasurePointF(cDrawPicture.GetUbound(Me.MeasurePointF, 0)).X), LY2, SubLineTheta, mMeasureObject.EnumMeasureType.MM_Vert)

            Call mObjectCommon.CheckMeasuredObjectSize(LX1, LY1, LX2, LY2)

            tmpLX1 = 0!
            tmpLY1 = 0!

            ' No color is set before SetAttri here. The color, weight and arrow heads all come
            ' from NewMeasureClass.
            With mLine
                .PX1 = (tmpLX1 + LX1) / PageScale
                .PY1 = (tmpLY1 + LY1) / PageScale
                .PX2 = (tmpLX1 + LX2) / PageScale
                .PY2 = (tmpLY1 + LY2) / PageScale
                .FlagBKBoard = True
                .Zorder = mObjectCommon.MaxZorder(selectedIndex)
            End With

            Call Me.SetAttri(mLine, mObjectCommon.EnumObjectSelect.mm_Arrow)

            mArrowObject.ArrowNum(selectedIndex) = mArrowObject.ArrowNum(selectedIndex) + 1
            Call mArrowObject.colArrow(selectedIndex).Add(mArrowObject.ArrowNum(selectedIndex).ToString, mLine)

            ReDim Preserve mObjectCommon.SelectedObjectClass(1, k)
            mObjectCommon.SelectedObjectClass(0, k) = 3
            mObjectCommon.SelectedObjectClass(1, k) = mArrowObject.ArrowNum(selectedIndex)
            k = k + 1
            mLine = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Returns +1 or −1 for the side of the line through tmpMeasureHeightF at angle Theta on which
    ''' (X1,Y1) lies. A point exactly on the line gives +1. Theta is compared with CSng(π/2), which
    ''' matches a Single argument that was converted from Math.PI / 2.
    ''' </summary>
    Private Function GetSignature(ByVal Theta As Single, ByVal X1 As Single, ByVal Y1 As Single, ByVal tmpMeasureHeightF As PointF) As Single

        Dim b As Single
        Dim c As Single

        If Theta = CSng(Math.PI / 2) Then
            c = 0!
            b = -100
        Else
            c = 100
            b = 100 * Math.Tan(Theta)
        End If

        ' The sign of b·dx − c·dy decides the side. For example, with Theta 0 and a point 5 below
        ' the row (dy = 5), this gives −500, so the result is −1.
        If b * (X1 - tmpMeasureHeightF.X) - c * (Y1 - tmpMeasureHeightF.Y) < 0 Then
            GetSignature = -1
        Else
            GetSignature = 1
        End If

    End Function


End Class
End Namespace
