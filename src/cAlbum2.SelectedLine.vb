' Shows the blue selection frame around an album page item by placing four Label controls as its
' edges, and hides such frames again. A second drawing path traces the same kind of rectangle with
' a GDI pen on a Graphics. It also sets which regex-word group menu items are shown and enabled.
' PaintSelectedLine and PaintHeaderFooterSelectedLine find the item's bounds, widen them by
' margins that depend on pen weight, shift them by the panel's Left/Top, and pass the corners to
' SetLabelRect. They read cAlbum1.m_AlbumForm controls, cPublicVar.m_PageNumL and cPageAttribute
' styles, and RegWordMenuGroupLimit may rewrite cPublicVar.m_RegWordTabTC and m_RegWordTabHF.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Namespace FreePhotomasterPro.NET
Partial Module cAlbum2
    'MouseDownのイベント内でのみ呼ばれる
    '指定された選択範囲を含む選択範囲外接四角形
    Public Sub PaintSelectedLine(ByVal g As Graphics, ByVal sender As Panel, _
        ByVal SelectedRect() As Label, ByVal Index As Integer)
        ' l, w and t are passed to GetWholeSelectedRect together with PenWeight, and are then used
        ' as the outward margins and the edge thickness of the frame.
        Dim l, w, t As Single
        Dim PenWeight As Integer
        Dim rectTL As cAPIFunctions.RECTEx
        Dim X1, X2, Y1, Y2 As Single
        '初期化
        Try
            ' With no first edge label there is no frame to place, so nothing is changed.
            If SelectedRect(0) Is Nothing Then Exit Sub
            ' On a two-page spread, indexes below the item count of the left page belong to
            ' m_PageNumL and the rest to the next page. For example, if GetKosu returns 4, index 3
            ' uses m_PageNumL and index 4 uses m_PageNumL + 1.
            Dim FlagLR As Integer 'フラグ利き腕(写真の見開き時の右左判定)
            '指定された画像の外接四角形を取得
            '見開きに対応するため、現在表示されているページにより引数を変更する
            If Index < cPageAttribute.GetKosu(cPublicVar.m_PageNumL) Then
                FlagLR = cPublicVar.m_PageNumL
            Else
                FlagLR = cPublicVar.m_PageNumL + 1
            End If
            With cAlbum1.m_AlbumForm
                ' A missing picture, title or comment control, or a hidden picture, returns here
                ' and leaves the labels as they were.
                If .ExPic(Index) Is Nothing Then Exit Sub
                If .ExTitle(Index) Is Nothing Then Exit Sub
                If .ExComment(Index) Is Nothing Then Exit Sub
                If .ExPic(Index).Visible = False Then Exit Sub
            End With
            If GetUbound(cAlbum1.m_AlbumForm.ExPic, 0) < Index Then Exit Sub
            ' rectTL is the bounding rectangle of the picture with its title and comment, in panel
            ' coordinates, because the panel's Left/Top are added below.
            rectTL = GetWholeSelectedRect(FlagLR, Index, l, w, t, PenWeight)
            X1 = rectTL.intLeft  '左上
            Y1 = rectTL.intTop
            X2 = rectTL.intRight '右下
            Y2 = rectTL.intBottom
            'Album画面上の座標位置に移動する
            With sender
                '左上
                X1 = X1 - l + .Left
                ' Together with the line above, the top-left corner moves outward by l on both
                ' axes and the bottom-right by w across and t down. Both are then shifted by the
                ' panel's position. Example: rect left 10, l = 3, panel Left 100 gives X1 = 107.
                Y1 = Y1 - l + .Top
                '右下
                X2 = X2 + w + .Left
                Y2 = Y2 + t + .Top
            End With
            SetLabelRect(SelectedRect, X1, Y1, X2, Y2, PenWeight, _
                l, w, t, Color.Blue)
        Catch ex As Exception
            ' Any exception ends the call quietly, so labels already placed stay as they are.
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Labels 0 to 3 become the top, right, bottom and left edges, and at least four are needed.
    ''' Single values are rounded to integers for Point and Size. Example: X1 = 107, Y1 = 47, X2 =
    ''' 210, Y2 = 150, PenWeight 3, BT1 3 gives top (107,47) 103x3, right (207,47) 3x103, bottom
    ''' (107,150) 103x3 and left (107,47) 3x103.
    ''' </summary>
    Public Sub SetLabelRect(ByVal LabelRect() As Label, ByVal X1 As Single, ByVal Y1 As Single, _
            ByVal X2 As Single, ByVal Y2 As Single, ByVal PenWeight As Single, _
            ByVal BT1 As Single, ByVal BT2 As Single, ByVal BT3 As Single, _
            ByVal nColor As Color)
        ' A weight of 0 or below becomes 1, so an edge is always at least one pixel thick.
        If PenWeight < 1 Then PenWeight = 1
        ' If the array holds fewer than four labels, the edges set before the failing index stay
        ' shown and the exception is swallowed.
        Try
            With LabelRect(0)
                .Location = New Point(X1, Y1)
                .Size = New Size(X2 - X1, PenWeight)
                .BackColor = nColor
                ' BringToFront keeps the edge above the item controls it surrounds, and Refresh
                ' repaints it at once instead of waiting for the next paint cycle.
                .BringToFront()
                .Visible = True
                .Refresh()
            End With
            With LabelRect(1)
                .Location = New Point(X2 - BT1, Y1)
                .Size = New Size(PenWeight, Y2 - Y1)
                .BackColor = nColor
                .BringToFront()
                .Visible = True
                .Refresh()
            End With
            With LabelRect(2)
                .Location = New Point(X1, Y2)
                .Size = New Size(X2 - X1, PenWeight)
                .BackColor = nColor
                .BringToFront()
                .Visible = True
                .Refresh()
            End With
            With LabelRect(3)
                .Location = New Point(X1, Y1)
                .Size = New Size(PenWeight, Y2 - Y1)
                .BackColor = nColor
                .BringToFront()
                .Visible = True
                .Refresh()
            End With
        Catch ex As Exception
        End Try
    End Sub

    '四角ラベルの表示を消す
    Public Sub DragOverRectVisibleFalse(ByVal LabelRect() As Label)
        Dim i As Integer
        ' Nothing entries are skipped, so a partly filled array is handled.
        For i = 0 To GetUbound(LabelRect, 0)
            If LabelRect(i) Is Nothing = False Then
                LabelRect(i).Visible = False
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Hides every non-Nothing label in the three jagged arrays, going through each inner array in
    ''' turn.
    ''' </summary>
    Public Sub LabelRectVisibleFalse(ByVal HeaderLabelRect()() As Label, _
            ByVal FooterLabelRect()() As Label, ByVal PicLabelRect()() As Label)
        Dim i, j As Integer
        For i = 0 To GetUbound(HeaderLabelRect, 0)
            For j = 0 To GetUbound(HeaderLabelRect(i), 0)
                If HeaderLabelRect(i)(j) Is Nothing = False Then
                    HeaderLabelRect(i)(j).Visible = False
                End If
            Next j
        Next i
        For i = 0 To GetUbound(FooterLabelRect, 0)
            For j = 0 To GetUbound(FooterLabelRect(i), 0)
                If FooterLabelRect(i)(j) Is Nothing = False Then
                    FooterLabelRect(i)(j).Visible = False
                End If
            Next j
        Next i
        For i = 0 To GetUbound(PicLabelRect, 0)
            For j = 0 To GetUbound(PicLabelRect(i), 0)
                If PicLabelRect(i)(j) Is Nothing = False Then
                    PicLabelRect(i)(j).Visible = False
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Draws a closed rectangle outline straight onto the Graphics' device context with a solid GDI
    ''' pen of the given width and color. The order matters: the old object is selected back before
    ''' the pen is deleted, and the HDC is released so the Graphics can be used again.
    ''' </summary>
    Public Sub DrawAPISelectedLine(ByVal g As Graphics, ByVal emPenWeight As Integer, _
            ByVal emPenColor As Integer, ByVal X1 As Single, ByVal Y1 As Single, _
            ByVal X2 As Single, ByVal Y2 As Single)
        Dim ABrush As Integer
        Dim APen As Integer
        Dim APoint As Point
        Dim hdc As Integer 'デバイスコンテキスト
        'ＤＣを取得
        hdc = g.GetHdc

        '描画用のペンを作成
        APen = cAPIFunctions.CreatePen(cAPIFunctions.PS_SOLID, emPenWeight, emPenColor)

        '定義された描画用ペンを選択
        ABrush = cAPIFunctions.SelectObject(hdc, APen)
        'ペンカレントポジションの設定と枠線の描画
        '左上→右上
        cAPIFunctions.MoveToEx(hdc, CInt(X1), CInt(Y1), APoint)
        '右上→右下
        cAPIFunctions.LineTo(hdc, CInt(X2), CInt(Y1))
        '右下→左下
        cAPIFunctions.LineTo(hdc, CInt(X2), CInt(Y2))
        '左下→左上
        cAPIFunctions.LineTo(hdc, CInt(X1), CInt(Y2))
        ' Returning to (X1, Y1) closes the outline, which is traced clockwise from the top-left.
        cAPIFunctions.LineTo(hdc, CInt(X1), CInt(Y1))
        '元のオブジェクトを選択し直す
        cAPIFunctions.SelectObject(hdc, ABrush)

        'ペンの解放
        cAPIFunctions.DeleteObject(APen)

        'DCの解放
        g.ReleaseHdc(hdc)
    End Sub

    'MouseDownのイベント内でのみ呼ばれる
    '指定された項目・画像の外接四角形
    Public Sub PaintHeaderFooterSelectedLine(ByVal g As Graphics, ByVal sender As Panel, _
        ByVal SelectedRect() As Label, ByVal Index As Integer, _
        ByVal FlagHF As cPublicVar.EnumPHFTC)
        ' PenWeightA is the outward margin on the top and left. DrawKaku is the margin on the
        ' right and bottom and also the inset of the right edge in SetLabelRect.
        Dim DrawKaku As Single
        Dim PenWeight As Integer
        Dim PenWeightA As Integer
        Dim X1, X2, Y1, Y2 As Single
        Dim CondL, CondK As Integer
        '初期化
        On Error GoTo ErrExit
        ' With no first edge label there is nothing to place.
        If SelectedRect(0) Is Nothing Then Exit Sub
        Dim FlagLR As Integer 'フラグ利き腕(写真の見開き時の右左判定)
        '見開きに対応するため、現在表示されているページにより引数を変更する
        If Index < cPageAttribute.GetKosu(cPublicVar.m_PageNumL) Then
            FlagLR = cPublicVar.m_PageNumL
        Else
            FlagLR = cPublicVar.m_PageNumL + 1
        End If
        ' Any FlagHF other than mm_TextHeader is handled as a footer. The bounds come from the
        ' text box's Left, Top, Width and Height.
        If FlagHF = cPublicVar.EnumPHFTC.mm_TextHeader Then
            If cAlbum1.m_AlbumForm.TextHeader(Index) Is Nothing Then Exit Sub
            With cAlbum1.m_AlbumForm.TextHeader(Index)
                If .Visible = False Then Exit Sub
                X1 = .Left
                Y1 = .Top
                X2 = X1 + .Width
                Y2 = Y1 + .Height
            End With
            ' CondL and CondK are the header or footer styles of the page chosen by FlagLR above.
            CondL = cPageAttribute.GetHeaderStyle1(FlagLR)
            CondK = cPageAttribute.GetHeaderStyle2(FlagLR)
        Else
            If cAlbum1.m_AlbumForm.TextFooter(Index) Is Nothing Then Exit Sub
            With cAlbum1.m_AlbumForm.TextFooter(Index)
                If .Visible = False Then Exit Sub
                X1 = .Left
                Y1 = .Top
                X2 = X1 + .Width
                Y2 = Y1 + .Height
            End With
            CondL = cPageAttribute.GetFooterStyle1(FlagLR)
            CondK = cPageAttribute.GetFooterStyle2(FlagLR)
        End If
        With cAlbum1.m_AlbumForm
            ' Only CondL = 1 with CondK = 1 gets a thicker pen than its margin: 4 above scale 0.5,
            ' otherwise 3, each with a margin of one less. All other cases use 3 above 0.5 and 2
            ' otherwise. A scale of exactly 0.5 takes the smaller values. Example: scale 0.6 with
            ' both styles 1 gives PenWeight 4, PenWeightA 3, DrawKaku 3.
            If CondL = 1 Then
                If CondK = 1 Then
                    Select Case .PageScale
                        Case Is > 0.5
                            PenWeight = 4
                            PenWeightA = 3
                            DrawKaku = 3
                        Case Is > 0.3
                            PenWeight = 3
                            PenWeightA = 2
                            DrawKaku = 2
                        Case Else
                            PenWeight = 3
                            PenWeightA = 2
                            DrawKaku = 2
                    End Select
                Else
                    Select Case .PageScale
                        Case Is > 0.5
                            PenWeight = 3
                            PenWeightA = 3
                            DrawKaku = 3
                        Case Is > 0.3
                            PenWeight = 2
                            PenWeightA = 2
                            DrawKaku = 2
                        Case Else
                            PenWeight = 2
                            PenWeightA = 2
                            DrawKaku = 2
                    End Select
                End If
            Else
                Select Case .PageScale
                    Case Is > 0.5
                        PenWeight = 3
                        PenWeightA = 3
                        DrawKaku = 3
                    Case Is > 0.3
                        PenWeight = 2
                        PenWeightA = 2
                        DrawKaku = 2
                    Case Else
                        PenWeight = 2
                        PenWeightA = 2
                        DrawKaku = 2
                End Select
            End If
            '→Album画面上の座標位置に移動する
            '左上
            X1 = X1 - PenWeightA + sender.Left
            ' Together with the line above, the top-left moves out by PenWeightA and the
            ' bottom-right by DrawKaku, then both shift by the panel's position. Example: header
            ' at (20,10), size 200x30, margins 3, panel at (50,40) gives X1 67, Y1 47, X2 273, Y2
            ' 83.
            Y1 = Y1 - PenWeightA + sender.Top
            '右下
            X2 = X2 + DrawKaku + sender.Left
            Y2 = Y2 + DrawKaku + sender.Top
        End With
        SetLabelRect(SelectedRect, X1, Y1, X2, Y2, PenWeight, _
            DrawKaku, DrawKaku, DrawKaku, Color.Blue)
' Any runtime error jumps here and returns, leaving labels placed before it visible.
ErrExit:
    End Sub

    '正規表現ワードのグループ名の表示制限
    Public Sub RegWordMenuGroupLimit(ByVal AlbumForm As Object, ByVal txtType As cPublicVar.TextBoxType)
        ' RegWordArray is indexed (word row, group). A group counts as usable when
        ' m_FlagGroupListShow marks it shown and at least one row from 1 upward is non-empty.
        Dim strValue As String
        Dim flagValue() As Boolean
        Dim cnt1, cnt2 As Integer
        ReDim flagValue(GetUbound(cPublicVar.RegWordArray, 1))
        Dim mnuTC, mnuHF As ToolStripMenuItem
        Dim mnuOtherTC, mnuOtherHF As ToolStripMenuItem
        mnuOtherHF = Nothing
        ' Menu items are chosen by which form is passed. For any form other than the thumbnail or
        ' album form, mnuOtherHF stays Nothing and is skipped below.
        If AlbumForm Is My.Forms.m_Thumbnail Then
            mnuTC = Thumbnail.mnuRegWordChangeGroupe
            mnuHF = Thumbnail.mnuHFRegWordChangeGroupe
            mnuOtherTC = Thumbnail.mnuOtherRegWord
            mnuOtherHF = Thumbnail.mnuHFOtherRegWord
        ElseIf AlbumForm Is My.Forms.m_frmAlbum Then
            mnuTC = frmAlbum.mnuRegWordChangeGroupe
            mnuHF = frmAlbum.mnuHFRegWordChangeGroupe
            mnuOtherTC = frmAlbum.mnuOtherRegWord
            mnuOtherHF = frmAlbum.mnuHFOtherRegWord
        Else
            mnuTC = CommentInfo.mnuRegWordChangeGroupe
            mnuOtherTC = CommentInfo.mnuOtherRegWord
        End If
        ' AlbumForm is an Object, so mnuGroupe and mnuHFGroupe are late-bound and must exist on
        ' the passed form with one entry per group.
        With AlbumForm
            For cnt2 = 0 To GetUbound(cPublicVar.RegWordArray, 1)
                flagValue(cnt2) = False
                If cPublicVar.m_FlagGroupListShow(cnt2) Then
                    For cnt1 = 1 To GetUbound(cPublicVar.RegWordArray, 0)
                        strValue = cPublicVar.RegWordArray(cnt1, cnt2)
                        If strValue <> String.Empty Then
                            flagValue(cnt2) = True
                            Exit For
                        End If
                    Next cnt1
                End If
                ' Title and comment boxes update mnuGroupe, while header and footer boxes update
                ' mnuHFGroupe. Any other type changes neither. Enabled follows whether the group
                ' has words, and Visible follows the show flag.
                If txtType = cPublicVar.TextBoxType.TitleType Or _
                        txtType = cPublicVar.TextBoxType.CommentType Then
                    If flagValue(cnt2) Then
                        .mnuGroupe(cnt2).Enabled = True
                    Else
                        .mnuGroupe(cnt2).Enabled = False
                    End If
                    .mnuGroupe(cnt2).Visible = cPublicVar.m_FlagGroupListShow(cnt2)
                ElseIf txtType = cPublicVar.TextBoxType.HeaderType Or _
                        txtType = cPublicVar.TextBoxType.FooterType Then
                    If flagValue(cnt2) Then
                        .mnuHFGroupe(cnt2).Enabled = True
                    Else
                        .mnuHFGroupe(cnt2).Enabled = False
                    End If
                    .mnuHFGroupe(cnt2).Visible = cPublicVar.m_FlagGroupListShow(cnt2)
                End If
            Next cnt2
            ' Searches rows 16 and up of the current title/comment group for a word. If the loop
            ' ends without Exit For, cnt2 is one past the upper bound. Example: with bound 20, a
            ' word at row 18 stops at 18 and shows the item, while no word leaves cnt2 at 21 and
            ' hides it.
            For cnt2 = 16 To GetUbound(cPublicVar.RegWordArray, 0)
                If cPublicVar.RegWordArray(cnt2, cPublicVar.m_RegWordTabTC) <> String.Empty Then Exit For
            Next cnt2
            If cnt2 <= GetUbound(cPublicVar.RegWordArray, 0) Then
                mnuOtherTC.Visible = True
            Else
                mnuOtherTC.Visible = False
            End If
            ' The same search is done for the current header/footer group.
            For cnt2 = 16 To GetUbound(cPublicVar.RegWordArray, 0)
                If cPublicVar.RegWordArray(cnt2, cPublicVar.m_RegWordTabHF) <> String.Empty Then Exit For
            Next cnt2
            If mnuOtherHF IsNot Nothing Then
                If cnt2 <= GetUbound(cPublicVar.RegWordArray, 0) Then
                    mnuOtherHF.Visible = True
                Else
                    mnuOtherHF.Visible = False
                End If
            End If
        End With
        ' A current tab whose group is unusable moves to the first usable group. If no group is
        ' usable, the tab is left unchanged.
        If flagValue(cPublicVar.m_RegWordTabTC) = False Then 'カレントのタブが指定されているタブでない場合
            For cnt2 = 0 To GetUbound(cPublicVar.RegWordArray, 1)
                If flagValue(cnt2) Then
                    cPublicVar.m_RegWordTabTC = cnt2
                    Exit For
                End If
            Next cnt2
        End If
        If flagValue(cPublicVar.m_RegWordTabHF) = False Then 'カレントのタブが指定されているタブでない場合
            For cnt2 = 0 To GetUbound(cPublicVar.RegWordArray, 1)
                If flagValue(cnt2) Then
                    cPublicVar.m_RegWordTabHF = cnt2
                    Exit For
                End If
            Next cnt2
        End If
        ' Runs after the tabs may have moved, and hides the "other" item whenever the now-current
        ' group is not shown, overriding the search result above.
        If cPublicVar.m_FlagGroupListShow(cPublicVar.m_RegWordTabTC) = False Then
            mnuOtherTC.Visible = False
        End If
        If cPublicVar.m_FlagGroupListShow(cPublicVar.m_RegWordTabHF) = False Then
            If mnuOtherHF IsNot Nothing Then
                mnuOtherHF.Visible = False
            End If
        End If

    End Sub

End Module
End Namespace
