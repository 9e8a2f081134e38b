' Copies, deletes and moves the auto shapes on the board-setting form, and handles the free-text
' edit menu and the clear-all button. ObjectCopy copies the current CommentInfo selection into the
' ReservedObject and ReservedObjectType arrays, and copies the selected measures into
' ReservedMeasureObject. DeleteAllAutoShape and ExchangeAutoShape both clear the selection, select
' every member shape of emBKBoardClipPicObject, and then delete that selection. ExchangeAutoShape
' copies the shapes before deleting them and then calls ObjectPaste with the new index, so the
' shapes move from one index to the other.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FreePhotomasterPro.NET
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies each selected object into a new instance of its own class, so the reserved copies
    ''' share no instance with the originals.
    ''' </summary>
    Private Sub ObjectCopy(ByVal Index As Integer)
        Dim i As Integer, No As Integer
        Dim TmpObj As Object, TmpType As EnumObjectSelect
        No = -1
        ' Clears the previous reserved set first, because the arrays below only grow from slot 0.
        DeleteReservedObject()
        For i = 0 To GetUbound(SelectedObjectClass, 1)
            TmpType = SelectedObjectClass(0, i)
            TmpObj = GetSelectedObjectClass(Index, i)
            ' No starts at -1 and rises once per pass, so it always equals i, and slot i of both
            ' arrays lines up with selection column i.
            No = No + 1
            ReDim Preserve ReservedObject(No)
            ReDim Preserve ReservedObjectType(No)
            Select Case TmpType
                ' A column with no object still takes a slot, which stays Nothing.
                Case EnumObjectSelect.mm_NonObject
                Case EnumObjectSelect.mm_YokoTextBox
                    ReservedObject(No) = New cTextBox
                    Call cTextBoxCopy(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_TateTextBox
                    ReservedObject(No) = New cTextBox
                    Call cTextBoxCopy(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_Arrow
                    ReservedObject(No) = New cLine
                    Call cLineCopy(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_Ellipse
                    ReservedObject(No) = New cEllipse
                    Call cEllipseCopy(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_Rect
                    ReservedObject(No) = New cRect
                    Call cRectCopy(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_Line
                    ReservedObject(No) = New cLine
                    Call cLineCopy(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_ClipPic
                    ReservedObject(No) = New cClipPic
                    ' A fresh cBKBoard is created only when the source has one, so a clip picture
                    ' without a board is copied without one.
                    If TmpObj.m_cBKBoard IsNot Nothing Then
                        ReservedObject(No).m_cBKboard = New cBKBoard
                    End If
                    Call cClipPicCopyWithHandle(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_LineBalloon
                    ReservedObject(No) = New cLineBalloon
                    Call cLineBalloonCopy(TmpObj, ReservedObject(No))
                Case EnumObjectSelect.mm_Polygon
                    ReservedObject(No) = New cPolygon
                    Call cPolygonCopy(TmpObj, ReservedObject(No))
            End Select
            ReservedObjectType(i) = TmpType
        Next i

        Call SetReservedMeasureObject(Index)

    End Sub

    ''' <summary>
    ''' Rebuilds ReservedMeasureObject at the same size as m_FlagMeasureSelected, so unselected
    ''' entries stay Nothing.
    ''' </summary>
    Private Sub SetReservedMeasureObject(ByVal Index As Integer)
        Dim i As Integer
        Dim pMeasure As cMeasure

        ReDim ReservedMeasureObject(GetUbound(m_FlagMeasureSelected, 0))
        For i = 0 To GetUbound(m_FlagMeasureSelected, 0)
            If m_FlagMeasureSelected(i) = True Then
                ReservedMeasureObject(i) = New cMeasure
                ' The collection key is one-based, so flag 0 looks up key "1".
                pMeasure = colMeasure(Index).Item((i + 1).ToString)
                ' If no measure is found, the slot keeps the blank cMeasure that was just created.
                If pMeasure IsNot Nothing Then
                    Call cMeasureCopy(pMeasure, ReservedMeasureObject(i))
                    ' Drops the copy's line and arrow object numbers, so it does not point at the
                    ' source's objects.
                    ReservedMeasureObject(i).DeleteLineObjNum()
                    ReservedMeasureObject(i).DeleteArrowObjNum()
                End If
            End If
        Next i
    End Sub

    Private Sub mnuTextCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTextCut.Click
        ' Cut and copy run only when text is selected.
        If FreeText.SelectionLength > 0 Then
            FreeText.Cut()
        End If
    End Sub

    Private Sub mnuTextCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTextCopy.Click
        If FreeText.SelectionLength > 0 Then
            FreeText.Copy()
        End If
    End Sub

    Private Sub mnuTextPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTextPaste.Click
        Dim retData As IDataObject

        retData = Clipboard.GetDataObject
        ' Pastes only when the clipboard holds text.
        If Not retData Is Nothing Then
            If retData.GetDataPresent(DataFormats.Text) Then
                FreeText.Paste()
            End If
        End If
    End Sub

    Private Sub btnFreeSectionAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFreeSectionAllDelete.Click
        Dim retAns As DialogResult, strMsg As String
        Dim Index As Integer

        strMsg = "自由記入欄のテキストおよび略図をすべて消去します。よろしいですか？"
        retAns = MessageBox.Show(strMsg, "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If retAns = Windows.Forms.DialogResult.No Then Exit Sub

        ' Lets the form repaint after the dialog closes, before the slower delete runs.
        System.Windows.Forms.Application.DoEvents()

        ' The OptPic option selects index 0; otherwise index 1 is used.
        If OptPic.Checked = True Then
            Index = 0
        Else
            Index = 1
        End If
        Call DeleteAllAutoShape(Index, True)

        ' The free-section text is cleared both in the board object and in the edit box, so they
        ' stay in step.
        emBKBoardClipPicObject.m_cBKBoard.FreeSectionText = String.Empty
        FreeText.Text = String.Empty

        Call BKBoardRefresh()

    End Sub
    Private Sub DeleteAllAutoShape(ByVal Index As Integer, ByVal FlagShow As Boolean)
        ' The selection is cleared before selecting and again afterwards, so no earlier shapes are
        ' deleted and no stale selection is left behind.
        CommentInfo.EraseSelectedObjectClass()
        Call SelectAllBKMemberAutoShape(emBKBoardClipPicObject)
        ' The scroll values are negated so the delete uses the current scroll offset.
        CommentInfo.DeleteSelectedObject(Index, -CommentInfo.GetHScrollValue, -CommentInfo.GetVScrollValue, FlagShow)
        CommentInfo.EraseSelectedObjectClass()
    End Sub
    Private Sub ExchangeAutoShape(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
        CommentInfo.EraseSelectedObjectClass()
        Call SelectAllBKMemberAutoShape(emBKBoardClipPicObject)
        ' The copy must come before the delete, because the delete removes the very objects being
        ' copied. The delete passes False so nothing is redrawn before the paste.
        Call ObjectCopy(OldIndex)
        CommentInfo.DeleteSelectedObject(OldIndex, -CommentInfo.GetHScrollValue, -CommentInfo.GetVScrollValue, False)
        Call ObjectPaste(NewIndex, emBKBoardClipPicObject)
    End Sub
End Class
End Namespace
