' Moves shape objects within one area's stacking order by changing their Zorder values. The area
' is chosen by Index, and the shapes sit in per-type collections such as mRectObject.colRect and
' mLineObject.colLine. MoveToTopZorder and MoveToBottomZorder take the list from
' GetIntersectedObject and pick the nearest object above or below the selected one. They then
' shift each Zorder in between by one through repeated ExchangeZorder calls, and give the selected
' object the target's slot. For a grouped target, GetGroupedObjectMaxZorder or
' GetGroupedObjectMinZorder supplies the group's edge value instead. MoveToTopMostZorder works
' from the list GetObjectByZorder returns, and Option Strict Off lets all members read and write
' Zorder, FlagGrouped and GroupObjNum on values typed only as Object.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Object
Namespace FreePhotomasterPro.NET
Partial Module mObjectExt

    ''' <summary>
    ''' InValidValue is the starting gap in the nearest-object searches and the starting value of
    ''' the group minimum. A gap of 10000 or more is therefore never chosen, and
    ''' GetGroupedObjectMinZorder returns 10000 when no member resolves.
    ''' </summary>
    Private Const InValidValue As Integer = 10000

    '---------------------------------------------------------------------------
    '   ZORDERのExchange
    '
    '   [i]Index        : 操作する対象対象のAreaIndex
    '   [i]OldZOrder    : Exchangeする対象のZOrder番号
    '   [i]NewZOrder    : Exchangeする新しいZOrder番号
    '   [o]無し
    'メモ:
    '       OldZOrderのオブジェクトを検索し、NewZOrderへ入れ替える。
    '---------------------------------------------------------------------------
    Public Sub ExchangeZorder(ByVal Index As Integer, ByVal OldZorder As Integer, ByVal NewZorder As Integer)

        Dim i As Integer
        Dim TmpZorderObject As Object 'ZORDER比較用
        Dim TmpZorder As Integer 'ZORDER比較用

        ' Each type keeps a count per area, and its items are read by the string keys "1" up to
        ' that count. A count of 0 skips that type's loop entirely.
        TmpZorder = mRectObject.RectNum(Index)

        'テープ
        For i = 1 To TmpZorder
            TmpZorderObject = mRectObject.colRect(Index).Item(CStr(i))

            ' Only the first object found holding OldZorder is changed. Types are searched as
            ' rectangles, brackets, curly braces, left brackets, lines, arrows, ellipses, vertical
            ' text, horizontal text, balloon lines, clip pictures, polygons, poles, then leads, so
            ' where two objects share a Zorder the earlier type wins.
            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                ' Leaving here skips every remaining loop. This makes the call a one-object move:
                ' whichever object already holds NewZorder keeps it, and the callers rely on that
                ' to shift a run of values one step at a time.
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        'カッコ
        TmpZorder = mBracketsObject.BracketsNum(Index)

        For i = 1 To TmpZorder

            ' Brackets are reached only when no rectangle held OldZorder; each later loop likewise
            ' runs only if all earlier types found nothing.
            TmpZorderObject = mBracketsObject.colBrackets(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        '中かっこ
        TmpZorder = mCurlyBraceObject.CurlyBraceNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mCurlyBraceObject.colCurlyBrace(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        'カッコ(Left)
        TmpZorder = mLeftBracketObject.LeftBracketNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mLeftBracketObject.colLeftBracket(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        '線
        TmpZorder = mLineObject.LineNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mLineObject.colLine(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        '矢印
        TmpZorder = mArrowObject.ArrowNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mArrowObject.colArrow(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        '楕円
        TmpZorder = mEllipseObject.EllipseNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mEllipseObject.colEllipse(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        '縦書文字
        TmpZorder = mTateTextBoxObject.TateTextBoxNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mTateTextBoxObject.colTateTextBox(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        '横書文字
        TmpZorder = mYokoTextBoxObject.YokoTextBoxNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mYokoTextBoxObject.colYokoTextBox(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        'フキダシ線
        TmpZorder = mLineBalloonObject.LineBalloonNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mLineBalloonObject.colLineBalloon(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        'ClipPicObject

        TmpZorder = mClipPicObject.ClipPicNum(Index)

        For i = 1 To TmpZorder

            ' Clip pictures follow the same key pattern and the same first-match rule as the types
            ' before them.
            TmpZorderObject = mClipPicObject.colClipPic(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        'Polygon
        TmpZorder = mPolygonObject.PolygonNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mPolygonObject.colPolygon(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        'Pole
        TmpZorder = mPoleObject.PoleNum(Index)

        For i = 1 To TmpZorder

            TmpZorderObject = mPoleObject.colPole(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

        'Lead
        TmpZorder = mLeadObject.LeadNum(Index)

        For i = 1 To TmpZorder

            ' Leads are searched last. Falling out of this loop means no object in the area held
            ' OldZorder, and nothing is changed.
            TmpZorderObject = mLeadObject.colLead(Index).Item(CStr(i))

            If TmpZorderObject.Zorder = OldZorder Then
                TmpZorderObject.Zorder = NewZorder
                TmpZorderObject = Nothing
                Exit Sub
            End If

            TmpZorderObject = Nothing
        Next

    End Sub

    '----------------------------------------------------------------------------
    '   最前面へ移動
    '
    '   [i]Index            :    選択されているオブジェクトの属するAreaIndex
    '   [i]SelectedObjNum   :    選択されている最優先オブジェクトのObjNum
    '   [o]無し
    'メモ：
    '       カーソル座標で最前面に位置するオブジェクトをZOrderにより判定します。
    '       カーソル座標でヒットしたオブジェクトの中で現在未選択のもので、その
    '       ZOrderが現在選択されている最優先オブジェクトのZOrderより大きい、かつ
    '       それら未選択オブジェクトのZOrder最小のものに自身のZOrderを合わせます。
    '----------------------------------------------------------------------------
    Public Sub MoveToTopZorder(ByVal Index As Integer, ByVal SelectedObjNum As Integer)

        Dim I As Integer                                                            'Index取得用
        Dim DestinationOrder As Integer                                             '差extractionのZOrder値
        Dim FindFlag As Boolean
        Dim ts1 As Object
        Dim tsTarget As Object
        Dim CurrentZOrder As Integer                                                '比較用の自身のZOrder
        Dim ts1ZOrder As Integer                                                    'Sort対象のZOrder代入用
        Dim tsTargetZOrder As Integer                                               'Sort結果のZOrder代入用
        Dim indicateObjNumList() As Integer = Nothing
        Dim indicatedObjTypeList() As mObjectCommon.EnumObjectSelect = Nothing

        'ZORDERの変更対象となるオブジェクトクラスを取得する
        ts1 = mObjectCommon.GetSelectedObjectClass(Index, SelectedObjNum)

        ' ts1 is fetched before Try. Any exception raised inside, including reading Zorder from a
        ' Nothing ts1, is swallowed by the empty Catch, and ExchangeZorder steps that already ran
        ' stay applied.
        Try

            ' カーソル座標でヒットした未選択のオブジェクトを取得する
            Call GetIntersectedObject(Index, indicateObjNumList, indicatedObjTypeList, SelectedObjNum)

            CurrentZOrder = ts1.Zorder
            ' DestinationOrder holds the smallest positive gap found so far, and only objects
            ' whose Zorder is above the selected object's can qualify.
            DestinationOrder = InValidValue
            FindFlag = False

            Dim targetObjNumTmp As Integer
            Dim targetObjTypeNumTmp As mObjectCommon.EnumObjectSelect

            ' カーソル座標でヒットしたオブジェクトを精査する
            For I = 0 To cDrawPicture.GetUbound(indicateObjNumList, 0)

                ' カーソル座標ヒット狙い目変数
                tsTarget = GetIndicatedObject(Index, indicateObjNumList(I), indicatedObjTypeList(I))

                ' Entries that GetIndicatedObject cannot resolve are skipped.
                If Not (tsTarget Is Nothing) Then


                    ' カーソル座標ヒットオブジェクトが自身よりzorder値が大きく、
                    ' かつこれまでに精査したオブジェクトの中で最小の場合、
                    ' それを保持する
                    If tsTarget.Zorder - CurrentZOrder > 0 And tsTarget.Zorder - CurrentZOrder < DestinationOrder Then

                        ' Example: the selected object is at 3 and hits are at 8, 5 and 2. Gap 5
                        ' is kept first, gap 2 then replaces it, and the object at 2 (gap -1) is
                        ' ignored, so the target is the object at 5.
                        DestinationOrder = tsTarget.Zorder - CurrentZOrder
                        targetObjNumTmp = indicateObjNumList(I)
                        targetObjTypeNumTmp = indicatedObjTypeList(I)
                        FindFlag = True

                    End If

                    '参照を解放
                    tsTarget = Nothing

                End If

            Next

            ' カーソル座標にオブジェクトは存在しなかった場合
            If Not (FindFlag) Then Exit Sub

            'ターゲットの取得
            tsTarget = GetIndicatedObject(Index, targetObjNumTmp, targetObjTypeNumTmp)
            ' The target is fetched again by its saved number and type, because the reference held
            ' during the scan was released.
            If Not (tsTarget Is Nothing) Then

                ' オブジェクトがグループ化されていなかったら
                If (tsTarget.FlagGrouped = False) Then
                    ' 座標が一致したオブジェクトのzorder値を変数に代入
                    ts1ZOrder = ts1.Zorder
                    ' For an ungrouped target the destination is the target's own Zorder.
                    tsTargetZOrder = tsTarget.Zorder
                    tsTarget = Nothing

                    ' ヒットオブジェクトがグループ化されていたら
                Else
                    ' グループオブジェクトを取得
                    Dim GrobjPropertiesClass As cGroup
                    ' For a grouped target, the group is read from colGroup(Index) using
                    ' GroupObjNum as a string key. The destination becomes the highest Zorder
                    ' among its members, so the selected object lands above the whole group.
                    GrobjPropertiesClass = CType(colGroup(Index).Item(tsTarget.GroupObjNum.ToString), cGroup)
                    If Not (GrobjPropertiesClass Is Nothing) Then

                        ' オブジェクトのZOrder最大値
                        Dim ZorderMax As Integer
                        ZorderMax = GetGroupedObjectMaxZorder(Index, GrobjPropertiesClass)
                        ts1ZOrder = ts1.ZOrder
                        tsTargetZOrder = ZorderMax               'グループオブジェクトのzorder値の最大値を変数に代入
                        GrobjPropertiesClass = Nothing

                    End If

                End If

                Dim i2 As Integer
                ' 今選択されているオブジェクト（Start）から「Target」のZOrderまで
                For i2 = ts1ZOrder + 1 To tsTargetZOrder
                    ' Ascending order matters here. Each step moves the object at i2 down to i2-1
                    ' and the next step searches for i2+1, so a moved object is never found again,
                    ' and ts1ZOrder itself is never searched. Example: selected at 3, target at 6:
                    ' the objects at 4, 5 and 6 become 3, 4 and 5, then the selected object takes
                    ' 6.
                    ExchangeZorder(Index, i2, i2 - 1)        'ZOrderを1づつ下げる()
                Next i2

                '「Start」に「Target」のZOrderを代入
                ts1.Zorder = tsTargetZOrder

            End If

            ' これまで生成したクラスを全て破棄する。
            ts1 = Nothing
        Catch
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' 引数のオブジェクトと同じグループであるかを評価する
    '
    '   引数    :   Valiant ObjClass        判定対象オブジェクトのクラス参照
    '                                       ※グループ化されているオブジェクトのみであることは保証されている
    '           :   Valiant mObj            対象オブジェクトのクラス参照
    '　　戻値    :   Boolean                 判定結果（True;同じグループ False;異なるグループ）
    'メモ：
    '       目的オブジェクトの参照属性が同じであればTrue、異なればFalseを返します。
    '----------------------------------------------------------------------------
    Private Function IsSameGroup(ByVal mObj As Object, ByVal objClass As Object) As Boolean

        ' Both objects must be grouped before their GroupObjNum values are compared, so an
        ' ungrouped object always yields False.
        If (mObj.FlagGrouped And objClass.FlagGrouped) Then
            '新しいオブジェクトが現在のオブジェクトと同じグループオブジェクト所属ならば、
            If (mObj.GroupObjNum = objClass.GroupObjNum) Then
                Return True
            End If
        End If

        Return False

    End Function


    '----------------------------------------------------------------------------
    ' グループ内オブジェクトのZOrder最大値の取得
    '
    '   引数    :   Integer     Index           取り扱う　　　　で操作するAreaIndex
    '           :   Object      GroupObjClass   対象のグループオブジェクト
    '　　戻値    :   Integer     最大ZOrder値
    'メモ:
    '       引数されたグループオブジェクトの持つオブジェクトの最大ZOrder値を求め、返却する。
    '----------------------------------------------------------------------------
    Public Function GetGroupedObjectMaxZorder(ByVal Index As Integer, ByVal cGroupClass As cGroup) As Integer

        Dim i As Integer
        Dim tsObj As Object                                                 '操作対象オブジェクト
        ' Starting at -1 means an empty group, or one whose members all fail to resolve, returns
        ' -1.
        Dim ZOrderMax As Integer = -1                                       'ZOrderの最大値

        'グループ内オブジェクトでZOrderが最大である物を求める。
        For i = 0 To cGroupClass.MemberNum - 1

            'オブジェクトクラスの参照を取得する
            tsObj = mObjectCommon.GetObjectClass(Index, cGroupClass(i), cGroupClass.MemberObjNum(i))
            ' Members that GetObjectClass cannot resolve are skipped instead of ending the search.
            ' cGroupClass(i) and MemberObjNum(i) together identify each member.
            If tsObj Is Nothing Then Continue For

            ' Example: members at 4, 9 and 7 give 9.
            If ZOrderMax < tsObj.Zorder Then
                ZOrderMax = tsObj.Zorder
            End If

            tsObj = Nothing

        Next

        Return ZOrderMax

    End Function

    '----------------------------------------------------------------------------
    ' グループ内オブジェクトのZOrder最小値の取得
    '
    '   引数    :   Integer     Index           取り扱う　　　　で操作するAreaIndex
    '           :   Object      GroupObjClass   対象のグループオブジェクト
    '　　戻値    :   Integer     最小ZOrder値
    'メモ:
    '       引数されたグループオブジェクトの持つオブジェクトの最小ZOrder値を求め、返却する。
    '----------------------------------------------------------------------------
    Public Function GetGroupedObjectMinZorder(ByVal Index As Integer, ByVal cGroupClass As cGroup) As Integer

        Dim i As Integer
        Dim tsObj As Object                                                 '操作対象オブジェクト
        ' Starting at InValidValue means an empty or unresolved group returns 10000.
        Dim ZOrderMin As Integer = InValidValue                            'ZOrderの最小値

        'グループ内オブジェクトでZOrderが最小である物を求める。
        For i = 0 To cGroupClass.MemberNum - 1

            'オブジェクトクラスの参照を取得する
            tsObj = mObjectCommon.GetObjectClass(Index, cGroupClass(i), cGroupClass.MemberObjNum(i))
            If tsObj Is Nothing Then Continue For

            ' Example: members at 4, 9 and 7 give 4.
            If ZOrderMin > tsObj.Zorder Then
                ZOrderMin = tsObj.Zorder
            End If

            tsObj = Nothing

        Next

        Return ZOrderMin

    End Function

    '----------------------------------------------------------------------------
    '   最背面へ移動
    '
    '   [i]Index            :    選択されているオブジェクトの属するAreaIndex
    '   [i]SelectedObjNum   :    選択されている最優先オブジェクトのObjNum
    '   [o]無し
    'メモ：
    '       カーソル座標で最後面に位置するオブジェクトをZOrderにより判定します。
    '       カーソル座標でヒットしたオブジェクトの中で現在未選択のもので、その
    '       ZOrderが現在選択されている最優先オブジェクトのZOrderより小さい、かつ
    '       それら未選択オブジェクトのZOrder最大のものに自身のZOrderを合わせます。
    '----------------------------------------------------------------------------
    Public Sub MoveToBottomZorder(ByVal Index As Integer, ByVal SelectedObjNum As Integer)

        Dim I As Integer
        Dim DestinationOrder As Integer
        Dim FindFlag As Boolean
        Dim ts1 As Object
        Dim tsTarget As Object
        Dim CurrentZOrder As Integer
        Dim ts1ZOrder As Integer
        Dim tsTargetZOrder As Integer
        ' These are parallel arrays as in MoveToTopZorder, and the same empty Catch below hides
        ' any failure.
        Dim indicateObjNumList() As Integer = Nothing
        Dim indicatedObjTypeList() As mObjectCommon.EnumObjectSelect = Nothing

        'ZORDERの変更対象となるオブジェクトクラスを取得する
        ts1 = mObjectCommon.GetSelectedObjectClass(Index, SelectedObjNum)

        Try

            'カーソル座標でヒットした未選択のオブジェクトを取得する
            Call GetIntersectedObject(Index, indicateObjNumList, indicatedObjTypeList, SelectedObjNum)

            CurrentZOrder = ts1.Zorder
            ' Here DestinationOrder stores the size of the nearest negative gap. The test below
            ' therefore compares each gap against the negated value, and only objects whose Zorder
            ' is below the selected object's can qualify.
            DestinationOrder = InValidValue
            FindFlag = False

            Dim targetObjNumTmp As Integer
            Dim targetObjTypeNumTmp As mObjectCommon.EnumObjectSelect


            For I = 0 To cDrawPicture.GetUbound(indicateObjNumList, 0)

                ' カーソル座標ヒット狙い目変数
                tsTarget = GetIndicatedObject(Index, indicateObjNumList(I), indicatedObjTypeList(I))

                If Not (tsTarget Is Nothing) Then


                    ' カーソル座標ヒットオブジェクトが自身よりzorder値が小さく、
                    ' かつこれまでに精査したオブジェクトの中で最も近い場合、
                    ' それを保持する
                    If tsTarget.Zorder - CurrentZOrder < 0 And tsTarget.Zorder - CurrentZOrder > -1 * DestinationOrder Then

                        ' Example: the selected object is at 7 and hits are at 2, 5 and 9. Gap -5
                        ' is kept first (DestinationOrder 5), and -2 then beats it
                        ' (DestinationOrder 2). The object at 9 is ignored, so the target is the
                        ' object at 5.
                        DestinationOrder = -1 * (tsTarget.Zorder - CurrentZOrder)
                        targetObjNumTmp = indicateObjNumList(I)
                        targetObjTypeNumTmp = indicatedObjTypeList(I)
                        FindFlag = True

                    End If

                    '参照を解放
                    tsTarget = Nothing

                End If

            Next

            ' カーソル座標にオブジェクトは存在しなかった場合
            If Not (FindFlag) Then Exit Sub

            'ターゲットの取得
            tsTarget = GetIndicatedObject(Index, targetObjNumTmp, targetObjTypeNumTmp)
            If Not (tsTarget Is Nothing) Then

                '「Target」がグループ化されていなかったら
                If (tsTarget.FlagGrouped = False) Then
                    '座標が一致したオブジェクトのzorder値を変数に代入
                    ts1ZOrder = ts1.Zorder
                    tsTargetZOrder = tsTarget.Zorder
                    tsTarget = Nothing

                    ' 「Target」がグループ化されていたら
                Else
                    ' グループオブジェクトを取得
                    Dim GrobjPropertiesClass As cGroup
                    ' For a grouped target the destination becomes the lowest Zorder among the
                    ' group's members, so the selected object lands below the whole group.
                    GrobjPropertiesClass = CType(colGroup(Index).Item(tsTarget.GroupObjNum.ToString), cGroup)
                    If Not (GrobjPropertiesClass Is Nothing) Then

                        ' オブジェクトのZOrder最小値
                        Dim ZorderMin As Integer
                        ZorderMin = GetGroupedObjectMinZorder(Index, GrobjPropertiesClass)
                        ts1ZOrder = ts1.ZOrder
                        tsTargetZOrder = ZorderMin
                        GrobjPropertiesClass = Nothing

                    End If

                End If

                'Startを最背面にします。(組み直さないといけない)
                Dim i2 As Integer
                ' Descending order matters here. Each step lifts the object at i2 to i2+1 and the
                ' next step searches for i2-1, so a lifted object is never moved twice, and
                ' ts1ZOrder itself is never searched. Example: selected at 7, target at 4: the
                ' objects at 6, 5 and 4 become 7, 6 and 5, then the selected object takes 4.
                For i2 = ts1ZOrder - 1 To tsTargetZOrder Step -1
                    ExchangeZorder(Index, i2, i2 + 1)        'zorderを1づつ上げる()
                Next i2

                '「Start」に「Target」のZOrderを代入
                ts1.Zorder = tsTargetZOrder


            End If

            'これまで生成したクラスを全て破棄する。
            ts1 = Nothing
        Catch
        End Try

    End Sub

    '----------------------------------------------------------------------------
    '   TopMostへ移動
    '
    '   [i]Index            :    選択されているオブジェクトの属するAreaIndex
    '   [i]SelectedObjNum   :    選択されている最優先オブジェクトのObjNum
    '   [o]無し
    'メモ：
    '       画面上の全てのオブジェクトの中から、最でZOrderの大きいものを判定し、
    '       自分自身のZOrderをそれと等しい値とします。
    '       TopMostにある図形と自信の図形のZOrderが等しくなるように設定します。
    '----------------------------------------------------------------------------
    Public Sub MoveToTopMostZorder(ByVal Index As Integer, ByVal SelectedObjNum As Integer)

        Dim ZorderMax As Integer                                            '最大ZOrder
        Dim I As Integer                                                    'Index取得用
        Dim ts1 As Object                                                   'ZORDER変更対象オブジェクトクラス原義用
        Dim tsTarget As Object                                              '確認対象オブジェクトクラス原義用
        ' GetObjectByZorder, called with True and the selected number, fills these parallel
        ' arrays. Every later step works only on the objects they list.
        Dim indicateObjNumList() As Integer = Nothing
        Dim indicatedObjTypeList() As mObjectCommon.EnumObjectSelect = Nothing


        'ZORDERの変更対象となるオブジェクトクラスを取得する
        ts1 = mObjectCommon.GetSelectedObjectClass(Index, SelectedObjNum)

        ' As in the other moves, any exception inside is swallowed by the empty Catch.
        Try

            ' カーソル座標でヒットしたオブジェクトを取得する
            Call GetObjectByZorder(Index, indicateObjNumList, indicatedObjTypeList, True, SelectedObjNum)

            '全オブジェクトのZorderの最大値を取得する
            ZorderMax = 0
            ' ZorderMax starts at 0, so when no listed object has a positive Zorder nothing at all
            ' is changed.
            For I = 0 To cDrawPicture.GetUbound(indicateObjNumList, 0)

                'カーソル座標ヒット狙い目変数
                tsTarget = GetIndicatedObject(Index, indicateObjNumList(I), indicatedObjTypeList(I))

                If Not (tsTarget Is Nothing) Then

                    ' カーソル座標ヒットオブジェクトがコレクションの中で最大の場合、
                    ' それを保持する
                    If tsTarget.Zorder > ZorderMax Then
                        ZorderMax = tsTarget.Zorder
                    End If

                    '参照を解放
                    tsTarget = Nothing
                End If

            Next

            '自分を最大のZOrderにする
            If ZorderMax > 0 Then

                '全オブジェクトのZorderの最大値に設定する
                ts1.Zorder = ZorderMax

                '自分より上の物のZOrderを一つずつ減らす
                For I = 0 To cDrawPicture.GetUbound(indicateObjNumList, 0)

                    'カーソル座標ヒット狙い目変数
                    tsTarget = GetIndicatedObject(Index, indicateObjNumList(I), indicatedObjTypeList(I))

                    If Not (tsTarget Is Nothing) Then

                        ' カーソル座標ヒットオブジェクトがコレクションの中で最小でない場合は一つ小さくする
                        If tsTarget.Zorder > 1 Then
                            ' Each listed object above 1 drops by one, whatever its position
                            ' relative to the selected object's former Zorder, and objects at 1
                            ' stay at 1. Example: listed Zorders 1, 2 and 5, with the selected
                            ' object set to 5, become 1, 1 and 4.
                            tsTarget.Zorder = tsTarget.Zorder - 1
                        End If

                        '参照を解放
                        tsTarget = Nothing
                    End If

                Next

            End If

        Catch
        End Try

    End Sub

End Module
End Namespace
