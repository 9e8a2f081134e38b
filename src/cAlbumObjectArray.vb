' Copies the annotation objects of one picture from the album's drawing store into per-index
' working collections for the comment screen. The module-level two-dimensional arrays give, for
' each Index and picture number, how many key slots to read. CommentInfoRegObjectFromAlbum walks
' those slots one object kind at a time. For each filled slot it builds a fresh object with the
' matching copy routine, stores it under its slot number and sets that kind's count. It tracks the
' highest Z-order seen and stores it in mObjectCommon.MaxZorder, and only then calls
' CheckBKBoardMemberAutoShapeObjNum, so that call sees every collection already filled.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumObjectArray

    ''' <summary>
    ''' Each array holds, per Index (first dimension) and picture number (second), how many key
    ''' slots the drawing store has for that kind of object. The routine below uses it as the upper
    ''' bound of its loop, so a value of 0 copies nothing for that kind.
    ''' </summary>
    Public YokoTextBoxArray(,) As Integer
    Public TateTextBoxArray(,) As Integer
    Public ArrowArray(,) As Integer
    Public EllipseArray(,) As Integer
    Public RectArray(,) As Integer
    Public LineArray(,) As Integer
    Public BracketsArray(,) As Integer
    Public CurlyBraceArray(,) As Integer
    Public LeftBracketArray(,) As Integer
    Public ClipPicArray(,) As Integer
    Public LineBalloonArray(,) As Integer
    Public PolygonArray(,) As Integer
    Public PoleArray(,) As Integer
    Public GroupArray(,) As Integer
    Public MeasureArray(,) As Integer
    Public LeadArray(,) As Integer
    Public AddLineArray(,) As Integer

    Public PastedObject() As Object
    Public PastedObjectType() As mObjectCommon.EnumObjectSelect
    Public PastedMeasureObject() As cMeasure

    ''' <summary>
    ''' Key stride between pictures in the drawing store: picture p owns keys (p - 1) * 1000 + 1
    ''' through p * 1000, so picture 3, slot 5 is key "2005". A count above 1000 would run into the
    ''' next picture's keys.
    ''' </summary>
    Public Const ObjectNumPerPic As Integer = 1000

    'Albumにあるオブジェクトを登録（コメント挿入画面)
    Public Sub CommentInfoRegObjectFromAlbum(ByVal Index As Integer, ByVal PicNum As Integer, Optional ByVal FlagRegcBKBoardObject As Boolean = True)
        ' All copies are held in Object variables, so reads such as Zorder, m_cBKBoard and Handle
        ' are late-bound, which Option Strict Off allows; a class lacking one of these members
        ' fails only at run time.
        Dim cTextBoxSource As Object, cTextBoxAlbum As Object
        Dim lLineSource As Object, lLineAlbum As Object
        Dim cEllipseSource As Object, cEllipseAlbum As Object
        Dim cRectSource As Object, cRectAlbum As Object
        Dim cLineSource As Object, cLineAlbum As Object
        Dim cGroupSource As Object, cGroupAlbum As Object
        Dim cClipPicSource As Object, cClipPicAlbum As Object
        Dim iIndex As Integer, ObjectNum As Integer
        ' hPic receives the handle from the image loaders below, and 0 is read there as a failed
        ' load.
        Dim i As Integer, MaxZorder As Integer, hPic As Integer
        Dim cPolygonAlbum As Object, cPolygonSource As Object
        Dim cPoleAlbum As Object, cPoleSource As Object
        Dim cMeasureSource As Object, cMeasureAlbum As Object
        Dim cLeadSource As Object, cLeadAlbum As Object

        ' Starts at 0, so a picture with no objects, or with only groups, measures and added lines
        ' (which are never checked), leaves MaxZorder(Index) at 0; a negative order never raises
        ' it.
        MaxZorder = 0   '全体の最大Z-Order
        'テキストボックス
        ObjectNum = YokoTextBoxArray(Index, PicNum)
        ' The count starts at the stored slot count and drops by one for each slot whose item is
        ' Nothing, so after the loop it equals the number of copies added.
        YokoTextBoxNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' The source key is the picture's key base plus the slot, e.g. PicNum 2, slot 4 gives
            ' "1004". The copy is stored under the plain slot number "4", so destination keys keep
            ' source positions and can skip numbers: slots 1 and 3 filled with slot 2 Nothing
            ' gives keys "1" and "3" with a count of 2.
            cTextBoxSource = cAlbumObjectDraw.m_colYokoTextBox(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cTextBoxSource Is Nothing Then
                cTextBoxAlbum = New cTextBox
                ' The destination gets its own new instance filled by the copy routine; the source
                ' object itself is never added to the destination collection.
                cTextBoxCopy(cTextBoxSource, cTextBoxAlbum)
                ' The method only adds to the destination collections and never clears them, so
                ' anything already in colYokoTextBox(Index) and the other collections stays
                ' alongside these keys.
                colYokoTextBox(Index).Add(CStr(iIndex), cTextBoxAlbum)
                '最大Zorderをチェック
                If cTextBoxAlbum.Zorder > MaxZorder Then MaxZorder = cTextBoxAlbum.Zorder
                cTextBoxAlbum = Nothing
                cTextBoxSource = Nothing
            Else
                YokoTextBoxNum(Index) = YokoTextBoxNum(Index) - 1
            End If
        Next
        '吹き出し文字列・印付き
        ObjectNum = LineBalloonArray(Index, PicNum)
        LineBalloonNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' Balloons come from their own store but pass through the text-box variables; late
            ' binding lets the cLineBalloon instance and cLineBalloonCopy use them.
            cTextBoxSource = cAlbumObjectDraw.m_colLineBalloon(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cTextBoxSource Is Nothing Then
                cTextBoxAlbum = New cLineBalloon
                '吹き出し関係追加
                cLineBalloonCopy(cTextBoxSource, cTextBoxAlbum)
                colLineBalloon(Index).Add(CStr(iIndex), cTextBoxAlbum)
                '最大Zorderをチェック
                If cTextBoxAlbum.Zorder > MaxZorder Then MaxZorder = cTextBoxAlbum.Zorder
                cTextBoxAlbum = Nothing
                cTextBoxSource = Nothing
            Else
                LineBalloonNum(Index) = LineBalloonNum(Index) - 1
            End If
        Next
        'テキストボックス
        ObjectNum = TateTextBoxArray(Index, PicNum)
        TateTextBoxNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cTextBoxSource = cAlbumObjectDraw.m_colTateTextBox(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cTextBoxSource Is Nothing Then
                cTextBoxAlbum = New cTextBox
                cTextBoxCopy(cTextBoxSource, cTextBoxAlbum)
                colTateTextBox(Index).Add(CStr(iIndex), cTextBoxAlbum)
                '最大Zorderをチェック
                If cTextBoxAlbum.Zorder > MaxZorder Then MaxZorder = cTextBoxAlbum.Zorder
                cTextBoxAlbum = Nothing
                cTextBoxSource = Nothing
            Else
                TateTextBoxNum(Index) = TateTextBoxNum(Index) - 1
            End If
        Next
        '矢印
        ObjectNum = ArrowArray(Index, PicNum)
        ArrowNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' Arrows and plain lines are both copied as cLine through cLineCopy; they differ only
            ' in source and destination collections and counters.
            lLineSource = cAlbumObjectDraw.m_colArrow(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not lLineSource Is Nothing Then
                lLineAlbum = New cLine
                cLineCopy(lLineSource, lLineAlbum)
                colArrow(Index).Add(CStr(iIndex), lLineAlbum)
                '最大Zorderをチェック
                If lLineAlbum.Zorder > MaxZorder Then MaxZorder = lLineAlbum.Zorder
                lLineAlbum = Nothing
                lLineSource = Nothing
            Else
                ArrowNum(Index) = ArrowNum(Index) - 1
            End If
        Next
        '楕円
        ObjectNum = EllipseArray(Index, PicNum)
        EllipseNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cEllipseSource = cAlbumObjectDraw.m_colEllipse(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cEllipseSource Is Nothing Then
                cEllipseAlbum = New cEllipse
                cEllipseCopy(cEllipseSource, cEllipseAlbum)
                colEllipse(Index).Add(CStr(iIndex), cEllipseAlbum)
                '最大Zorderをチェック
                If cEllipseAlbum.Zorder > MaxZorder Then MaxZorder = cEllipseAlbum.Zorder

                cEllipseAlbum = Nothing
                cEllipseSource = Nothing
            Else
                EllipseNum(Index) = EllipseNum(Index) - 1
            End If
        Next
        '罫線
        ObjectNum = RectArray(Index, PicNum)
        RectNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cRectSource = cAlbumObjectDraw.m_colRect(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cRectSource Is Nothing Then
                cRectAlbum = New cRect
                cRectCopy(cRectSource, cRectAlbum)
                colRect(Index).Add(CStr(iIndex), cRectAlbum)
                '最大Zorderをチェック
                If cRectAlbum.Zorder > MaxZorder Then MaxZorder = cRectAlbum.Zorder

                cRectAlbum = Nothing
                cRectSource = Nothing
            Else
                RectNum(Index) = RectNum(Index) - 1
            End If
        Next
        '線
        ObjectNum = LineArray(Index, PicNum)
        LineNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cLineSource = cAlbumObjectDraw.m_colLine(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cLineSource Is Nothing Then
                cLineAlbum = New cLine
                cLineCopy(cLineSource, cLineAlbum)
                colLine(Index).Add(CStr(iIndex), cLineAlbum)
                '最大Zorderをチェック
                If cLineAlbum.Zorder > MaxZorder Then MaxZorder = cLineAlbum.Zorder

                cLineAlbum = Nothing
                cLineSource = Nothing
            Else
                LineNum(Index) = LineNum(Index) - 1
            End If
        Next

        ObjectNum = BracketsArray(Index, PicNum)
        BracketsNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' Brackets, curly braces and left brackets are all copied as cRect through cRectCopy,
            ' reusing the rectangle variables; each kind still has its own array, counter and
            ' collection.
            cRectSource = cAlbumObjectDraw.m_colBrackets(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cRectSource Is Nothing Then
                cRectAlbum = New cRect
                cRectCopy(cRectSource, cRectAlbum)
                colBrackets(Index).Add(CStr(iIndex), cRectAlbum)
                '最大Zorderをチェック
                If cRectAlbum.Zorder > MaxZorder Then MaxZorder = cRectAlbum.Zorder

                cRectAlbum = Nothing
                cRectSource = Nothing
            Else
                BracketsNum(Index) = BracketsNum(Index) - 1
            End If
        Next

        ObjectNum = CurlyBraceArray(Index, PicNum)
        CurlyBraceNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cRectSource = cAlbumObjectDraw.m_colCurlyBrace(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cRectSource Is Nothing Then
                cRectAlbum = New cRect
                cRectCopy(cRectSource, cRectAlbum)
                colCurlyBrace(Index).Add(CStr(iIndex), cRectAlbum)
                '最大Zorderをチェック
                If cRectAlbum.Zorder > MaxZorder Then MaxZorder = cRectAlbum.Zorder

                cRectAlbum = Nothing
                cRectSource = Nothing
            Else
                CurlyBraceNum(Index) = CurlyBraceNum(Index) - 1
            End If
        Next

        ObjectNum = LeftBracketArray(Index, PicNum)
        LeftBracketNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cRectSource = cAlbumObjectDraw.m_colLeftBracket(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cRectSource Is Nothing Then
                cRectAlbum = New cRect
                cRectCopy(cRectSource, cRectAlbum)
                colLeftBracket(Index).Add(CStr(iIndex), cRectAlbum)
                '最大Zorderをチェック
                If cRectAlbum.Zorder > MaxZorder Then MaxZorder = cRectAlbum.Zorder

                cRectAlbum = Nothing
                cRectSource = Nothing
            Else
                LeftBracketNum(Index) = LeftBracketNum(Index) - 1
            End If
        Next

        ObjectNum = PolygonArray(Index, PicNum)
        PolygonNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cPolygonSource = cAlbumObjectDraw.m_colPolygon(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cPolygonSource Is Nothing Then
                cPolygonAlbum = New cPolygon
                cPolygonCopy(cPolygonSource, cPolygonAlbum)
                colPolygon(Index).Add(CStr(iIndex), cPolygonAlbum)
                '最大Zorderをチェック
                If cPolygonAlbum.Zorder > MaxZorder Then MaxZorder = cPolygonAlbum.Zorder
                cPolygonAlbum = Nothing
                cPolygonSource = Nothing
            Else
                PolygonNum(Index) = PolygonNum(Index) - 1
            End If
        Next

        ObjectNum = PoleArray(Index, PicNum)
        PoleNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cPoleSource = cAlbumObjectDraw.m_colPole(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cPoleSource Is Nothing Then
                cPoleAlbum = New cPole
                cPoleCopy(cPoleSource, cPoleAlbum)
                colPole(Index).Add(CStr(iIndex), cPoleAlbum)
                '最大Zorderをチェック
                If cPoleAlbum.Zorder > MaxZorder Then MaxZorder = cPoleAlbum.Zorder
                cPoleAlbum = Nothing
                cPoleSource = Nothing
            Else
                PoleNum(Index) = PoleNum(Index) - 1
            End If
        Next

        'グループ化
        ObjectNum = GroupArray(Index, PicNum)
        GroupNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' Groups, like measures and added lines further down, are copied without a Z-order
            ' check, so they never change MaxZorder.
            cGroupSource = cAlbumObjectDraw.m_colGroup(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cGroupSource Is Nothing Then
                cGroupAlbum = New cGroup
                cGroupCopy(cGroupSource, cGroupAlbum)
                colGroup(Index).Add(CStr(iIndex), cGroupAlbum)
                cGroupAlbum = Nothing
                cGroupSource = Nothing
            Else
                GroupNum(Index) = GroupNum(Index) - 1
            End If
        Next
        '長さ計測
        ObjectNum = MeasureArray(Index, PicNum)
        MeasureNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            cMeasureSource = cAlbumObjectDraw.m_colMeasure(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cMeasureSource Is Nothing Then
                cMeasureAlbum = New cMeasure
                cMeasureCopy(cMeasureSource, cMeasureAlbum)
                colMeasure(Index).Add(CStr(iIndex), cMeasureAlbum)
                cMeasureAlbum = Nothing
                cMeasureSource = Nothing
            Else
                MeasureNum(Index) = MeasureNum(Index) - 1
            End If
        Next

        ' リード線
        ObjectNum = LeadArray(Index, PicNum)
        LeadNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' Leads, unlike measures, do take part in the Z-order check.
            cLeadSource = cAlbumObjectDraw.m_colLead(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cLeadSource Is Nothing Then
                cLeadAlbum = New cLead
                cLeadCopy(cLeadSource, cLeadAlbum)
                colLead(Index).Add(CStr(iIndex), cLeadAlbum)
                '最大Zorderをチェック
                If cLeadAlbum.Zorder > MaxZorder Then MaxZorder = cLeadAlbum.Zorder
                cLeadAlbum = Nothing
                cLeadSource = Nothing
            Else
                LeadNum(Index) = LeadNum(Index) - 1
            End If
        Next

        'マルチ画像
        'ClipPicture
        ObjectNum = ClipPicArray(Index, PicNum)
        ClipPicNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' For clip pictures, the slot count, the board flag, Index and the image load together
            ' decide whether a copy is registered.
            cClipPicSource = cAlbumObjectDraw.m_colClipPic(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cClipPicSource Is Nothing Then
                cClipPicAlbum = New cClipPic
                ' A source attached to a board is either skipped or given a new board on its copy,
                ' depending on FlagRegcBKBoardObject.
                If Not cClipPicSource.m_cBKBoard Is Nothing Then
                    '下地ボードにコピーをしていなのでコピーし直しが必要
                    If FlagRegcBKBoardObject = False Then
                        ' Moves to the next slot without building a copy and without lowering
                        ' ClipPicNum, so that counter still includes this slot.
                        Continue For
                    Else
                        ' The board object is created on the destination before cClipPicCopy is
                        ' called, so the copy routine receives a destination that already has one.
                        cClipPicAlbum.m_cBKboard = New cBKBoard
                    End If
                End If
                cClipPicCopy(cClipPicSource, cClipPicAlbum)
                ' On Index 1 a picture with a board is registered without loading any image: its
                ' handle becomes 0 and its file name empty. On any other Index the same picture
                ' goes to the loading branch below.
                If Index = 1 And Not cClipPicAlbum.m_cBKboard Is Nothing Then
                    cClipPicAlbum.Handle = 0
                    cClipPicAlbum.FileName = String.Empty
                    '登録
                    colClipPic(Index).Add(CStr(iIndex), cClipPicAlbum)
                    '最大Zorderをチェック
                    If cClipPicAlbum.Zorder > MaxZorder Then MaxZorder = cClipPicAlbum.Zorder
                Else
                    ' The image is loaded from the copied file name: as a bitmap when PicType is
                    ' MM_Bitmap, and through the EMF loader for every other type.
                    If cClipPicAlbum.PicType = EnumPicType.MM_Bitmap Then
                        hPic = GetClipBmp(cClipPicAlbum.FileName)
                    Else
                        hPic = GetClipEmf(cClipPicAlbum.FileName)
                    End If
                    ' A handle of 0 means the image did not load. That picture is not added, and
                    ' its order does not count toward MaxZorder; a board is added all the same,
                    ' without its image as on page 1, so that ClipPicNum counts no missing key.
                    If hPic <> 0 OrElse cClipPicAlbum.m_cBKboard IsNot Nothing Then
                        ' A picture kept only because it has a board is stored with handle 0.
                        cClipPicAlbum.Handle = hPic
                        colClipPic(Index).Add(CStr(iIndex), cClipPicAlbum)
                        '最大Zorderをチェック
                        If cClipPicAlbum.Zorder > MaxZorder Then MaxZorder = cClipPicAlbum.Zorder
                    End If
                End If
                ' The original object's clip picture is never stored; only the loaded or
                ' board-backed copy reaches colClipPic.
                cClipPicAlbum = Nothing
                cClipPicSource = Nothing
            Else
                ClipPicNum(Index) = ClipPicNum(Index) - 1
            End If
        Next

        'Add Line
        ObjectNum = AddLineArray(Index, PicNum)
        AddLineNum(Index) = ObjectNum
        For iIndex = 1 To ObjectNum
            ' Added lines reuse the cLine variables and cLineCopy of plain lines, have their own
            ' array, counter and collection, and skip the Z-order check.
            cLineSource = cAlbumObjectDraw.m_colAddLine(Index).Item(CStr((PicNum - 1) * ObjectNumPerPic + iIndex))
            If Not cLineSource Is Nothing Then
                cLineAlbum = New cLine
                cLineCopy(cLineSource, cLineAlbum)
                colAddLine(Index).Add(CStr(iIndex), cLineAlbum)
                cLineAlbum = Nothing
                cLineSource = Nothing
            Else
                AddLineNum(Index) = AddLineNum(Index) - 1
            End If
        Next
        ' Written once, after every kind is processed, so it holds the largest order among text
        ' boxes, balloons, arrows, shapes, brackets, polygons, poles, leads and the clip pictures
        ' actually added.
        mObjectCommon.MaxZorder(Index) = MaxZorder
        '下地ボードにコピーをしてないマルチ画像が有効
        CheckBKBoardMemberAutoShapeObjNum(Index)
    End Sub

End Module
End Namespace
