' Hit-tests the mouse position against vertical text boxes drawn on a picture canvas. Boxes are
' kept per canvas slot in colTateTextBox, keyed by their number as a string from 1 to
' TateTextBoxNum. Each box's page rectangle becomes pixels by scaling with the page scale and
' shifting by the origin Xorg/Yorg; auto-sized boxes use a measured size instead of the stored
' width and height. IsTateTextBoxSelected picks the topmost box under the point as a selection
' candidate and detects a click in the band just outside an already selected box.
' CursorInTateTextBox classifies the point against one selected box's handles, body and band, and
' sets the cursor and TateTextHandlePos to match.
Option Explicit On

Namespace FreePhotomasterPro.NET
Module mTateTextBoxObject
    ''' <summary>
    ''' Two slots, chosen by the Index argument of both functions; each Hashtable maps CStr(number)
    ''' to a cTextBox, and numbers may have gaps because absent keys are skipped.
    ''' </summary>
    Public colTateTextBox(1) As Hashtable
    ''' <summary>
    ''' Highest box number scanned in each slot.
    ''' </summary>
    Public TateTextBoxNum(1) As Integer
    ''' <summary>
    ''' Written only when CursorInTateTextBox returns True; a False result leaves the earlier value
    ''' in place.
    ''' </summary>
    Public TateTextHandlePos As mYokoTextBoxObject.TextBoxHandlePos
    '**********************************************************************************
    '   Name:  IsTateTextBoxSelected
    '   機能：指定した座標が、選択している縦書きTextBoxの枠の周囲に在るか判断する。
    '         枠内に在る縦書きTextBoxのうち最前面のものを選択候補として記録する。
    '   引数：ByVal X As Single:X座標(CanvasSize)
    '       ：ByVal Y As Single:Y座標(CanvasSize)
    '   戻値：Boolean (True:選択中のTextBoxの枠の周囲に在る False:無い)
    '   備考：
    '**********************************************************************************
    Public Function IsTateTextBoxSelected(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByRef cNum As Integer) As Boolean
        Dim lngTextBoxX As Single, lngTextBoxY As Single    'TextBoxのX,Y座標保存
        Dim objTextBox As cTextBox
        Dim tr As cAPIFunctions.RECTEx
        Dim ctr As cAPIFunctions.RECTEx
        Dim acTextBoxBackColorIndex As Integer          'TextBoxの背景色番号
        Dim TTextBorderWidth As Single                  'TextBoxの枠の幅
        Dim plusWidth As Single                         '枠の大きさ加減用
        Dim btmp As Boolean
        Dim tmpX As Single, tmpY As Single
        Dim wFixPos As System.Drawing.Size
        Dim MaxZorder As Integer
        Dim tNum As Integer

        ' True while the background-board drawing form is shown, which switches which boxes are
        ' skipped below.
        btmp = IsfrmBKBoardAutoShapeDrawShown()
        Dim objBKBoard As cClipPic = GetBKBoardObject(Index)
        Dim PageScaleEX As Single = GetPageScaleExtend(Pict)

        '最後に選択されたオブジェクトの番号保存変数初期化
        '例えば、重なっている対象物それぞれを選択するとき
        '選択されていない方の対象物の番号を入れておく。
        SelectedObjectNumCandidate(2) = -1

        ' Every slot number is visited; the loop does not stop at the first hit inside a box, only
        ' at a band hit on a selected box.
        For tNum = 1 To TateTextBoxNum(Index)
            objTextBox = colTateTextBox(Index)(CStr(tNum))
            If objTextBox Is Nothing = False Then
                '
                If btmp = False Then    '通常時
                    ' In normal editing, boxes flagged as background-board content cannot be hit;
                    ' while the board is edited, boxes already registered in the board are skipped
                    ' instead.
                    If objTextBox.FlagBKBoard = True Then
                        objTextBox = Nothing
                        GoTo Continue0
                    End If
                Else        '背景編集時
                    If IsReggedBKBoardObjectMember(objBKBoard, EnumObjectSelect.mm_TateTextBox, tNum) = True Then
                        objTextBox = Nothing
                        GoTo Continue0
                    End If
                End If
                '
                With objTextBox
                    ' Page units to pixels, e.g. PL 100 with PageScaleEX 1.5 and Xorg 20 gives a
                    ' left edge of 170.
                    lngTextBoxX = Xorg + (.PL * PageScaleEX)
                    lngTextBoxY = Yorg + (.pt * PageScaleEX)

                    tmpX = Xorg + (.PL + .pW) * PageScaleEX
                    tmpY = Yorg + (.pt + .pH) * PageScaleEX
                    acTextBoxBackColorIndex = .BackColorIndex
                    TTextBorderWidth = retLineWeight(.LineWeightIndex)

                End With

                ' An auto-sized box is measured; while the shared mode is Input it is measured as
                ' a horizontal box, otherwise as a vertical one.
                If objTextBox.AutoSize = True Then
                    If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                        wFixPos = GetAutoSizeTextBox(objTextBox, PageScaleEX, EnumObjectSelect.mm_YokoTextBox)
                    Else
                        wFixPos = GetAutoSizeTextBox(objTextBox, PageScaleEX, EnumObjectSelect.mm_TateTextBox)
                    End If
                    tmpX = lngTextBoxX + wFixPos.Width
                    tmpY = lngTextBoxY + wFixPos.Height
                End If

                '逆さの座標を直す
                cAPIFunctions.SetRect(tr, lngTextBoxX, lngTextBoxY, tmpX, tmpY)
                '枠幅を入れる
                plusWidth = TTextBorderWidth * cPublicVar.CPointToPixelX / 2
                ' Half the border width in pixels, never below 1: a border worth 1.5 pixels gives
                ' 0.75, raised to 1, while 6 pixels gives 3.
                If plusWidth < 1 Then
                    plusWidth = 1
                End If
                cAPIFunctions.InflateRect(tr, plusWidth, plusWidth)

                'Pictureの座標の(X,Y)がRectangle内に在るか判断する。
                '在れば、選択されている。
                If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
                    ' MaxZorder starts at 0, so only a Zorder above 0 qualifies; among overlapping
                    ' hits the highest Zorder wins, and ties keep the lower number. A hit here
                    ' only records the candidate and never returns True.
                    If MaxZorder < objTextBox.Zorder Then
                        MaxZorder = objTextBox.Zorder
                        SelectedObjectNumCandidate(2) = tNum

                        TextBoxModeCandidate(2) = mYokoTextBoxObject.SelectedMode.mm_Input
                    End If
                ElseIf SelectedObjectClassIncludeNum(EnumObjectSelect.mm_TateTextBox, tNum) Then

                    '垂直文字列は、回転した座標で判断
                    If objTextBox.Orientation = mYokoTextBoxObject.EnumOrientation.mm_Upward Or objTextBox.Orientation = mYokoTextBoxObject.EnumOrientation.mm_Downward Then

                        '逆さの座標を直す
                        'ここで横と縦がクロスする。
                        cAPIFunctions.SetRect(tr, lngTextBoxX, lngTextBoxY, tmpY, tmpX)
                        '枠幅を入れる
                        cAPIFunctions.InflateRect(tr, plusWidth, plusWidth)
                    End If
                    ' The band is tr grown by 2*HandleBT per side, e.g. HandleBT 3 gives a 6-pixel
                    ' band. Both tests are needed because for rotated boxes tr was rebuilt and may
                    ' now hold the point.
                    cAPIFunctions.CopyRect(ctr, tr)
                    '外側にすでに選択している状態であることを表すRectを
                    cAPIFunctions.InflateRect(ctr, CInt(2 * HandleBT), CInt(2 * HandleBT))
                    If cAPIFunctions.PtInRect(ctr, X, Y) <> 0 AndAlso cAPIFunctions.PtInRect(tr, X, Y) = 0 Then
                        'マウスが枠内に移動したので操作の状態が変わったことを記録する
                        mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Move
                        objTextBox = Nothing
                        ' The first selected box whose band holds the point ends the scan, leaving
                        ' the shared mode at Move.
                        Return True
                    End If
                End If
                objTextBox = Nothing
            End If
Continue0:
        Next tNum
        ' Also reached when a box under the point was only recorded as a candidate.
        Return False
    End Function

    ''' <summary>
    ''' Classifies the point against the one selected object objNum and returns True when it lies on
    ''' a handle, in the body or in the band around it, setting the cursor and TateTextHandlePos
    ''' accordingly; any other object class gives False.
    ''' </summary>
    Public Function CursorInTateTextBox(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal KeyValues As System.Windows.Forms.Keys, ByVal X As Single, ByVal Y As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal objNum As Integer) As Boolean
        Dim obj As Object
        Dim lngTextBoxX As Single, lngTextBoxY As Single    'TextBoxのX,Y座標保存
        Dim lngTextbox2X As Single, lngTextBox2Y As Single  '同２
        Dim tr As cAPIFunctions.RECTEx
        Dim wFixPos As System.Drawing.Size
        Dim PageScaleEX As Single
        ' Object and class are both looked up by objNum, so a non-vertical object is rejected
        ' before any geometry is read.
        obj = GetSelectedObjectClass(Index, objNum)
        Dim ObjCls As EnumObjectSelect = SelectedObjectClass(0, objNum)
        Dim swapVal As Single

        If obj Is Nothing Then
            Return False
        End If

        If ObjCls <> EnumObjectSelect.mm_TateTextBox Then
            obj = Nothing
            Return False
        End If

        PageScaleEX = GetPageScaleExtend(Pict)
        ' obj is declared Object, so PL, pt and the other members are resolved at run time.
        With obj
            lngTextBoxX = Xorg + (.PL * PageScaleEX)
            lngTextBoxY = Yorg + (.pt * PageScaleEX)

            lngTextbox2X = Xorg + (.PL + .pW) * PageScaleEX
            lngTextBox2Y = Yorg + (.pt + .pH) * PageScaleEX
            '
            If obj.AutoSize Then
                If mYokoTextBoxObject.TextBoxSelectedMode = mYokoTextBoxObject.SelectedMode.mm_Input Then
                    wFixPos = GetAutoSizeTextBox(obj, PageScaleEX, EnumObjectSelect.mm_YokoTextBox)
                Else
                    wFixPos = GetAutoSizeTextBox(obj, PageScaleEX, EnumObjectSelect.mm_TateTextBox)
                End If
                lngTextbox2X = lngTextBoxX + wFixPos.Width
                lngTextBox2Y = lngTextBoxY + wFixPos.Height
            End If

            'Pictureの座標の(X,Y)がRectangle内に在るか判断する。
            'また、矢印を表示
            'マウスのポインタがオブジェクトの枠内にあるとき
            '逆さの座標を直す
            If .FlagGrouped Then
                ' A grouped box offers no handles: only its plain rectangle counts, as a move
                ' position.
                cAPIFunctions.SetRect(tr, lngTextBoxX, lngTextBoxY, lngTextbox2X, lngTextBox2Y)
                If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
                    Pict.Cursor = Cursors.SizeAll
                    TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_InRect
                    obj = Nothing
                    Return True
                End If
                obj = Nothing
                Return False
            End If
        End With

        '1.左上角
        tr = No1HandleRect(lngTextBoxX - HandleBT, lngTextBoxY - HandleBT, lngTextbox2X, lngTextBox2Y)
        ' Handles are tested in order 1 to 8 and the first hit wins, so the order settles
        ' overlapping handle rectangles; the arguments push corner handles HandleBT outward on
        ' both axes and edge handles on one.
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeNWSE
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No1Handle
            obj = Nothing
            Return True
        End If
        '
        '2. 上辺
        tr = No2HandleRect(lngTextBoxX, lngTextBoxY - HandleBT, lngTextbox2X, lngTextBox2Y)
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeNS
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No2Handle
            obj = Nothing
            Return True
        End If
        '
        '3.右上角
        tr = No3HandleRect(lngTextBoxX, lngTextBoxY - HandleBT, lngTextbox2X + HandleBT, lngTextBox2Y)
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeNESW
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No3Handle
            obj = Nothing
            Return True
        End If

        '4.右辺
        tr = No4HandleRect(lngTextBoxX, lngTextBoxY, lngTextbox2X + HandleBT, lngTextBox2Y)
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeWE
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No4Handle
            obj = Nothing
            Return True
        End If

        '5.右下角
        tr = No5HandleRect(lngTextBoxX, lngTextBoxY, lngTextbox2X + HandleBT, lngTextBox2Y + HandleBT)
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeNWSE
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No5Handle
            obj = Nothing
            Return True
        End If

        '6.下辺
        tr = No6HandleRect(lngTextBoxX, lngTextBoxY, lngTextbox2X, lngTextBox2Y + HandleBT)
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeNS
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No6Handle
            obj = Nothing
            Return True
        End If
        '
        '7.左下角
        tr = No7HandleRect(lngTextBoxX - HandleBT, lngTextBoxY, lngTextbox2X, lngTextBox2Y + HandleBT)
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeNESW
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No7Handle
            obj = Nothing
            Return True
        End If
        '
        '8.左辺
        tr = No8HandleRect(lngTextBoxX - HandleBT, lngTextBoxY, lngTextbox2X, lngTextBox2Y)
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            Pict.Cursor = Cursors.SizeWE
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_No8Handle
            obj = Nothing
            Return True
        End If
        '
        '9.移動矩形(すべてのハンドル位置より外側)
        cAPIFunctions.SetRect(tr, lngTextBoxX, lngTextBoxY, lngTextbox2X, lngTextBox2Y)
        ' Upward and downward text swaps right and bottom, e.g. right 110 and bottom 50 become
        ' right 50 and bottom 110, matching the rotated test in IsTateTextBoxSelected.
        If obj.Orientation = mYokoTextBoxObject.EnumOrientation.mm_Upward Or obj.Orientation = mYokoTextBoxObject.EnumOrientation.mm_Downward Then
            swapVal = tr.intBottom
            tr.intBottom = tr.intRight
            tr.intRight = swapVal
        End If
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            ' Holding Ctrl shows the drag-copy cursor instead of the text cursor.
            If (KeyValues And Keys.Control) <> 0 Then
                Pict.Cursor = cPublicVar.DragCopyCursor
            Else
                Pict.Cursor = Cursors.IBeam
            End If
            CursorInTateTextBox = True
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_InRect
            obj = Nothing
            Return True
        End If

        '10.枠の周囲
        cAPIFunctions.SetRect(tr, lngTextBoxX, lngTextBoxY, lngTextbox2X, lngTextBox2Y)
        ' The band is tested after the handles and body, so it only catches points outside them
        ' within 2*HandleBT of the edge; this band does not swap for rotated text.
        cAPIFunctions.InflateRect(tr, CInt(2 * HandleBT), CInt(2 * HandleBT))
        If cAPIFunctions.PtInRect(tr, X, Y) <> 0 Then
            '
            If (KeyValues And Keys.Control) <> 0 Then
                Pict.Cursor = cPublicVar.DragCopyCursor
            Else
                Pict.Cursor = Cursors.SizeAll
            End If
            '
            TateTextHandlePos = mYokoTextBoxObject.TextBoxHandlePos.mm_Trim
            obj = Nothing
            Return True
        End If
        obj = Nothing
        ' Nothing matched; the cursor and TateTextHandlePos keep their previous values.
        Return False
    End Function
End Module
End Namespace
