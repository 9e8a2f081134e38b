' Copies a page's selected auto shapes into a background-board picture and runs the
' background-board setting dialog. CopyBKBoardAutoShape walks the selected objects and clones each
' one into the page's per-type collections with a new number and the top Z-order. It collects
' grouping and measurement links along the way and rebuilds them only after every clone exists.
' The Shown handler builds the board, lays out the views and sets FlagFormShown last, and the
' Resize handler checks that flag before re-laying out the preview.
Option Strict Off
Option Explicit On
Imports System.drawing
Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Clones every selected shape of page Index into that page's shape collections and flags each
    ''' clone as belonging to the background board. Every clone gets the next number for its type
    ''' and the next Z-order on the page, so it stacks above all existing objects. Group and measure
    ''' links are gathered per clone and applied in one pass at the end.
    ''' </summary>
    Private Sub CopyBKBoardAutoShape(ByVal mObj As cClipPic, ByVal Index As Integer)
        Dim mObject As Object
        Dim GPorGNormal As Integer
        ' Grouping data for the clones is filled in by CommentInfo.SetGroupMember and then
        ' consumed by CommentInfo.EachGrouping.
        Dim GroupedMemberClass(,) As EnumObjectSelect
        Dim GroupedMemberIndex(,) As Integer
        Dim GroupedMemberObjNum() As Integer
        ' Measurement data for the clones is filled in by SetMeasureMember and consumed by
        ' EachMeasuring; only arrows and lines add entries.
        Dim GroupedMemberGroupedMemberClass(,) As EnumObjectSelect
        Dim GroupedMemberGroupedMemberIndex(,) As Integer
        Dim GroupedMemberGroupedMemberObjNum() As Integer
        Dim MeasureArray() As cMeasure

        Dim i As Integer
        Dim a As Integer

        '書き込み用変数
        Dim mmCopyObject As Object
        ' Receives the per-type number of the clone just made, which is then written into the
        ' board's member list.
        Dim mmCopyClipPicObjNum As Integer

        Dim mmArray(,) As Integer
        Dim ObjNum As Integer

        'コメント情報を初期化
        mmCopyObject = Nothing
        ' Assigning Nothing to an Integer stores 0.
        mmCopyClipPicObjNum = Nothing
        '書き込み用変数のサイズ調整
        '書き込み用変数のサイズを調整
        GPorGNormal = -1
        '選択されたオブジェクトの内、グループ化されているオブジェクトに対する書き込み用配列のサイズ調整
        GroupedMemberClass = Nothing
        GroupedMemberIndex = Nothing
        ' The object-number arrays get 1000 slots (0 to 999) and are filled with -1 below.
        ReDim GroupedMemberObjNum(999)
        '選択されたオブジェクトの内、計測されているオブジェクトに対する書き込み用配列のサイズ調整
        GroupedMemberGroupedMemberClass = Nothing
        GroupedMemberGroupedMemberIndex = Nothing
        ReDim GroupedMemberGroupedMemberObjNum(999)

        ' The selection is reordered by Z-order before copying, so clones are numbered and stacked
        ' in the same relative order as their originals.
        Call CommentInfo.ReArrangeSelectedObjectClassByZorder(Index)
        ' The bound is taken from GroupedMemberObjNum alone, which works because both arrays were
        ' sized to 999 just above.
        For i = 0 To cDrawPicture.GetUbound(GroupedMemberObjNum, 0)
            GroupedMemberObjNum(i) = -1
            GroupedMemberGroupedMemberObjNum(i) = -1
        Next i
        ' Row 0 of SelectedObjectClass holds each selected object's type, and the column index a
        ' is passed to GetSelectedObjectClass to fetch that object itself.
        For a = 0 To cDrawPicture.GetUbound(SelectedObjectClass, 1)
            Dim mmSelectMember As EnumObjectSelect
            mmSelectMember = SelectedObjectClass(0, a)
            mObject = GetSelectedObjectClass(Index, a)
            If mObject Is Nothing = False Then
                ' The page's top Z-order is raised once per non-empty selected object, before the
                ' type is checked.
                MaxZorder(Index) = MaxZorder(Index) + 1
                Select Case mmSelectMember
                    Case EnumObjectSelect.mm_YokoTextBox
                        ' Incrementing first makes the new count the clone's number: if the page
                        ' had 3 horizontal text boxes, the clone becomes number 4 and is added
                        ' under the key "4".
                        YokoTextBoxNum(Index) = YokoTextBoxNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ' ReDim Preserve may only grow the last dimension, so the column count
                        ' grows by one for each clone while the row count stays at 2.
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 1
                        mmArray(1, GPorGNormal) = YokoTextBoxNum(Index)
                        mmCopyObject = New cTextBox
                        Call cAlbumObjectArray.cTextBoxCopy(mObject, mmCopyObject)
                        ' Setting FlagBKBoard after the copy means the copy routine cannot
                        ' overwrite it.
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colYokoTextBox(Index).Add(CStr(YokoTextBoxNum(Index)), mmCopyObject)
                        ' The group membership is recorded under the clone's new number, not the
                        ' original's, so that EachGrouping links the clones to each other.
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, YokoTextBoxNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        mmCopyClipPicObjNum = YokoTextBoxNum(Index)
                        ' Both references are cleared so the next selected object starts with no
                        ' leftover object.
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_LineBalloon
                        LineBalloonNum(Index) = LineBalloonNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 11
                        mmArray(1, GPorGNormal) = LineBalloonNum(Index)
                        mmCopyObject = New cLineBalloon
                        Call cAlbumObjectArray.cLineBalloonCopy(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colLineBalloon(Index).Add(CStr(LineBalloonNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, LineBalloonNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        mmCopyClipPicObjNum = LineBalloonNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_TateTextBox
                        ' Vertical text boxes use the same cTextBox class and copy routine as
                        ' horizontal ones; only their counter and collection differ.
                        TateTextBoxNum(Index) = TateTextBoxNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 2
                        mmArray(1, GPorGNormal) = TateTextBoxNum(Index)
                        mmCopyObject = New cTextBox
                        Call cAlbumObjectArray.cTextBoxCopy(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colTateTextBox(Index).Add(CStr(TateTextBoxNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, TateTextBoxNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        mmCopyClipPicObjNum = TateTextBoxNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_Arrow
                        ArrowNum(Index) = ArrowNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 3
                        mmArray(1, GPorGNormal) = ArrowNum(Index)
                        ' Arrows are cloned as cLine objects but are counted and stored separately
                        ' from plain lines.
                        mmCopyObject = New cLine
                        Call cAlbumObjectArray.cLineCopy(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colArrow(Index).Add(CStr(ArrowNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, ArrowNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        ' Arrows can also take part in measurements, so their measure links are
                        ' recorded against the new arrow number.
                        Call CommentInfo.SetMeasureMember(Index, mmCopyObject, mmSelectMember, ArrowNum(Index), GroupedMemberGroupedMemberClass, GroupedMemberGroupedMemberIndex, GroupedMemberGroupedMemberObjNum)
                        mmCopyClipPicObjNum = ArrowNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_Ellipse
                        EllipseNum(Index) = EllipseNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 4
                        mmArray(1, GPorGNormal) = EllipseNum(Index)
                        mmCopyObject = New cEllipse
                        Call cAlbumObjectArray.cEllipseCopy(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colEllipse(Index).Add(CStr(EllipseNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, EllipseNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        mmCopyClipPicObjNum = EllipseNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_Rect
                        RectNum(Index) = RectNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 5
                        mmArray(1, GPorGNormal) = RectNum(Index)
                        mmCopyObject = New cRect
                        Call cAlbumObjectArray.cRectCopy(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colRect(Index).Add(CStr(RectNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, RectNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        mmCopyClipPicObjNum = RectNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_Line
                        LineNum(Index) = LineNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 6
                        mmArray(1, GPorGNormal) = LineNum(Index)
                        mmCopyObject = New cLine
                        Call cAlbumObjectArray.cLineCopy(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colLine(Index).Add(CStr(LineNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, LineNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        ' Lines, like arrows, also record measure links under their new number.
                        Call CommentInfo.SetMeasureMember(Index, mmCopyObject, mmSelectMember, LineNum(Index), GroupedMemberGroupedMemberClass, GroupedMemberGroupedMemberIndex, GroupedMemberGroupedMemberObjNum)
                        mmCopyClipPicObjNum = LineNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_ClipPic
                        ClipPicNum(Index) = ClipPicNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 10
                        mmArray(1, GPorGNormal) = ClipPicNum(Index)
                        mmCopyObject = New cClipPic
                        ' Picture clips are copied with the WithHandle variant of the copy
                        ' routine, unlike the other shape types.
                        Call cAlbumObjectArray.cClipPicCopyWithHandle(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        Call colClipPic(Index).Add(CStr(ClipPicNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, ClipPicNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        mmCopyClipPicObjNum = ClipPicNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                    Case EnumObjectSelect.mm_Polygon
                        PolygonNum(Index) = PolygonNum(Index) + 1
                        GPorGNormal = GPorGNormal + 1
                        ReDim Preserve mmArray(1, GPorGNormal)
                        mmArray(0, GPorGNormal) = 12
                        mmArray(1, GPorGNormal) = PolygonNum(Index)
                        mmCopyObject = New cPolygon
                        Call cAlbumObjectArray.cPolygonCopy(mObject, mmCopyObject)
                        mmCopyObject.FlagBKBoard = True
                        mmCopyObject.Zorder = MaxZorder(Index)
                        ' The polygon's bounding box is computed after copying and before it is
                        ' added to the collection.
                        Call CalcBoundingBox(mmCopyObject)
                        Call colPolygon(Index).Add(CStr(PolygonNum(Index)), mmCopyObject)
                        Call CommentInfo.SetGroupMember(Index, mmCopyObject, mmSelectMember, PolygonNum(Index), GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
                        mmCopyClipPicObjNum = PolygonNum(Index)
                        mmCopyObject = Nothing
                        mObject = Nothing
                End Select
                ' The clone's type and new number are written into the board's member arrays at
                ' the slot given by the board's current MemberNum.
                ObjNum = emBKBoardClipPicObject.m_cBKBoard.MemberNum
                emBKBoardClipPicObject.m_cBKBoard.MemberClass(ObjNum) = mmSelectMember
                emBKBoardClipPicObject.m_cBKBoard.MemberObjNum(ObjNum) = mmCopyClipPicObjNum
            End If
        Next
        MeasureArray = Nothing
        ' Grouping runs only after the loop, when every clone exists, so groups can refer to
        ' clones created later in the loop.
        Call CommentInfo.EachGrouping(Index, GroupedMemberClass, GroupedMemberIndex, GroupedMemberObjNum)
        ' The False argument and MeasureArray are passed unchanged; MeasureArray was just set to
        ' Nothing.
        Call CommentInfo.EachMeasuring(Index, GroupedMemberGroupedMemberClass, GroupedMemberGroupedMemberIndex, GroupedMemberGroupedMemberObjNum, False, MeasureArray)
    End Sub
	
    ''' <summary>
    ''' Redraws the main view first and then the preview.
    ''' </summary>
    Private Sub BKBoardRefresh()
        Call PicViewRefresh()
        Call PicPreviewRefresh()
    End Sub
	
    Private Sub frmBKBoardSetting_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Resize events can fire before Shown has built the board and laid out the views;
        ' FlagFormShown stays False until then.
        If FlagFormShown = False Then Exit Sub
        PicPreViewArrange(InValidSizeF, False)
        Call PicPreviewRefresh()
    End Sub
	
    Private Sub frmBKBoardSetting_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        ' Saves the final bounds once a user drag ends rather than on each Resize step.
        m_frmBKBoardSettingLeft = Me.Left
        m_frmBKBoardSettingTop = Me.Top
        m_frmBKBoardSettingWidth = Me.Width
        m_frmBKBoardSettingHeight = Me.Height
    End Sub
	
	Private Sub lblTitleRefresh()
		lblTitle.Text = CommentInfo.strTitleText
		' Refresh forces the label to repaint at once instead of waiting for the next paint
		' message.
		lblTitle.Refresh()
	End Sub

    Private Sub frmBKBoardSetting_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '背景枠設定ダイアログ表示

        Me.Refresh()
        ' Both flags stay True for the whole setup and are set back to False just before the first
        ' refresh.
        FlagCombo = True
        FlagText = True

        '背景枠オブジェクト生成
        emBKBoardClipPicObject = New cClipPic
        '背景枠オブジェクト内の背景枠オブジェクトを生成
        emBKBoardClipPicObject.m_cBKBoard = New cBKBoard

        ' Clears the label and repaints it right away, before the slower board setup below starts.
        lblBKRefresh.Text = String.Empty
        lblBKRefresh.Refresh()
        ' A new board is built from scratch; otherwise the selected picture object is copied into
        ' the board object that was just created.
        If TargetBKBoardClipPicClass = EnumTargetBKBoardClipPicClass.MM_NewBKBoardClipPicClass Then
            Call MakeNewBKBoardClipPicObject()
        Else
            '背景写真オブジェクトを背景枠オブジェクトにコピー
            Call CopyBKBoardClipPicObjectFromSelectedClipPic(SelectedBKBoardClipPicClass, SelectedBKBoardClipPicClass.Index, True)
        End If
        ' The checkbox is read from the board only after the board has been filled by one of the
        ' two branches.
        CheckAddShade.Checked = emBKBoardClipPicObject.m_cBKBoard.AddShade
        'プレビュー領域配置
        Call PicViewArrange()
        Call PicPreViewArrange(InValidSizeF, False)
        Call GroupBox1Refresh()
        Call lblTitleRefresh()
        '写真番号表示
        Call ShowPicNum()
        FlagCombo = False
        FlagText = False
        FlagPaint = False
        Call BKBoardRefresh()
        ' Set last, so the Resize handler ignores events until layout and the first repaint are
        ' done.
        FlagFormShown = True
    End Sub
	
    Private Sub GroupBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        ' Each group box is drawn with the same 3D-style routine, using the Graphics object from
        ' its Paint event.
        Call GroupBoxDraw3DStyle(GroupBox1, e.Graphics)
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        Call GroupBoxDraw3DStyle(GroupBox2, e.Graphics)
    End Sub

    Private Sub GroupBox3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox3.Paint
        Call GroupBoxDraw3DStyle(GroupBox3, e.Graphics)
    End Sub

    Private Sub GroupBox4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox4.Paint
        Call GroupBoxDraw3DStyle(GroupBox4, e.Graphics)
    End Sub

    Private Sub GroupBox5_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox5.Paint
        Call GroupBoxDraw3DStyle(GroupBox5, e.Graphics)
    End Sub

    ''' <summary>
    ''' Disposes the old bitmap before dropping the reference so its GDI resources are freed at
    ''' once. An empty view is left as it is.
    ''' </summary>
    Private Sub PicViewImageClear()
        If PicView.Image Is Nothing = False Then
            PicView.Image.Dispose()
            PicView.Image = Nothing
        End If
    End Sub
	
    ''' <summary>
    ''' Same release pattern as PicViewImageClear, applied to MamezuView.
    ''' </summary>
    Private Sub MamezuViewImageClear()
        If MamezuView.Image Is Nothing = False Then
            MamezuView.Image.Dispose()
            MamezuView.Image = Nothing
        End If
    End Sub
	
    ''' <summary>
    ''' Resets objNum to 0 when Index does not match the option in use: with OptPic checked only
    ''' Index 0 keeps it, otherwise only Index 1. For example, with OptPic checked, Index 1 and
    ''' objNum 5 give objNum 0, while Index 0 leaves 5 unchanged.
    ''' </summary>
    Private Sub CheckClipPicIndex(ByVal Index As Integer, ByRef objNum As Integer)
        If OptPic.Checked = True Then
            If Index <> 0 Then objNum = 0
        Else
            If Index <> 1 Then objNum = 0
        End If
    End Sub
End Class
End Namespace
