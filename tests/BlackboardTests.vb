Option Strict Off
Option Explicit On

Imports System.Threading.Tasks

Namespace FreePhotomasterPro.NET

    ''' <summary>The electronic blackboard's styles (frmBKStyle), opened as the program does:
    ''' CommentInfo → 電子黒板 (frmBKBoardSetting) → スタイル変更 (frmBKStyle).</summary>
    Public Class BlackboardTests
        Inherits AlbumTestClass

        ''' <summary>Answers the next file dialog with the given path (its file name box and its
        ''' Save/Open button), the other answers left as they are.</summary>
        Friend Shared Sub AnswerFileDialog(ByVal path As String)
            Dim earlier = TestSupport.Answer
            Dim done = False
            TestSupport.Answer = Function(d)
                                     If Not done AndAlso d.GetType().FullName.Contains("CommonDialog") Then
                                         done = True
                                         d.Controls.OfType(Of ComboBox)().First(Function(c) Not c.Text.Contains("*")).Text = path
                                         d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                         Return True
                                     End If
                                     Return earlier IsNot Nothing AndAlso earlier(d)
                                 End Function
        End Sub

        ''' <summary>Presses a button that opens a modal dialog; returns once the dialog is shown
        ''' (its ShowDialog goes on in the task returned). The dialogs set themselves up in their
        ''' Shown handler, which runs after they become visible, so this waits for Shown.</summary>
        Friend Shared Function ShowModal(ByVal press As Action, ByVal dialog As Func(Of Form)) As Task
            Dim f = TestSupport.Ui(dialog)
            Dim shown = False
            TestSupport.Ui(Sub() AddHandler f.Shown, Sub(s, e) shown = True)
            Dim t = Task.Run(Sub() TestSupport.Ui(press))
            Dim until = Date.Now.AddSeconds(20)
            Do Until t.IsCompleted OrElse Date.Now > until OrElse shown
                Threading.Thread.Sleep(200)
            Loop
            Assert.False(t.IsCompleted, "the dialog did not stay open")
            TestSupport.Pump(500)
            Return t
        End Function

        <Fact>
        Public Sub StyleSavedToAFileIsReadBack()
            Dim file = IO.Path.Combine(TestSupport.NewFolder("bk"), "mine.sty")
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim album = TestSupport.Answer
            AlbumTest.Responders("frmBKBoardSetting") = Sub(d)
                                                        End Sub
            AlbumTest.Responders("frmBKStyle") = Sub(d)
                                                 End Sub
            Dim board As frmBKBoardSetting = Nothing, f As frmBKStyle = Nothing
            Dim boardShown As Task = Nothing, styleShown As Task = Nothing
            Try
                boardShown = ShowModal(Sub() ci.電子黒板ToolStripButton1.PerformClick(), Function() My.MyProject.Forms.frmBKBoardSetting)
                board = Ui(Function() My.MyProject.Forms.frmBKBoardSetting)
                styleShown = ShowModal(Sub() board.btnBKStyleChange.PerformClick(), Function() My.MyProject.Forms.frmBKStyle)
                f = Ui(Function() My.MyProject.Forms.frmBKStyle)
                ' style 3 chosen and renamed in the style editor
                Ui(Sub() f.emBKBoardStyleIndex = 3)
                PictureEditorTests.Press(Of frmBKStyleEdit)("OK", Sub(d) DirectCast(d, frmBKStyleEdit).txtStyleName.Text = "検査用")
                Ui(Sub() f.btnStyleEdit.PerformClick())
                TestSupport.Answer = album
                Assert.Equal("検査用", Ui(Function() f.emBKBoardStyleInfo(3).tmStyleName))
                ' the style editor left by Cancel
                PictureEditorTests.Press(Of frmBKStyleEdit)("Cancel")
                Ui(Sub() f.btnStyleEdit.PerformClick())
                TestSupport.Answer = album
                TestSupport.Pump(500)
                AnswerFileDialog(file)
                Ui(Sub() f.btnSave.PerformClick())
                TestSupport.Answer = album
                Assert.True(IO.File.Exists(file))
                ' back to the default styles, then the file read
                Ui(Sub() f.btnRegularStyle.PerformClick())
                Assert.NotEqual("検査用", Ui(Function() f.emBKBoardStyleInfo(3).tmStyleName))
                AnswerFileDialog(file)
                Ui(Sub() f.btnRead.PerformClick())
                TestSupport.Answer = album
                Assert.Equal("検査用", Ui(Function() f.emBKBoardStyleInfo(3).tmStyleName))
                Assert.Equal(3, Ui(Function() f.emBKBoardStyleIndex))
            Finally
                TestSupport.Answer = album
                If styleShown IsNot Nothing Then
                    Ui(Sub() f.btnCancel.PerformClick())
                    Assert.True(styleShown.Wait(20000), "frmBKStyle did not close")
                End If
                If boardShown IsNot Nothing Then
                    Ui(Sub() board.Close())
                    Assert.True(boardShown.Wait(20000), "frmBKBoardSetting did not close")
                End If
                AlbumTest.Responders.Remove("frmBKBoardSetting")
                AlbumTest.Responders.Remove("frmBKStyle")
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ' A style whose free-entry section is left open (style 3, 略図（下）, with its closing row B3 made
        ' a B2) is refused by the style editor's OK with a warning; the style is kept once closed again.
        <Fact>
        Public Sub StyleWithAnOpenFreeSectionIsRefusedByOk()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim album = TestSupport.Answer
            AlbumTest.Responders("frmBKBoardSetting") = Sub(d)
                                                        End Sub
            AlbumTest.Responders("frmBKStyle") = Sub(d)
                                                 End Sub
            Dim board As frmBKBoardSetting = Nothing, f As frmBKStyle = Nothing
            Dim boardShown As Task = Nothing, styleShown As Task = Nothing
            Dim presses = 0
            Try
                boardShown = ShowModal(Sub() ci.電子黒板ToolStripButton1.PerformClick(), Function() My.MyProject.Forms.frmBKBoardSetting)
                board = Ui(Function() My.MyProject.Forms.frmBKBoardSetting)
                styleShown = ShowModal(Sub() board.btnBKStyleChange.PerformClick(), Function() My.MyProject.Forms.frmBKStyle)
                f = Ui(Function() My.MyProject.Forms.frmBKStyle)
                Ui(Sub() f.emBKBoardStyleIndex = 3)
                Dim warnings = TestSupport.Answered.Count
                ' first OK with the section open, the next one with it closed again
                PictureEditorTests.Press(Of frmBKStyleEdit)("OK", Sub(d)
                                                                     Dim info = d.GetType().GetField("emBKBoardStyleInfo", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(d)
                                                                     Dim rows() As String = DirectCast(info, mBKBoard.BKBoardStyleInfo).tmRowDesign
                                                                     presses += 1
                                                                     rows(5) = If(presses = 1, "B2", "B3")
                                                                 End Sub)
                Ui(Sub() f.btnStyleEdit.PerformClick())
                TestSupport.Answer = album
                Assert.Contains(TestSupport.Answered.Skip(warnings), Function(m) m.Contains("自由記入欄が閉じていません"))
                Assert.Equal(2, presses)
                Assert.Equal("B3", Ui(Function() f.emBKBoardStyleInfo(3).tmRowDesign(5)))
            Finally
                TestSupport.Answer = album
                If styleShown IsNot Nothing Then
                    Ui(Sub() f.btnCancel.PerformClick())
                    Assert.True(styleShown.Wait(20000), "frmBKStyle did not close")
                End If
                If boardShown IsNot Nothing Then
                    Ui(Sub() board.Close())
                    Assert.True(boardShown.Wait(20000), "frmBKBoardSetting did not close")
                End If
                AlbumTest.Responders.Remove("frmBKBoardSetting")
                AlbumTest.Responders.Remove("frmBKStyle")
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ' The style editor left by OK, then 黒板スタイル closed by its title bar button: the board is
        ' told Cancel, as nothing was applied.
        <Fact>
        Public Sub StyleWindowClosedAfterAnEditReportsCancel()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim album = TestSupport.Answer
            AlbumTest.Responders("frmBKBoardSetting") = Sub(d)
                                                        End Sub
            AlbumTest.Responders("frmBKStyle") = Sub(d)
                                                 End Sub
            Dim board As frmBKBoardSetting = Nothing, f As frmBKStyle = Nothing
            Dim boardShown As Task = Nothing, styleShown As Task = Nothing
            Try
                boardShown = ShowModal(Sub() ci.電子黒板ToolStripButton1.PerformClick(), Function() My.MyProject.Forms.frmBKBoardSetting)
                board = Ui(Function() My.MyProject.Forms.frmBKBoardSetting)
                styleShown = ShowModal(Sub() board.btnBKStyleChange.PerformClick(), Function() My.MyProject.Forms.frmBKStyle)
                f = Ui(Function() My.MyProject.Forms.frmBKStyle)
                PictureEditorTests.Press(Of frmBKStyleEdit)("OK")
                Ui(Sub() f.btnStyleEdit.PerformClick())
                TestSupport.Answer = album
                Ui(Sub() f.Close())
                Assert.True(styleShown.Wait(20000), "frmBKStyle did not close")
                styleShown = Nothing
                Assert.Equal(DialogResult.Cancel, Ui(Function() cDrawPicture.m_ReturnDialog))
            Finally
                TestSupport.Answer = album
                If styleShown IsNot Nothing Then
                    Ui(Sub() f.btnCancel.PerformClick())
                    Assert.True(styleShown.Wait(20000), "frmBKStyle did not close")
                End If
                If boardShown IsNot Nothing Then
                    Ui(Sub() board.Close())
                    Assert.True(boardShown.Wait(20000), "frmBKBoardSetting did not close")
                End If
                AlbumTest.Responders.Remove("frmBKBoardSetting")
                AlbumTest.Responders.Remove("frmBKStyle")
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        Private Declare Function XOpenDisplay Lib "libX11" (ByVal name As IntPtr) As IntPtr
        Private Declare Function XSetInputFocus Lib "libX11" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
        Private Declare Function XCloseDisplay Lib "libX11" (ByVal display As IntPtr) As Integer

        ''' <summary>Puts the X input focus on a window, as a driver that types into it does; with no
        ''' window manager nothing moves it to a dialog shown later, and Mono takes its form for the
        ''' active one. IntPtr 1 (PointerRoot) gives it back to the pointer.</summary>
        Private Shared Sub FocusWindow(ByVal window As IntPtr)
            Dim display = XOpenDisplay(IntPtr.Zero)
            XSetInputFocus(display, window, 1, IntPtr.Zero)
            XCloseDisplay(display)
        End Sub

        ' The item list edited in 項目リスト (frmBKItemListEdit, from the style editor) reaches the
        ' board's item combos on 適用 and the default style file BKBoardStyle.ini on 既定にする; the three
        ' dialogs close while the board dialog holds the input focus.
        <Fact>
        Public Sub EditedItemListReachesTheBoardAndTheDefaultStyleFile()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim album = TestSupport.Answer
            AlbumTest.Responders("frmBKBoardSetting") = Sub(d)
                                                        End Sub
            AlbumTest.Responders("frmBKStyle") = Sub(d)
                                                 End Sub
            Dim board As frmBKBoardSetting = Nothing, f As frmBKStyle = Nothing
            Dim boardShown As Task = Nothing, styleShown As Task = Nothing
            Try
                boardShown = ShowModal(Sub() ci.電子黒板ToolStripButton1.PerformClick(), Function() My.MyProject.Forms.frmBKBoardSetting)
                board = Ui(Function() My.MyProject.Forms.frmBKBoardSetting)
                FocusWindow(Ui(Function() board.Handle))
                styleShown = ShowModal(Sub() board.btnBKStyleChange.PerformClick(), Function() My.MyProject.Forms.frmBKStyle)
                f = Ui(Function() My.MyProject.Forms.frmBKStyle)
                PictureEditorTests.Press(Of frmBKItemListEdit)("閉じる", Sub(d) d.Controls.OfType(Of TextBox)().First().Text = "検査項目")
                PictureEditorTests.Press(Of frmBKStyleEdit)("OK", Sub(d) DirectCast(d, frmBKStyleEdit).btnItemList.PerformClick())
                Ui(Sub() f.btnStyleEdit.PerformClick())
                TestSupport.Answer = album
                ' the test closes 既定にする's message box with Close(), which the focus on the board would stop
                FocusWindow(New IntPtr(1))
                Ui(Sub() f.btnRegged.PerformClick())
                FocusWindow(Ui(Function() board.Handle))
                Ui(Sub() f.btnAdapt.PerformClick())
                Assert.True(styleShown.Wait(20000), "frmBKStyle did not close")
                styleShown = Nothing
                Assert.Equal("検査項目", Ui(Function() CStr(board.ComboItem10.Items(0))))
                Dim info() As mBKBoard.BKBoardStyleInfo = Nothing, index As Integer, list() As String = Nothing
                Dim ini = IO.Path.Combine(Ui(Function() cDrawPicture.GetSettingFileFolderPath()), "BKBoardStyle.ini")
                Assert.True(Ui(Function() mBKBoard.ReadBKBoardStyleInfo(ini, index, info, list)))
                Assert.Equal({"検査項目", "工種"}, list.Take(2).ToArray())
            Finally
                FocusWindow(New IntPtr(1))
                TestSupport.Answer = album
                If styleShown IsNot Nothing Then
                    Ui(Sub() f.btnCancel.PerformClick())
                    Assert.True(styleShown.Wait(20000), "frmBKStyle did not close")
                End If
                If boardShown IsNot Nothing Then
                    Ui(Sub() board.Close())
                    Assert.True(boardShown.Wait(20000), "frmBKBoardSetting did not close")
                End If
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ''' <summary>Opens the sketch editor (略図挿入/編集) of a board whose style has a sketch area (style 3,
        ''' 略図（下）) from CommentInfo, draws a shape with each tool button given, one below the other, runs
        ''' work on the board, the editor and the editor's ShowDialog, and closes what is left open. With
        ''' photoBoard the photo gets a board first, and the detail editor is opened on it again.</summary>
        Private Sub InSketchEditor(ByVal tools As Func(Of frmBKBoardAutoShapeDraw, ToolStripButton()), ByVal work As Action(Of frmBKBoardSetting, frmBKBoardAutoShapeDraw, Task), Optional ByVal photoBoard As Boolean = False)
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            AlbumTest.Responders("frmBKBoardSetting") = Sub(d)
                                                        End Sub
            AlbumTest.Responders("frmBKBoardAutoShapeDraw") = Sub(d)
                                                              End Sub
            Dim style = Ui(Function() mBKBoard.m_BKBoardStyleIndex)
            Ui(Sub() mBKBoard.m_BKBoardStyleIndex = 3)
            Dim board As frmBKBoardSetting = Nothing, draw As frmBKBoardAutoShapeDraw = Nothing
            Dim boardShown As Task = Nothing, drawShown As Task = Nothing
            Try
                If photoBoard Then
                    boardShown = ShowModal(Sub() ci.電子黒板ToolStripButton1.PerformClick(), Function() My.MyProject.Forms.frmBKBoardSetting)
                    Ui(Sub() My.MyProject.Forms.frmBKBoardSetting.btnBKAdd.PerformClick())
                    Ui(Sub() My.MyProject.Forms.frmBKBoardSetting.Close())
                    Assert.True(boardShown.Wait(20000), "frmBKBoardSetting did not close")
                    CommentInfoTest.Close(ci, shown)
                    ci = CommentInfoTest.Open(main, shown)
                End If
                boardShown = ShowModal(Sub() ci.電子黒板ToolStripButton1.PerformClick(), Function() My.MyProject.Forms.frmBKBoardSetting)
                board = Ui(Function() My.MyProject.Forms.frmBKBoardSetting)
                drawShown = ShowModal(Sub() board.btnDraftDraw.PerformClick(), Function() My.MyProject.Forms.frmBKBoardAutoShapeDraw)
                draw = Ui(Function() My.MyProject.Forms.frmBKBoardAutoShapeDraw)
                Dim o = 0
                For Each b In tools(draw)
                    Ui(Sub() b.PerformClick())
                    PictureEditorTests.Mouse(draw.PicView, "MouseDown", 40 + o, 30 + o)
                    PictureEditorTests.Mouse(draw.PicView, "MouseMove", 70 + o, 50 + o)
                    PictureEditorTests.Mouse(draw.PicView, "MouseUp", 100 + o, 70 + o)
                    o += 30
                Next
                work(board, draw, drawShown)
            Finally
                If drawShown IsNot Nothing AndAlso Not drawShown.IsCompleted Then
                    Ui(Sub() draw.btnCancel.PerformClick())
                    drawShown.Wait(20000)
                End If
                If boardShown IsNot Nothing Then
                    Ui(Sub() board.Close())
                    Assert.True(boardShown.Wait(20000), "frmBKBoardSetting did not close")
                End If
                Ui(Sub() mBKBoard.m_BKBoardStyleIndex = style)
                AlbumTest.Responders.Remove("frmBKBoardSetting")
                AlbumTest.Responders.Remove("frmBKBoardAutoShapeDraw")
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ' A sketch drawn on the board becomes a member of the board on OK.
        <Fact>
        Public Sub SketchDrawnOnTheBoardBecomesItsMember()
            InSketchEditor(Function(draw) {draw.長方形ToolStripButton2},
                           Sub(board, draw, drawShown)
                               Ui(Sub() draw.btnOK.PerformClick())
                               Assert.True(drawShown.Wait(20000), "frmBKBoardAutoShapeDraw did not close")
                               Assert.Equal(1, Ui(Function() board.emBKBoardClipPicObject.m_cBKBoard.MemberNum))
                               Assert.Equal(mObjectCommon.EnumObjectSelect.mm_Rect, Ui(Function() board.emBKBoardClipPicObject.m_cBKBoard.MemberClass(0)))
                           End Sub)
        End Sub

        ' In the sketch, the right-click menu's 順序 → 最背面へ移動 sends the ellipse drawn last
        ' (and selected) under the rectangle, also on a photo that holds a board.
        <Theory>
        <InlineData(False)>
        <InlineData(True)>
        Public Sub SketchMenuSendsTheEllipseUnderTheRectangle(ByVal photoBoard As Boolean)
            InSketchEditor(Function(draw) {draw.長方形ToolStripButton2, draw.楕円ToolStripButton2},
                           Sub(board, draw, drawShown)
                               Ui(Sub() draw.mnuMoveToBottomMostZorder.PerformClick())
                               Assert.True(Ui(Function() mEllipseObject.colEllipse(0)("1").Zorder < mRectObject.colRect(0)("1").Zorder))
                           End Sub, photoBoard)
        End Sub

    End Class

End Namespace
