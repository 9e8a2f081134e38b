' Checks per-type object limits, turns rows of selected objects into groups and measure objects,
' builds a trim polygon from mouse clicks, and draws the rubber-band polyline and drag frame on
' PicView. Most methods move between screen pixels and page units: page = (scroll + screen) /
' PageScale, and the reverse is screen = -scroll + page * PageScale. The polygon methods share
' NewDrawClass, cPublicVar.m_TrimPolygon, m_PolygonPoint and m_PolygonIndex. The drag methods
' share m_MouseDownX/m_MouseDownY and DragUpRect. Once RegTrimPolygonClass stores the first point,
' NewDrawClass and m_TrimPolygon are the same object.
Option Explicit On

Imports System.Drawing.Graphics
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
    Inherits System.Windows.Forms.Form

    ' 初期設定数

    Private Sub DrawAutoShapeEx( _
                         ByVal Xorg As Single, _
                         ByVal Yorg As Single)
        ' Redraws PicView with the origin shifted by the negated Xorg/Yorg, which is how the other
        ' methods here pass the negated scroll offsets.
        DrawPicObject(PicView, 0, -Xorg, -Yorg, Nothing)
    End Sub

    '関数："対象オブジェクトの個数制限の確認
    'いったんは対象オブジェクトを除くすべてのオブジェクトを消去し、"描画できるオブジェクトは999個までです"と警告する。
    Private Function IsObjectKosuLimits( _
                    ByVal Pict As PictureBox, _
                    ByVal Index As Integer, _
                    ByVal objType As EnumObjectSelect) _
                                                As Boolean

        ' The result starts as True, so every Exit Function inside a limit branch reports the
        ' limit as reached. Timer2 is switched off before the check and is not switched back on
        ' here.
        IsObjectKosuLimits = True
        Timer2.Enabled = False

        Select Case objType
            ' mm_NonObject, and any type not listed below, falls through to False with no check.
            Case EnumObjectSelect.mm_NonObject
            Case EnumObjectSelect.mm_YokoTextBox
                ' Each case compares that type's counter for this Index with InitSetting. The
                ' limit trips as soon as the count reaches InitSetting, not only when it goes past
                ' it. For example, if InitSetting is 999 and YokoTextBoxNum(Index) is 999, Pict is
                ' cleared, the warning is shown and True is returned.
                If YokoTextBoxNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる横書きテキストボックスオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_TateTextBox
                If TateTextBoxNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる縦書きテキストボックスオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_Arrow
                If ArrowNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる矢印オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_Ellipse
                If EllipseNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる楕円オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_Rect
                If RectNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる長方形オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_Line
                If LineNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる直線オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_Brackets
                If BracketsNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる大括弧オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_CurlyBrace
                If CurlyBraceNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる中括弧オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_LeftBracket
                If LeftBracketNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる左大括弧オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_ClipPic
                If ClipPicNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できるクリップボードビットマップオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_LineBalloon
                If LineBalloonNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる線吹き出しオブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_Polygon
                If PolygonNum(Index) >= InitSetting Then
                    cPictureShow.PictClear( _
                            Pict)
                    MessageBox.Show("描画できる多角形オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            ' The pole, lead and add-line cases only show the warning; unlike the cases above,
            ' they leave Pict uncleared.
            Case EnumObjectSelect.mm_Pole
                If PoleNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる赤白帯オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_Lead
                If LeadNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる線引き出し線オブジェクト、または文字オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            Case EnumObjectSelect.mm_AddLine
                If AddLineNum(Index) >= InitSetting Then
                    MessageBox.Show("描画できる補助線オブジェクトは" & InitSetting & "個までです。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
        End Select
        ' Reached only when no limit branch exited early, meaning another object of this type may
        ' be drawn.
        IsObjectKosuLimits = False
    End Function

    '関数："グループ化
    Public Sub EachGrouping( _
                ByVal Index As Integer, _
                ByVal MemberClass(,) As EnumObjectSelect, _
                ByVal MemberObjNum(,) As Integer, _
                ByVal GroupMemberMaxIndex() As Integer)
        Dim tmpGroupClass As cGroup
        '一時領域
        Dim FlagBKBoard As Boolean
        Dim tmpGroupMemberObjNum(,) As Integer = Nothing
        Dim MemberIndex As Integer
        Dim LoopC As Integer
        Dim GroupMemberIndex As Integer
        Dim tmpClass As Object

        '連続したグループ化は有りうるが、既存のグループObjNumを上書きされてしまうと
        '耐えられない。なので、事前に未使用の変数に保存しておく。（2004/03/12）
        For MemberIndex = 0 To cDrawPicture.GetUbound(MemberClass, 0)
            ' First pass, over every cell of every row: remove each member's old group numbers
            ' before any new group is registered, so that consecutive groupings cannot overwrite
            ' an existing group's ObjNum.
            For LoopC = 0 To cDrawPicture.GetUbound(MemberClass, 1)
                tmpClass = GetObjectClass(Index, MemberClass(MemberIndex, LoopC), MemberObjNum(MemberIndex, LoopC))
                If Not tmpClass Is Nothing Then
                    ' FlagBKBoard is overwritten for each member found. The last non-Nothing
                    ' member across all rows therefore decides the background flag for every group
                    ' created in this call.
                    FlagBKBoard = tmpClass.FlagBKBoard
                    tmpClass.AllDeleteGroupObjNum()
                End If
            Next LoopC
        Next MemberIndex

        For MemberIndex = 0 To cDrawPicture.GetUbound(MemberClass, 0)
            '初期化といっても"最上部を0にする
            'でないとReDimした時配列が変になる
            tmpGroupMemberObjNum = Nothing
            ' Starting at -1 makes the first counted member land in column 0 of
            ' tmpGroupMemberObjNum.
            GroupMemberIndex = -1
            'ﾒﾝﾊﾞｰｶｳﾝﾀは0から始まって、-1になったらﾒﾝﾊﾞｰはいなくなった
            '→ｻｲｽﾞは0に満たない
            If GroupMemberMaxIndex(MemberIndex) < 1 Then
            Else
                ' Rows whose GroupMemberMaxIndex is 0 or negative are skipped, and no group is
                ' made for them.
                For LoopC = 0 To cDrawPicture.GetUbound(MemberClass, 1) '選択されたオブジェクトの中で
                    If MemberClass(MemberIndex, LoopC) <> EnumObjectSelect.mm_NonObject Then '選択されかつグループ化されるﾒﾝﾊﾞｰの数
                        GroupMemberIndex = GroupMemberIndex + 1
                        If GroupMemberIndex > cDrawPicture.GetUbound(tmpGroupMemberObjNum, 1) Then
                            ' ReDim Preserve can only grow the last dimension. That is why members
                            ' run along dimension 1, while dimension 0 holds the pair: index 0 is
                            ' the object type and index 1 is the object number.
                            ReDim Preserve tmpGroupMemberObjNum(1, GroupMemberIndex)
                        End If
                        '初期設定されている領域にﾒﾝﾊﾞｰを記録する
                        'ﾒﾝﾊﾞｰはメモリにはないからObjNum?と種化クラスのタイプEnumAlbumObjectarray
                        '何ObjNum目がどのObjectかでｸﾘｯｸされたオブジェクトをグループ化する
                        tmpGroupMemberObjNum(0, GroupMemberIndex) = MemberClass(MemberIndex, LoopC)
                        tmpGroupMemberObjNum(1, GroupMemberIndex) = MemberObjNum(MemberIndex, LoopC)
                    End If
                Next LoopC
                ' A group is registered only when at least two members were collected. Three
                ' non-empty cells give an upper bound of 2 and create a group; a single cell gives
                ' 0 and creates nothing.
                If cDrawPicture.GetUbound(tmpGroupMemberObjNum, 1) >= 1 Then '総入力数は"2"以上か
                    'Group番号
                    GroupNum(Index) = GroupNum(Index) + 1
                    'Groupを新規登録
                    tmpGroupClass = New cGroup
                    ' Every group from this call gets the same FlagBKBoard taken in the first
                    ' pass.
                    tmpGroupClass.FlagBKBoard = FlagBKBoard '背景オブジェクトかを設定
                    ' GroupNum(Index) was incremented just before this, so the string key is one
                    ' past the previous count. The same number goes to RegGroupClass along with
                    ' the member table.
                    colGroup(Index).Add(CStr(GroupNum(Index)), tmpGroupClass)
                    'Group取得ｸﾗｽにグループＮｏ設定
                    RegGroupClass(Index, _
                                                   tmpGroupClass, _
                                                   GroupNum(Index), _
                                                   tmpGroupMemberObjNum)
                End If
            End If
        Next MemberIndex
    End Sub
    '関数："計測オブジェクト作成
    Public Sub EachMeasuring( _
        ByVal Index As Integer, _
        ByVal MemberClass(,) As EnumObjectSelect, _
        ByVal MemberObjNum(,) As Integer, _
        ByVal MeasureMemberMaxIndex() As Integer, _
        ByVal FlagPastedMeasureObject As Boolean, _
        ByVal tmpMeasureObject() As cMeasure)
        Dim tmpMeasureClass As cMeasure
        Dim MemberIndex As Integer
        Dim LoopC As Integer
        Dim tmpObjectNum As Integer
        Dim MeasureMemberIndex As Integer
        Dim tmpClass As Object

        ' Each row is handled on its own. Its cMeasure is created lazily when the row's first line
        ' or arrow cell is reached.
        For MemberIndex = 0 To cDrawPicture.GetUbound(MemberClass, 0)
            MeasureMemberIndex = -1
            tmpMeasureClass = Nothing
            ' Rows with a negative MeasureMemberMaxIndex are skipped. Unlike EachGrouping, a row
            ' with a single member is still processed.
            If MeasureMemberMaxIndex(MemberIndex) >= 0 Then
                For LoopC = 0 To cDrawPicture.GetUbound(MemberClass, 1)
                    '1行目の0列目が直線なら"データがある"
                    If MemberClass(MemberIndex, LoopC) = EnumObjectSelect.mm_Line Then
                        ' The template depends on FlagPastedMeasureObject. It is either the pasted
                        ' tmpMeasureObject for this row or the existing colMeasure entry keyed by
                        ' row + 1. Its line and arrow lists are then emptied so that they hold
                        ' only this row's members.
                        If tmpMeasureClass Is Nothing Then
                            '１つのアレイ化オブジェクト内にある計測オブジェクトの直線オブジェクトの
                            '１番目の時、つまり計測オブジェクト作成される前のみCNUMで識別
                            tmpMeasureClass = New cMeasure
                            If FlagPastedMeasureObject Then
                                ' When no pasted template exists for this row, the new cMeasure
                                ' keeps its constructor defaults and its lists are not reset.
                                If tmpMeasureObject(MemberIndex) Is Nothing Then
                                Else
                                    cAlbumObjectArray.cMeasureCopy(tmpMeasureObject(MemberIndex), _
                                                             tmpMeasureClass)
                                    tmpMeasureClass.DeleteLineObjNum()
                                    tmpMeasureClass.DeleteArrowObjNum()
                                End If
                            Else
                                ' Row 0 copies the measure keyed "1", row 1 the one keyed "2", and
                                ' so on. The key must already be in colMeasure(Index).
                                cAlbumObjectArray.cMeasureCopy(colMeasure(Index).Item(CStr(MemberIndex + 1)), _
                                                         tmpMeasureClass)
                                tmpMeasureClass.DeleteLineObjNum()
                                tmpMeasureClass.DeleteArrowObjNum()
                            End If
                            ' The new measure is added under MeasureNum(Index) after that number
                            ' is incremented, so keys continue from the existing count.
                            MeasureNum(Index) = MeasureNum(Index) + 1
                            '計測オブジェクトを新規登録
                            colMeasure(Index).Add(CStr(MeasureNum(Index)), _
                                                       tmpMeasureClass)
                        End If
                        ' The object number is written at the position the measure reports as
                        ' LineNum.
                        tmpObjectNum = tmpMeasureClass.LineNum
                        tmpMeasureClass.LineObjNum(tmpObjectNum) = MemberObjNum(MemberIndex, LoopC)
                    ElseIf MemberClass(MemberIndex, LoopC) = EnumObjectSelect.mm_Arrow Then
                        ' Same lazy creation and template choice as the line branch. Whichever of
                        ' line or arrow comes first in the row creates the single measure for that
                        ' row.
                        If tmpMeasureClass Is Nothing Then
                            '１つのアレイ化オブジェクト内にある計測オブジェクトの直線オブジェクトの
                            '１番目の時、つまり計測オブジェクト作成される前のみCNUMで識別
                            tmpMeasureClass = New cMeasure
                            If FlagPastedMeasureObject Then
                                If tmpMeasureObject(MemberIndex) Is Nothing Then
                                Else
                                    cAlbumObjectArray.cMeasureCopy(tmpMeasureObject(MemberIndex), _
                                                             tmpMeasureClass)
                                    tmpMeasureClass.DeleteLineObjNum()
                                    tmpMeasureClass.DeleteArrowObjNum()
                                End If
                            Else
                                cAlbumObjectArray.cMeasureCopy(colMeasure(Index).Item(CStr(MemberIndex + 1)), _
                                                         tmpMeasureClass)
                                tmpMeasureClass.DeleteLineObjNum()
                                tmpMeasureClass.DeleteArrowObjNum()
                            End If
                            MeasureNum(Index) = MeasureNum(Index) + 1
                            colMeasure(Index).Add(CStr(MeasureNum(Index)), _
                                                       tmpMeasureClass)
                        End If

                        ' Arrow members are recorded at the position the measure reports as
                        ' ArrowNum.
                        tmpObjectNum = tmpMeasureClass.ArrowNum
                        tmpMeasureClass.ArrowObjNum(tmpObjectNum) = _
                                                                      MemberObjNum(MemberIndex, LoopC)
                    End If
                    'オブジェクトの計測済みチェックされたオブジェクトの
                    'FlagMeasuredの値を"True"　計測済みフラグ をセット
                    tmpClass = GetObjectClass(Index, MemberClass(MemberIndex, LoopC), MemberObjNum(MemberIndex, LoopC))
                    If Not tmpClass Is Nothing Then
                        tmpClass.FlagMeasured = True
                        tmpClass.MeasureObjNum = MeasureNum(Index)
                    End If
                Next LoopC
            End If
        Next MemberIndex
    End Sub
    Public Sub RegTrimPolygonClass()
        Dim MouseX As Single
        Dim MouseY As Single
        Dim Point As Vector2f
        Dim MaxIndex As Integer
        Dim g As System.Drawing.Graphics

        ' Without a polygon being drawn there is nothing to add a point to.
        If NewDrawClass Is Nothing Then Exit Sub

        Try
            '始点座標なら再描画の必要ない
            MaxIndex = NewDrawClass.NumPoint - 1
            ' From the third point on, the first vertex is converted back to screen pixels. A
            ' click within 5 pixels of it adds no point. For example, with HScrollValue 100,
            ' PageScale 2 and Point(0).x 80, the screen x is -100 + 160 = 60.
            If NewDrawClass.NumPoint >= 3 Then
                Point.x = -HScrollValue + NewDrawClass.Point(0).x * PageScale
                Point.y = -VScrollvalue + NewDrawClass.Point(0).y * PageScale
                If VecDist(Point, m_AddPolygonPoint) <= 5 Then
                    Exit Sub
                End If
            End If

            ' MaxIndex becomes NumPoint, the next free vertex slot.
            MaxIndex = MaxIndex + 1
            '各座標の計算
            MouseX = (HScrollValue + m_AddPolygonPoint.x) / PageScale
            ' Screen pixels become page units, the reverse of the check above: (100 + 60) / 2 =
            ' 80.
            MouseY = (VScrollvalue + m_AddPolygonPoint.y) / PageScale
            Point.x = MouseX
            Point.y = MouseY
            NewDrawClass.Point(MaxIndex) = Point

            ' When the first vertex is stored, the polygon is also published as
            ' cPublicVar.m_TrimPolygon, so later single-point edits change this same object.
            If MaxIndex = 0 Then
                cPublicVar.m_TrimPolygon = Nothing
                cPublicVar.m_TrimPolygon = NewDrawClass
            End If

            ' A full redraw erases the previous rubber-band line. The polyline is then painted
            ' onto PicView.Image so that it survives repaints.
            DrawPicObject(PicView, 0, -HScrollValue, -VScrollvalue, Nothing)

            g = System.Drawing.Graphics.FromImage(PicView.Image)
            DrawPolyLine(g)
            g.Dispose()
        Catch
        End Try
    End Sub

    Private Sub DrawPolyLine(ByVal g As System.Drawing.Graphics)
        Dim Color As Integer
        Dim LineWeight As Single
        Dim PenStyle As cPenStyle
        Dim MaxIndex As Integer
        Dim id As Integer
        Dim hPen As Integer
        Dim oldPen As Integer
        Dim ret As Integer
        Dim LoopC As Integer

        If NewDrawClass Is Nothing Then
            Exit Sub
        End If

        MaxIndex = NewDrawClass.NumPoint
        ' A single vertex draws nothing.
        If MaxIndex = 1 Then Exit Sub
        ' The array holds one Point per vertex, with each PX/PY converted from page units to
        ' screen pixels.
        Dim tmpPoint(MaxIndex - 1) As Point
        For LoopC = 0 To NewDrawClass.NumPoint - 1
            tmpPoint(LoopC).X = -HScrollValue + (NewDrawClass.PX(LoopC) * PageScale)
            tmpPoint(LoopC).Y = -VScrollvalue + (NewDrawClass.PY(LoopC) * PageScale)
        Next LoopC

        LineWeight = retLineWeight(NewDrawClass.LineWeightIndex)
        Color = retColor(NewDrawClass.LineColorIndex)
        PenStyle = NewDrawClass.PenStyle
        '線で描画        
        id = g.GetHdc()
        hPen = cAPIFunctions.CreatePen(PenStyle, LineWeight, Color)
        oldPen = cAPIFunctions.SelectObject(id, hPen)
        ' Polyline takes the first array element by reference plus a count, so it reads all
        ' MaxIndex contiguous points.
        ret = Polyline(id, tmpPoint(0), MaxIndex)
        cAPIFunctions.SelectObject(id, oldPen)
        cAPIFunctions.DeleteObject(hPen)
        g.ReleaseHdc(id)
        PicView.Refresh()
    End Sub

    'ポリゴンオブジェクトクラス座標変換先
    Private Sub TrimRenewalAllPointPolygonClass(ByVal objClass As cPolygon)
        Dim tmpXY As Vector2f
        Dim FlagPoints As Boolean
        Dim LoopC As Integer

        FlagPoints = False
        ' Exits when m_PolygonPoint holds no points.
        If cDrawPicture.GetUbound(m_PolygonPoint, 0) = -1 Then Exit Sub
        For LoopC = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
            ' The update only goes ahead if some point has both x and y non-zero. If every point
            ' has a zero coordinate, objClass is left unchanged.
            If m_PolygonPoint(LoopC).x <> 0 And m_PolygonPoint(LoopC).y <> 0 Then
                FlagPoints = True
                Exit For
            End If
        Next LoopC
        If FlagPoints = False Then Exit Sub

        Try
            With objClass
                For LoopC = 0 To cDrawPicture.GetUbound(m_PolygonPoint, 0)
                    tmpXY = m_PolygonPoint(LoopC)
                    ' Each screen point is converted to page units and stored into PX/PY at the
                    ' same index.
                    tmpXY.x = (HScrollValue + tmpXY.x) / PageScale
                    tmpXY.y = (VScrollvalue + tmpXY.y) / PageScale
                    .PX(LoopC) = tmpXY.x
                    .PY(LoopC) = tmpXY.y
                Next LoopC
            End With

            ' m_PolygonPoint is cleared both before and after the center and bounding-box
            ' recalculation, so it is empty when the method returns.
            m_PolygonPoint = Nothing
            CalcCenter(objClass)
            CalcBoundingBox(objClass)
            m_PolygonPoint = Nothing
        Catch
        End Try
    End Sub

    'ポリゴンオブジェクトクラス座標変換先
    Private Sub TrimRenewalOnePointPolygonClass()
        ' Exits when m_PolygonIndex lies beyond the captured points. The next check also keeps it
        ' within the polygon's vertex count.
        If cDrawPicture.GetUbound(m_PolygonPoint, 0) < m_PolygonIndex Then Exit Sub

        Try
            With cPublicVar.m_TrimPolygon
                If m_PolygonIndex >= 0 And m_PolygonIndex <= .NumPoint - 1 Then
                    ' Only the dragged vertex is rewritten. The center and bounding box are still
                    ' recomputed because one point can move both.
                    .PX(m_PolygonIndex) = (HScrollValue + m_PolygonPoint(m_PolygonIndex).x) / PageScale
                    .PY(m_PolygonIndex) = (VScrollvalue + m_PolygonPoint(m_PolygonIndex).y) / PageScale
                End If
            End With

            m_PolygonPoint = Nothing
            CalcCenter(cPublicVar.m_TrimPolygon)
            CalcBoundingBox(cPublicVar.m_TrimPolygon)
            m_PolygonPoint = Nothing
        Catch
        End Try
    End Sub

    Private Sub DrawDragUpBorderLine( _
                                    ByVal KeyValues As Keys, _
                                    ByVal X As Single, _
                                    ByVal Y As Single)

        Dim ghDC As System.Drawing.Graphics
        Dim Fosub As Integer
        Dim npen As Integer
        Dim formobj As Integer

        ' Refresh erases the previous frame first. The new frame is drawn through the control's
        ' Graphics rather than onto the image, so the next refresh removes it.
        PicView.Refresh()
        ghDC = PicView.CreateGraphics
        formobj = ghDC.GetHdc()
        Fosub = cAPIFunctions.CreatePen(2, 1, cAlbum2.FromColor(Color.Black))
        npen = cAPIFunctions.SelectObject(formobj, Fosub)

        Dim DownX As Single
        Dim UpX As Single
        Dim DownY As Single
        Dim UpY As Single
        Dim pptU As System.Drawing.Point

        ' Orders the corners so that DownX is the left edge, whatever direction the drag went.
        If m_MouseDownX <= X Then
            DownX = m_MouseDownX
            UpX = X
        Else
            DownX = X
            UpX = m_MouseDownX
        End If

        ' With Shift held, the height equals the width, so the frame is a square. It extends up or
        ' down from the mouse-down Y according to the drag direction. For example, with mouse-down
        ' at (10,50) and the pointer at (40,20), the width is 30, so DownY = 20 and UpY = 50.
        If (KeyValues And Keys.Shift) = Keys.Shift Then  '∥に描画
            If Y < m_MouseDownY Then
                DownY = m_MouseDownY - Math.Abs(UpX - DownX)
                UpY = m_MouseDownY
            Else
                DownY = m_MouseDownY
                UpY = m_MouseDownY + Math.Abs(UpX - DownX)
            End If
        Else
            If m_MouseDownY <= Y Then
                DownY = m_MouseDownY
                UpY = Y
            Else
                DownY = Y
                UpY = m_MouseDownY
            End If
        End If

        ' Only the right and bottom edges are clamped to the client area; left and top are drawn
        ' as computed.
        If UpX > PicView.ClientRectangle.Width Then
            UpX = PicView.ClientRectangle.Width
        End If
        If UpY > PicView.ClientRectangle.Height Then
            UpY = PicView.ClientRectangle.Height
        End If

        ' Four LineTo calls from the top-left corner trace the frame and return to the start.
        cAPIFunctions.MoveToEx(formobj, DownX, DownY, pptU)
        cAPIFunctions.LineTo(formobj, UpX, DownY)
        cAPIFunctions.LineTo(formobj, UpX, UpY)
        cAPIFunctions.LineTo(formobj, DownX, UpY)
        cAPIFunctions.LineTo(formobj, DownX, DownY)
        ' The old pen is restored before the created pen is deleted, and the HDC is released
        ' before the Graphics is disposed.
        cAPIFunctions.SelectObject(formobj, npen)
        cAPIFunctions.DeleteObject(Fosub)
        ghDC.ReleaseHdc(formobj)
        ghDC.Dispose()
    End Sub

    'グループ化の枠の取得
    Private Sub SetDragUpRect(ByVal X As Single, ByVal Y As Single)
        Dim DownX As Single
        Dim UpX As Single
        Dim DownY As Single
        Dim UpY As Single

        ' Ignores Shift and the client-area clamp, so the stored rectangle follows the raw pointer
        ' even when the drawn frame was squared or clamped.
        If m_MouseDownX <= X Then
            DownX = m_MouseDownX
            UpX = X
        Else
            DownX = X
            UpX = m_MouseDownX
        End If

        If m_MouseDownY <= Y Then
            DownY = m_MouseDownY
            UpY = Y
        Else
            DownY = Y
            UpY = m_MouseDownY
        End If

        ' Builds a box reaching 2 pixels either side of the mouse-down point, used to tell a click
        ' from a drag.
        Dim dragDownClick As New cAPIFunctions.RECTEx
        Call cAPIFunctions.SetRect(dragDownClick, _
                                m_MouseDownX - 2, _
                                m_MouseDownY - 2, _
                                m_MouseDownX + 2, _
                                m_MouseDownY + 2)

        ' A release inside that box counts as a click and leaves DragUpRect unchanged. Mouse-down
        ' at (100,100) and release at (101,99) therefore exits here.
        If cAPIFunctions.PtInRect(dragDownClick, X, Y) Then Exit Sub

        '四角の始点座標の化身
        '拡大に応じて、坐標変換しなければドラッグで選択してもポインタと枠とは違う......
        DownX = (HScrollValue + DownX) / PageScale
        ' The normalized corners go from screen pixels to page units, so the selection matches
        ' objects at any zoom and scroll position.
        DownY = (VScrollvalue + DownY) / PageScale
        UpX = (HScrollValue + UpX) / PageScale
        UpY = (VScrollvalue + UpY) / PageScale

        ' DragUpRect is stored in page units, with left/top not greater than right/bottom.
        Call cAPIFunctions.SetRect(DragUpRect, DownX, DownY, UpX, UpY)
    End Sub
End Class
End Namespace
