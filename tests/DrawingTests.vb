Option Strict Off
Option Explicit On

' Tests of the drawing layer: selection of the drawing objects and their handles, saving
' and reading them back through the album's writer and reader, drawing them through the GDI
' stand-in, and saving an album picture with its objects.
Namespace FreePhotomasterPro.NET

    ''' <summary>Shared set-up: empty object tables on both pages, 96 dpi, page scale 1.</summary>
    Public MustInherit Class DrawingSetup
        Protected Shared Sub ResetObjects()
            For i As Integer = 0 To 1
                colYokoTextBox(i) = New Hashtable : YokoTextBoxNum(i) = 0
                colTateTextBox(i) = New Hashtable : TateTextBoxNum(i) = 0
                colArrow(i) = New Hashtable : ArrowNum(i) = 0
                colEllipse(i) = New Hashtable : EllipseNum(i) = 0
                mRectObject.colRect(i) = New Hashtable : RectNum(i) = 0
                colLine(i) = New Hashtable : LineNum(i) = 0
                colBrackets(i) = New Hashtable : BracketsNum(i) = 0
                colCurlyBrace(i) = New Hashtable : CurlyBraceNum(i) = 0
                colLeftBracket(i) = New Hashtable : LeftBracketNum(i) = 0
                colClipPic(i) = New Hashtable : ClipPicNum(i) = 0
                colLineBalloon(i) = New Hashtable : LineBalloonNum(i) = 0
                colPolygon(i) = New Hashtable : PolygonNum(i) = 0
                colPole(i) = New Hashtable : PoleNum(i) = 0
                colGroup(i) = New Hashtable : GroupNum(i) = 0
                colMeasure(i) = New Hashtable : MeasureNum(i) = 0
                colLead(i) = New Hashtable : LeadNum(i) = 0
                colAddLine(i) = New Hashtable : AddLineNum(i) = 0
            Next
            mObjectCommon.SelectedObjectClass = Nothing
            m_FlagAddLineShow = False
            ' the values the main window sets at start for a 96 dpi screen (Thumbnail.ControlInit.vb:351)
            cPublicVar.CMillToPixelX = 96 / 25.4F : cPublicVar.CMillToPixelY = 96 / 25.4F
            cPublicVar.CPointToPixelX = 96 / 72.0F : cPublicVar.CPointToPixelY = 96 / 72.0F
            mFontName.SetFontNameArray()
        End Sub

        Friend Shared Function Rect(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal back As Integer, ByVal z As Integer) As cRect
            Return New cRect With {.PX1 = x1, .PY1 = y1, .PX2 = x2, .PY2 = y2, .BackColorIndex = back, .LineColorIndex = 16, .LineWeightIndex = 3, .Zorder = z}
        End Function

        Protected Shared Sub Add(ByVal col As Hashtable, ByRef num As Integer, ByVal obj As Object)
            num += 1
            col.Add(CStr(num), obj)
        End Sub

        Friend Shared Function Pick(ByVal pict As PictureBox, ByVal x As Single, ByVal y As Single, ByRef num As Integer, Optional ByVal keys As Keys = Keys.None) As EnumObjectSelect
            num = 0
            Return mObjectCommon.IsObjectSelected(pict, 0, keys, x, y, 0, 0, num)
        End Function
    End Class

    Public Class ObjectSelectionTests
        Inherits DrawingSetup

        ' One object of each kind laid out apart on page 0; the click rules of each kind.
        Private Shared Sub Layout()
            ResetObjects()
            Add(mRectObject.colRect(0), RectNum(0), Rect(20, 20, 120, 80, -1, 1))                 ' rectangle, not filled
            Add(colEllipse(0), EllipseNum(0), New cEllipse With {.PX1 = 200, .PY1 = 20, .PX2 = 300, .PY2 = 120, .BackColorIndex = 39, .LineWeightIndex = 3, .Zorder = 2})
            Add(colLine(0), LineNum(0), New cLine With {.PX1 = 20, .PY1 = 150, .PX2 = 120, .PY2 = 250, .LineWeightIndex = 3, .Zorder = 3})
            Dim tri As New cPolygon With {.FreeFormType = mPolygonObject.EnumFreeFormType.mm_Polygon, .BackColorIndex = 39, .LineWeightIndex = 3, .Zorder = 4}
            tri.Point(0) = New mPolygonObject.Vector2f With {.x = 200, .y = 150}
            tri.Point(1) = New mPolygonObject.Vector2f With {.x = 300, .y = 150}
            tri.Point(2) = New mPolygonObject.Vector2f With {.x = 250, .y = 250}
            Add(colPolygon(0), PolygonNum(0), tri)
            Add(mRectObject.colRect(0), RectNum(0), Rect(230, 160, 270, 180, 39, 5))             ' filled, over the triangle
            Add(colLineBalloon(0), LineBalloonNum(0), New cLineBalloon With {.PL = 420, .pt = 20, .pW = 100, .pH = 40, .JointStartX = 340, .JointStartY = 110, .JointMiddleX = 380, .JointMiddleY = 40, .LineWeightIndex = 3, .Zorder = 6})
            Add(colPole(0), PoleNum(0), New cPole With {.PX1 = 420, .PY1 = 200, .PX2 = 560, .PY2 = 200, .PoleWidth = 2.5F, .PoleInterval = 1, .Zorder = 7})
            Add(colLead(0), LeadNum(0), New cLead With {.PX1 = 330, .PY1 = 300, .PX2 = 420, .PY2 = 340, .strText = "No.1", .RectFontSize = 11, .FlagLineShow = True, .LineWeightIndex = 3, .Zorder = 8})
            Add(mRectObject.colRect(0), RectNum(0), New cRect With {.PX1 = 20, .PY1 = 300, .PX2 = 120, .PY2 = 380, .BackColorIndex = 39, .Zorder = 9, .FlagBKBoard = True})
        End Sub

        <Fact>
        Public Sub EachKindIsTakenOnItsShapeAndNotBesideIt()
            Ui(Sub()
                   Layout()
                   Using pict As New PictureBox With {.Width = 600, .Height = 400}
                       Dim n As Integer
                       ' (a miss first: a selected object is also taken on the band around it)
                       ' an empty rectangle is taken on its frame, not in its middle
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 70, 50, n))
                       Assert.Equal(EnumObjectSelect.mm_Rect, Pick(pict, 21, 50, n)) : Assert.Equal(1, n)
                       ' an ellipse inside its outline, not in the corner of its frame
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 206, 26, n))
                       Assert.Equal(EnumObjectSelect.mm_Ellipse, Pick(pict, 250, 70, n))
                       ' a line near its segment only
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 70, 170, n))
                       Assert.Equal(EnumObjectSelect.mm_Line, Pick(pict, 71, 199, n))
                       ' a filled polygon inside, not outside its slanted side
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 212, 230, n))
                       Assert.Equal(EnumObjectSelect.mm_Polygon, Pick(pict, 250, 200, n)) : Assert.Equal(1, n)
                       ' where two overlap, the higher z-order wins
                       Assert.Equal(EnumObjectSelect.mm_Rect, Pick(pict, 250, 170, n)) : Assert.Equal(2, n)
                       ' a callout on its box and on its leader
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 470, 100, n))
                       Assert.Equal(EnumObjectSelect.mm_LineBalloon, Pick(pict, 470, 40, n))
                       Assert.Equal(EnumObjectSelect.mm_LineBalloon, Pick(pict, 360, 75, n))
                       ' a survey pole on its band
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 490, 230, n))
                       Assert.Equal(EnumObjectSelect.mm_Pole, Pick(pict, 490, 202, n))
                       ' a lead on its leader and on its text
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 375, 360, n))
                       Assert.Equal(EnumObjectSelect.mm_Lead, Pick(pict, 375, 320, n))
                       Assert.Equal(EnumObjectSelect.mm_Lead, Pick(pict, 435, 340, n))
                       ' a member of an electronic blackboard is not taken outside the board editor
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 70, 340, n))
                   End Using
               End Sub)
        End Sub

        <Fact>
        Public Sub ClickSelectsShiftClickAddsEmptyClickClears()
            Ui(Sub()
                   Layout()
                   Using pict As New PictureBox With {.Width = 600, .Height = 400}
                       Dim n As Integer
                       Pick(pict, 250, 70, n)
                       Assert.Equal(0, GetUbound(SelectedObjectClass, 1))
                       Pick(pict, 71, 199, n, Keys.Shift)
                       Assert.Equal(1, GetUbound(SelectedObjectClass, 1))
                       Assert.True(SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Ellipse, 1))
                       Assert.True(SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Line, 1))
                       Pick(pict, 590, 390, n)
                       Assert.Null(SelectedObjectClass)
                   End Using
               End Sub)
        End Sub

        ' A dimension (寸法) is a group of an arrow and two extension lines registered as one
        ' measure: a click on any of its lines selects all of it and makes it the measure in hand.
        <Fact>
        Public Sub ClickOnOneLineOfAMeasureSelectsTheWholeMeasure()
            Ui(Sub()
                   ResetObjects()
                   Add(colArrow(0), ArrowNum(0), New cLine With {.PX1 = 20, .PY1 = 100, .PX2 = 120, .PY2 = 100, .LineWeightIndex = 3, .Zorder = 1})
                   Add(colLine(0), LineNum(0), New cLine With {.PX1 = 20, .PY1 = 80, .PX2 = 20, .PY2 = 120, .LineWeightIndex = 3, .Zorder = 2})
                   Add(colLine(0), LineNum(0), New cLine With {.PX1 = 120, .PY1 = 80, .PX2 = 120, .PY2 = 120, .LineWeightIndex = 3, .Zorder = 3})
                   Dim members(,) As Integer = {{EnumObjectSelect.mm_Arrow, EnumObjectSelect.mm_Line, EnumObjectSelect.mm_Line}, {1, 1, 2}}
                   Dim grp As New cGroup
                   Add(colGroup(0), GroupNum(0), grp)
                   RegGroupClass(0, grp, 1, members)
                   Dim m As New cMeasure
                   Add(colMeasure(0), MeasureNum(0), m)
                   RegMeasureClass(0, m, 1, members)
                   m_FlagGroupSelected(0) = False
                   m_FlagMeasureSelected(0) = False
                   Using pict As New PictureBox With {.Width = 200, .Height = 200}
                       Dim n As Integer
                       Assert.Equal(EnumObjectSelect.mm_Line, Pick(pict, 121, 85, n)) : Assert.Equal(2, n)
                       Assert.Equal(2, GetUbound(SelectedObjectClass, 1))
                       Assert.True(SelectedObjectClassIncludeNum(EnumObjectSelect.mm_Arrow, 1))
                       Assert.Same(m, SelectedMeasureClass)
                       Pick(pict, 180, 180, n)
                       Assert.Null(SelectedMeasureClass)
                   End Using
               End Sub)
        End Sub

        <Fact>
        Public Sub HandlesOfASelectedBoxFollowItsRotation()
            Ui(Sub()
                   ResetObjects()
                   Dim r = Rect(100, 100, 200, 160, 39, 1)
                   Add(mRectObject.colRect(0), RectNum(0), r)
                   Using pict As New PictureBox With {.Width = 400, .Height = 300}
                       Dim n As Integer
                       Assert.Equal(EnumObjectSelect.mm_Rect, Pick(pict, 150, 130, n))
                       ' handles are squares of HandleBT around the corners and side middles, as drawn
                       Dim at = Function(x As Single, y As Single)
                                    CursorInBoxObject(pict, 0, Keys.None, x, y, 0, 0, 0)
                                    Return RectHandlePos
                                End Function
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_No1Handle, at(103, 103))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_No2Handle, at(150, 103))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_No5Handle, at(197, 157))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_No8Handle, at(98, 130))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_InRect, at(150, 130))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_RotateHandle, at(150, 100 - RotateHandleDistance))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_None, at(300, 250))
                       ' turned a quarter, the top handle lies on the right and the corner handle
                       ' 1 at the top right of the turned frame
                       r.rotation = CSng(Math.PI / 2)
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_No2Handle, at(177, 130))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_No1Handle, at(177, 83))
                       Assert.Equal(mRectObject.EnumRectHandlePos.mm_RotateHandle, at(180 + RotateHandleDistance, 130))
                   End Using
               End Sub)
        End Sub

        <Fact>
        Public Sub EndsOfASelectedLineAndVerticesOfASelectedPolygonAreHandles()
            Ui(Sub()
                   Layout()
                   Using pict As New PictureBox With {.Width = 600, .Height = 400}
                       Dim n As Integer
                       ' an end handle counts only once the line is selected
                       Assert.Equal(EnumObjectSelect.mm_NonObject, Pick(pict, 20, 148, n))
                       Pick(pict, 71, 199, n)
                       Assert.True(IsLineSelected(pict, 0, 121, 251, 0, 0, n))
                       Assert.Equal(mArrowObject.EnumArrowHandlePos.mm_No2Handle, ArrowHandlePos)
                       Pick(pict, 250, 200, n)
                       Assert.True(CursorInPolygon(pict, 0, Keys.None, 251, 249, 0, 0, 0))
                       Assert.Equal(2, m_PolygonIndex)
                       Assert.Equal(EnumPolygonMoveMode.mm_MoveOnePoint, m_PolygonMove)
                   End Using
               End Sub)
        End Sub

        ' Tab (the editor's MoveToNextObject) goes from a shape to the one below it at the same
        ' left edge, even when that one lies under it.
        <Fact>
        Public Sub TabGoesToTheShapeBelowThoughItLiesUnder()
            Ui(Sub()
                   ResetObjects()
                   Add(mRectObject.colRect(0), RectNum(0), Rect(20, 20, 120, 80, 39, 2))
                   Add(mRectObject.colRect(0), RectNum(0), Rect(20, 150, 120, 200, 39, 1))
                   ReDim SelectedObjectClass(1, 0)
                   SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Rect : SelectedObjectClass(1, 0) = 1
                   SeekNextObject(0, 0)
                   Assert.Equal(2, SelectedObjectClass(1, 0))
               End Sub)
        End Sub

        ' Tab from the only rectangle goes on to a balloon beside it.
        <Fact>
        Public Sub TabGoesFromTheOnlyRectangleToABalloon()
            Ui(Sub()
                   ResetObjects()
                   Add(mRectObject.colRect(0), RectNum(0), Rect(20, 20, 120, 80, 39, 1))
                   Add(colLineBalloon(0), LineBalloonNum(0), New cLineBalloon With {.PL = 200, .pt = 20, .pW = 100, .pH = 40, .JointStartX = 150, .JointStartY = 110, .JointMiddleX = 180, .JointMiddleY = 40, .LineWeightIndex = 3, .Zorder = 2})
                   ReDim SelectedObjectClass(1, 0)
                   SelectedObjectClass(0, 0) = EnumObjectSelect.mm_Rect : SelectedObjectClass(1, 0) = 1
                   SeekNextObject(0, 0)
                   Assert.Equal(CInt(EnumObjectSelect.mm_LineBalloon), SelectedObjectClass(0, 0))
               End Sub)
        End Sub

    End Class

    Public Class CommentInfoObjectTests
        Inherits DrawingSetup

        ' 最前面へ移動 of the photo editor brings the selected rectangle above the one it
        ' overlaps, so a click on the overlap takes it from then on.
        <Fact>
        Public Sub BringToFrontPutsTheSelectedObjectOverTheOneItCovers()
            Ui(Sub()
                   ResetObjects()
                   Add(mRectObject.colRect(0), RectNum(0), Rect(10, 10, 110, 110, 39, 1))
                   Add(mRectObject.colRect(0), RectNum(0), Rect(60, 60, 160, 160, 39, 2))
                   MaxZorder(0) = 2
                   Using pict As New PictureBox With {.Width = 200, .Height = 200}
                       Dim n As Integer
                       Assert.Equal(EnumObjectSelect.mm_Rect, Pick(pict, 80, 80, n)) : Assert.Equal(2, n)
                       Pick(pict, 20, 20, n)
                       Assert.Equal(1, n)
                       ' the editor's default instance, made here only for this call, goes again after it
                       Dim made As Boolean = My.MyProject.Forms.m_CommentInfo Is Nothing
                       My.MyProject.Forms.CommentInfo.MoveToTop()
                       If made Then My.MyProject.Forms.CommentInfo.Dispose()
                       Assert.True(mRectObject.colRect(0)("1").Zorder > mRectObject.colRect(0)("2").Zorder)
                       Pick(pict, 80, 80, n)
                       Assert.Equal(1, n)
                   End Using
               End Sub)
        End Sub

    End Class

    Public Class PictureWithObjectsSaveTests
        Inherits DrawingSetup

        ' 画像を別名で保存(オブジェクトを含む) saves the selected album picture at its own size
        ' with its objects drawn where they lie on its frame, and keeps its shooting date.
        <Fact>
        Public Sub SavedPictureCarriesItsObjectsScaledToThePicture()
            StartMainWindow()
            Dim dir = NewFolder("pobj")
            Dim target = IO.Path.Combine(dir, "out.jpg")
            Dim frame As SizeF
            Ui(Sub() cAlbumObjectDraw.GetAlbumPictureSize(1, frame, cPublicVar.m_FlagPaperSize, True))
            Assert.True(frame.Width > 0 AndAlso frame.Height > 0)
            ' a picture of the frame's proportions fills the frame
            Dim h As Integer = CInt(200 * frame.Height / frame.Width)
            ImageSupport.MakeJpeg(IO.Path.Combine(cPublicVar.m_AlbumTempDataFolderPath, "pobj.jpg"), 200, h, "2020:02:03 04:05:06")
            Ui(Sub()
                   ReDim Preserve cPublicVar.PicArray(Math.Max(1, GetUbound(cPublicVar.PicArray, 0)))
                   cPublicVar.PicArray(1) = "pobj.jpg"
                   cPublicVar.m_SelectedPicNum = 1
                   ' no objects but a yellow rectangle over the middle half of the frame
                   cAlbumObjectArray.ResetAlbumTotalObject(GetUbound(cPublicVar.PicArray, 0), False, False, True)
                   cPicSizeRate.SetPicSizeRateArray(GetUbound(cPublicVar.PicArray, 0))     ' fitted, centred
                   m_colRect(0).Add("1", Rect(frame.Width / 4, frame.Height / 4, frame.Width * 3 / 4, frame.Height * 3 / 4, 26, 1))
                   RectArray(0, 1) = 1
               End Sub)
            TestSupport.Answer = Function(f As Form)
                                     If f.Text <> "画像を別名で保存(オブジェクトを含む)" Then Return False
                                     Dim all As New List(Of Control)
                                     Dim walk As Action(Of Control) = Nothing
                                     walk = Sub(c)
                                                all.Add(c)
                                                For Each x As Control In c.Controls : walk(x) : Next
                                            End Sub
                                     walk(f)
                                     all.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*.")).Text = target   ' the file name, not the type
                                     all.OfType(Of Button)().First(Function(b) b.Text <> "Cancel" AndAlso b.Text <> "Help" AndAlso b.Text <> "").PerformClick()
                                     Return True
                                 End Function
            ImageSupport.WaitIdle()
            Try
                Ui(Sub() My.MyProject.Forms.Thumbnail.mnuPicturePLusObjectSave.PerformClick())
            Finally
                TestSupport.Answer = Nothing
            End Try
            Assert.True(IO.File.Exists(target), String.Join(" / ", TestSupport.Answered))
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(target)))
                Assert.Equal(200, b.Width) : Assert.Equal(h, b.Height)
                Assert.True(ImageSupport.Near(b.GetPixel(100, h \ 2), 255, 255, 0), b.GetPixel(100, h \ 2).ToString())      ' the rectangle
                Assert.True(ImageSupport.Near(b.GetPixel(30, h \ 2), 255, 0, 0), b.GetPixel(30, h \ 2).ToString())         ' red left of it
                Assert.True(ImageSupport.Near(b.GetPixel(180, h - 4), 0, 0, 255), b.GetPixel(180, h - 4).ToString())        ' blue right below
            End Using
            Dim shot As String = New String(vbNullChar, 30)
            Assert.NotEqual(0, cDrawPicture.GetTimeInfo(target, shot))
            Assert.StartsWith("2020:02:03 04:05:06", shot)
        End Sub

    End Class

    Public Class ObjectSaveReadTests
        Inherits DrawingSetup

        Private Shared Function ModuleType(ByVal name As String) As Type
            Return GetType(cRect).Assembly.GetType("FreePhotomasterPro.NET." & name)
        End Function

        ''' <summary>Every settable plain property gets a value of its own (1, 2.5, True, "s3", ...).</summary>
        Private Shared Sub Fill(ByVal obj As Object, ByRef n As Integer)
            For Each p In obj.GetType().GetProperties()
                If Not p.CanWrite OrElse p.GetIndexParameters().Length > 0 Then Continue For
                If p.Name = "FlagGrouped" OrElse p.Name = "GroupObjNum" OrElse p.Name = "FlagBKBoard" OrElse p.Name = "NumPoint" Then Continue For
                n += 1
                Dim t = p.PropertyType
                If t Is GetType(Integer) Then
                    p.SetValue(obj, n)
                ElseIf t Is GetType(Single) Then
                    p.SetValue(obj, n + 0.5F)
                ElseIf t Is GetType(Boolean) Then
                    p.SetValue(obj, True)
                ElseIf t Is GetType(String) Then
                    p.SetValue(obj, "s" & n)
                ElseIf t.IsEnum Then
                    Dim vs = [Enum].GetValues(t)
                    p.SetValue(obj, vs.GetValue(vs.Length - 1))
                End If
            Next
        End Sub

        ''' <summary>The plain properties of b that differ from a, except those named in skip (not in the record).</summary>
        Private Shared Function Diffs(ByVal a As Object, ByVal b As Object, ByVal skip As String) As IEnumerable(Of String)
            Dim d As New List(Of String)
            For Each p In a.GetType().GetProperties()
                If Not p.CanRead OrElse p.GetIndexParameters().Length > 0 OrElse (" " & skip & " ").Contains(" " & p.Name & " ") Then Continue For
                Dim t = p.PropertyType
                If Not (t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String)) Then Continue For
                If Not Equals(p.GetValue(a), p.GetValue(b)) Then d.Add(a.GetType().Name & "." & p.Name & ": " & CStr(p.GetValue(a)) & " <> " & CStr(p.GetValue(b)))
            Next
            Return d
        End Function

        ' Every object kind of a picture is written by the album writer (WriteObjectInfo) and read
        ' back by the album reader (ReadObjectInfoByBlock) with all its fields.
        <Fact>
        Public Sub EveryKindComesBackWithAllItsFields()
            Dim dir = NewFolder("obj")
            Ui(Sub()
                   ResetObjects()
                   cAlbumObjectArray.ResetAlbumTotalObject(1, False, False, True)
                   mFileSave.ResetExcludeSaveFlag()
                   cPublicVar.m_SavedDPI = 0
                   Dim n As Integer = 0
                   Dim made As New List(Of Tuple(Of Hashtable, Object, String))
                   ' skip: what the record of that kind does not hold (run-time state, values the
                   ' reader derives, settings the file format never had)
                   Dim put = Sub(col As Hashtable, counts(,) As Integer, obj As Object, skip As String)
                                 Fill(obj, n)
                                 counts(0, 1) += 1
                                 col.Add(CStr(counts(0, 1)), obj)
                                 made.Add(Tuple.Create(col, obj, skip))
                             End Sub
                   put(m_colRect(0), RectArray, New cRect, "")
                   put(m_colBrackets(0), BracketsArray, New cRect, "")
                   put(m_colCurlyBrace(0), CurlyBraceArray, New cRect, "")
                   put(m_colLeftBracket(0), LeftBracketArray, New cRect, "")
                   put(m_colLine(0), LineArray, New cLine, "FlagTextBoxShow")
                   put(m_colArrow(0), ArrowArray, New cLine, "FlagTextBoxShow")
                   put(m_colEllipse(0), EllipseArray, New cEllipse, "")
                   put(m_colTateTextBox(0), TateTextBoxArray, New cTextBox, "")
                   put(m_colYokoTextBox(0), YokoTextBoxArray, New cTextBox, "")
                   put(m_colClipPic(0), ClipPicArray, New cClipPic, "Handle PicType FlagAlphaBlend AlphaBlendPercent")
                   put(m_colLineBalloon(0), LineBalloonArray, New cLineBalloon, "")
                   Dim poly As New cPolygon
                   poly.PX(0) = 1.5F : poly.PY(0) = 2.5F : poly.PX(1) = 30.5F : poly.PY(1) = 4.5F : poly.PX(2) = 9.5F : poly.PY(2) = 40.5F
                   put(m_colPolygon(0), PolygonArray, poly, "CenterX CenterY Rect_tlX Rect_tlY Rect_brX Rect_brY")
                   put(m_colPole(0), PoleArray, New cPole, "FlagAlphaBlend AlphaBlendPercent")
                   put(m_colLead(0), LeadArray, New cLead, "RectAlignH RectULine Orientation EndArrowHeadStyle EndArrowHeadSize FlagAlphaBlend AlphaBlendPercent")
                   put(m_colMeasure(0), MeasureArray, New cMeasure, "")
                   ' an auxiliary line keeps only its ends, colour, weight and pen
                   put(m_colAddLine(0), AddLineArray, New cLine, "BeginArrowHeadStyle BeginArrowHeadSize EndArrowHeadStyle EndArrowHeadSize Zorder FlagMeasured MeasureObjNum BackColorIndex RectFontName RectFontBold RectFontSize RectFontColorIndex FlagTextBoxShow")
                   ' the first rectangle and the first line grouped
                   Dim grp As New cGroup With {.PX1 = 1.5F, .PY1 = 2.5F, .PX2 = 90.5F, .PY2 = 80.5F}
                   grp.MemberClass(0) = EnumObjectSelect.mm_Rect : grp.MemberObjNum(0) = 1
                   grp.MemberClass(1) = EnumObjectSelect.mm_Line : grp.MemberObjNum(1) = 1
                   m_colRect(0)("1").GroupObjNum = 1
                   m_colLine(0)("1").GroupObjNum = 1
                   put(m_colGroup(0), GroupArray, grp, "")
                   Dim file = IO.Path.Combine(dir, "obj.alb")
                   Using sw As New IO.StreamWriter(file, False, cAlbum1.GetPhotomasEncoding(file, cAlbum1.EnumFileReadOrSave.MM_FileSave))
                       ModuleType("mFileSave").GetMethod("WriteObjectInfo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, New Object() {0, sw})
                   End Using
                   Dim reader = ModuleType("mFileOpenNew")
                   Const np = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
                   reader.GetMethod("LoadXDataArrayList", np).Invoke(Nothing, New Object() {file})
                   Dim args As Object() = {0, 0, mFileSave.NewVersion, False, False}
                   reader.GetMethod("ReadObjectInfoByBlock", np).Invoke(Nothing, args)
                   Dim d As New List(Of String)
                   For Each m In made
                       Assert.NotNull(m.Item1("1"))
                       d.AddRange(Diffs(m.Item2, m.Item1("1"), m.Item3))
                   Next
                   Assert.True(d.Count = 0, String.Join("; ", d))
                   Dim g2 As cGroup = m_colGroup(0)("1")
                   Assert.Equal(2, g2.MemberNum)
                   Assert.Equal(EnumObjectSelect.mm_Line, g2.MemberClass(1)) : Assert.Equal(1, g2.MemberObjNum(1))
                   Assert.True(m_colRect(0)("1").FlagGrouped) : Assert.Equal(1, m_colRect(0)("1").GroupObjNum)
                   Dim p2 As cPolygon = m_colPolygon(0)("1")
                   Assert.Equal(3, p2.NumPoint)
                   Assert.Equal(9.5F, p2.PX(2)) : Assert.Equal(40.5F, p2.PY(2))
               End Sub)
        End Sub

    End Class

    Public Class ObjectDrawTests
        Inherits DrawingSetup

        ' A rectangle drawn by its GDI routine through the stand-in device context of a bitmap.
        <Fact>
        Public Sub DrawRectFillsInsideAndDrawsFrameInItsColours()
            Ui(Sub()
                   ResetObjects()
                   Dim r = Rect(20, 10, 80, 50, 26, 1)      ' yellow inside, red frame
                   r.LineWeightIndex = 6                      ' 3 pt
                   Using b As New Bitmap(100, 60), g = Graphics.FromImage(b)
                       g.Clear(Color.White)
                       Dim hdc As Integer = g.GetHdc().ToInt32
                       DrawRect(hdc, 1, r)
                       g.ReleaseHdc(hdc)
                       g.Flush()
                       Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb, b.GetPixel(50, 30).ToArgb)
                       Assert.Equal(Color.Red.ToArgb, b.GetPixel(20, 30).ToArgb)
                       Assert.Equal(Color.Red.ToArgb, b.GetPixel(50, 10).ToArgb)
                       Assert.Equal(Color.White.ToArgb, b.GetPixel(10, 30).ToArgb)
                       Assert.Equal(Color.White.ToArgb, b.GetPixel(90, 55).ToArgb)
                   End Using
               End Sub)
        End Sub

        ' An ellipse turned a quarter (its rotation in radians, as the format dialog stores it) is
        ' drawn standing: filled above its centre, not beside it.
        <Fact>
        Public Sub TurnedEllipseIsDrawnByItsRotationInRadians()
            Ui(Sub()
                   ResetObjects()
                   Dim e As New cEllipse With {.PX1 = 10, .PY1 = 40, .PX2 = 90, .PY2 = 60, .BackColorIndex = 26, .LineColorIndex = 26, .LineWeightIndex = 3, .rotation = CSng(Math.PI / 2)}
                   Using b As New Bitmap(100, 100), g = Graphics.FromImage(b)
                       g.Clear(Color.White)
                       Dim hdc As Integer = g.GetHdc().ToInt32
                       DrawEllipse(hdc, 1, e)
                       g.ReleaseHdc(hdc)
                       g.Flush()
                       Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb, b.GetPixel(50, 20).ToArgb)
                       Assert.Equal(Color.White.ToArgb, b.GetPixel(80, 50).ToArgb)
                   End Using
               End Sub)
        End Sub

        ' A pole of 10 drawn 200 pixels long, stripes every 1 after an excluded distance of 2.25:
        ' the first stripe is the rest of that interval, 0.75 (15 pixels), and nothing is drawn
        ' before the pole's start.
        <Fact>
        Public Sub PoleStripesStartAtThePoleAfterAnExcludedDistance()
            Ui(Sub()
                   ResetObjects()
                   Dim p As New cPole With {.PX1 = 10, .PY1 = 30, .PX2 = 210, .PY2 = 30, .Distance = 10, .PoleInterval = 1, .ExcludedDistance = 2.25F,
                                            .PoleWidth = 5, .PoleForeColorIndex = 26, .PoleBackColorIndex = 16, .FlagEndRightAngle = True, .PenStyle = mObjectCommon.cPenStyle.mm_PS_NULL}
                   Using b As New Bitmap(220, 60), g = Graphics.FromImage(b)
                       g.Clear(Color.White)
                       DrawPole(g, 1, p)
                       Assert.Equal(Color.White.ToArgb, b.GetPixel(7, 30).ToArgb)
                       Assert.Equal(Color.FromArgb(255, 255, 0).ToArgb, b.GetPixel(18, 30).ToArgb)
                       Assert.Equal(Color.Red.ToArgb, b.GetPixel(35, 30).ToArgb)
                   End Using
               End Sub)
        End Sub

    End Class

End Namespace
