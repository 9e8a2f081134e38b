' Copies, cuts and pastes the drawing objects selected on the form's two picture areas, copies,
' cuts and pastes text in the YokoText box, and redraws one selected text-bearing object with its
' handles. Selected objects come in through SelectedObjectClass and GetSelectedObjectClass and are
' deep-copied into the shared PastedObject and PastedObjectType arrays, with selected measures
' going into PastedMeasureObject, where a later paste reads them. Index 0 means the main picture,
' which is offset by the negated scroll values; index 1 means ExMamezu, whose origin is (0, 0).
' Menu handlers use FlagMenuWhereFrom to decide whether an action applies to objects or to
' YokoText.
Option Strict Off
Option Explicit On

Imports FreePhotomasterPro.NET.cAlbumObjectArray
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.mLeftBracketDraw

Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

    'TextBoxの選択取得用の変数
    '写植を表示している時の表示開始位置

    Private Sub ReDrawObjectWithTextBox(ByVal blnDouble As Boolean)

        Dim Ahdc As Integer
        Dim SelectedGraphics As Graphics
        '写植を表示している時の表示開始位置
        Dim Xorg As Single
        Dim Yorg As Single

        Dim i As Integer
        Dim DoN As Integer

        Dim Num As Integer
        Dim ObjEnum As EnumObjectSelect
        Dim ObjNum As Integer
        Dim Obj As Object

        ' An empty selection exits before any Graphics is created, so nothing needs to be released
        ' on that path.
        Num = GetSelectedIndex()
        If GetUbound(SelectedObjectClass, 1) = -1 Then
            Exit Sub
        End If

        ObjEnum = SelectedObjectClass(0, 0)
        ObjNum = SelectedObjectClass(1, 0)
        Obj = GetSelectedObjectClass(Num, 0)

        ' Index 0 is the scrolled main picture, so its origin is the negated scroll position, e.g.
        ' HScrollValue 120 gives Xorg -120; index 1 uses (0, 0); any other index leaves both at 0.
        Select Case Num
            Case 0
                Xorg = -HScrollValue
                Yorg = -VScrollvalue
            Case 1
                Xorg = 0
                Yorg = 0
        End Select

        ' Draws into the backing image when there is one, so the result survives a repaint;
        ' otherwise it draws straight onto the control's surface.
        If SelectedPict.Image Is Nothing Then
            SelectedGraphics = SelectedPict.CreateGraphics()
        Else
            SelectedGraphics = Graphics.FromImage(SelectedPict.Image)
        End If
        Ahdc = SelectedGraphics.GetHdc

        If blnDouble = True Then
            DoN = 2
        Else
            DoN = 1
        End If

        Select Case ObjEnum
            Case EnumObjectSelect.mm_YokoTextBox
                ' The HDC is released before each Set routine that takes the Graphics, because
                ' GDI+ calls on a Graphics fail while its HDC is held, and it is taken again for
                ' the handle drawing.
                SelectedGraphics.ReleaseHdc(Ahdc)

                SetYokoTextBox(SelectedPict, SelectedGraphics, Obj, ObjNum, Xorg, Yorg, ObjNum)

                Ahdc = SelectedGraphics.GetHdc
                For i = 1 To DoN
                    DrawTextBoxHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg, ObjEnum)
                Next i
            Case EnumObjectSelect.mm_LineBalloon
                SelectedGraphics.ReleaseHdc(Ahdc)

                SetLineBalloon(SelectedPict, SelectedGraphics, Obj, ObjNum, Xorg, Yorg, ObjNum)

                Ahdc = SelectedGraphics.GetHdc
                For i = 1 To DoN
                    DrawLineBalloonHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg)
                Next i
            Case EnumObjectSelect.mm_TateTextBox
                SelectedGraphics.ReleaseHdc()

                SetTateTextBox(SelectedPict, SelectedGraphics, Obj, ObjNum, Xorg, Yorg, ObjNum)

                Ahdc = SelectedGraphics.GetHdc
                For i = 1 To DoN
                    DrawTextBoxHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg, ObjEnum)
                Next i
            Case EnumObjectSelect.mm_Ellipse
                If Obj.FlagTextBoxShow Then
                    SelectedGraphics.ReleaseHdc(Ahdc)

                    SetEllipse(SelectedPict, SelectedGraphics, Obj, ObjNum, Xorg, Yorg, ObjNum)

                    Ahdc = SelectedGraphics.GetHdc
                    For i = 1 To DoN
                        DrawEllipseRectHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg, EnumObjectSelect.mm_Ellipse)
                    Next i
                End If
            Case EnumObjectSelect.mm_Rect
                If Obj.FlagTextBoxShow Then
                    SelectedGraphics.ReleaseHdc(Ahdc)

                    SetRectEx(SelectedPict, SelectedGraphics, Obj, ObjNum, Xorg, Yorg, ObjNum)

                    Ahdc = SelectedGraphics.GetHdc
                    For i = 1 To DoN
                        DrawEllipseRectHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg, EnumObjectSelect.mm_Rect)
                    Next i
                End If
            ' Bracket-type shapes are passed the HDC itself rather than the Graphics, so the HDC
            ' stays held through both the Set routine and the handle drawing.
            Case EnumObjectSelect.mm_Brackets
                If Obj.FlagTextBoxShow Then
                    SetBrackets(SelectedPict, Ahdc, Obj, ObjNum, Xorg, Yorg, ObjNum)

                    For i = 1 To DoN
                        DrawRectHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg, EnumObjectSelect.mm_Brackets)
                    Next i
                End If
            Case EnumObjectSelect.mm_CurlyBrace
                If Obj.FlagTextBoxShow Then
                    SetCurlyBrace(SelectedPict, Ahdc, Obj, ObjNum, Xorg, Yorg, ObjNum)

                    For i = 1 To DoN
                        DrawRectHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg, EnumObjectSelect.mm_CurlyBrace)
                    Next i
                End If
            Case EnumObjectSelect.mm_LeftBracket
                If Obj.FlagTextBoxShow Then
                    SetLeftBracket(SelectedPict, Ahdc, Obj, ObjNum, Xorg, Yorg, ObjNum)

                    For i = 1 To DoN
                        DrawRectHandle(SelectedPict, SelectedGraphics, Ahdc, Obj, Xorg, Yorg, EnumObjectSelect.mm_LeftBracket)
                    Next i
                End If
        End Select
        Obj = Nothing
        ' Releases the HDC taken last on whichever branch ran, before the Graphics is disposed;
        ' the Refresh that follows makes any drawing into the image visible.
        SelectedGraphics.ReleaseHdc(Ahdc)
        SelectedGraphics.Dispose()

        SelectedPict.Refresh()

    End Sub

    Public Sub mnuGroupe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Index As Integer

        ' The menu item's Tag carries the numeric tab index, and a non-numeric Tag makes CInt
        ' throw.
        Index = CInt(CType(sender, ToolStripMenuItem).Tag)
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_RegWordTabTC = Index
    End Sub

    Public Sub mnuObjectCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuObjectCopy.Click
        System.Windows.Forms.Application.DoEvents()
        ' The picture view and ExMamezu both copy objects, while YokoText copies text; any other
        ' origin does nothing.
        If FlagMenuWhereFrom = MenuWhereFrom.mm_FromPicView Then
            ObjectCopy()
        ElseIf FlagMenuWhereFrom = MenuWhereFrom.mm_FromExMamezu Then
            ObjectCopy()
        ElseIf FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText Then
            YokoTextCopy()
        End If
    End Sub

    Public Sub mnuObjectCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuObjectCut.Click
        System.Windows.Forms.Application.DoEvents()
        If FlagMenuWhereFrom = MenuWhereFrom.mm_FromPicView Then
            ' The arguments give the target picture, its index and its drawing origin, matching
            ' the origins used in ReDrawObjectWithTextBox.
            ObjectCut(PicView, 0, -HScrollValue, -VScrollvalue)
        ElseIf FlagMenuWhereFrom = MenuWhereFrom.mm_FromExMamezu Then
            ObjectCut(ExMamezu, 1, 0, 0)
        ElseIf FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText Then
            YokoTextCut()
        End If
    End Sub

    Public Sub mnuObjectPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuObjectPaste.Click
        System.Windows.Forms.Application.DoEvents()
        ' Paste from this menu only works for YokoText; object paste is handled by
        ' mnuMainPicObjectPaste_Click.
        If FlagMenuWhereFrom = MenuWhereFrom.mm_FromYokoText Then
            YokoTextPaste()
        End If
    End Sub

    Private Sub mnuVertex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVertex.Click

        System.Windows.Forms.Application.DoEvents()
        ' Toggles between moving the whole polygon and moving one vertex, then redraws so the
        ' handles match the new mode.
        If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
            m_PolygonMove = EnumPolygonMoveMode.mm_MoveOnePoint
        Else
            m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
        End If
        DrawAutoShape(Nothing)

    End Sub

    Private Sub mnuVertex2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVertex2.Click
        System.Windows.Forms.Application.DoEvents()
        If m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint Then
            m_PolygonMove = EnumPolygonMoveMode.mm_MoveOnePoint
        Else
            m_PolygonMove = EnumPolygonMoveMode.mm_MoveAllPoint
        End If
        PicView.Refresh()
        ' Repaints the picture first, then draws the trim polygon's selected line over the fresh
        ' image.
        TrimPolygonDrawSelectedLine(cPublicVar.m_TrimPolygon)
    End Sub

    Private Sub YokoTextCopy()
        Dim YokoTextBase As TextBox

        YokoTextBase = YokoText
        YokoTextBase.Focus()

        ' Does nothing when no text is selected; clipboard errors, for example when another
        ' process holds the clipboard, are swallowed, leaving the clipboard unchanged or empty.
        If YokoTextBase.SelectedText <> vbNullString Then
            Try
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetText(YokoTextBase.SelectedText)
            Catch
            End Try
        End If
        YokoTextBase = Nothing
    End Sub

    Private Sub YokoTextCut()
        Dim YokoTextBase As TextBox

        YokoTextBase = YokoText
        YokoTextBase.Focus()
        If YokoTextBase.SelectedText <> vbNullString Then
            Try
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetText(YokoTextBase.SelectedText)
            Catch
                ' When the clipboard write fails the selected text is kept rather than deleted, so
                ' a failed cut never loses text.
                Exit Sub
            End Try
            ' Removes the cut text, and emSelectedEnd is reset to 0 because the selection no
            ' longer exists.
            YokoTextBase.SelectedText = String.Empty
            emSelectedEnd = 0
        End If
        YokoTextBase = Nothing
    End Sub

    Private Sub YokoTextPaste()
        Dim YokoTextBase As TextBox

        'TextBoxのテキスト貼付けの場合
        YokoTextBase = YokoText
        YokoTextBase.Focus()

        ' The box is enabled before assigning SelectedText, and the clipboard text replaces the
        ' current selection, or is inserted at the caret.
        YokoTextBase.Enabled = True

        YokoTextBase.SelectedText = My.Computer.Clipboard.GetText
        YokoTextBase = Nothing
        emSelectedEnd = 0
    End Sub

    ''' <summary>
    ''' Builds a fresh paste buffer from the current selection, first clearing the clipboard, the
    ''' earlier pasted objects and the Mamezu copy objects, so a paste only ever sees this copy.
    ''' </summary>
    Public Sub ObjectCopy()

        Dim Num As Integer
        Dim i As Integer
        Dim ObjEnum As EnumObjectSelect
        Dim Index As Integer

        ' Num starts at -1 and goes up once per iteration, so it always equals i and the two
        ' arrays grow in step with the selection.
        Num = -1
        Index = GetSelectedIndex()

        Try
            My.Computer.Clipboard.Clear()
        Catch
        End Try

        DeletePastedObject()
        cAlbumMamezuArray.DeleteMamezuCopyObject()
        '選択されたオブジェクトを別の配列にコピーする
        For i = 0 To GetUbound(SelectedObjectClass, 1)
            ObjEnum = SelectedObjectClass(0, i)
            Dim Obj As Object = GetSelectedObjectClass(Index, i)
            Num = Num + 1
            ' ReDim Preserve grows both arrays by one slot and keeps earlier entries; an
            ' mm_NonObject entry leaves its object slot as Nothing while its type is still
            ' recorded.
            ReDim Preserve PastedObject(Num)
            ReDim Preserve PastedObjectType(Num)
            Select Case ObjEnum
                Case EnumObjectSelect.mm_NonObject
                    '何もしない
                Case EnumObjectSelect.mm_YokoTextBox
                    ' Each type gets a new instance of its own class and a field-by-field copy, so
                    ' later edits to the original do not reach the paste buffer; arrows, lines and
                    ' bracket shapes reuse the cLine and cRect classes.
                    PastedObject(Num) = New cTextBox
                    cTextBoxCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_TateTextBox
                    PastedObject(Num) = New cTextBox
                    cTextBoxCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Arrow
                    PastedObject(Num) = New cLine
                    cLineCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Ellipse
                    PastedObject(Num) = New cEllipse
                    cEllipseCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Rect
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Line
                    PastedObject(Num) = New cLine
                    cLineCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Brackets
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_CurlyBrace
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_ClipPic
                    ' A new cBKBoard is created on the copy before copying, only when the source
                    ' has one, so the copy routine has a target for the background board data.
                    PastedObject(Num) = New cClipPic
                    If Obj.m_cBKBoard IsNot Nothing Then
                        PastedObject(Num).m_cBKboard = New cBKBoard
                    End If
                    cClipPicCopyWithHandle(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_LineBalloon
                    PastedObject(Num) = New cLineBalloon
                    cLineBalloonCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_LeftBracket
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Polygon
                    PastedObject(Num) = New cPolygon
                    cPolygonCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Pole
                    PastedObject(Num) = New cPole
                    cPoleCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Lead
                    PastedObject(Num) = New cLead
                    cLeadCopy(Obj, PastedObject(Num))
            End Select
            PastedObjectType(i) = ObjEnum
        Next i
        ' Selected measures are copied separately from the selection grid, using the same picture
        ' index.
        SetPastedMeasureObject(Index)
    End Sub

    ''' <summary>
    ''' Copies the selection into the paste buffer exactly as ObjectCopy does, then deletes the
    ''' originals and records an undo step. Unlike ObjectCopy, it does not clear the clipboard or
    ''' the Mamezu copy objects.
    ''' </summary>
    Public Sub ObjectCut(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal Xorg As Single, ByVal Yorg As Single)

        Dim i As Integer
        Dim Num As Integer
        Dim ObjEnum As EnumObjectSelect
        Dim Obj As Object

        Num = -1
        DeletePastedObject()
        '選択されたオブジェクトを別の配列にコピーする
        For i = 0 To GetUbound(SelectedObjectClass, 1)
            ObjEnum = SelectedObjectClass(0, i)
            Obj = GetSelectedObjectClass(Index, i)
            Num = Num + 1
            ReDim Preserve PastedObject(Num)
            ReDim Preserve PastedObjectType(Num)
            Select Case ObjEnum
                Case EnumObjectSelect.mm_NonObject
                    '何もしない
                Case EnumObjectSelect.mm_YokoTextBox
                    PastedObject(Num) = New cTextBox
                    cTextBoxCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_TateTextBox
                    PastedObject(Num) = New cTextBox
                    cTextBoxCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Arrow
                    PastedObject(Num) = New cLine
                    cLineCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Ellipse
                    PastedObject(Num) = New cEllipse
                    cEllipseCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Rect
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Line
                    PastedObject(Num) = New cLine
                    cLineCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Brackets
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_CurlyBrace
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_ClipPic
                    PastedObject(Num) = New cClipPic
                    If Obj.m_cBKBoard IsNot Nothing Then
                        PastedObject(Num).m_cBKboard = New cBKBoard
                    End If
                    cClipPicCopyWithHandle(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_LineBalloon
                    PastedObject(Num) = New cLineBalloon
                    cLineBalloonCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_LeftBracket
                    PastedObject(Num) = New cRect
                    cRectCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Polygon
                    PastedObject(Num) = New cPolygon
                    cPolygonCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Pole
                    PastedObject(Num) = New cPole
                    cPoleCopy(Obj, PastedObject(Num))
                Case EnumObjectSelect.mm_Lead
                    PastedObject(Num) = New cLead
                    cLeadCopy(Obj, PastedObject(Num))
            End Select
            PastedObjectType(i) = ObjEnum
        Next i

        ' The measures must be copied before DeleteSelectedObject runs, because deleting the
        ' selection removes the originals being read here.
        SetPastedMeasureObject(Index)

        '選択されたオブジェクトを削除する
        DeleteSelectedObject(GetSelectedIndex(), Xorg, Yorg, True)
        ReserveReDoUnDoCommentInfoAutoShape()
    End Sub

    ''' <summary>
    ''' Sizes PastedMeasureObject to match m_FlagMeasureSelected and fills only the flagged slots;
    ''' unflagged slots stay Nothing.
    ''' </summary>
    Private Sub SetPastedMeasureObject(ByVal Index As Integer)

        ReDim PastedMeasureObject(GetUbound(mMeasureObject.m_FlagMeasureSelected, 0))

        For i As Integer = 0 To GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
            If mMeasureObject.m_FlagMeasureSelected(i) = True Then
                PastedMeasureObject(i) = New cMeasure
                Dim cMe As cMeasure
                ' The measure collection is keyed by 1-based strings, so flag slot 0 looks up key
                ' "1" and slot 3 looks up key "4".
                cMe = colMeasure(Index).Item((i + 1).ToString)
                If cMe IsNot Nothing Then
                    ' If the lookup returns Nothing, the slot keeps an empty cMeasure; otherwise
                    ' the copy has its line and arrow object numbers removed after copying.
                    cMeasureCopy(cMe, PastedMeasureObject(i))
                    PastedMeasureObject(i).DeleteLineObjNum()
                    PastedMeasureObject(i).DeleteArrowObjNum()

                End If
            End If
        Next

    End Sub

    Private Sub ObjectFormatSetting()
        System.Windows.Forms.Application.DoEvents()

        ' Shows the format dialog modally, and the outcome is read from m_ReturnDialog rather than
        ' from the return value of ShowDialog.
        frmObjectFormat.ShowDialog(Me)
        Refresh()
        If m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
            ToolBarFormatButtonsEnabledChange()
            ChangeTextBoxSelectedModeToMove(False)
            AdjustTextBoxSize(PicView)
        End If
        ' Redraws in every case, including after a cancel, so the view is repainted once the
        ' dialog closes.
        DrawAutoShape(Nothing)

    End Sub

    Public Sub mnuObjectFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuObjectFormat.Click
        ObjectFormatSetting()
    End Sub

    Public Sub mnuMainPicObjectPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainPicObjectPaste.Click
        Dim bIndex As Integer
        Dim nPageScale As Single
        Dim nXorg, nYOrg As Single

        ' Picks the origin and scale of the active picture: the main view uses the negated scroll
        ' offsets and PageScale, ExMamezu uses (0, 0) and MamezuPageScale.
        bIndex = GetSelectedIndex()
        If bIndex = 0 Then
            nXorg = -HScrollValue
            nYOrg = -VScrollvalue
            nPageScale = PageScale
        Else
            nXorg = 0
            nYOrg = 0
            nPageScale = MamezuPageScale
        End If
        ObjectPaste(SelectedPict, bIndex, nPageScale, nXorg, nYOrg, False)
    End Sub

    Public Sub mnuPicObjectPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicObjectPaste.Click
        ' Delegates to the main paste handler and passes that handler's own menu item as the
        ' sender, so both menus paste the same way.
        mnuMainPicObjectPaste_Click(mnuMainPicObjectPaste, New System.EventArgs())
    End Sub
End Class
End Namespace
