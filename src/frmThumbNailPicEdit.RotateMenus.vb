' Handles the picture-edit form's rotate, invert, select, trim-clear and paste menu and toolbar
' clicks by handing each one to a form routine. It also finds the smallest left and top
' coordinates among the pasted objects. Option Strict Off is needed there, because the loop reads
' members such as PL and PX1 from values typed as Object, which requires late binding.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Friend Class frmThumbNailPicEdit
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' A mouse-down on this label hides both the pen/brush panel and the font/color panel, so
	''' neither stays open over the picture.
	''' </summary>
	Private Sub Label1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown

        PanelPenBrushVisibleFalse()
        PanelFontColorVisibleFalse()
    End Sub

    Public Sub mnuR90Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuR90Rotate.Click

        R90Rotate()

    End Sub

    Public Sub mnuL90rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuL90rotate.Click

        L90Rotate()

    End Sub

    Public Sub mnu180Rotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu180Rotate.Click

        LR180Rotate()

    End Sub

    Public Sub mnuLRInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLRInvert.Click

        LRInvert()

    End Sub

    Public Sub mnuRotateAngleInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateAngleInput.Click

        RotateAnyAngle()
    End Sub

    Public Sub mnuUDInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUDInvert.Click

        UDInvert()
    End Sub

    Public Sub mnuL90RotateShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuL90RotateShortCut.Click

        ' The shortcut forwards to the menu handler and passes the menu item as sender, so both
        ' entry points go through the same path to L90Rotate.
        mnuL90rotate_Click(mnuL90rotate, New System.EventArgs())
    End Sub

    Public Sub mnuLRInvertShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLRInvertShortCut.Click

        mnuLRInvert_Click(mnuLRInvert, New System.EventArgs())
    End Sub

    Public Sub mnuUDInvertShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUDInvertShortCut.Click

        UDInvert()
    End Sub

    Public Sub mnuR90RotateShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuR90RotateShortCut.Click

        R90Rotate()
    End Sub

    Public Sub mnu180RotateShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu180RotateShortCut.Click

        LR180Rotate()

    End Sub

    Public Sub mnuRotateAngleInputShortCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateAngleInputShortCut.Click

        RotateAnyAngle()

    End Sub

    Private Sub mnuAllObjectSelect2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllObjectSelect2.Click

        ObjectAllSelect()

    End Sub


    Private Sub 任意形範囲設定ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 任意形範囲設定ToolStripButton1.Click

        ' The clicked button's caption text is passed, not the button itself. The CType throws
        ' InvalidCastException if the sender is not a ToolStripButton.
        ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)

    End Sub

    Private Sub 投げ縄ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 投げ縄ToolStripButton1.Click

        ToolStrip1ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)

    End Sub

    Private Sub オブジェクトを選択ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オブジェクトを選択ToolStripButton2.Click

        ToolStrip2ButtonClick(CType(sender, System.Windows.Forms.ToolStripButton).Text)


    End Sub

    ''' <summary>
    ''' Hides the selection frame by clearing both the polygon trim selection and the lasso trim
    ''' selection.
    ''' </summary>
    Private Sub 選択範囲枠非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択範囲枠非表示ToolStripMenuItem.Click

        SetTrimPolygonEmpty()
        SetTrimLassoEmpty()

    End Sub


    Public Sub mnuMainPicObjectPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMainPicObjectPaste.Click

        Dim Index As Integer = 0
        Dim PX1, PY1, PageScale As Single

        ' The scroll positions are negated to give the paste origin. For example, HScrollValue 200
        ' and VScrollvalue 50 give PX1 = -200 and PY1 = -50.
        PX1 = -HScrollValue
        PY1 = -VScrollvalue

        PageScale = Me.PageScale


        ObjectPaste(Me.PicView, Index, PageScale, PX1, PY1, False)

    End Sub

    Private Sub mnuPicObjectPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicObjectPaste.Click


        mnuMainPicObjectPaste_Click(mnuMainPicObjectPaste, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Sets MinLeft and MinTop to the smallest left and top coordinates over every pasted object.
    ''' Both start at 100000, so they stay at 100000 when nothing counts, for example with no pasted
    ''' objects, only Nothing entries, or only types not listed below.
    ''' </summary>
    Private Sub GetMinLeftTop(ByRef MinLeft As Single, ByRef MinTop As Single)

        Dim Index As Integer = 0
        Dim TmpObject As Object
        Dim i As Integer
        Dim Type As mObjectCommon.EnumObjectSelect

        MinLeft = 100000
        MinTop = 100000

        ' The loop runs over the indices of PastedObjectType and reads PastedObject at the same
        ' index, so the two arrays are taken as parallel.
        For i = 0 To cDrawPicture.GetUbound(cAlbumObjectArray.PastedObjectType, 0)

            Type = cAlbumObjectArray.PastedObjectType(i)
            TmpObject = cAlbumObjectArray.PastedObject(i)

            ' Empty slots are skipped so the late-bound member reads below never run on Nothing.
            If TmpObject Is Nothing = True Then Continue For

            Select Case Type

                ' Text boxes, balloons and leads store their top-left corner as PL and pT, so one
                ' corner is enough.
                Case mObjectCommon.EnumObjectSelect.mm_YokoTextBox, _
                        mObjectCommon.EnumObjectSelect.mm_TateTextBox, _
                        mObjectCommon.EnumObjectSelect.mm_LineBalloon, _
                        mObjectCommon.EnumObjectSelect.mm_Lead

                    If TmpObject.PL < MinLeft Then
                        MinLeft = TmpObject.PL
                    End If

                    If TmpObject.pT < MinTop Then
                        MinTop = TmpObject.pT
                    End If

                ' These shapes are stored as two points, and either endpoint may be the left-most
                ' or top-most. Both are checked. For example, a line from (50,80) to (30,120)
                ' gives MinLeft 30 and MinTop 80.
                Case mObjectCommon.EnumObjectSelect.mm_Line, _
                mObjectCommon.EnumObjectSelect.mm_Rect, _
                mObjectCommon.EnumObjectSelect.mm_Ellipse, _
                mObjectCommon.EnumObjectSelect.mm_Arrow, _
                 mObjectCommon.EnumObjectSelect.mm_Brackets, _
                 mObjectCommon.EnumObjectSelect.mm_CurlyBrace, _
                 mObjectCommon.EnumObjectSelect.mm_Pole, _
                  mObjectCommon.EnumObjectSelect.mm_LeftBracket, _
                 mObjectCommon.EnumObjectSelect.mm_ClipPic

                    If TmpObject.PX1 < MinLeft Then
                        MinLeft = TmpObject.PX1
                    End If

                    If TmpObject.PY1 < MinTop Then
                        MinTop = TmpObject.PY1
                    End If

                    If TmpObject.PX2 < MinLeft Then
                        MinLeft = TmpObject.PX2
                    End If

                    If TmpObject.PY2 < MinTop Then
                        MinTop = TmpObject.PY2
                    End If

                ' A polygon contributes only the top-left corner of its bounding rectangle,
                ' Rect_tl, not its individual vertices.
                Case mObjectCommon.EnumObjectSelect.mm_Polygon

                    Dim rect_tl As mPolygonObject.Vector2f = TmpObject.Rect_tl


                    If rect_tl.x < MinLeft Then
                        MinLeft = rect_tl.x
                    End If

                    If rect_tl.y < MinTop Then
                        MinTop = rect_tl.y
                    End If

            End Select

        Next

    End Sub


End Class
End Namespace
