' Copies each object in the current selection of page Index into a new object of the same kind and
' moves each copy by the mouse drag distance. Each copy gets a fresh Z-order above the existing
' objects and is added to its type's collection under the next number. Copies are registered with
' CommentInfo.SetGroupMember (and, for arrows and lines, SetMeasureMember), and EachGrouping and
' EachMeasuring then build their groups and measures. At the end SelectedObjectClass and the group
' and measure selection flags are rewritten so the copies, not the originals, are selected. The
' screen is then redrawn.
Imports FreePhotomasterPro.NET.cDrawPicture
Imports System.Drawing.Printing
Imports System.IO.Path
Imports RimArrayGroup
Imports Microsoft.WindowsAPICodePack.Taskbar


Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardAutoShapeDraw
    Inherits System.Windows.Forms.Form


    '----------------------------------------------------------------------------
    'プロセス  :1オブジェクトコピー(1個のコピー）
    '
    'プロセス概要 :オブジェクトの複数コピー以外のコピーをする
    '----------------------------------------------------------------------------
    Private Sub CopyDrawClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal tmpPageScale As Single, _
                          ByVal Xorg As Single, ByVal Yorg As Single, ByVal X As Single, ByVal Y As Single)
        ' Starts as Nothing and goes with CopySelectedObjectEveryNum and CopySelectedObjectNum to
        ' SetGroupMember for each copy, then to EachGrouping.
        Dim SelectedObjectEveryNum(,) As mObjectCommon.EnumObjectSelect
        Dim CopySelectedObjectNum() As Integer
        Dim CopySelectedObjectEveryNum(,) As Integer
        Dim SelectType As mObjectCommon.EnumObjectSelect
        Dim ObjectNum As Integer
        Dim K As Integer
        Dim GroupObjectNum As Integer
        Dim GroupIndex As Integer

        ' The measure trio mirrors the group trio. Only arrows and lines feed it through
        ' SetMeasureMember, and EachMeasuring consumes it.
        Dim SelectedMeasureObjectEveryNum(,) As mObjectCommon.EnumObjectSelect
        Dim CopySelectedMeasureObjectNum() As Integer
        Dim CopySelectedMeasureObjectEveryNum(,) As Integer

        ' A 2 x n table of the copies in copy order: row 0 holds a type code and row 1 the copy's
        ' new number in its type collection. It replaces SelectedObjectClass at the end.
        Dim SelectedTypeCopy(,) As Integer = Nothing

        ' Declared As Object so members such as PL, pT, PX1 and Zorder resolve by late binding on
        ' whichever concrete class was created in the Case branch.
        Dim DrawClass, DrawClassBase As Object
        Dim NewX, NewY As Single
        ' Hold the ellipse's text box offset from its first corner, measured before the move. They
        ' are read only when FlagTextBoxShow is set.
        Dim X1, Y1 As Single
        Dim tmpClip As cMeasure()
        Dim j As Integer

        ' Starts at -1 so the first copy is stored in column 0 of SelectedTypeCopy.
        GroupIndex = -1

        SelectedObjectEveryNum = Nothing
        CopySelectedObjectEveryNum = Nothing

        ' Has InitSetting slots. The clearing loop takes its bound from this array, so the measure
        ' array below must have the same length.
        ReDim CopySelectedObjectNum(InitSetting - 1)

        SelectedMeasureObjectEveryNum = Nothing
        CopySelectedMeasureObjectEveryNum = Nothing

        ReDim CopySelectedMeasureObjectNum(InitSetting - 1)

        'ラベル番号順にオブジェクトを再整列してコピーする
        CommentInfo.ReArrangeSelectedObjectClassByZorder(emIndex)

        'Zorderを再現するために一度コピーする。
        For j = 0 To cDrawPicture.GetUbound(CopySelectedObjectNum, 0)
            ' Every slot starts at -1 before any copy is registered.
            CopySelectedObjectNum(j) = -1
            CopySelectedMeasureObjectNum(j) = -1
        Next j

        ' Walks the columns of SelectedObjectClass, whose order was just rearranged by Z-order.
        ' Copies are therefore created, and given rising Z-orders, in that order.
        For j = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            ' Row 0 of each column holds the type code, read here as EnumObjectSelect.
            SelectType = CType(mObjectCommon.SelectedObjectClass(0, j), mObjectCommon.EnumObjectSelect)
            DrawClassBase = mObjectCommon.GetSelectedObjectClass(Index, j)

            ' Entries with no source object are skipped before the Z-order counter moves.
            If DrawClassBase Is Nothing Then
                Continue For
            End If

            ' Raised before the type check, so a Z-order value is used up even for mm_NonObject, a
            ' limit-reached skip or a skipped clip picture. Copies still come out above every
            ' existing object and in selection order.
            mObjectCommon.MaxZorder(Index) = mObjectCommon.MaxZorder(Index) + 1
            Select Case SelectType
                Case mObjectCommon.EnumObjectSelect.mm_NonObject
                    Continue For

                Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox
                    ' When IsObjectKosuLimits returns True this entry is not copied, and neither
                    ' the type counter nor GroupIndex advances.
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_YokoTextBox) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    ' The raised count becomes the copy's number. It is used as its collection
                    ' key, its SelectedTypeCopy entry and its group registration.
                    mYokoTextBoxObject.YokoTextBoxNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ' ReDim Preserve may only grow the last dimension, so the table is laid out as
                    ' 2 rows by n columns.
                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    ' Type codes written here (1, 2, 3, 4, 5, 6, 10, 11, 12) are copied back into
                    ' SelectedObjectClass row 0. That row is read as EnumObjectSelect, so each
                    ' code has to equal the enum value of its type.
                    SelectedTypeCopy(0, GroupIndex) = 1
                    SelectedTypeCopy(1, GroupIndex) = mYokoTextBoxObject.YokoTextBoxNum(Index)

                    DrawClass = New cTextBox
                    cAlbumObjectArray.cTextBoxCopy(DrawClassBase, DrawClass)

                    ' The screen drag is turned into page units by dividing by tmpPageScale. For
                    ' example, a 30-pixel move at scale 1.5 shifts the copy by 20.
                    DrawClass.PL = DrawClass.PL + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.pT = DrawClass.pT + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)

                    ' Keyed by the string form of the new number, for example "7" for the seventh
                    ' horizontal text box.
                    mYokoTextBoxObject.colYokoTextBox(Index).Add(CStr(mYokoTextBoxObject.YokoTextBoxNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mYokoTextBoxObject.YokoTextBoxNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    ' Drops only the local reference; the collection keeps the copy.
                    DrawClass = Nothing

                Case mObjectCommon.EnumObjectSelect.mm_LineBalloon
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_LineBalloon) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    mLineBalloonObject.LineBalloonNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 11
                    SelectedTypeCopy(1, GroupIndex) = mLineBalloonObject.LineBalloonNum(Index)

                    DrawClass = New cLineBalloon
                    cAlbumObjectArray.cLineBalloonCopy(DrawClassBase, DrawClass)

                    ' For a line balloon the offset is computed once and added to the start and
                    ' middle joint points as well as to the top-left.
                    NewX = (X - m_MouseDownX) / tmpPageScale
                    DrawClass.JointStartX = DrawClass.JointStartX + NewX
                    DrawClass.JointMiddleX = DrawClass.JointMiddleX + NewX
                    DrawClass.PL = DrawClass.PL + NewX
                    NewY = (Y - m_MouseDownY) / tmpPageScale
                    DrawClass.JointStartY = DrawClass.JointStartY + NewY
                    DrawClass.JointMiddleY = DrawClass.JointMiddleY + NewY
                    DrawClass.pT = DrawClass.pT + NewY

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)

                    mLineBalloonObject.colLineBalloon(Index).Add( _
                        CStr(mLineBalloonObject.LineBalloonNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mLineBalloonObject.LineBalloonNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    DrawClass = Nothing

                ' Vertical text boxes use the same cTextBox class and copy routine as horizontal
                ' ones. They differ only in counter, collection and type code 2.
                Case mObjectCommon.EnumObjectSelect.mm_TateTextBox
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_TateTextBox) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    mTateTextBoxObject.TateTextBoxNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 2
                    SelectedTypeCopy(1, GroupIndex) = mTateTextBoxObject.TateTextBoxNum(Index)

                    DrawClass = New cTextBox
                    cAlbumObjectArray.cTextBoxCopy(DrawClassBase, DrawClass)

                    DrawClass.PL = DrawClass.PL + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.pT = DrawClass.pT + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)

                    mTateTextBoxObject.colTateTextBox(Index).Add(CStr(mTateTextBoxObject.TateTextBoxNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mTateTextBoxObject.TateTextBoxNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    DrawClass = Nothing


                ' Arrows are stored as cLine and moved by shifting both end points by the same
                ' page offset, which keeps length and angle.
                Case mObjectCommon.EnumObjectSelect.mm_Arrow
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Arrow) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    mArrowObject.ArrowNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 3
                    SelectedTypeCopy(1, GroupIndex) = mArrowObject.ArrowNum(Index)

                    DrawClass = New cLine
                    cAlbumObjectArray.cLineCopy(DrawClassBase, DrawClass)

                    DrawClass.PX1 = DrawClass.PX1 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.PY1 = DrawClass.PY1 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.pX2 = DrawClass.pX2 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.pY2 = DrawClass.pY2 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)
                    mArrowObject.colArrow(Index).Add( _
                         CStr(mArrowObject.ArrowNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mArrowObject.ArrowNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    ' Arrows and lines are also registered as measure members, which EachMeasuring
                    ' later uses.
                    Call CommentInfo.SetMeasureMember(Index, DrawClass, SelectType, mArrowObject.ArrowNum(Index), _
                                    SelectedMeasureObjectEveryNum, CopySelectedMeasureObjectEveryNum, CopySelectedMeasureObjectNum)
                    DrawClass = Nothing

                Case mObjectCommon.EnumObjectSelect.mm_Ellipse
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Ellipse) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    mEllipseObject.EllipseNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 4
                    SelectedTypeCopy(1, GroupIndex) = mEllipseObject.EllipseNum(Index)

                    DrawClass = New cEllipse
                    cAlbumObjectArray.cEllipseCopy(DrawClassBase, DrawClass)

                    ' The text box offset must be taken before the corners move. For example, PX1
                    ' = 100 and PL = 110 give X1 = 10; after a 20-unit move PX1 becomes 120 and PL
                    ' is set to 130.
                    If DrawClass.FlagTextBoxShow Then
                        X1 = DrawClass.PL - DrawClass.PX1
                        Y1 = DrawClass.pT - DrawClass.PY1
                    End If

                    DrawClass.PX1 = DrawClass.PX1 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.PY1 = DrawClass.PY1 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.pX2 = DrawClass.pX2 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.pY2 = DrawClass.pY2 + (Y - m_MouseDownY) / tmpPageScale

                    'テキスト設定有りの時テキストボックスも同時に左上ポイントを移動する
                    If DrawClass.FlagTextBoxShow Then
                        ' Rebuilds the text box position from the moved corner, so the text keeps
                        ' its place relative to the ellipse.
                        DrawClass.PL = DrawClass.PX1 + X1
                        DrawClass.pT = DrawClass.PY1 + Y1
                    End If

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)
                    mEllipseObject.colEllipse(Index).Add( _
                         CStr(mEllipseObject.EllipseNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mEllipseObject.EllipseNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    DrawClass = Nothing

                ' Rectangles are moved like lines and ellipses, by adding the page offset to both
                ' corner points.
                Case mObjectCommon.EnumObjectSelect.mm_Rect
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Rect) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    mRectObject.RectNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 5
                    SelectedTypeCopy(1, GroupIndex) = mRectObject.RectNum(Index)

                    DrawClass = New cRect
                    cAlbumObjectArray.cRectCopy(DrawClassBase, DrawClass)

                    DrawClass.PX1 = DrawClass.PX1 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.PY1 = DrawClass.PY1 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.pX2 = DrawClass.pX2 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.pY2 = DrawClass.pY2 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)
                    mRectObject.colRect(Index).Add( _
                         CStr(mRectObject.RectNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mRectObject.RectNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    DrawClass = Nothing


                ' Plain lines share cLine and cLineCopy with arrows but keep their own counter,
                ' collection and type code 6.
                Case mObjectCommon.EnumObjectSelect.mm_Line
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Line) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    mLineObject.LineNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 6
                    SelectedTypeCopy(1, GroupIndex) = mLineObject.LineNum(Index)

                    DrawClass = New cLine
                    cAlbumObjectArray.cLineCopy(DrawClassBase, DrawClass)

                    DrawClass.PX1 = DrawClass.PX1 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.PY1 = DrawClass.PY1 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.pX2 = DrawClass.pX2 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.pY2 = DrawClass.pY2 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)
                    mLineObject.colLine(Index).Add( _
                         CStr(mLineObject.LineNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mLineObject.LineNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    Call CommentInfo.SetMeasureMember(Index, DrawClass, SelectType, mLineObject.LineNum(Index), _
                                    SelectedMeasureObjectEveryNum, CopySelectedMeasureObjectEveryNum, CopySelectedMeasureObjectNum)

                    DrawClass = Nothing

                Case mObjectCommon.EnumObjectSelect.mm_ClipPic
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_ClipPic) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    ' A clip picture that carries an m_cBKBoard object is not copied. Its Z-order
                    ' value has already been used up.
                    If DrawClassBase.m_cBKBoard IsNot Nothing Then
                        Continue For
                    End If

                    mClipPicObject.ClipPicNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 10
                    SelectedTypeCopy(1, GroupIndex) = mClipPicObject.ClipPicNum(Index)

                    DrawClass = New cClipPic

                    If DrawClassBase.m_cBKBoard IsNot Nothing Then
                        DrawClass.m_cBKboard = New cBKBoard
                    End If

                    ' The clip picture is copied with cClipPicCopyWithHandle rather than a plain
                    ' property copy.
                    Call cAlbumObjectArray.cClipPicCopyWithHandle(DrawClassBase, DrawClass)

                    DrawClass.PX1 = DrawClass.PX1 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.PY1 = DrawClass.PY1 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.pX2 = DrawClass.pX2 + (X - m_MouseDownX) / tmpPageScale
                    DrawClass.pY2 = DrawClass.pY2 + (Y - m_MouseDownY) / tmpPageScale

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)
                    mClipPicObject.colClipPic(Index).Add( _
                         CStr(mClipPicObject.ClipPicNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mClipPicObject.ClipPicNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    DrawClass = Nothing


                Case mObjectCommon.EnumObjectSelect.mm_Polygon
                    If IsObjectKosuLimits(Pict, Index, mObjectCommon.EnumObjectSelect.mm_Polygon) Then
                        'コピーオーバ限度エラー処理
                        DrawClassBase = Nothing
                        Continue For
                    End If

                    mPolygonObject.PolygonNum(Index) += 1
                    GroupIndex = GroupIndex + 1

                    ReDim Preserve SelectedTypeCopy(1, GroupIndex)
                    SelectedTypeCopy(0, GroupIndex) = 12

                    SelectedTypeCopy(1, GroupIndex) = mPolygonObject.PolygonNum(Index)

                    DrawClass = New cPolygon
                    cAlbumObjectArray.cPolygonCopy(DrawClassBase, DrawClass)

                    ' One offset is computed for the polygon and added to every vertex from 0 to
                    ' NumPoint - 1 and to its centre.
                    NewX = ((X - m_MouseDownX) / tmpPageScale)
                    NewY = ((Y - m_MouseDownY) / tmpPageScale)

                    With DrawClass
                        For K = 0 To .NumPoint - 1
                            .PX(K) += NewX
                            .PY(K) += NewY
                        Next K
                        .CenterX += NewX
                        .CenterY += NewY
                    End With

                    DrawClass.Zorder = mObjectCommon.MaxZorder(Index)
                    ' The bounding box is recalculated after the vertices move, so it matches the
                    ' copy's new position before the copy is stored.
                    Call mPolygonObject.CalcBoundingBox(DrawClass)
                    mPolygonObject.colPolygon(Index).Add( _
                         CStr(mPolygonObject.PolygonNum(Index)), DrawClass)

                    'グループ化
                    Call CommentInfo.SetGroupMember(Index, DrawClass, SelectType, mPolygonObject.PolygonNum(Index), _
                        SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)

                    DrawClass = Nothing

            End Select

            ' Releases the source reference before the next column.
            DrawClassBase = Nothing

        Next j

        ' Group and measure counts are recorded before EachGrouping and EachMeasuring run. Any
        ' groups or measures those calls add therefore occupy indices from these values up to the
        ' new count minus one.
        GroupObjectNum = mGroupObject.GroupNum(Index)
        ObjectNum = mMeasureObject.MeasureNum(Index)

        '複数選択移動オブジェクトをグルーピングする。
        Call EachGrouping(Index, SelectedObjectEveryNum, CopySelectedObjectEveryNum, CopySelectedObjectNum)
        tmpClip = Nothing

        ' Called with tmpClip set to Nothing and the flag False.
        Call EachMeasuring(Index, SelectedMeasureObjectEveryNum, CopySelectedMeasureObjectEveryNum, CopySelectedMeasureObjectNum, False, tmpClip)

        'CopyOKのSelectiveObject復元
        'SelectedTypeCopyからZOrderの順に並んだオブジェクト一覧を元に、選択されていたオブジェクトを元にZオーダーを復元する用にする
        For j = 0 To cDrawPicture.GetUbound(SelectedTypeCopy, 1)
            mObjectCommon.SelectedObjectClass(0, j) = SelectedTypeCopy(0, j)
            mObjectCommon.SelectedObjectClass(1, j) = SelectedTypeCopy(1, j)
        Next j

        ' Resized to the current group count with no Preserve, so old flags are discarded. A count
        ' of 0 gives an empty array.
        ReDim mGroupObject.m_FlagGroupSelected(mGroupObject.GroupNum(Index) - 1)

        For j = 0 To cDrawPicture.GetUbound(mGroupObject.m_FlagGroupSelected, 0)
            mGroupObject.m_FlagGroupSelected(j) = False
        Next j

        ' Only groups made by this copy are marked selected. For example, with 3 groups before and
        ' 5 after, indices 3 and 4 are set.
        For j = GroupObjectNum To mGroupObject.GroupNum(Index) - 1
            mGroupObject.m_FlagGroupSelected(j) = True
        Next j

        ' The measure flags are rebuilt the same way as the group flags, using the measure count
        ' recorded before EachMeasuring.
        ReDim mMeasureObject.m_FlagMeasureSelected(mMeasureObject.MeasureNum(Index) - 1)

        For j = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
            mMeasureObject.m_FlagMeasureSelected(j) = False
        Next j

        ' Only measures added during this copy are marked selected.
        For j = ObjectNum To mMeasureObject.MeasureNum(Index) - 1
            mMeasureObject.m_FlagMeasureSelected(j) = True
        Next j

        '再描画と選択状態（これがコピーされる選択移動状態となる）の保持
        Call DrawAutoShape(Nothing)

        ' Refreshes the toolbar format buttons after the selection has changed to the new copies.
        ToolBarFormatButtonsEnabledChange()

    End Sub

End Class
End Namespace
