' Duplicates the objects selected on one page while they are being drag-copied. Each selected
' object is cloned into a new instance by its type's copy routine in cAlbumObjectArray, then
' shifted by the drag distance, numbered with its type's per-page counter and added to that type's
' per-page collection. Group and measurement membership of the copies is gathered in local arrays
' inside the loop. It is turned into new groups and measurements only after every copy exists.
' CopyData records the type and number of each copy and afterwards replaces SelectedObjectClass,
' so the copies become the selection. The method depends on m_MouseDownX and m_MouseDownY already
' holding the press position, and it changes counters, MaxZorder and the group and measure
' selection flags that the rest of the form reads.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports Microsoft.Office.Interop
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.SqlClient
Imports pr = My.Resources
Namespace FreePhotomasterPro.NET
Partial Friend Class CommentInfo
    Inherits System.Windows.Forms.Form

#Region "イベントハンドラ"

    ''' <summary>
    ''' Copies every selected object on page Index, shifted by the mouse drag divided by
    ''' tmpPageScale. It then regroups the copies, selects them, redraws and stores an undo step.
    ''' Xorg and Yorg are used only for the redraw.
    ''' </summary>
    Private Sub CopyDrawClass(ByVal Pict As PictureBox, ByVal Index As Integer, ByVal tmpPageScale As Single, ByVal Xorg As Single, ByVal Yorg As Single, ByVal X As Single, ByVal Y As Single)
        ' Typed Object so branches can read members such as m_cBKBoard and StartID late-bound
        ' before the object is cast to its class.
        Dim TmpObject As Object
        Dim i As Integer
        ' Reused in the line-balloon branch: it first holds the scaled X offset and then the
        ' scaled Y offset, so the X fields must be updated before it is overwritten.
        Dim Wd As Single
        ' Stays Nothing until the first successful copy. Row 0 holds the value written into the
        ' selection's type row and row 1 the collection key number of the copy.
        Dim CopyData(,) As Integer
        ' -1 means no copy yet. The first copy raises it to 0, so the first ReDim gives one
        ' column.
        Dim CopyNum As Integer = -1

        ' These two start as Nothing and are handed to SetGroupMember for every copy, then to
        ' EachGrouping once the loop ends. They link each new object to the group its source
        ' belonged to.
        Dim SelArray(,) As EnumObjectSelect = Nothing
        ' Filled together with SelArray. Neither array is read directly here; only the group
        ' routines use them.
        Dim GroupArray(,) As Integer = Nothing
        ' Sized from InitSetting and shared between SetGroupMember and EachGrouping, so both must
        ' agree on that bound.
        Dim FirstGroupNum(InitSetting - 1) As Integer
        ' The measurement counterparts of SelArray, GroupArray and FirstGroupNum. Only the arrow,
        ' line, lead and added-line branches pass them to SetMeasureMember.
        Dim SelArray2(,) As EnumObjectSelect = Nothing
        ' Starts as Nothing like MeasureArray2's siblings and is only filled when a measurable
        ' type is copied.
        Dim MeasureArray2(,) As Integer = Nothing
        ' Sized from InitSetting like FirstGroupNum, and reset to -1 in the same loop below.
        Dim FirstMeasureNum(InitSetting - 1) As Integer

        ' Starts True so the first pole copied in this call always opens a new StartID run.
        ' Non-pole objects never reset it.
        Dim FlagFirstData As Boolean
        ' Set once before the loop, not per object, so a run of poles can continue across non-pole
        ' objects that sit between them in the selection.
        FlagFirstData = True

        'コピー前にZorderを詰めておく
        ReArrangeSelectedObjectClassByZorder(GetSelectedIndex())

        ' Declaring an Integer array fills it with 0, which could be a real index. Every slot is
        ' set to -1 before SetGroupMember and SetMeasureMember see it.
        For i = 0 To cDrawPicture.GetUbound(FirstGroupNum, 0)
            ' The two arrays share one loop because both are declared with the same InitSetting
            ' bound.
            FirstGroupNum(i) = -1
            ' Without this reset, slot value 0 would look like an existing first measurement.
            FirstMeasureNum(i) = -1
        Next i

        'オブジェクト情報の検索
        Dim Qty As Integer
        ' Walks the columns of the selection array. The array is read here and only overwritten
        ' after the loop, so replacing the selection cannot disturb this pass.
        For Qty = 0 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            ' Declared inside the loop but assigned on every pass, so it never carries a stale
            ' type forward.
            Dim ObjTyp As EnumObjectSelect
            ' The type is read from row 0 of the selection array, while the object comes from
            ' GetSelectedObjectClass for the same Qty.
            ObjTyp = SelectedObjectClass(0, Qty)

            ' Index picks the page. A Nothing result means the slot holds no live object, and it
            ' is skipped just below.
            TmpObject = mObjectCommon.GetSelectedObjectClass(Index, Qty)

            ' A slot with no object is skipped before its type is checked, so it adds no counter
            ' and no CopyData entry.
            If TmpObject Is Nothing Then
                ' Skips before any counter, Zorder or CopyData change, so the copy count can end
                ' up smaller than the selection.
                Continue For
            End If

            Select Case ObjTyp
                ' Reached only when the slot still resolves to an object but is typed as no
                ' object. It adds nothing.
                Case EnumObjectSelect.mm_NonObject
                    '何も選択されていない時は何もしない

                    Continue For

                ' This branch and the others follow the same order: check the limit, raise
                ' MaxZorder, raise the type counter, record CopyData, clone, shift, set Zorder,
                ' add to the collection, then register group and measure membership.
                Case EnumObjectSelect.mm_YokoTextBox

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_YokoTextBox) = False Then

                        'オブジェクトのZorderの追加
                        mObjectCommon.MaxZorder(Index) += 1
                        ' MaxZorder is raised before the copy is made and given to it, so copies
                        ' stack on top in selection order.
                        mYokoTextBoxObject.YokoTextBoxNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ' ReDim Preserve can only grow the last dimension. That is why CopyData is
                        ' laid out as (type or Nmax, index) by copy number.
                        ReDim Preserve CopyData(1, CopyNum)
                        ' Row 0 takes the enum value so that, once copied into
                        ' SelectedObjectClass, the next pass of any selection code sees the right
                        ' type.
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_YokoTextBox
                        ' Holds the same number used as the collection key below, so the selection
                        ' can find the new object.
                        CopyData(1, CopyNum) = mYokoTextBoxObject.YokoTextBoxNum(Index)

                        ' A fresh instance is made for every copy. cTextBoxCopy fills it from the
                        ' source, so the source object itself is never moved.
                        Dim myCTextBox As New cTextBox
                        ' Typed Object so properties such as PL and pT resolve late-bound under
                        ' Option Strict Off.
                        Dim TmpobjA As Object = myCTextBox
                        ' The source is cast with DirectCast, so its run-time class must match the
                        ' type read from row 0 of the selection, or an InvalidCastException is
                        ' thrown.
                        Dim TmpObjB As Object = TmpObject
                        ' The first argument is the source and the second the target. Swapping
                        ' them would overwrite the original object with an empty one.
                        cAlbumObjectArray.cTextBoxCopy(DirectCast(TmpObjB, cTextBox), DirectCast(TmpobjA, cTextBox))

                        '座標の移動
                        TmpobjA.PL = TmpobjA.PL + ((X - m_MouseDownX) / tmpPageScale)
                        ' Worked example: a drag of 30 screen pixels at tmpPageScale 1.5 adds 20
                        ' to PL. Dividing by the scale keeps the copy under the cursor at any
                        ' zoom.
                        TmpobjA.pT = TmpobjA.pT + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Uses the value just raised above, so this copy sits above every object
                        ' already on the page, including copies made earlier in this call.
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' Clears only the late-bound alias. myCTextBox still holds the object that
                        ' is added to the collection next.
                        TmpobjA = Nothing

                        '複写クラスにテキストを代入
                        colYokoTextBox(Index).Add(CStr(YokoTextBoxNum(Index)), myCTextBox)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCTextBox, ObjTyp, YokoTextBoxNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' Only the local reference is cleared. The collection added above still
                        ' holds the object.
                        myCTextBox = Nothing
                    End If

                    ' Released at the end of every branch. The next pass assigns it again from
                    ' GetSelectedObjectClass.
                    TmpObject = Nothing
                ' The balloon has no PX/PY pair here. The two joint points and the end point PL/pT
                ' are shifted instead, so the whole balloon keeps its shape.
                Case EnumObjectSelect.mm_LineBalloon

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_LineBalloon) = False Then

                        'オブジェクトのZorderの追加
                        mObjectCommon.MaxZorder(Index) += 1
                        ' Incremented before it is used, so the new number is both the CopyData
                        ' entry and the collection key, and it is never the number of an existing
                        ' balloon.
                        mLineBalloonObject.LineBalloonNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_LineBalloon
                        ' Same number as the collection key added further down in this branch.
                        CopyData(1, CopyNum) = mLineBalloonObject.LineBalloonNum(Index)

                        'インスタンスを作成
                        Dim myCLineBalloon As New cLineBalloon
                        ' Late-bound alias used for the joint and position fields below.
                        Dim TmpObjA As Object = myCLineBalloon
                        'プロパティを代入
                        Dim TmpObjB As Object = TmpObject
                        ' Same source-then-target order as the other copy routines.
                        cAlbumObjectArray.cLineBalloonCopy(DirectCast(TmpObjB, cLineBalloon), DirectCast(TmpObjA, cLineBalloon))

                        '直線部の座標を相対的にオフセット
                        '先端部始点
                        Wd = (X - m_MouseDownX) / tmpPageScale
                        ' Example: X - m_MouseDownX = 40 at scale 2 gives Wd 20, added to
                        ' JointStartX, JointMiddleX and PL alike.
                        TmpObjA.JointStartX = TmpObjA.JointStartX + Wd
                        '先端部中点
                        TmpObjA.JointMiddleX = TmpObjA.JointMiddleX + Wd
                        '終点
                        TmpObjA.PL = TmpObjA.PL + Wd

                        '直線部の座標を相対的にオフセット
                        Wd = (Y - m_MouseDownY) / tmpPageScale
                        '先端部始点
                        TmpObjA.JointStartY = TmpObjA.JointStartY + Wd
                        '先端部中点
                        TmpObjA.JointMiddleY = TmpObjA.JointMiddleY + Wd
                        '終点
                        TmpObjA.pT = TmpObjA.pT + Wd

                        'Zorderを追加
                        TmpObjA.Zorder = MaxZorder(Index)
                        ' Cleared after Zorder is set. myCLineBalloon keeps the object for the Add
                        ' call.
                        TmpObjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colLineBalloon(Index).Add(CStr(LineBalloonNum(Index)), myCLineBalloon)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCLineBalloon, ObjTyp, LineBalloonNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' The collection keeps the balloon; only the local name is released.
                        myCLineBalloon = Nothing
                    End If

                    ' Done whether or not the limit check let the copy through.
                    TmpObject = Nothing
                ' Vertical text boxes use the same cTextBox class and copy routine as horizontal
                ' ones. Only the counter and the collection differ.
                Case EnumObjectSelect.mm_TateTextBox

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_TateTextBox) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Only this counter and colTateTextBox separate this branch from the
                        ' horizontal one, so their numbering sequences stay independent.
                        TateTextBoxNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_TateTextBox
                        ' Holds the same number that keys the copy in colTateTextBox.
                        CopyData(1, CopyNum) = TateTextBoxNum(Index)

                        Dim myCTextBox As New cTextBox
                        Dim TmpobjA As Object = myCTextBox
                        Dim TmpObjB As Object = TmpObject
                        ' Cast to cTextBox because vertical and horizontal boxes share that class.
                        cAlbumObjectArray.cTextBoxCopy(DirectCast(TmpObjB, cTextBox), DirectCast(TmpobjA, cTextBox))

                        '座標の移動
                        TmpobjA.PL = TmpobjA.PL + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.pT = TmpobjA.pT + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Takes the MaxZorder raised at the top of this branch.
                        TmpobjA.Zorder = MaxZorder(Index)
                        TmpobjA = Nothing

                        '複写クラスにテキストを代入
                        colTateTextBox(Index).Add(CStr(TateTextBoxNum(Index)), myCTextBox)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCTextBox, ObjTyp, TateTextBoxNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' The copy lives on in colTateTextBox.
                        myCTextBox = Nothing
                    End If

                    TmpObject = Nothing
                ' Arrows are stored as cLine objects but kept in colArrow with ArrowNum, and like
                ' lines they also join measurements.
                Case EnumObjectSelect.mm_Arrow

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Arrow) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Counted apart from LineNum even though the class is the same.
                        ArrowNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Arrow
                        ' Same number as the colArrow key.
                        CopyData(1, CopyNum) = ArrowNum(Index)

                        Dim myCLine As New cLine
                        Dim TmpobjA As Object = myCLine
                        Dim TmpObjB As Object = TmpObject
                        ' Copies into a cLine because arrows share the line class.
                        cAlbumObjectArray.cLineCopy(DirectCast(TmpObjB, cLine), DirectCast(TmpobjA, cLine))

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Both end points get the same offset, so length and direction are kept.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Set after the points move; order does not matter between these fields.
                        TmpobjA.Zorder = MaxZorder(Index)
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colArrow(Index).Add(CStr(ArrowNum(Index)), myCLine)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCLine, ObjTyp, ArrowNum(Index), SelArray, GroupArray, FirstGroupNum)
                        '測定の要素に追加
                        SetMeasureMember(Index, myCLine, ObjTyp, ArrowNum(Index), SelArray2, MeasureArray2, FirstMeasureNum)

                        myCLine = Nothing
                    End If

                    ' Cleared whether or not the arrow was copied.
                    TmpObject = Nothing
                ' Besides the PX1/PY1–pX2/pY2 box, an ellipse may carry a text box at PL/pT, which
                ' must move with it.
                Case EnumObjectSelect.mm_Ellipse

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Ellipse) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Raised before use, as in every branch.
                        EllipseNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Ellipse
                        ' Same number as the colEllipse key.
                        CopyData(1, CopyNum) = EllipseNum(Index)

                        Dim myCEllipse As New cEllipse
                        Dim TmpobjA As Object = myCEllipse
                        Dim TmpObjB As Object = TmpObject
                        ' Source first, new ellipse second.
                        cAlbumObjectArray.cEllipseCopy(DirectCast(TmpObjB, cEllipse), DirectCast(TmpobjA, cEllipse))

                        'テキストが表示されているならテキストの座標をオフセット
                        Dim tmpTopLeft As Single, tmpTopRight As Single
                        ' The text offset from PX1/PY1 is read before the shape moves. Reading it
                        ' afterwards would mix the new PX1/PY1 with the old PL/pT. Example: PL 50,
                        ' PX1 40 gives offset 10. After a 20 drag, PX1 is 60 and PL becomes 70.
                        If TmpobjA.FlagTextBoxShow Then
                            ' Only worked out when the text is shown. Otherwise the two offsets
                            ' are neither set nor read, because the same flag guards the later
                            ' use.
                            tmpTopLeft = TmpobjA.PL - TmpobjA.PX1
                            ' The variable named tmpTopRight holds the vertical offset pT - PY1
                            ' despite its name.
                            tmpTopRight = TmpobjA.pT - TmpobjA.PY1
                        End If

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Both corners move by the same amount, so width and height are unchanged.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)

                        'テキストが表示されているなら移動
                        If TmpobjA.FlagTextBoxShow Then
                            ' The text box is placed at the moved corner plus the saved offset, so
                            ' it keeps its place relative to the ellipse.
                            TmpobjA.PL = TmpobjA.PX1 + tmpTopLeft
                            ' Continuing the example: PY1 30 and pT 45 give offset 15, so after a
                            ' 10 drag PY1 is 40 and pT becomes 55.
                            TmpobjA.pT = TmpobjA.PY1 + tmpTopRight
                        End If

                        ' Set after every coordinate is final.
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' Only the late-bound alias is cleared.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colEllipse(Index).Add(CStr(EllipseNum(Index)), myCEllipse)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCEllipse, ObjTyp, EllipseNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' colEllipse holds the copy from here on.
                        myCEllipse = Nothing

                    End If

                    ' End of the ellipse branch; the source reference is dropped for this pass.
                    TmpObject = Nothing
                ' Rectangles, brackets, curly braces and left brackets all use cRect and
                ' cRectCopy, but each has its own counter and collection.
                Case EnumObjectSelect.mm_Rect

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Rect) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Independent of the bracket counters even though they share cRect.
                        RectNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Rect
                        ' Same number as the colRect key.
                        CopyData(1, CopyNum) = RectNum(Index)

                        Dim myCRect As New cRect
                        Dim TmpobjA As Object = myCRect
                        Dim TmpObjB As Object = TmpObject
                        ' Source first, then the new rectangle.
                        cAlbumObjectArray.cRectCopy(DirectCast(TmpObjB, cRect), DirectCast(TmpobjA, cRect))

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' The rectangle keeps its size because both corners get the same offset.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Zorder comes from the MaxZorder raised at the start of this branch.
                        TmpobjA.Zorder = MaxZorder(Index)
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colRect(Index).Add(CStr(RectNum(Index)), myCRect)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCRect, ObjTyp, RectNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' The copy stays reachable through colRect.
                        myCRect = Nothing
                    End If

                    ' Done for both outcomes of the limit check.
                    TmpObject = Nothing
                ' Plain lines use cLine like arrows, and are also passed to SetMeasureMember so
                ' they can take part in copied measurements.
                Case EnumObjectSelect.mm_Line

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Line) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Raised before use as key and CopyData entry.
                        LineNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Line
                        ' Same number that keys the copy in colLine.
                        CopyData(1, CopyNum) = LineNum(Index)

                        Dim myCLine As New cLine
                        Dim TmpobjA As Object = myCLine
                        Dim TmpObjB As Object = TmpObject
                        ' Source first, then the new line.
                        cAlbumObjectArray.cLineCopy(DirectCast(TmpObjB, cLine), DirectCast(TmpobjA, cLine))

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Both end points share one offset.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Set after the points move.
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' myCLine still holds the object.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colLine(Index).Add(CStr(LineNum(Index)), myCLine)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCLine, ObjTyp, LineNum(Index), SelArray, GroupArray, FirstGroupNum)
                        '測定の要素に追加
                        SetMeasureMember(Index, myCLine, ObjTyp, LineNum(Index), SelArray2, MeasureArray2, FirstMeasureNum)

                        ' Released only after both SetGroupMember and SetMeasureMember have used
                        ' it.
                        myCLine = Nothing
                    End If

                    ' Cleared for this pass.
                    TmpObject = Nothing
                Case EnumObjectSelect.mm_Brackets

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Brackets) = False Then
                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' BracketsNum numbers only brackets, not other cRect users.
                        BracketsNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Brackets
                        ' Same number as the colBrackets key.
                        CopyData(1, CopyNum) = BracketsNum(Index)

                        'インスタンスを作成
                        Dim myCRect As New cRect
                        '代入用オブジェクト
                        Dim TmpobjA As Object = myCRect
                        'コピー元
                        Dim TmpObjB As Object = TmpObject
                        'i図形オブジェクトの転写
                        cAlbumObjectArray.cRectCopy(DirectCast(TmpObjB, cRect), DirectCast(TmpobjA, cRect))

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        ' The same X and Y offsets as the rectangle branch.
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Both corners move together, so the bracket keeps its size.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)

                        'Zorderを追加
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' Cleared after Zorder is set.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colBrackets(Index).Add(CStr(BracketsNum(Index)), myCRect)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCRect, ObjTyp, BracketsNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' colBrackets now owns the copy.
                        myCRect = Nothing

                    End If

                    ' Cleared whether or not a copy was made.
                    TmpObject = Nothing
                ' A cRect copy kept in colCurlyBrace and numbered by CurlyBraceNum.
                Case EnumObjectSelect.mm_CurlyBrace

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_CurlyBrace) = False Then
                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Raised before being used as the key.
                        CurlyBraceNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_CurlyBrace
                        ' Same number as the colCurlyBrace key.
                        CopyData(1, CopyNum) = CurlyBraceNum(Index)

                        'インスタンスを作成
                        Dim myCRect As New cRect
                        '代入用オブジェクト
                        Dim TmpobjA As Object = myCRect
                        'コピー元
                        Dim TmpObjB As Object = TmpObject
                        'i図形オブジェクトの転写
                        cAlbumObjectArray.cRectCopy(DirectCast(TmpObjB, cRect), DirectCast(TmpobjA, cRect))

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Corners move by the same offsets, so the brace keeps its size.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)

                        'Zorderを追加
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' Cleared after Zorder is set.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colCurlyBrace(Index).Add(CStr(CurlyBraceNum(Index)), myCRect)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCRect, ObjTyp, CurlyBraceNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' The copy lives on in colCurlyBrace.
                        myCRect = Nothing

                    End If

                    ' End of the curly-brace branch.
                    TmpObject = Nothing
                ' The left bracket is a cRect with one more coordinate, TX2, which must move along
                ' with the corners.
                Case EnumObjectSelect.mm_LeftBracket

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_LeftBracket) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Counter for left brackets only.
                        LeftBracketNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_LeftBracket
                        ' Same number as the colLeftBracket key.
                        CopyData(1, CopyNum) = LeftBracketNum(Index)

                        'インスタンスを作成
                        Dim myCRect As New cRect
                        '代入用オブジェクト
                        Dim TmpobjA As Object = myCRect
                        'コピー元
                        Dim TmpObjB As Object = TmpObject
                        'i図形オブジェクトの転写
                        cAlbumObjectArray.cRectCopy(DirectCast(TmpObjB, cRect), DirectCast(TmpobjA, cRect))

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Corners first, then TX2 below.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Of the rect-based types, only the left bracket also shifts TX2, and only
                        ' by the X offset.
                        TmpobjA.TX2 = TmpobjA.TX2 + ((X - m_MouseDownX) / tmpPageScale)
                        'Zorderを追加
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' Cleared after Zorder is set.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colLeftBracket(Index).Add(CStr(LeftBracketNum(Index)), myCRect)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCRect, ObjTyp, LeftBracketNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' colLeftBracket owns the copy.
                        myCRect = Nothing

                    End If

                    ' End of the left-bracket branch.
                    TmpObject = Nothing

                ' Clip pictures are copied with cClipPicCopyWithHandle, not a plain property copy.
                Case EnumObjectSelect.mm_ClipPic

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_ClipPic) = False Then

                        '背景ボードを持つクリップはコピーしない
                        If TmpObject.m_cBKBoard IsNot Nothing Then
                            ' Taken after the limit check but before MaxZorder, ClipPicNum or
                            ' CopyData change, so a clip with a background board leaves no trace
                            ' in this copy.
                            Continue For
                        End If

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Raised only for clips that pass the background-board check.
                        ClipPicNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = Nmax
                        ' Row 1 gets the same number that keys the copy in colClipPic.
                        CopyData(1, CopyNum) = ClipPicNum(Index)

                        ' New target instance for the copy routine.
                        Dim mycClipPic As New cClipPic
                        Dim TmpobjA As Object = mycClipPic
                        Dim TmpObjB As Object = TmpObject

                        If TmpObjB.m_cBKBoard IsNot Nothing Then
                            TmpobjA.m_cBKboard = New cBKBoard
                        End If

                        ' Source first, then the new clip.
                        cAlbumObjectArray.cClipPicCopyWithHandle(DirectCast(TmpObjB, cClipPic), DirectCast(TmpobjA, cClipPic))

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Both corners move together, so the picture keeps its size.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Set after the coordinates are final.
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' Only the alias is cleared.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colClipPic(Index).Add(CStr(ClipPicNum(Index)), mycClipPic)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, mycClipPic, ObjTyp, ClipPicNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' colClipPic keeps the copy.
                        mycClipPic = Nothing

                    End If

                    ' End of the clip branch.
                    TmpObject = Nothing
                ' A polygon stores its shape as NumPoint vertices plus a centre and a bounding
                ' box, and all three must be moved or rebuilt.
                Case EnumObjectSelect.mm_Polygon

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Polygon) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Raised before use as the key.
                        PolygonNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Polygon
                        ' Same number as the colPolygon key.
                        CopyData(1, CopyNum) = PolygonNum(Index)

                        Dim myCPolygon As New cPolygon
                        Dim TmpobjA As Object = myCPolygon
                        Dim TmpObjB As Object = TmpObject
                        ' Source first, then the new polygon.
                        cAlbumObjectArray.cPolygonCopy(DirectCast(TmpObjB, cPolygon), DirectCast(TmpobjA, cPolygon))
                        ' The drag offset is worked out once and added to all NumPoint vertices
                        ' and to the centre, so the polygon moves without changing shape.
                        Dim WidthX As Single = (X - m_MouseDownX) / tmpPageScale
                        ' Worked out once, so each vertex gets exactly the same offset.
                        Dim WidthY As Single = (Y - m_MouseDownY) / tmpPageScale

                        With TmpobjA
                            ' Reuses the method-level i. The later selection loops set i again, so
                            ' no value is carried over.
                            For i = 0 To .NumPoint - 1
                                .PX(i) = .PX(i) + WidthX
                                .PY(i) = .PY(i) + WidthY
                            Next i
                            ' The centre gets the same offset as the vertices, so it stays at the
                            ' same place relative to them.
                            .CenterX = .CenterX + WidthX
                            .CenterY = .CenterY + WidthY
                            ' Set inside the With on the same late-bound object.
                            .Zorder = MaxZorder(Index)
                        End With
                        ' myCPolygon still refers to the copy passed to CalcBoundingBox.
                        TmpobjA = Nothing

                        ' Runs after every vertex has moved, so the bounding box matches the new
                        ' points. Calling it earlier would keep the source's box.
                        CalcBoundingBox(myCPolygon)

                        '複写クラスに図形オブジェクトを代入
                        colPolygon(Index).Add(CStr(PolygonNum(Index)), myCPolygon)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCPolygon, ObjTyp, PolygonNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' colPolygon owns the copy.
                        myCPolygon = Nothing
                    End If

                    ' End of the polygon branch.
                    TmpObject = Nothing
                ' Poles carry a StartID that links consecutive poles. Copies get StartID values
                ' taken from the new PoleNum numbers, not the sources' values.
                Case EnumObjectSelect.mm_Pole

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Pole) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Raised before the StartID logic, which may take this new value as the
                        ' run's StartID.
                        PoleNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Pole
                        ' Same number as the colPole key.
                        CopyData(1, CopyNum) = PoleNum(Index)

                        Dim myCPole As New cPole
                        Dim TmpobjA As Object = myCPole
                        Dim TmpObjB As Object = TmpObject
                        ' Source first, then the new pole. The source's StartID is still read from
                        ' TmpObject below.
                        cAlbumObjectArray.cPoleCopy(DirectCast(TmpObjB, cPole), DirectCast(TmpobjA, cPole))

                        'ポールの始点インデックスの管理
                        Dim StartID As Integer, tmpStartID As Integer
                        ' StartID and tmpStartID are declared inside the loop without an
                        ' initializer, so VB keeps their values from the previous pole pass. The
                        ' comparison here therefore sees the IDs set for the last pole copied, not
                        ' zero.
                        If FlagFirstData = False Then
                            ' Worked example: sources with StartID 5, 5, 9 copied as PoleNum 10,
                            ' 11, 12. The first opens a run with StartID 10 and tmpStartID 5, the
                            ' second matches 5 and keeps 10, and the third differs, so it opens a
                            ' new run with StartID 12.
                            If tmpStartID <> TmpObject.StartID Then
                                'StartIDが異なる場合、始点インデックスが連続していないので
                                'ポールの先頭でないので初期化
                                FlagFirstData = True
                            End If
                        End If

                        ' A pole that opens a run takes its own new PoleNum as StartID. Following
                        ' poles reuse that value until the check above sets FlagFirstData back to
                        ' True.
                        If FlagFirstData = True Then
                            '1つめのデータ用
                            StartID = PoleNum(Index)
                            ' Remembers the source's StartID so later poles can be compared with
                            ' it.
                            tmpStartID = TmpObject.StartID
                            'フラグを落として、２つめ以降のデータを待つ
                            FlagFirstData = False
                        End If

                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Set after the coordinates, before StartID.
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' The copy gets the StartID worked out for this run of copies, not the
                        ' source pole's StartID.
                        TmpobjA.StartID = StartID

                        ' Cleared after StartID is written.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colPole(Index).Add(CStr(PoleNum(Index)), myCPole)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCPole, ObjTyp, PoleNum(Index), SelArray, GroupArray, FirstGroupNum)

                        ' colPole keeps the copy.
                        myCPole = Nothing
                    End If

                    ' End of the pole branch.
                    TmpObject = Nothing
                ' Leads are cLead objects that join both groups and measurements.
                Case EnumObjectSelect.mm_Lead

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_Lead) = False Then

                        'オブジェクトのZorderの追加
                        MaxZorder(Index) += 1
                        ' Raised before use as key.
                        LeadNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_Lead
                        ' Same number as the colLead key.
                        CopyData(1, CopyNum) = LeadNum(Index)

                        Dim myCLead As New cLead
                        Dim TmpobjA As Object = myCLead
                        Dim TmpObjB As Object = TmpObject
                        ' Source first, then the new lead.
                        cAlbumObjectArray.cLeadCopy(DirectCast(TmpObjB, cLead), DirectCast(TmpobjA, cLead))
                        '座標の移動
                        TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        TmpobjA.pX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        ' Both ends share the offset.
                        TmpobjA.pY2 = TmpobjA.pY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        ' Set after the coordinates are final.
                        TmpobjA.Zorder = MaxZorder(Index)
                        ' Only the alias is cleared.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colLead(Index).Add(CStr(LeadNum(Index)), myCLead)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCLead, ObjTyp, LeadNum(Index), SelArray, GroupArray, FirstGroupNum)
                        '測定の要素に追加
                        SetMeasureMember(Index, myCLead, ObjTyp, LeadNum(Index), SelArray2, MeasureArray2, FirstMeasureNum)

                        ' Released after both membership calls.
                        myCLead = Nothing
                    End If

                    ' End of the lead branch.
                    TmpObject = Nothing

                ' This branch raises AddLineNum only. It neither raises MaxZorder nor assigns
                ' Zorder to the copy.
                Case EnumObjectSelect.mm_AddLine

                    '追加するオブジェクトがいっぱいでないか
                    If IsObjectKosuLimits(Pict, Index, EnumObjectSelect.mm_AddLine) = False Then

                        'オブジェクト数の追加
                        AddLineNum(Index) += 1

                        '選択オブジェクトのコピー
                        CopyNum = CopyNum + 1
                        ReDim Preserve CopyData(1, CopyNum)
                        CopyData(0, CopyNum) = EnumObjectSelect.mm_AddLine
                        ' Same number as the colAddLine key.
                        CopyData(1, CopyNum) = AddLineNum(Index)

                        Dim myCLine As New cLine
                        Dim TmpobjA As Object = myCLine
                        Dim TmpObjB As Object = TmpObject
                        ' Added lines are stored as cLine objects.
                        cAlbumObjectArray.cLineCopy(DirectCast(TmpObjB, cLine), DirectCast(TmpobjA, cLine))

                        ' A coordinate equal to 10000 is left as it is. Every other value is moved
                        ' by the drag offset.
                        If TmpobjA.PX1 <> 10000 Then
                            ' Example: PX1 120 and a drag of 30 at scale 1.5 give 140.
                            TmpobjA.PX1 = TmpobjA.PX1 + ((X - m_MouseDownX) / tmpPageScale)
                        Else
                            TmpobjA.PX1 = 10000
                        End If
                        If TmpobjA.PY1 <> 10000 Then
                            ' Same rule as PX1, applied to the vertical offset.
                            TmpobjA.PY1 = TmpobjA.PY1 + ((Y - m_MouseDownY) / tmpPageScale)
                        Else
                            TmpobjA.PY1 = 10000
                        End If
                        If TmpobjA.PX2 <> 10000 Then
                            ' Each coordinate is checked on its own, so one end can move while the
                            ' other stays at 10000.
                            TmpobjA.PX2 = TmpobjA.pX2 + ((X - m_MouseDownX) / tmpPageScale)
                        Else
                            TmpobjA.PX2 = 10000
                        End If

                        If TmpobjA.PY2 <> 10000 Then
                            ' The last of the four independent checks.
                            TmpobjA.PY2 = TmpobjA.PY2 + ((Y - m_MouseDownY) / tmpPageScale)
                        Else
                            TmpobjA.PY2 = 10000
                        End If
                        ' Only the alias is cleared.
                        TmpobjA = Nothing

                        '複写クラスに図形オブジェクトを代入
                        colAddLine(Index).Add(CStr(AddLineNum(Index)), myCLine)

                        'グループ集合体の要素に追加
                        SetGroupMember(Index, myCLine, ObjTyp, AddLineNum(Index), SelArray, GroupArray, FirstGroupNum)
                        '測定の要素に追加
                        SetMeasureMember(Index, myCLine, ObjTyp, AddLineNum(Index), SelArray2, MeasureArray2, FirstMeasureNum)

                        ' Released after both membership calls.
                        myCLine = Nothing
                    End If

                    ' End of the last branch.
                    TmpObject = Nothing
            End Select
        Next Qty

        'コピー元のグループ、測定番号
        Dim SourceGroup As Integer = GroupNum(Index)
        ' Both counts are read after the loop but before EachGrouping and EachMeasuring, so any
        ' groups or measurements numbered from these values on were made for the copies.
        Dim SourceMeasure As Integer = MeasureNum(Index)

        'コピーした図形の設定
        EachGrouping(Index, SelArray, GroupArray, FirstGroupNum)
        ' EachGrouping, just above, and EachMeasuring both run once on the arrays filled during
        ' the loop, so groups and measurements are built only when all copies exist.
        EachMeasuring(Index, SelArray2, MeasureArray2, FirstMeasureNum, False, cAlbumObjectArray.PastedMeasureObject)

        'コピーしたオブジェクトの選択
        For i = 0 To cDrawPicture.GetUbound(CopyData, 1)
            ' Replaces the old selection with the copies in copy order, so later actions work on
            ' the new objects, not the originals.
            SelectedObjectClass(0, i) = CopyData(0, i)
            SelectedObjectClass(1, i) = CopyData(1, i)
        Next i
        ' Clears slots left over from the larger original selection. Only row 0 is reset, and that
        ' is enough for the loop above to treat a slot as empty.
        For i = cDrawPicture.GetUbound(CopyData, 1) + 1 To cDrawPicture.GetUbound(mObjectCommon.SelectedObjectClass, 1)
            SelectedObjectClass(0, i) = EnumObjectSelect.mm_NonObject
        Next i

        'グループの複写したもの以外を選択から外す
        ReDim m_FlagGroupSelected(GroupNum(Index) - 1)
        ' Sized from the new GroupNum so that it also covers groups made by EachGrouping.
        For i = 0 To cDrawPicture.GetUbound(m_FlagGroupSelected, 0)
            m_FlagGroupSelected(i) = False
        Next i
        ' Example: with 3 groups before the copy and 2 copied, GroupNum becomes 5, so only indexes
        ' 3 and 4 stay selected.
        For i = SourceGroup To GroupNum(Index) - 1
            ' Marks only the groups numbered from SourceGroup upward.
            m_FlagGroupSelected(i) = True
        Next i

        '測定ラインの複写したもの以外を選択から外す
        ReDim m_FlagMeasureSelected(MeasureNum(Index) - 1)
        ' Runs over the array just resized from the new MeasureNum.
        For i = 0 To cDrawPicture.GetUbound(mMeasureObject.m_FlagMeasureSelected, 0)
            m_FlagMeasureSelected(i) = False
        Next i
        For i = SourceMeasure To MeasureNum(Index) - 1
            ' Marks only the measurements added for the copies.
            m_FlagMeasureSelected(i) = True
        Next i

        ' Redraws with the page origin negated, so the copies appear before the undo step is
        ' stored.
        DrawAutoShapeEx(-Xorg, -Yorg)
        ' Runs after the selection is replaced, so it reads the copies as the current selection.
        ToolBarFormatButtonsEnabledChange()

        ' Stored after the redraw and selection changes, so the undo step holds the page with the
        ' copies in it.
        ReserveReDoUnDoCommentInfoAutoShape()

    End Sub

#End Region

End Class
End Namespace
