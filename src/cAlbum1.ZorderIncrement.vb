' Shifts the stacking order of one page's album drawing objects, and decides whether the small
' "Mamezu" pictures fit in a page's comment area. AlbumIncrementZorder reads a per-page count for
' each object kind from cAlbumObjectArray. It then looks up that many items in the matching
' per-screen collection and raises every Zorder above the given number by one. IsMamezuValid,
' IsMamezuSettable and SetMamezu share one test: the size returned by
' cAlbumLayout.GetAlbumCommentSize must be at least 30 in both width and height. SetMamezu then
' shows or hides the ExMamezu controls on m_AlbumForm.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    '--------------------------------------------------------------------------------
    '　機能：アルバムオブジェクトのZorderを動的に挿入する
    '　引数：Index－画面インデックス
    '　　　：OrderNum－挿入されるZorder番号
    '　　　：PicNum－オブジェクトのあるページ
    '　備考：
    '--------------------------------------------------------------------------------
    Public Sub AlbumIncrementZorder(ByVal Index As Integer, ByVal OrderNum As Integer, ByVal PicNum As Integer)
        ' A failed Item lookup or a failed Zorder access does not end the sub. Execution moves to
        ' the next statement, so one bad entry skips only that object.
        On Error Resume Next

        Dim i As Integer
        ' Declared As Object, and Option Strict Off is set, so Zorder is bound late at run time.
        ' Items of any collection below work as long as they expose a Zorder property.
        Dim tmpObject As Object
        Dim tmpNum As Integer

        '-------------------------------------------------------------------
        '　線
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.RectArray(Index, PicNum)
        ' Keys are built as (PicNum - 1) * 1000 + i, so page 3, item 2 is looked up as "2002".
        ' Keys for different pages stay distinct only while a page's count is no more than 1000.
        For i = 1 To tmpNum
            tmpObject = m_colRect(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                ' The comparison is strictly greater, so an object whose Zorder equals OrderNum
                ' keeps its value. With OrderNum 5, Zorders 4, 5 and 6 become 4, 5 and 7, which
                ' leaves 6 unused.
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            ' Clearing the variable matters under On Error Resume Next. If the next Item call
            ' fails, the assignment is skipped and tmpObject would still hold this object. That
            ' object would then pass the Nothing check and be incremented a second time.
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　若丸括弧
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.BracketsArray(Index, PicNum)
        ' Each block below repeats the same pattern for one object kind, pairing a count from
        ' cAlbumObjectArray with its own collection. An object kind without a block here is never
        ' shifted.
        For i = 1 To tmpNum
            tmpObject = m_colBrackets(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　大括弧
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.CurlyBraceArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colCurlyBrace(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　角括弧
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.LeftBracketArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colLeftBracket(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　線
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.LineArray(Index, PicNum)
        ' This block uses LineArray with m_colLine. It is separate from the RectArray with
        ' m_colRect pass at the top, even though both carry the same heading.
        For i = 1 To tmpNum
            tmpObject = m_colLine(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　矢印
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.ArrowArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colArrow(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　楕円
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.EllipseArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colEllipse(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　縦書き文字
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.TateTextBoxArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colTateTextBox(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　横書き文字
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.YokoTextBoxArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colYokoTextBox(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　吹出線
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.LineBalloonArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colLineBalloon(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　貼付画像
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.ClipPicArray(Index, PicNum)
        ' Pasted images are shifted the same way as shapes and text, so they share one Zorder
        ' numbering with them on the page.
        For i = 1 To tmpNum
            tmpObject = m_colClipPic(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　吹出多角線
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.PolygonArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colPolygon(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　電柱（共通）
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.PoleArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colPole(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
        '-------------------------------------------------------------------
        '　引き出し線
        '-------------------------------------------------------------------
        tmpNum = cAlbumObjectArray.LeadArray(Index, PicNum)
        For i = 1 To tmpNum
            tmpObject = m_colLead(Index).Item(CStr(((PicNum - 1) * 1000) + i))
            If tmpObject Is Nothing Then
            Else
                If tmpObject.Zorder > OrderNum Then
                    tmpObject.Zorder = tmpObject.Zorder + 1
                End If
            End If
            tmpObject = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Reads the page's comment area size for the current paper size flag. It returns False if
    ''' either side is under 30, and shows a warning first.
    ''' </summary>
    Function IsMamezuValid(ByVal tmpPageNum As Integer) As Boolean

        Dim CommentSize As SizeF
        ' The message tells the user the pictures are too small and will be hidden, and asks them
        ' to enlarge the comment area or change the layout.
        Dim tmpMessage As String = "注意！現在のレイアウトでは、豆図が小さすぎる(3cm未満)ため非表示とします。" & vbCrLf & "豆図を表示するには、コメント欄を大きくするか、レイアウトを変更して下さい。"

        Call cAlbumLayout.GetAlbumCommentSize(tmpPageNum, CommentSize, cPublicVar.m_FlagPaperSize, True)
        ' Either dimension alone can fail the test. For example, a 40 by 25 area returns False,
        ' and 30 by 30 passes because the limit is inclusive.
        If CommentSize.Width < 30 Or CommentSize.Height < 30 Then
            ' The warning is modal, so the caller does not get the result until the user closes
            ' it.
            MessageBox.Show(tmpMessage, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            IsMamezuValid = False
        Else
            IsMamezuValid = True
        End If
    End Function

    ''' <summary>
    ''' Applies the same 30-unit test as IsMamezuValid but shows no message, for callers that only
    ''' need the answer.
    ''' </summary>
    Function IsMamezuSettable(ByVal tmpPageNum As Integer) As Boolean

        Dim CommentSize As SizeF

        Call cAlbumLayout.GetAlbumCommentSize(tmpPageNum, CommentSize, cPublicVar.m_FlagPaperSize, True)
        If CommentSize.Width < 30 Or CommentSize.Height < 30 Then
            IsMamezuSettable = False
        Else
            IsMamezuSettable = True
        End If
    End Function

    ''' <summary>
    ''' NStart to NEnd index the ExMamezu controls, while intStart + i indexes MamezuShowArray and
    ''' MamezuPicArray. With intStart 10 and i 2, data slot 12 is drawn into control 2.
    ''' </summary>
    Public Sub SetMamezu(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal intStart As Integer, ByVal tmpPageNum As Integer)

        Dim i As Integer
        Dim CommentSize As SizeF

        With m_AlbumForm
            ' There are three outcomes. If the page's show setting is off, every control in the
            ' range is hidden. If the comment area is under 30 in either direction, every control
            ' is also hidden. Otherwise each control follows its own show flag.
            If cPageAttribute.GetMamezuShow(tmpPageNum) Then
                ' This repeats the size test of IsMamezuSettable inline, so changing the 30 limit
                ' means changing it in all three places.
                Call cAlbumLayout.GetAlbumCommentSize(tmpPageNum, CommentSize, cPublicVar.m_FlagPaperSize, True)
                If CommentSize.Width < 30 Or CommentSize.Height < 30 Then
                    For i = NStart To NEnd
                        ' Indices above the value GetUbound returns for ExMamezu are skipped. A
                        ' range wider than the control array therefore leaves the extra slots
                        ' untouched instead of failing.
                        If i <= GetUbound(.ExMamezu, 0) Then
                            .ExMamezu(i).Visible() = False
                        End If
                    Next i
                Else
                    For i = NStart To NEnd
                        ' This sub has no error handler. MamezuShowArray must cover intStart +
                        ' NStart through intStart + NEnd, because it is read before the control
                        ' bound check.
                        If cAlbumMamezuArray.MamezuShowArray(intStart + i) = True Then
                            If i <= GetUbound(.ExMamezu, 0) Then
                                ' Draws the slot's picture into the control with the album as its
                                ' source before making the control visible, so it does not first
                                ' appear with old content.
                                Call cAlbumMamezuDraw.MamezuPictureShow(.ExMamezu(i), intStart + i, cAlbumMamezuArray.MamezuPicArray(intStart + i), cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                                .ExMamezu(i).Visible() = True
                                .ExMamezu(i).Refresh()
                                ' Bringing the control to the front keeps the picture above other
                                ' controls that overlap the comment area.
                                .ExMamezu(i).BringToFront()
                            End If
                        Else
                            If i <= GetUbound(.ExMamezu, 0) Then
                                ' Slots whose show flag is off are hidden even when the area is
                                ' large enough, so stale pictures from an earlier call do not stay
                                ' on screen.
                                .ExMamezu(i).Visible() = False
                            End If
                        End If
                    Next i
                End If

            Else
                ' When the page's show setting is off, the comment size is not read at all.
                For i = NStart To NEnd
                    If i <= GetUbound(.ExMamezu, 0) Then
                        .ExMamezu(i).Visible() = False
                    End If
                Next i
            End If
        End With

    End Sub

End Module
End Namespace
