Option Strict Off
Option Explicit On

Imports System.Reflection

Namespace FreePhotomasterPro.NET

    ''' <summary>The picture editor (frmThumbNailPicEdit) on a picture drawn by the test.</summary>
    Public Class PictureEditorTests

        ' 120 x 80, colour (100, 150, 200) with a black 30 x 20 square at the top left.
        Private Shared ReadOnly Field As Color = Color.FromArgb(100, 150, 200)

        ''' <summary>Starts the main window and chooses folder dir in its folder tree.</summary>
        Friend Shared Function ShowFolder(ByVal dir As String) As Thumbnail
            Return TestSupport.ShowFolderThumbnails(dir)
        End Function

        ''' <summary>Clicks the thumbnail of file number index (0 = first) in the thumbnail pane,
        ''' found by clicking over the pane until that picture alone is selected.</summary>
        Friend Shared Sub ClickThumbnail(ByVal main As Thumbnail, ByVal index As Integer)
            Dim until = Date.Now.AddSeconds(10)
            Do
                Dim hit = Ui(Function()
                                 For y As Integer = 4 To main.PicPanel.Height - 1 Step 8
                                     For x As Integer = 4 To main.PicPanel.Width - 1 Step 8
                                         Mouse(main.PicPanel, "MouseDown", x, y)
                                         Mouse(main.PicPanel, "MouseUp", x, y)
                                         If cPublicVar.m_SelectedTotalNum = 1 AndAlso cPublicVar.PicNumStorage(1) = index Then Return True
                                     Next
                                 Next
                                 Return False
                             End Function)
                If hit Then Exit Sub
                Pump(300)
            Loop Until Date.Now > until
            Assert.Fail("thumbnail " & index & " not found in the pane")
        End Sub

        ''' <summary>Opens the editor on a picture file from the main window (its modal dialog keeps
        ''' running while the test goes on).</summary>
        Friend Shared Function OpenEditor(ByVal file As String) As frmThumbNailPicEdit
            Dim main = ShowFolder(IO.Path.GetDirectoryName(file))
            ClickThumbnail(main, 0)
            Dim f As frmThumbNailPicEdit = Nothing
            Dim until = Date.Now.AddSeconds(20)
            Dim clicked As Boolean = True
            Do
                ' the main window ignores the click while its album pane draws: then it is clicked again
                If clicked Then
                    clicked = False
                    TestSupport.WaitUntilDrawn()
                    Ui(Sub() main.BeginInvoke(New MethodInvoker(Sub()
                                                                    main.btnThumbNailPicEdit.PerformClick()
                                                                    clicked = True
                                                                End Sub)))
                End If
                Pump(200)
                f = Ui(Function() My.MyProject.Forms.frmThumbNailPicEdit)
            Loop Until Ui(Function() f.Visible AndAlso f.GethBitmap() <> 0) OrElse Date.Now > until
            Pump(300)
            Return f
        End Function

        Friend Shared Sub CloseEditor(ByVal f As Form)
            TestSupport.Answer = Nothing
            Ui(Sub() f.Close())
            Pump(300)
        End Sub

        ''' <summary>A copy of the picture behind a bitmap handle of the program.</summary>
        Friend Shared Function Pixels(ByVal h As Integer) As Bitmap
            Return TestSupport.Ui(Function() New Bitmap(cDrawPicture.GetBitmapImage(h)))
        End Function

        ''' <summary>Raises a mouse event on a control as Windows Forms does (OnMouseDown/Move/Up).</summary>
        Friend Shared Sub Mouse(ByVal c As Control, ByVal what As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal b As MouseButtons = MouseButtons.Left)
            TestSupport.Ui(Sub() GetType(Control).GetMethod("On" & what, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {New MouseEventArgs(b, 1, x, y, 0)}))
        End Sub

        ''' <summary>A button of the form (at any depth) with the given text, spaces ignored.</summary>
        Friend Shared Function FindButton(ByVal c As Control, ByVal text As String) As Button
            For Each x As Control In c.Controls
                If TypeOf x Is Button AndAlso x.Text.Trim() = text Then Return DirectCast(x, Button)
                Dim b = FindButton(x, text)
                If b IsNot Nothing Then Return b
            Next
            Return Nothing
        End Function

        ''' <summary>Answers the next dialogs of type T by pressing the button with the given text
        ''' (added to the answers already set). The press is posted, so that a dialog it opens is
        ''' answered too; it waits for the dialog's second sighting, and for its FlagFormShown when it
        ''' has one (its Shown handler pumps messages before it has filled its controls).</summary>
        Friend Shared Sub Press(Of T As Form)(ByVal buttonText As String, Optional ByVal before As Action(Of Form) = Nothing)
            Dim earlier = TestSupport.Answer
            Dim pressed As New HashSet(Of Form)
            Dim seen As New HashSet(Of Form)
            TestSupport.Answer = Function(d)
                                     If TypeOf d Is T Then
                                         If pressed.Contains(d) Then Return True
                                         If seen.Add(d) Then Return True
                                         Dim flag = d.GetType().GetField("FlagFormShown", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
                                         If flag IsNot Nothing AndAlso Not CBool(flag.GetValue(d)) Then Return True
                                         Dim b = FindButton(d, buttonText)
                                         If b IsNot Nothing Then
                                             pressed.Add(d)
                                             d.BeginInvoke(New MethodInvoker(Sub()
                                                                                 If before IsNot Nothing Then before(d)
                                                                                 b.PerformClick()
                                                                                 pressed.Remove(d)
                                                                             End Sub))
                                             Return True
                                         End If
                                     End If
                                     Return earlier IsNot Nothing AndAlso earlier(d)
                                 End Function
        End Sub

        Private Shared Function NewPicture(ByVal name As String) As String
            Return TestSupport.MakePicture(IO.Path.Combine(TestSupport.NewFolder("pe"), name), 120, 80, Field)
        End Function

        <Fact>
        Public Sub EditorOpensOnTheSelectedPicture()
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                Using b = Pixels(TestSupport.Ui(Function() f.GethBitmap()))
                    Assert.Equal(New Size(120, 80), b.Size)
                    Assert.Equal(Field.ToArgb(), b.GetPixel(100, 60).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        <Fact>
        Public Sub BrightnessDialogAddsItsPercentToEveryLevel()
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                Press(Of frmArrange)("OK", Sub(d) d.Controls.OfType(Of NumericUpDown)().First().Value = 20)
                TestSupport.Ui(Sub() f.明るさコントラストガンマ補正ToolStripButton4.PerformClick())
                ' 20 % of 255 = 51 is added to each channel, clipped at 255.
                Using b = Pixels(TestSupport.Ui(Function() f.GethBitmap()))
                    Assert.Equal(Color.FromArgb(151, 201, 251).ToArgb(), b.GetPixel(100, 60).ToArgb())
                    Assert.Equal(Color.FromArgb(51, 51, 51).ToArgb(), b.GetPixel(5, 5).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        <Fact>
        Public Sub Right90TurnsThePictureClockwise()
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                TestSupport.Ui(Sub() f.mnuR90Rotate.PerformClick())
                Using b = Pixels(TestSupport.Ui(Function() f.GethBitmap()))
                    Assert.Equal(New Size(80, 120), b.Size)
                    ' the black top-left corner is now at the top right
                    Assert.Equal(Color.Black.ToArgb(), b.GetPixel(75, 5).ToArgb())
                    Assert.Equal(Field.ToArgb(), b.GetPixel(5, 5).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        <Fact>
        Public Sub RectangleTrimKeepsTheDraggedPart()
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                Dim r = cPublicVar.m_PicRect
                Dim k As Double = (r.intRight - r.intLeft) / 120.0
                TestSupport.Ui(Sub() f.範囲設定ToolStripButton1.PerformClick())
                ' drag over picture pixels (0, 0) - (30, 20): the black square
                Mouse(f.PicView, "MouseDown", r.intLeft, r.intTop)
                Mouse(f.PicView, "MouseMove", CInt(r.intLeft + 15 * k), CInt(r.intTop + 10 * k))
                Mouse(f.PicView, "MouseMove", CInt(r.intLeft + 30 * k), CInt(r.intTop + 20 * k))
                Mouse(f.PicView, "MouseUp", CInt(r.intLeft + 30 * k), CInt(r.intTop + 20 * k))
                TestSupport.Ui(Sub() f.mnuTrim.PerformClick())
                Using b = Pixels(TestSupport.Ui(Function() f.GethBitmap()))
                    Assert.InRange(b.Width, 29, 31)
                    Assert.InRange(b.Height, 19, 21)
                    Assert.Equal(Color.Black.ToArgb(), b.GetPixel(b.Width \ 2, b.Height \ 2).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        <Fact>
        Public Sub RectangleAutoshapeIsSavedIntoThePicture()
            Dim file = NewPicture("a.bmp")
            Dim f = OpenEditor(file)
            Try
                TestSupport.Ui(Sub() f.長方形ToolStripButton2.PerformClick())
                Mouse(f.PicView, "MouseDown", 40, 30)
                Mouse(f.PicView, "MouseMove", 70, 50)
                Mouse(f.PicView, "MouseMove", 100, 70)
                Mouse(f.PicView, "MouseUp", 100, 70)
                Press(Of frmThumbNailPicEditSaved)("OK")
                TestSupport.Ui(Sub() f.上書き保存ToolStripButton1.PerformClick())
                Using b As New Bitmap(file)
                    Assert.Equal(New Size(120, 80), b.Size)
                    Assert.Equal(Field.ToArgb(), b.GetPixel(20, 60).ToArgb())
                    Assert.NotEqual(Field.ToArgb(), b.GetPixel(40, 50).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' The format dialog of a selected rectangle moves it to the position typed (its left
        ' edge to 0 cm: the 60 x 40 box at (40, 30) goes to (0, 30)).
        <Fact>
        Public Sub FormatDialogMovesTheSelectedRectangle()
            Dim file = NewPicture("a.bmp")
            Dim f = OpenEditor(file)
            Try
                Ui(Sub() f.長方形ToolStripButton2.PerformClick())
                Mouse(f.PicView, "MouseDown", 40, 30)
                Mouse(f.PicView, "MouseMove", 100, 70)
                Mouse(f.PicView, "MouseUp", 100, 70)
                Press(Of frmObjectFormat)("OK", Sub(d)
                                                    DirectCast(d, frmObjectFormat).SSTab1.SelectedIndex = 0
                                                    DirectCast(d, frmObjectFormat).txtPos0.Text = "0"
                                                End Sub)
                Ui(Sub() f.mnuObjectFormat.PerformClick())
                TestSupport.Answer = Nothing
                Press(Of frmThumbNailPicEditSaved)("OK")
                Ui(Sub() f.上書き保存ToolStripButton1.PerformClick())
                Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                    Assert.NotEqual(Field.ToArgb(), b.GetPixel(30, 50).ToArgb())
                    Assert.Equal(Field.ToArgb(), b.GetPixel(80, 50).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' 名前を付けて保存 writes the edited picture to the name chosen, as a BMP and as a TIFF that
        ' read back, and leaves the file it was opened from as it was.
        <Fact>
        Public Sub SaveAsWritesTheNewFileAndKeepsTheOriginal()
            For Each ext In {".bmp", ".tif"}
                Dim file = NewPicture("a" & ext)
                Dim before = IO.File.ReadAllBytes(file)
                Dim saved = IO.Path.Combine(TestSupport.NewFolder("pe"), "b" & ext)
                Dim f = OpenEditor(file)
                Try
                    Ui(Sub() f.mnuR90Rotate.PerformClick())
                    ' the dialog opens in an empty folder (Mono's file dialog hangs closing on a folder
                    ' of pictures while it makes their thumbnails)
                    Ui(Sub() mFileSave.m_frmThumbNailPicEditSaveAsFolderPath = IO.Path.GetDirectoryName(saved))
                    BlackboardTests.AnswerFileDialog(saved)
                    Press(Of frmThumbNailPicEditSaved)("OK")
                    Ui(Sub() f.名前を付けて保存ToolStripButton1.PerformClick())
                    Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(saved)))
                        Assert.Equal(New Size(80, 120), b.Size)
                        Assert.Equal(Color.Black.ToArgb(), b.GetPixel(75, 5).ToArgb())
                    End Using
                    Assert.Equal(before, IO.File.ReadAllBytes(file))
                Finally
                    CloseEditor(f)
                End Try
            Next
        End Sub

        ' A save as a type the editor can't write (.xyz) fails and gives back the device context
        ' it took of its Graphics: one left taken can't be disposed by the collector's finalizer,
        ' which ends the program (the Win32 stand-in keeps a DC under each hdc value until released).
        <Fact>
        Public Sub FailedSaveAsGivesBackItsDeviceContext()
            Dim saved = IO.Path.Combine(TestSupport.NewFolder("pe"), "b.xyz")
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                Ui(Sub() mFileSave.m_frmThumbNailPicEditSaveAsFolderPath = IO.Path.GetDirectoryName(saved))
                BlackboardTests.AnswerFileDialog(saved)
                Ui(Sub() f.名前を付けて保存ToolStripButton1.PerformClick())
                Assert.False(IO.File.Exists(saved))
                Dim table = CType(GetType(GdiHandles).GetField("table", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), IDictionary)
                Assert.DoesNotContain(table.Values.OfType(Of GdiDC)(), Function(d) d.Surface <> IntPtr.Zero AndAlso NativeAddress.HdcOut(d.Surface))
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' Overwriting a JPEG asks for its save conditions first; Cancel there writes nothing,
        ' OK writes the corrected picture over the file.
        <Fact>
        Public Sub JpegOverwriteAsksItsConditionsAndCancelWritesNothing()
            Dim file = NewPicture("a.jpg")
            Dim before = IO.File.ReadAllBytes(file)
            Dim f = OpenEditor(file)
            Try
                Press(Of frmArrange)("OK", Sub(d) d.Controls.OfType(Of NumericUpDown)().First().Value = -30)
                Ui(Sub() f.明るさコントラストガンマ補正ToolStripButton4.PerformClick())
                TestSupport.Answer = Nothing
                Press(Of frmThumbNailPicEditJPEGSaveCondition)("キャンセル")
                Ui(Sub() f.上書き保存ToolStripButton1.PerformClick())
                Assert.Equal(before, IO.File.ReadAllBytes(file))
                TestSupport.Answer = Nothing
                Press(Of frmThumbNailPicEditJPEGSaveCondition)("OK")
                Press(Of frmThumbNailPicEditSaved)("OK")
                Ui(Sub() f.上書き保存ToolStripButton1.PerformClick())
                ' 30 % of 255 = 77 (rounded) darker: (100, 150, 200) becomes about (23, 73, 123)
                Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                    Dim c = b.GetPixel(100, 60)
                    Assert.InRange(CInt(c.R), 15, 31)
                    Assert.InRange(CInt(c.G), 65, 81)
                    Assert.InRange(CInt(c.B), 115, 131)
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' ノイズ除去 (a median filter) takes out a lone white pixel in the field.
        <Fact>
        Public Sub NoiseRemovalTakesOutALonePixel()
            Dim file = NewPicture("a.bmp")
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                b.SetPixel(100, 60, Color.White)
                b.Save(file, Imaging.ImageFormat.Bmp)
            End Using
            Dim f = OpenEditor(file)
            Try
                Ui(Sub() f.ノイズ除去ToolStripButton4.PerformClick())
                Using b = Pixels(Ui(Function() f.GethBitmap()))
                    Assert.Equal(Field.ToArgb(), b.GetPixel(100, 60).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' A freeform (clicks, ended by a double click) or lasso (a drag) selection over the
        ' triangle (10, 10) (90, 10) (50, 70) trims the picture to its 80 x 60 bounding box, white
        ' outside the outline.
        <Theory>
        <InlineData(False)>
        <InlineData(True)>
        Public Sub FreeformAndLassoSelectionTrimTheirOutline(ByVal lasso As Boolean)
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                Dim r = cPublicVar.m_PicRect
                Dim k As Double = (r.intRight - r.intLeft) / 120.0
                Dim pts = {New Point(10, 10), New Point(90, 10), New Point(50, 70)}.Select(Function(q) New Point(CInt(r.intLeft + q.X * k), CInt(r.intTop + q.Y * k))).ToArray()
                If lasso Then
                    Ui(Sub() f.投げ縄ToolStripButton1.PerformClick())
                    Mouse(f.PicView, "MouseDown", pts(0).X, pts(0).Y)
                    For Each q In pts.Concat({pts(0)})
                        Mouse(f.PicView, "MouseMove", q.X, q.Y)
                    Next
                    Mouse(f.PicView, "MouseUp", pts(0).X, pts(0).Y)
                Else
                    Ui(Sub() f.任意形範囲設定ToolStripButton1.PerformClick())
                    For Each q In pts
                        Mouse(f.PicView, "MouseDown", q.X, q.Y)
                        Mouse(f.PicView, "MouseUp", q.X, q.Y)
                    Next
                    Ui(Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.PicView, {EventArgs.Empty}))
                End If
                Ui(Sub() f.トリミングToolStripMenuItem.PerformClick())
                Using b = Pixels(Ui(Function() f.GethBitmap()))
                    Assert.InRange(b.Width, 78, 82)
                    Assert.InRange(b.Height, 58, 62)
                    Assert.Equal(Field.ToArgb(), b.GetPixel(b.Width \ 2, b.Height \ 3).ToArgb())
                    Assert.Equal(Color.White.ToArgb(), b.GetPixel(3, b.Height - 4).ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' Zoomed in, a freeform selection keeps its fourth click: only a click near the first
        ' point on the screen closes the outline.
        <Fact>
        Public Sub ZoomedFreeformSelectionKeepsEveryClickedPoint()
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                For i = 1 To 5
                    Ui(Sub() f.拡大ToolStripButton1.PerformClick())
                Next
                Dim r = cPublicVar.m_PicRect
                Dim k As Double = (r.intRight - r.intLeft) / 120.0
                Dim ps = Ui(Function() f.PageScale)
                Assert.True(ps > 1.5)
                ' (110, 70), (110, 40), (70, 40), then a point far from the first one on the screen:
                ' where the first one lies divided by the zoom, about (55, 35)
                Dim pts = {New Point(110, 70), New Point(110, 40), New Point(70, 40)}.Select(Function(q) New Point(CInt(r.intLeft + q.X * k), CInt(r.intTop + q.Y * k))).ToList()
                pts.Add(New Point(CInt(pts(0).X / ps), CInt(pts(0).Y / ps)))
                Dim last = New PointF(CSng((pts(3).X - r.intLeft) / k), CSng((pts(3).Y - r.intTop) / k))
                Ui(Sub() f.任意形範囲設定ToolStripButton1.PerformClick())
                For Each q In pts
                    Mouse(f.PicView, "MouseDown", q.X, q.Y)
                    Mouse(f.PicView, "MouseUp", q.X, q.Y)
                Next
                Ui(Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.PicView, {EventArgs.Empty}))
                Ui(Sub() f.トリミングToolStripMenuItem.PerformClick())
                Using b = Pixels(Ui(Function() f.GethBitmap()))
                    Assert.InRange(b.Width, 110 - last.X - 2, 110 - last.X + 2)
                    Assert.InRange(b.Height, 70 - last.Y - 2, 70 - last.Y + 2)
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' A survey pole given by two clicks is drawn and saved into the picture; a lead line
        ' after it is kept too.
        <Fact>
        Public Sub SurveyPoleIsSavedIntoThePicture()
            Dim file = NewPicture("a.bmp")
            Dim f = OpenEditor(file)
            Try
                Press(Of frmPoleSelect)("OK")
                Ui(Sub() f.測量ポールToolStripButton5.PerformClick())
                For Each x In {20, 100}
                    Mouse(f.PicView, "MouseDown", x, 50)
                    Mouse(f.PicView, "MouseUp", x, 50)
                Next
                Press(Of frmLeadSetting)("OK")
                Ui(Sub() f.引き出し線ToolStripButton5.PerformClick())
                For Each q In {New Point(30, 20), New Point(60, 10), New Point(90, 10)}
                    Mouse(f.PicView, "MouseDown", q.X, q.Y)
                    Mouse(f.PicView, "MouseUp", q.X, q.Y)
                Next
                Assert.Equal(1, Ui(Function() mLeadObject.LeadNum(0)))
                Press(Of frmThumbNailPicEditSaved)("OK")
                Ui(Sub() f.上書き保存ToolStripButton1.PerformClick())
                Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                    Assert.Contains(Enumerable.Range(46, 9), Function(y) b.GetPixel(60, y).ToArgb() <> Field.ToArgb())
                End Using
            Finally
                CloseEditor(f)
            End Try
        End Sub

        ' A red-white scale drawn as one run (two bands) and copied by a Ctrl drag stays one run:
        ' both copies carry the run number of the first copy.
        <Fact>
        Public Sub CopiedScaleRunStaysOneRun()
            Dim f = OpenEditor(NewPicture("a.bmp"))
            Try
                Press(Of frmPoleLinkSelect)("OK", Sub(d) DirectCast(d, frmPoleLinkSelect).OptMultiple.Checked = True)
                Ui(Sub() f.赤白帯距離スケールToolStripButton5.PerformClick())
                For Each x In {20, 60, 100}
                    Mouse(f.PicView, "MouseDown", x, 30)
                    Mouse(f.PicView, "MouseUp", x, 30)
                Next
                TestSupport.Answer = Nothing
                Press(Of frmPoleLinkSetting)("OK")
                Mouse(f.PicView, "MouseDown", 100, 30, MouseButtons.Right)
                Assert.Equal(2, Ui(Function() mPoleObject.PoleNum(0)))
                Ui(Sub() f.mnuAllObjectSelect.PerformClick())
                ' the drop of the Ctrl drag (its key can't be held here)
                Ui(Sub() GetType(frmThumbNailPicEdit).GetMethod("CopyDrawClass", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {f.PicView, 0, f.PageScale, 0.0F, 0.0F, 60.0F, 60.0F}))
                Assert.Equal(4, Ui(Function() mPoleObject.PoleNum(0)))
                Assert.Equal(3, Ui(Function() CType(mPoleObject.colPole(0).Item("3"), cPole).StartID))
                Assert.Equal(3, Ui(Function() CType(mPoleObject.colPole(0).Item("4"), cPole).StartID))
            Finally
                CloseEditor(f)
            End Try
        End Sub

    End Class

    ''' <summary>The auto-level wizard: on the picture of the editor, and on a thumbnail.</summary>
    Public Class AutoLevelWizardTests

        ' 120 x 80 in two greys, 60 and 180: a narrow range of levels.
        Private Shared Function LowContrastPicture(ByVal ext As String) As String
            Dim file = IO.Path.Combine(TestSupport.NewFolder("al"), "a" & ext)
            Using b As New Bitmap(120, 80)
                Using g = Graphics.FromImage(b)
                    g.Clear(Color.FromArgb(180, 180, 180))
                    g.FillRectangle(New SolidBrush(Color.FromArgb(60, 60, 60)), 0, 0, 60, 80)
                End Using
                b.Save(file, If(ext = ".bmp", Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Jpeg))
            End Using
            Return file
        End Function

        ' The levels between the black point SP and the white point WP that the analysis found are
        ' spread over 0-255.
        Private Shared Function Stretched(ByVal v As Integer) As Integer
            Dim info = mAutoLevel.m_LevelCorrectInfoArray(0)
            Return CInt(Math.Max(0, Math.Min(255, (v - info.SP) * 255.0 / (info.WP - info.SP))))
        End Function

        <Fact>
        Public Sub WizardStretchesTheEditorsPicture()
            Dim f = PictureEditorTests.OpenEditor(LowContrastPicture(".bmp"))
            Try
                PictureEditorTests.Press(Of frmAutoLevelCorrectWizard)("解析開始")
                PictureEditorTests.Press(Of frmAutoLevelCorrect)("補正を実行する")
                Ui(Sub() f.AutoLevelToolStripButton4.PerformClick())
                Assert.NotEqual(mAutoLevel.EnumLevelCorrectKind.MM_None, mAutoLevel.m_LevelCorrectInfoArray(0).LevelCorrectKind)
                Using b = PictureEditorTests.Pixels(Ui(Function() f.GethBitmap()))
                    Assert.Equal(Stretched(60), CInt(b.GetPixel(10, 10).R))
                    Assert.Equal(Stretched(180), CInt(b.GetPixel(100, 10).R))
                    Assert.True(b.GetPixel(10, 10).R < 20 AndAlso b.GetPixel(100, 10).R > 235)
                End Using
            Finally
                PictureEditorTests.CloseEditor(f)
            End Try
        End Sub

        ' From the thumbnail pane the corrected picture overwrites the file, and its original is
        ' kept in the folder original_photo beside it when asked.
        <Fact>
        Public Sub WizardOnAThumbnailOverwritesItAndKeepsTheOriginal()
            Dim file = LowContrastPicture(".jpg")
            Dim before = IO.File.ReadAllBytes(file)
            Dim main = PictureEditorTests.ShowFolder(IO.Path.GetDirectoryName(file))
            PictureEditorTests.ClickThumbnail(main, 0)
            PictureEditorTests.Press(Of frmAutoLevelCorrectThumbNailSaveFolderSetting)("OK", Sub(d) d.Controls.OfType(Of CheckBox)().First().Checked = True)
            PictureEditorTests.Press(Of frmAutoLevelCorrectWizard)("解析開始")
            PictureEditorTests.Press(Of frmAutoLevelCorrect)("補正を実行する")
            Try
                Ui(Sub() main.btnThumbNailAutoLevel.PerformClick())
                Pump(500)
                Dim kept = IO.Path.Combine(IO.Path.GetDirectoryName(file), "original_photo", "a.jpg")
                Assert.True(IO.File.Exists(kept))
                Assert.Equal(before, IO.File.ReadAllBytes(kept))
                Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                    Assert.True(b.GetPixel(10, 10).R < 30, b.GetPixel(10, 10).ToString())
                    Assert.True(b.GetPixel(100, 10).R > 225, b.GetPixel(100, 10).ToString())
                End Using
            Finally
                TestSupport.Answer = Nothing
            End Try
        End Sub

        ' A photo marked as no correction (選択写真を補正なしにする) keeps its row when the list is
        ' shown again, so the rows still match the photos behind them.
        <Fact>
        Public Sub PhotoMarkedAsNoCorrectionKeepsItsRow()
            Dim file = LowContrastPicture(".jpg")
            Dim main = PictureEditorTests.ShowFolder(IO.Path.GetDirectoryName(file))
            PictureEditorTests.ClickThumbnail(main, 0)
            Dim rows = -1
            PictureEditorTests.Press(Of frmAutoLevelCorrectThumbNailSaveFolderSetting)("OK")
            PictureEditorTests.Press(Of frmAutoLevelCorrectWizard)("解析開始")
            PictureEditorTests.Press(Of frmAutoLevelCorrect)("閉じる", Sub(d)
                                                                       Dim f = DirectCast(d, frmAutoLevelCorrect)
                                                                       f.ListView1.Items(0).Selected = True
                                                                       f.btnNoCorrect.PerformClick()
                                                                       f.btnListViewlRefresh.PerformClick()
                                                                       rows = f.ListView1.Items.Count
                                                                   End Sub)
            Try
                Ui(Sub() main.btnThumbNailAutoLevel.PerformClick())
                Pump(500)
                Assert.Equal(1, rows)
            Finally
                TestSupport.Answer = Nothing
            End Try
        End Sub

        ' A valid brightness range of 150-250 (its lower bound above half its upper one): the
        ' curve is fitted to the histogram of a bright picture over that range.
        <Fact>
        Public Sub CurveIsFittedOverARangeStartingAboveTheMiddle()
            Dim hist(255) As UInteger
            For i = 150 To 250
                hist(i) = 100
            Next
            Dim sd(mAutoLevel.m_Dimension) As Double
            mAutoLevel.CalcKinji(hist, sd, 150, 250)
            Dim y As Double = 0
            For i = 0 To mAutoLevel.m_Dimension
                y += sd(i) * 200.0 ^ i
            Next
            Assert.InRange(y, 90.0, 110.0)
        End Sub

        ' When the original cannot be copied into original_photo (here a folder already takes its
        ' name there), the picture is left as it was instead of being overwritten with no copy.
        <Fact>
        Public Sub WizardLeavesAPictureWhoseOriginalCannotBeKept()
            Dim file = LowContrastPicture(".jpg")
            Dim before = IO.File.ReadAllBytes(file)
            IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetDirectoryName(file), "original_photo", "a.jpg"))
            Dim main = PictureEditorTests.ShowFolder(IO.Path.GetDirectoryName(file))
            PictureEditorTests.ClickThumbnail(main, 0)
            PictureEditorTests.Press(Of frmAutoLevelCorrectThumbNailSaveFolderSetting)("OK", Sub(d) d.Controls.OfType(Of CheckBox)().First().Checked = True)
            PictureEditorTests.Press(Of frmAutoLevelCorrectWizard)("解析開始")
            PictureEditorTests.Press(Of frmAutoLevelCorrect)("補正を実行する")
            Try
                Ui(Sub() main.btnThumbNailAutoLevel.PerformClick())
                Pump(500)
                Assert.Equal(before, IO.File.ReadAllBytes(file))
            Finally
                TestSupport.Answer = Nothing
            End Try
        End Sub

        ' The key of 自動レベル補正 in the editor's menu stretches the levels of the picture; it
        ' must not also be the key of another command (左90度回転 would turn it to 80 x 120).
        <Fact>
        Public Sub AutoLevelKeyCorrectsTheEditorsPicture()
            Dim f = PictureEditorTests.OpenEditor(LowContrastPicture(".bmp"))
            Try
                Dim key = Ui(Function() f.mnuAutoLevelCorrect.ShortcutKeys)
                Ui(Sub() GetType(Form).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {Message.Create(f.Handle, &H100, IntPtr.Zero, IntPtr.Zero), key}))
                Pump(300)
                Using b = PictureEditorTests.Pixels(Ui(Function() f.GethBitmap()))
                    Assert.Equal(New Size(120, 80), b.Size)
                    Assert.True(b.GetPixel(10, 10).R < 60 AndAlso b.GetPixel(100, 10).R > 180, b.GetPixel(10, 10).ToString() & b.GetPixel(100, 10).ToString())
                End Using
            Finally
                PictureEditorTests.CloseEditor(f)
            End Try
        End Sub

    End Class

End Namespace
