' Copies album drawing objects property by property from a source instance onto an existing
' destination instance, with one routine per object kind, and loads or deletes clip-picture image
' files in the album's temporary clip folder. Every clip-folder path is built as
' m_AlbumTempDataFolderPath followed by cAlbumObjectDraw.ClipFolder and then the stored file name.
' cClipPicCopy shares the source's image handle. cClipPicCopyWithHandle instead gives the
' destination its own handle: it duplicates the source's bitmap or metafile in memory, or reloads
' it from disk through GetClipBmp or GetClipEmf. DeleteClipPicFile uses the same folder to remove
' the files named by a page's clip pictures held in cAlbumObjectDraw.m_colClipPic.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray


    ''' <summary>
    ''' Deletes from the temp clip folder the file of every clip picture on page PicNum of album
    ''' Index. ClipPicArray gives how many clip pictures that page holds, and each one is looked up
    ''' by its string key in the page's collection.
    ''' </summary>
    Public Sub DeleteClipPicFile(ByVal Index As Integer, ByVal PicNum As Integer)
        ' Any error, such as a missing collection key or a failed delete, moves on to the next
        ' statement instead of ending the loop, so the remaining files are still tried.
        On Error Resume Next
        Dim j, ii As Integer
        Dim c As cClipPic
        Dim strFileName As String
        Dim tempPath As String

        tempPath = m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder

        ' This is the count of clip pictures on the page; when it is zero the loop body never runs
        ' and nothing is deleted.
        ii = ClipPicArray(Index, PicNum)

        For j = 1 To ii
            ' Keys number objects across pages in blocks of ObjectNumPerPic. For example, if
            ' ObjectNumPerPic were 50, then PicNum 2 and j 3 give the key "53".
            c = CType(cAlbumObjectDraw.m_colClipPic(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + j)), cClipPic)

            strFileName = c.FileName
            ' The existence check lets a file that is already gone be skipped without raising an
            ' error.
            If System.IO.File.Exists(tempPath & strFileName) Then
                My.Computer.FileSystem.DeleteFile(tempPath & strFileName)
            End If

            c = Nothing
        Next j
    End Sub

    ''' <summary>
    ''' Overwrites the destination text box's values with the source's, including the picture info,
    ''' text, font settings, alignment, z-order and alpha blending. The destination must already
    ''' exist; no new object is created here.
    ''' </summary>
    Public Sub cTextBoxCopy(ByVal srcTextBox As cTextBox, ByVal dstTextBox As cTextBox)
        With dstTextBox
            .PicInfo = srcTextBox.PicInfo
            .BackColorIndex = srcTextBox.BackColorIndex
            .LineColorIndex = srcTextBox.LineColorIndex
            .LineWeightIndex = srcTextBox.LineWeightIndex
            .PenStyle = srcTextBox.PenStyle
            .pH = srcTextBox.pH
            .PL = srcTextBox.PL
            .pt = srcTextBox.pt
            .pW = srcTextBox.pW

            .RectAlignH = srcTextBox.RectAlignH
            .RectAlignV = srcTextBox.RectAlignV
            .RectFontBold = srcTextBox.RectFontBold
            .RectFontColorIndex = srcTextBox.RectFontColorIndex
            .RectFontName = srcTextBox.RectFontName
            .RectFontSize = srcTextBox.RectFontSize
            .RectULine = srcTextBox.RectULine
            .strText = srcTextBox.strText

            .AutoSize = srcTextBox.AutoSize

            .Orientation = srcTextBox.Orientation
            .FlagGrouped = srcTextBox.FlagGrouped

            .Zorder = srcTextBox.Zorder
            Dim max, i As Integer
            max = srcTextBox.MaxIndex

            ' Reads the group numbers at indices 0 through MaxIndex inclusive and passes them to
            ' the GroupObjNum property in ascending order, so a MaxIndex of 2 makes three
            ' assignments. What the destination keeps from repeated assignments is decided by that
            ' property.
            For i = 0 To max
                .GroupObjNum = srcTextBox.GetGroupObjNum(i)
            Next

            .FlagBKBoard = srcTextBox.FlagBKBoard

            .FlagAlphaBlend = srcTextBox.FlagAlphaBlend
            .AlphaBlendPercent = srcTextBox.AlphaBlendPercent
        End With
    End Sub

    ''' <summary>
    ''' Copies a balloon with a leader line onto an existing destination. Besides the shared box,
    ''' text and font values, it also copies the arrowhead settings and the start and middle joint
    ''' coordinates of the leader.
    ''' </summary>
    Public Sub cLineBalloonCopy(ByVal srcLineBalloon As cLineBalloon, ByVal dstLineBalloon As cLineBalloon)
        With dstLineBalloon
            .BackColorIndex = srcLineBalloon.BackColorIndex
            .LineColorIndex = srcLineBalloon.LineColorIndex
            .LineWeightIndex = srcLineBalloon.LineWeightIndex
            .PenStyle = srcLineBalloon.PenStyle
            .pH = srcLineBalloon.pH
            .PL = srcLineBalloon.PL
            .pt = srcLineBalloon.pt
            .pW = srcLineBalloon.pW

            .RectAlignH = srcLineBalloon.RectAlignH
            .RectAlignV = srcLineBalloon.RectAlignV
            .RectFontBold = srcLineBalloon.RectFontBold
            .RectFontColorIndex = srcLineBalloon.RectFontColorIndex
            .RectFontName = srcLineBalloon.RectFontName
            .RectFontSize = srcLineBalloon.RectFontSize
            .RectULine = srcLineBalloon.RectULine

            .BeginArrowHeadSize = srcLineBalloon.BeginArrowHeadSize
            .BeginArrowHeadStyle = srcLineBalloon.BeginArrowHeadStyle
            .EndArrowHeadSize = srcLineBalloon.EndArrowHeadSize
            .EndArrowHeadStyle = srcLineBalloon.EndArrowHeadStyle
            .JointMiddleX = srcLineBalloon.JointMiddleX
            .JointMiddleY = srcLineBalloon.JointMiddleY
            .JointStartX = srcLineBalloon.JointStartX
            .JointStartY = srcLineBalloon.JointStartY

            .strText = srcLineBalloon.strText

            .AutoSize = srcLineBalloon.AutoSize

            .Orientation = srcLineBalloon.Orientation
            .FlagGrouped = srcLineBalloon.FlagGrouped

            .Zorder = srcLineBalloon.Zorder
            Dim max, i As Integer
            max = srcLineBalloon.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcLineBalloon.GetGroupObjNum(i)
            Next

            .FlagBKBoard = srcLineBalloon.FlagBKBoard
            .FlagAlphaBlend = srcLineBalloon.FlagAlphaBlend
            .AlphaBlendPercent = srcLineBalloon.AlphaBlendPercent
        End With
    End Sub

    ''' <summary>
    ''' Copies a rectangle's corner coordinates, line and fill indices, text settings, rotation and
    ''' square-lock flag onto an existing destination rectangle.
    ''' </summary>
    Public Sub cRectCopy(ByVal srcRect As cRect, ByVal dstRect As cRect)
        With dstRect
            .BackColorIndex = srcRect.BackColorIndex
            .FlagTextBoxShow = srcRect.FlagTextBoxShow
            .LineColorIndex = srcRect.LineColorIndex
            .LineWeightIndex = srcRect.LineWeightIndex
            .PenStyle = srcRect.PenStyle
            .PX1 = srcRect.PX1
            .PX2 = srcRect.PX2
            .PY1 = srcRect.PY1
            .PY2 = srcRect.PY2
            .TX2 = srcRect.TX2

            .RectAlignH = srcRect.RectAlignH
            .RectAlignV = srcRect.RectAlignV
            .RectFontBold = srcRect.RectFontBold
            .RectFontColorIndex = srcRect.RectFontColorIndex
            .RectFontName = srcRect.RectFontName
            .RectFontSize = srcRect.RectFontSize
            .RectULine = srcRect.RectULine
            .strText = srcRect.strText

            .AutoSize = srcRect.AutoSize

            .Orientation = srcRect.Orientation
            .FlagGrouped = srcRect.FlagGrouped

            .Zorder = srcRect.Zorder
            Dim max, i As Integer
            max = srcRect.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcRect.GetGroupObjNum(i)
            Next

            .FlagBKBoard = srcRect.FlagBKBoard
            .FlagAlphaBlend = srcRect.FlagAlphaBlend
            .FlagSameWidthAndheight = srcRect.FlagSameWidthAndheight
            .AlphaBlendPercent = srcRect.AlphaBlendPercent
            .rotation = srcRect.rotation
        End With
    End Sub

    ''' <summary>
    ''' Copies an ellipse onto an existing destination. It takes both the corner coordinates
    ''' (PX1..PY2) and the pH/PL/pt/pW values, and also the rotation and the flag that locks width
    ''' to height.
    ''' </summary>
    Public Sub cEllipseCopy(ByVal srcEllipse As cEllipse, ByVal dstEllipse As cEllipse)
        With dstEllipse
            .BackColorIndex = srcEllipse.BackColorIndex
            .FlagTextBoxShow = srcEllipse.FlagTextBoxShow
            .LineColorIndex = srcEllipse.LineColorIndex
            .LineWeightIndex = srcEllipse.LineWeightIndex
            .PenStyle = srcEllipse.PenStyle
            .PX1 = srcEllipse.PX1
            .PX2 = srcEllipse.PX2
            .PY1 = srcEllipse.PY1
            .PY2 = srcEllipse.PY2
            .TX2 = srcEllipse.TX2
            .pH = srcEllipse.pH
            .PL = srcEllipse.PL
            .pt = srcEllipse.pt
            .pW = srcEllipse.pW

            .RectAlignH = srcEllipse.RectAlignH
            .RectAlignV = srcEllipse.RectAlignV
            .RectFontBold = srcEllipse.RectFontBold
            .RectFontColorIndex = srcEllipse.RectFontColorIndex
            .RectFontName = srcEllipse.RectFontName
            .RectFontSize = srcEllipse.RectFontSize
            .RectULine = srcEllipse.RectULine
            .strText = srcEllipse.strText

            .AutoSize = srcEllipse.AutoSize

            .Orientation = srcEllipse.Orientation
            .Orientation = srcEllipse.Orientation
            .FlagGrouped = srcEllipse.FlagGrouped

            .Zorder = srcEllipse.Zorder
            Dim max, i As Integer
            max = srcEllipse.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcEllipse.GetGroupObjNum(i)
            Next

            .FlagBKBoard = srcEllipse.FlagBKBoard
            .rotation = srcEllipse.rotation
            .FlagAlphaBlend = srcEllipse.FlagAlphaBlend
            .FlagSameWidthAndheight = srcEllipse.FlagSameWidthAndheight
            .AlphaBlendPercent = srcEllipse.AlphaBlendPercent
        End With
    End Sub

    ''' <summary>
    ''' Copies a straight line's end points, pen and arrowheads onto an existing destination. The
    ''' measurement link (FlagMeasured, MeasureObjNum) is also copied, so the copy refers to the
    ''' same measurement object number as the source.
    ''' </summary>
    Public Sub cLineCopy(ByVal srcLine As cLine, ByVal dstLine As cLine)
        With dstLine
            .LineColorIndex = srcLine.LineColorIndex
            .LineWeightIndex = srcLine.LineWeightIndex
            .PenStyle = srcLine.PenStyle
            .PX1 = srcLine.PX1
            .PX2 = srcLine.PX2
            .PY1 = srcLine.PY1
            .PY2 = srcLine.PY2
            .BeginArrowHeadSize = srcLine.BeginArrowHeadSize
            .BeginArrowHeadStyle = srcLine.BeginArrowHeadStyle
            .EndArrowHeadSize = srcLine.EndArrowHeadSize
            .EndArrowHeadStyle = srcLine.EndArrowHeadStyle

            .FlagGrouped = srcLine.FlagGrouped
            .FlagMeasured = srcLine.FlagMeasured
            .MeasureObjNum = srcLine.MeasureObjNum
            .Zorder = srcLine.Zorder
            Dim max, i As Integer
            max = srcLine.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcLine.GetGroupObjNum(i)
            Next

            ' These colour and font values come after the group loop; their order does not matter,
            ' because each is an independent property copy.
            .BackColorIndex = srcLine.BackColorIndex
            .RectFontName = srcLine.RectFontName
            .RectFontBold = srcLine.RectFontBold
            .RectFontSize = srcLine.RectFontSize
            .RectFontColorIndex = srcLine.RectFontColorIndex
            .FlagBKBoard = srcLine.FlagBKBoard
        End With
    End Sub

    ''' <summary>
    ''' Copies a polygon or free-form shape onto an existing destination, including its vertices,
    ''' bounding corners, centre, arrowheads, curve closure and rotation.
    ''' </summary>
    Public Sub cPolygonCopy(ByVal srcPolygon As cPolygon, ByVal dstPolygon As cPolygon)
        Dim i, max As Integer
        With dstPolygon
            ' The vertices are written before NumPoint is set, and the range comes from the
            ' source's count. The destination's Point storage must therefore accept indices 0 to
            ' srcPolygon.NumPoint - 1. A source with zero points copies no vertices.
            For i = 0 To srcPolygon.NumPoint - 1
                .Point(i) = srcPolygon.Point(i)
            Next i

            .NumPoint = srcPolygon.NumPoint
            .Center = srcPolygon.Center
            .Rect_tl = srcPolygon.Rect_tl
            .Rect_br = srcPolygon.Rect_br

            .BackColorIndex = srcPolygon.BackColorIndex
            .LineColorIndex = srcPolygon.LineColorIndex
            .LineWeightIndex = srcPolygon.LineWeightIndex
            .PenStyle = srcPolygon.PenStyle
            .FlagAlphaBlend = srcPolygon.FlagAlphaBlend

            .FreeFormType = srcPolygon.FreeFormType
            .BeginArrowHeadStyle = srcPolygon.BeginArrowHeadStyle
            .BeginArrowHeadSize = srcPolygon.BeginArrowHeadSize
            .EndArrowHeadStyle = srcPolygon.EndArrowHeadStyle
            .EndArrowHeadSize = srcPolygon.EndArrowHeadSize

            .PolyLineType = srcPolygon.PolyLineType
            .FlagGrouped = srcPolygon.FlagGrouped

            .Zorder = srcPolygon.Zorder
            max = srcPolygon.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcPolygon.GetGroupObjNum(i)
            Next

            .FlagBKBoard = srcPolygon.FlagBKBoard
            .AlphaBlendPercent = srcPolygon.AlphaBlendPercent
            .FlagClosedCurve = srcPolygon.FlagClosedCurve
            .rotation = srcPolygon.rotation
        End With
    End Sub

    ''' <summary>
    ''' Copies a pole object onto an existing destination: its end points, stripe colours, interval
    ''' and width, distance values, start colour and ID, and its measure-pole and right-angle-end
    ''' flags.
    ''' </summary>
    Public Sub cPoleCopy(ByVal srcPole As cPole, ByVal dstPole As cPole)
        Dim i, max As Integer
        With dstPole
            .LineColorIndex = srcPole.LineColorIndex
            .LineWeightIndex = srcPole.LineWeightIndex
            .PX1 = srcPole.PX1
            .PX2 = srcPole.PX2
            .PY1 = srcPole.PY1
            .PY2 = srcPole.PY2
            .PoleBackColorIndex = srcPole.PoleBackColorIndex
            .PoleForeColorIndex = srcPole.PoleForeColorIndex
            .PoleInterval = srcPole.PoleInterval
            .PoleWidth = srcPole.PoleWidth
            .PenStyle = srcPole.PenStyle

            .Distance = srcPole.Distance
            .ExcludedDistance = srcPole.ExcludedDistance
            .StartColorIndex = srcPole.StartColorIndex
            .FlagGrouped = srcPole.FlagGrouped
            .StartID = srcPole.StartID

            .FlagEndRightAngle = srcPole.FlagEndRightAngle
            .Zorder = srcPole.Zorder
            max = srcPole.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcPole.GetGroupObjNum(i)
            Next

            .FlagMeasurePole = srcPole.FlagMeasurePole
            .FlagBKBoard = srcPole.FlagBKBoard
            .FlagAlphaBlend = srcPole.FlagAlphaBlend
            .AlphaBlendPercent = srcPole.AlphaBlendPercent
        End With
    End Sub

    ''' <summary>
    ''' Copies a group's bounding coordinates and its member list onto an existing destination
    ''' group.
    ''' </summary>
    Public Sub cGroupCopy(ByVal srcGroup As cGroup, ByVal dstGroup As cGroup)
        Dim i, max As Integer

        With dstGroup
            .PX1 = srcGroup.PX1
            .PX2 = srcGroup.PX2
            .PY1 = srcGroup.PY1
            .PY2 = srcGroup.PY2

            max = srcGroup.MemberNum

            ' Member entries 0 to MemberNum - 1 are copied in pairs, the member object and its
            ' object number, so both arrays stay aligned by index. A MemberNum of 0 copies no
            ' members.
            For i = 0 To max - 1
                .MemberObject(i) = srcGroup.MemberObject(i)
                .MemberObjNum(i) = srcGroup.MemberObjNum(i)
            Next

            .FlagBKBoard = srcGroup.FlagBKBoard
        End With
    End Sub

    ''' <summary>
    ''' Copies a measurement annotation onto an existing destination: its type, angles, points,
    ''' arrow and font settings, the optional text before and after each line, the decimal setting,
    ''' and the object numbers of its lines and arrows.
    ''' </summary>
    Public Sub cMeasureCopy(ByVal srcMeasure As cMeasure, ByVal dstMeasure As cMeasure)
        Dim i, max As Integer

        With dstMeasure
            .Type = srcMeasure.Type
            .Row = srcMeasure.Row
            .Angle = srcMeasure.Angle
            .SubLineAngle = srcMeasure.SubLineAngle
            .OldSubLineAngle = srcMeasure.OldSubLineAngle

            ' The point and staggered-flag arrays are copied together for indices 0 to
            ' srcMeasure.Col - 1. For example, a Col of 4 copies Point(0..3) and
            ' FlagStaggered(0..3).
            For i = 0 To srcMeasure.Col - 1
                .Point(i) = srcMeasure.Point(i)
                .FlagStaggered(i) = srcMeasure.FlagStaggered(i)
            Next i

            .LineColorIndex = srcMeasure.LineColorIndex
            .LineWeightIndex = srcMeasure.LineWeightIndex
            .PenStyle = srcMeasure.PenStyle

            .BeginArrowHeadStyle = srcMeasure.BeginArrowHeadStyle
            .EndArrowHeadStyle = srcMeasure.EndArrowHeadStyle
            .ArrowHeadSize = srcMeasure.ArrowHeadSize

            .RectFontName = srcMeasure.RectFontName
            .RectFontBold = srcMeasure.RectFontBold
            .RectFontSize = srcMeasure.RectFontSize
            .RectFontColorIndex = srcMeasure.RectFontColorIndex
            .BackColorIndex = srcMeasure.BackColorIndex
            .RowLength = srcMeasure.RowLength
            .ExtendLength = srcMeasure.ExtendLength
            .FlagDrawMeasure = srcMeasure.FlagDrawMeasure
            .FlagAttachPreFirstLineText = srcMeasure.FlagAttachPreFirstLineText
            .FlagAttachPostFirstLineText = srcMeasure.FlagAttachPostFirstLineText
            .FlagAttachPreSecondLineText = srcMeasure.FlagAttachPreSecondLineText
            .FlagAttachPostSecondLineText = srcMeasure.FlagAttachPostSecondLineText
            .PreFirstLineText = srcMeasure.PreFirstLineText
            .PostFirstLineText = srcMeasure.PostFirstLineText
            .PreSecondLineText = srcMeasure.PreSecondLineText
            .PostSecondLineText = srcMeasure.PostSecondLineText
            .MeasureDecimal = srcMeasure.MeasureDecimal

            ' The line and arrow object-number lists are sized independently by LineNum and
            ' ArrowNum. Each loop copies indices 0 to count - 1, and a count of 0 copies nothing.
            max = srcMeasure.LineNum

            For i = 0 To max - 1
                .LineObjNum(i) = srcMeasure.LineObjNum(i)
            Next

            max = srcMeasure.ArrowNum

            For i = 0 To max - 1
                .ArrowObjNum(i) = srcMeasure.ArrowObjNum(i)
            Next
            .strUpperMeasure = srcMeasure.strUpperMeasure

            .FlagMeasureInputInfoType = srcMeasure.FlagMeasureInputInfoType
        End With
    End Sub

    ''' <summary>
    ''' Copies a lead (callout) object onto an existing destination: its two end points, angle, the
    ''' W1/W2/T values, text and font settings, pen, arrowheads and line-visibility flag.
    ''' </summary>
    Public Sub cLeadCopy(ByVal srcLead As cLead, ByVal dstLead As cLead)
        Dim i, max As Integer

        With dstLead
            .PX1 = srcLead.PX1
            .PY1 = srcLead.PY1
            .PX2 = srcLead.PX2
            .PY2 = srcLead.PY2
            .Angle = srcLead.Angle
            .W1 = srcLead.W1
            .W2 = srcLead.W2
            .T = srcLead.T
            .BackColorIndex = srcLead.BackColorIndex
            .strText = srcLead.strText
            .RectFontName = srcLead.RectFontName
            .RectFontBold = srcLead.RectFontBold
            .RectFontSize = srcLead.RectFontSize
            .RectAlignH = srcLead.RectAlignH
            .RectAlignV = srcLead.RectAlignV
            .RectULine = srcLead.RectULine
            .AutoSize = srcLead.AutoSize

            .Orientation = srcLead.Orientation

            .RectFontColorIndex = srcLead.RectFontColorIndex

            .LineColorIndex = srcLead.LineColorIndex
            .LineWeightIndex = srcLead.LineWeightIndex
            .PenStyle = srcLead.PenStyle
            .BeginArrowHeadStyle = srcLead.BeginArrowHeadStyle
            .BeginArrowHeadSize = srcLead.BeginArrowHeadSize
            .EndArrowHeadStyle = srcLead.EndArrowHeadStyle
            .EndArrowHeadSize = srcLead.EndArrowHeadSize

            .FlagGrouped = srcLead.FlagGrouped

            .Zorder = srcLead.Zorder
            max = srcLead.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcLead.GetGroupObjNum(i)
            Next

            .FlagLineShow = srcLead.FlagLineShow
            .FlagBKBoard = srcLead.FlagBKBoard
            .FlagAlphaBlend = srcLead.FlagAlphaBlend
            .AlphaBlendPercent = srcLead.AlphaBlendPercent
        End With
    End Sub


    ''' <summary>
    ''' Copies a clip picture so that the destination gets its own image handle instead of the
    ''' source's. The handle is duplicated from memory, or reloaded from the temp clip folder when
    ''' the source has no handle.
    ''' </summary>
    Public Sub cClipPicCopyWithHandle(ByVal srcClipPic As cClipPic, _
                                     ByVal dstClipPic As cClipPic)
        ' Any exception is swallowed, which leaves the destination with only the properties
        ' assigned before the failure.
        Try
            Dim i, max, h As Integer
            With dstClipPic
                .FileName = srcClipPic.FileName
                .PicType = srcClipPic.PicType

                ' .Index here is the destination's current Index, because the source's Index is
                ' not copied until the end of the routine. A new handle is made when that Index is
                ' 0, or when it is 1 and the source has no background board. Any other case clears
                ' the destination handle.
                If .Index = 0 Or (.Index = 1 And srcClipPic.m_cBKBoard Is Nothing) Then
                    If srcClipPic.PicType = mClipBoard.EnumPicType.MM_Bitmap Then
                        ' A nonzero source handle is duplicated with CopyBitmap. A zero handle
                        ' means nothing is loaded, so the bitmap is read back from the file named
                        ' by FileName.
                        If srcClipPic.Handle <> Nothing Then
                            h = CopyBitmap(srcClipPic.Handle)
                        Else
                            h = cAlbumObjectArray.GetClipBmp(srcClipPic.FileName)
                        End If
                    Else
                        If srcClipPic.Handle <> Nothing Then
                            ' Passing Nothing as the file name makes CopyEnhMetaFile produce a
                            ' memory-based copy of the source metafile.
                            h = cAPIFunctions.CopyEnhMetaFile(srcClipPic.Handle, Nothing)
                        Else
                            h = cAlbumObjectArray.GetClipEmf(srcClipPic.FileName)
                        End If
                    End If
                    ' When duplication or loading returns 0, the destination keeps whatever handle
                    ' it already had.
                    If h <> 0 Then
                        .Handle = h
                    End If
                Else
                    .Handle = Nothing
                End If

                .PX1 = srcClipPic.PX1
                .PY1 = srcClipPic.PY1
                .pX2 = srcClipPic.pX2
                .pY2 = srcClipPic.pY2
                .LineColorIndex = srcClipPic.LineColorIndex
                .LineWeightIndex = srcClipPic.LineWeightIndex
                .PenStyle = srcClipPic.PenStyle

                .FlagGrouped = srcClipPic.FlagGrouped

                .Zorder = srcClipPic.Zorder
                max = srcClipPic.MaxIndex

                For i = 0 To max
                    .GroupObjNum = srcClipPic.GetGroupObjNum(i)
                Next

                .FlagBKBoard = srcClipPic.FlagBKBoard
                ' A fresh background board is always created here, replacing any board the
                ' destination had, before its values are copied from the source's board.
                If srcClipPic.m_cBKBoard IsNot Nothing Then
                    .m_cBKBoard = New cBKBoard
                    cBKBoardCopy(srcClipPic.m_cBKBoard, dstClipPic.m_cBKBoard)
                End If
                .FlagAlphaBlend = srcClipPic.FlagAlphaBlend
                .AlphaBlendPercent = srcClipPic.AlphaBlendPercent
                ' Index is assigned last so that the handle decision above still sees the
                ' destination's previous Index.
                .Index = srcClipPic.Index
            End With
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Copies a clip picture, including its file name, handle, coordinates, pen, picture type,
    ''' text-box flag, group numbers and alpha settings. The handle value is assigned directly, so
    ''' afterwards both objects refer to the same bitmap or metafile handle.
    ''' </summary>
    Public Sub cClipPicCopy(ByVal srcClipPic As cClipPic, _
                                    ByVal dstClipPic As cClipPic)
        Dim i, max As Integer
        With dstClipPic
            .FileName = srcClipPic.FileName
            .Handle = srcClipPic.Handle
            .PX1 = srcClipPic.PX1
            .PY1 = srcClipPic.PY1
            .pX2 = srcClipPic.pX2
            .pY2 = srcClipPic.pY2
            .LineColorIndex = srcClipPic.LineColorIndex
            .LineWeightIndex = srcClipPic.LineWeightIndex
            .PenStyle = srcClipPic.PenStyle

            .FlagTextBoxShow = srcClipPic.FlagTextBoxShow
            .PicType = srcClipPic.PicType
            .FlagGrouped = srcClipPic.FlagGrouped

            .Zorder = srcClipPic.Zorder
            max = srcClipPic.MaxIndex

            For i = 0 To max
                .GroupObjNum = srcClipPic.GetGroupObjNum(i)
            Next

            .FlagBKBoard = srcClipPic.FlagBKBoard
            If srcClipPic.m_cBKBoard IsNot Nothing Then
                ' An existing destination board is reused and overwritten, and a new one is
                ' created only when the destination has none. When the source has no board, the
                ' destination's board is left as it was.
                If dstClipPic.m_cBKBoard Is Nothing Then
                    .m_cBKBoard = New cBKBoard
                End If
                cBKBoardCopy(srcClipPic.m_cBKBoard, dstClipPic.m_cBKBoard)
            End If
            .FlagAlphaBlend = srcClipPic.FlagAlphaBlend
            .AlphaBlendPercent = srcClipPic.AlphaBlendPercent
            .Index = srcClipPic.Index
        End With
    End Sub

    ''' <summary>
    ''' Copies a background board's layout, colours, line weights, shading, fonts, row items and
    ''' contents, free-section text and location, and its member list onto an existing destination
    ''' board.
    ''' </summary>
    Public Sub cBKBoardCopy(ByVal srcBKBoard As cBKBoard, ByVal dstBKBoard As cBKBoard)

        With dstBKBoard
            Dim max, i As Integer
            .StyleName = srcBKBoard.StyleName
            ' Line locations and the four row arrays are copied at fixed indices 0 to 6. Both
            ' boards must therefore provide seven entries for each of them.
            For i = 0 To 6
                .LineLocation(i) = srcBKBoard.LineLocation(i)
            Next
            .RatioIndex = srcBKBoard.RatioIndex
            .WidthIndex = srcBKBoard.WidthIndex
            .BackColorIndex = srcBKBoard.BackColorIndex
            .LineColorIndex = srcBKBoard.LineColorIndex
            .OuterLineWeightIndex = srcBKBoard.OuterLineWeightIndex
            .InnerLineWeightIndex = srcBKBoard.InnerLineWeightIndex

            .AddShade = srcBKBoard.AddShade
            .ShadeLocationIndex = srcBKBoard.ShadeLocationIndex
            .ItemFontName = srcBKBoard.ItemFontName
            .ItemFontBold = srcBKBoard.ItemFontBold
            .ItemFontSizeIndex = srcBKBoard.ItemFontSizeIndex
            .ItemFontColorIndex = srcBKBoard.ItemFontColorIndex
            .BKItemAlignH = srcBKBoard.BKItemAlignH
            .Item1Adjust = srcBKBoard.Item1Adjust
            .Item2Adjust = srcBKBoard.Item2Adjust
            .ContentFontName = srcBKBoard.ContentFontName
            .ContentFontBold = srcBKBoard.ContentFontBold
            .ContentFontSizeIndex = srcBKBoard.ContentFontSizeIndex
            .ContentFontColorIndex = srcBKBoard.ContentFontColorIndex
            .BKContentAlignH = srcBKBoard.BKContentAlignH

            For i = 0 To 6
                .RowItem1ListString(i) = srcBKBoard.RowItem1ListString(i)
                .RowItem2ListString(i) = srcBKBoard.RowItem2ListString(i)
                .RowContents1(i) = srcBKBoard.RowContents1(i)
                .RowContents2(i) = srcBKBoard.RowContents2(i)
            Next i

            .FreeSectionFontName = srcBKBoard.FreeSectionFontName
            .FreeSectionFontBold = srcBKBoard.FreeSectionFontBold
            .FreeSectionFontSizeIndex = srcBKBoard.FreeSectionFontSizeIndex
            .FreeSectionFontColorIndex = srcBKBoard.FreeSectionFontColorIndex
            .FreeSectionAlignH = srcBKBoard.FreeSectionAlignH
            .FreeSectionAlignV = srcBKBoard.FreeSectionAlignV
            .FreeSectionULine = srcBKBoard.FreeSectionULine
            .FreeSectionText = srcBKBoard.FreeSectionText

            .LocationIndex = srcBKBoard.LocationIndex
            .LocationOffset = srcBKBoard.LocationOffset
            .FreeSectionIndent = srcBKBoard.FreeSectionIndent

            max = srcBKBoard.MemberNum

            ' Member class and object-number pairs are copied for indices 0 to MemberNum - 1,
            ' which keeps the two arrays aligned by index.
            For i = 0 To max - 1
                .MemberClass(i) = srcBKBoard.MemberClass(i)
                .MemberObjNum(i) = srcBKBoard.MemberObjNum(i)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Loads a bitmap from the temp clip folder and returns its handle. It returns 0 when the file
    ''' is missing, when DrawPic reports a nonzero result, or when no handle comes back.
    ''' </summary>
    Public Function GetClipBmp(ByVal FileName As String) As Integer
        Dim tempPath As String
        tempPath = m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder

        Dim hndl, hndPalette, picMode, jj As Integer
        Dim bFlag As Boolean

        Dim fileImage As String = tempPath & FileName
        If Not System.IO.File.Exists(fileImage) Then
            GetClipBmp = Nothing
            Exit Function
        End If
        ' hndl is read only after this call, so it is filled through DrawPic's arguments. A zero
        ' result from DrawPic is treated as success.
        jj = cDrawPicture.DrawPic(fileImage, hndl, 0, 0, bFlag, 0, hndPalette, picMode, False, False)
        If jj = 0 Then
            If hndl <> Nothing Then
                GetClipBmp = hndl
            Else
                GetClipBmp = Nothing
            End If
        Else
            GetClipBmp = Nothing
        End If
    End Function

    ''' <summary>
    ''' Loads an enhanced metafile from the temp clip folder and returns a handle to an in-memory
    ''' copy of it. It returns 0 when the file is missing, cannot be opened, or cannot be copied.
    ''' </summary>
    Public Function GetClipEmf(ByVal FileName As String) As Integer
        Dim Hndl1, Hndl2 As Integer
        Dim fileImage As String

        Dim tempPath As String
        tempPath = m_AlbumTempDataFolderPath & cAlbumObjectDraw.ClipFolder
        fileImage = tempPath & FileName
        If Not System.IO.File.Exists(fileImage) Then
            GetClipEmf = Nothing
            Exit Function
        End If

        Hndl1 = cAPIFunctions.GetEnhMetaFile(fileImage)

        ' Under Option Strict Off an Integer works as a condition, so any nonzero handle counts as
        ' success here and in the check on Hndl2 below.
        If Hndl1 Then
            Hndl2 = cAPIFunctions.CopyEnhMetaFile(Hndl1, Nothing) '复制到内存
            ' The disk-based handle is released right after copying. The returned handle therefore
            ' does not depend on the file, and the clip file is not left held open.
            cAPIFunctions.DeleteEnhMetaFile(Hndl1)

            If Hndl2 Then
                GetClipEmf = Hndl2
            Else
                GetClipEmf = Nothing
            End If
        Else
            GetClipEmf = Nothing
        End If
    End Function

End Module
End Namespace
