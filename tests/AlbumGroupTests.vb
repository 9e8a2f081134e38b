' Drives the album's groups (its tabs), its sticky tags and its picture adding through the main
' Thumbnail form and its dialogs, then checks the shared state that results. The AlbumGroupTest
' module holds the helpers the three test classes share: making a picture file, answering message
' boxes by their button text, waiting for a dialog's Shown, clicking a tab through its private
' handler, reading one group's pictures and setting the album selection. Each test starts from
' AlbumTest.Start and registers a responder under a dialog's class name before the click that
' opens that dialog. It then reads cPublicVar, cAlbumMultiShow and control state on the UI thread
' through TestSupport.Ui. Private handlers and fields are reached by reflection by name, so
' renaming one breaks these tests only when they run.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET

    ''' <summary>What the group, tag and picture-add tests share.</summary>
    Friend Module AlbumGroupTest

        ''' <summary>
        ''' The file is made by TestSupport.MakePicture at 160 by 120 pixels in SteelBlue, and its
        ''' return value is passed straight back. The centre-pixel check in the empty-album add test
        ''' depends on that colour.
        ''' </summary>
        Public Function Picture(ByVal dir As String, ByVal name As String) As String
            Return TestSupport.MakePicture(IO.Path.Combine(dir, name), 160, 120, Color.SteelBlue)
        End Function

        ''' <summary>Message boxes answered with OK / Yes (by their text: Mono's buttons carry no DialogResult), the rest as the album answers.</summary>
        Public Sub AnswerOK()
            ' The current answer function is kept so that every form other than a message box
            ' still goes to it. A second call wraps the first wrapper, and non-message forms still
            ' fall through the whole chain.
            Dim album = TestSupport.Answer
            TestSupport.Answer = Function(f As Form)
                                     ' Message boxes are recognised by the run-time type name of
                                     ' Mono's internal form, because no public type is available
                                     ' to test against.
                                     If f.GetType().Name <> "MessageBoxForm" Then Return album(f)
                                     ' Ampersands are removed so that mnemonic captions such as
                                     ' "&Yes" still match. When both buttons are present, the
                                     ' first one in the Controls order is taken.
                                     Dim ok = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK" OrElse b.Text.Replace("&", "") = "Yes")
                                     ' A message box with neither an OK nor a Yes button is
                                     ' reported as not answered and is left to whatever
                                     ' TestSupport does then.
                                     If ok Is Nothing Then Return False
                                     ' The record is the caption, a colon and the private
                                     ' msgbox_text field. When that field is absent, ?. yields
                                     ' Nothing and CStr turns it into an empty string. The tests
                                     ' search these records for message fragments.
                                     TestSupport.Answered.Add(f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(f)))
                                     ' The click is posted with BeginInvoke instead of being made
                                     ' here, so it runs later from the form's message queue rather
                                     ' than inside this answer call.
                                     f.BeginInvoke(New MethodInvoker(Sub() ok.PerformClick()))
                                     Return True
                                 End Function
        End Sub

        ''' <summary>Waits (pumping) until dialog f has run its Shown (its FlagFormShown), before which its handlers ignore changes.</summary>
        Public Sub WhenShown(ByVal f As Form)
            ' Precondition: f's type must declare a non-public instance Boolean field named
            ' FlagFormShown. Without it, flag is Nothing and the loop's GetValue throws.
            Dim flag = f.GetType().GetField("FlagFormShown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            ' The wait is five seconds at most. On time-out the loop just ends and the caller goes
            ' on with the flag still False, with no exception raised.
            Dim until = Date.Now.AddSeconds(5)
            Do While Not CBool(flag.GetValue(f)) AndAlso Date.Now < until
                ' DoEvents lets Shown fire on this same thread, and the 10 ms sleep keeps the wait
                ' from spinning the processor.
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Sub

        ''' <summary>A click of the mouse button on group tab index, as TabControl2 gets it.</summary>
        Public Sub MouseOnTab(ByVal main As Thumbnail, ByVal index As Integer, ByVal button As MouseButtons)
            TestSupport.Ui(Sub()
                               ' The click point is the centre of the tab's rectangle, worked out
                               ' with integer division. For example, X=100 and Width=61 give
                               ' 100+30=130.
                               Dim r = main.TabControl2.GetTabRect(index)
                               ' The private MouseDown handler is called directly with a one-click
                               ' MouseEventArgs, so no real mouse input or window focus is
                               ' involved. The clear tests use the right button here before
                               ' calling the tab menu's delete handler.
                               GetType(Thumbnail).GetMethod("TabControl2_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {main.TabControl2, New MouseEventArgs(button, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)})
                           End Sub)
        End Sub

        ''' <summary>Group index's picture names.</summary>
        Public Function GroupPictures(ByVal main As Thumbnail, ByVal index As Integer) As String()
            ' Selecting the group is a lasting side effect. After the call, index stays the shown
            ' group, and later steps in the same test act on it.
            AlbumTest.SelectGroup(main, index)
            Return AlbumTest.Pictures()
        End Function

        ''' <summary>Album picture picNum chosen, as a click on it leaves the selection.</summary>
        Public Sub SelectAlbumPicture(ByVal picNum As Integer)
            TestSupport.Ui(Sub()
                               ' The album's selected flags are cleared first so that only picNum
                               ' ends up selected. The number and the flag are then set as a click
                               ' on that picture would leave them.
                               cAlbum1.ReSetAlbumSelectedFlag()
                               cPublicVar.m_SelectedPicNum = picNum
                               cPublicVar.m_FlagPicSelected = True
                           End Sub)
        End Sub

    End Module

    ''' <summary>Groups (the album's tabs): copy, move, clear, number of groups, order (the rename is in AlbumFileTests).</summary>
    Public Class AlbumGroupTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub GroupCopiedBehindAnotherGroupsPicturesAndMovedIntoAnEmptyOne()
            Dim main = AlbumTest.Start()
            ' b1 is placed in group 2 before the copy, so the copied pictures have something to
            ' land behind.
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "b1.jpg")
            AlbumTest.SelectGroup(main, 0)
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            Dim group0 = AlbumTest.Pictures()
            AlbumTest.Responders("frmGroupMove") = Sub(f)
                                                       Dim d = CType(f, frmGroupMove)
                                                       d.ComboDestGroup.SelectedIndex = 0   ' group 2 (the list leaves the shown group out)
                                                       ' Backward places the copied pages after the
                                                       ' destination's own pictures, which is why b1 stays
                                                       ' first in the check below.
                                                       d.OptBackward.Checked = True
                                                       d.btnOK.PerformClick()
                                                   End Sub
            ' The frmGroupMove responder above answers the dialog that this menu click opens.
            AlbumTest.Click(main, "mnuGroupCopy_Click")
            ' The copy reports its result in a message box, and that box's text is recorded in
            ' TestSupport.Answered.
            Assert.Contains(TestSupport.Answered, Function(a) a.Contains("の後方へコピーしました"))
            ' A copy leaves the source group as it was.
            Assert.Equal(group0, AlbumTest.Pictures())
            ' whole pages are copied: b1's page, then a1 and a2's page
            Dim group1 = GroupPictures(main, 1)
            ' Names carry a five-character prefix before the file name, and blank frames show up
            ' as "". The filter and Substring(5) therefore compare bare file names, and the order
            ' b1, a1, a2 shows the copy went behind.
            Assert.Equal({"b1.jpg", "a1.jpg", "a2.jpg"}, group1.Where(Function(n) n <> "").Select(Function(n) n.Substring(5)).ToArray())
            ' a1 sits at the index GetKosu(1) returns, so b1's page is padded with blanks before
            ' the copied page starts. With a value of 4, entries 1 to 3 would be empty and entry 4
            ' would be a1.
            Assert.EndsWith("a1.jpg", group1(TestSupport.Ui(Function() cPageAttribute.GetKosu(1))))
            ' The path is the temp data folder and the name joined by plain concatenation, with no
            ' separator added.
            Assert.True(group1.Where(Function(n) n <> "").All(Function(n) IO.File.Exists(cAlbumMultiShow.GetAlbumTempDataFolderPath(1) & n)))

            ' move group 2 into the empty group 3: group 2 is empty then
            AlbumTest.Responders("frmGroupMove") = Sub(f)
                                                       Dim d = CType(f, frmGroupMove)
                                                       ' Group 2 is shown at this point, so the list reads
                                                       ' group 1, group 3 and so on, and index 1 is group
                                                       ' 3.
                                                       d.ComboDestGroup.SelectedIndex = 1   ' group 3
                                                       d.btnOK.PerformClick()
                                                   End Sub
            AlbumTest.Click(main, "mnuGroupMove_Click")
            ' A move, unlike a copy, leaves its source group blank.
            Assert.True(TestSupport.Ui(Function() cAlbumMultiShow.IsAlbumGroupBlank(1)))
            ' The moved group keeps the same bare names in the same order. GroupPictures leaves
            ' group 3 shown afterwards.
            Assert.Equal(group1.Where(Function(n) n <> "").Select(Function(n) n.Substring(5)), GroupPictures(main, 2).Where(Function(n) n <> "").Select(Function(n) n.Substring(5)))
            ' pictures added to the emptied group 2 fill it from its first frame
            AlbumTest.SelectGroup(main, 1)
            ' Group 2 is selected again first, because GroupPictures left group 3 shown.
            AlbumTest.AddPictures(main, "c1.jpg", "c2.jpg")
            Dim added = AlbumTest.Pictures()
            ' Only the first two entries are checked: added pictures start at the first frame of
            ' the emptied group.
            Assert.Equal({"c1.jpg", "c2.jpg"}, added.Take(2).Select(Function(n) n.Substring(5)))
            Assert.True(added.Take(2).All(Function(n) IO.File.Exists(cAlbumMultiShow.GetAlbumTempDataFolderPath(1) & n)))
            ' No dialog was left unanswered or unexpected during the test.
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub PictureDroppedOnAGroupTabInTheOverviewWithBackwardFollowsThatGroupsPictures()
            Dim main = AlbumTest.Start()
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "b1.jpg")
            AlbumTest.SelectGroup(main, 0)
            AlbumTest.AddPictures(main, "a1.jpg")
            ' The overview form is opened through its toolbar button, and WaitIdle lets it finish
            ' appearing before its default instance is read.
            TestSupport.Ui(Sub() main.アルバム欄詳細表示ToolStripButton2.PerformClick())
            AlbumTest.WaitIdle()
            Dim overview = TestSupport.Ui(Function() My.MyProject.Forms.frmAlbumThumbnail)
            AlbumTest.Responders("frmGroupMoveDragDropInfo") = Sub(f)
                                                                   ' Backward is the choice this test checks: the
                                                                   ' dropped picture must follow b1.
                                                                   CType(f, frmGroupMoveDragDropInfo).OptBackward.Checked = True
                                                                   CType(f, frmGroupMoveDragDropInfo).btnOK.PerformClick()
                                                               End Sub
            ' picture 1 chosen in the list (as a click on it does) and dropped on group 2's tab
            TestSupport.Ui(Sub()
                               ' The private selection array and SelectedDetailNum are set as a
                               ' click on picture 1 in the list would set them. No data object is
                               ' passed to the drop, so the test relies on these fields.
                               GetType(frmAlbumThumbnail).GetField("SelectedDetailArray", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(overview, New Integer() {1})
                               overview.SelectedDetailNum = 1
                               Dim r = overview.TabControl2.GetTabRect(1)
                               ' The drop point is the centre of tab 1, converted to screen
                               ' coordinates, since DragEventArgs carries screen positions.
                               Dim p = overview.TabControl2.PointToScreen(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                               GetType(frmAlbumThumbnail).GetMethod("TabControl2_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(overview, New Object() {overview.TabControl2, New DragEventArgs(Nothing, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move)})
                               ' The overview is closed inside the same UI call so that it does
                               ' not stay open past the test.
                               overview.Close()
                           End Sub)
            ' Bare strips names down so they can be compared with plain file names.
            Assert.Equal({"b1.jpg", "a1.jpg"}, AlbumEditTest.Bare(GroupPictures(main, 1)))
        End Sub

        <Fact>
        Public Sub GroupClearedFromItsTabMenuEmptiesOnlyThatGroup()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            ' The width of the first page panel in group 1 is the reference for the size checks
            ' that follow.
            Dim pageWidth = TestSupport.Ui(Function() main.PagePanel(0).Width)
            AlbumTest.SelectGroup(main, 1)
            ' a group shown for the first time is drawn at the size of the group shown before it
            Assert.Equal(pageWidth, TestSupport.Ui(Function() main.PagePanel(0).Width))
            ' 高さで見る fits the page to the pane's height, 幅で見る to its width again
            TestSupport.Ui(Sub() main.Option2.Checked = True)
            ' The height-fit view makes the page wider than the width-fit one in this pane.
            Assert.True(TestSupport.Ui(Function() main.PagePanel(0).Width) > pageWidth)
            TestSupport.Ui(Sub() main.Option1.Checked = True)
            Assert.Equal(pageWidth, TestSupport.Ui(Function() main.PagePanel(0).Width))
            AlbumTest.AddPictures(main, "b1.jpg", "b2.jpg")
            ' The clear asks for confirmation, and AnswerOK answers it with OK or Yes.
            AlbumGroupTest.AnswerOK()
            ' The right click on tab 1 comes before the menu handler, so the clear applies to that
            ' tab's group.
            AlbumGroupTest.MouseOnTab(main, 1, MouseButtons.Right)
            AlbumTest.Click(main, "mnuGroupDelete_Click")
            ' The recorded confirmation text shows that the clear really asked before acting.
            Assert.Contains(TestSupport.Answered, Function(a) a.Contains("グループ内の全情報"))
            ' Group 2 is still the shown group and is now empty.
            Assert.Empty(AlbumTest.Pictures())
            ' GroupPictures switches back to group 1, which keeps its single picture.
            Assert.Single(GroupPictures(main, 0))
        End Sub

        <Fact>
        Public Sub UndoOfAGroupClearBringsBackItsPicturesWhichThenSaveAndRedoClearsItAgain()
            Dim main = AlbumTest.Start()
            AlbumTest.SelectGroup(main, 2)
            AlbumTest.AddPictures(main, "c1.jpg", "c2.jpg")
            Dim names = AlbumTest.Pictures()
            AlbumGroupTest.AnswerOK()
            AlbumGroupTest.MouseOnTab(main, 2, MouseButtons.Right)
            ' Group 3 is both the shown group and the one that was right-clicked, so the clear
            ' empties the view.
            AlbumTest.Click(main, "mnuGroupDelete_Click")
            Assert.Empty(AlbumTest.Pictures())
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
            ' Undo brings back the same entries in the same order, blanks included.
            Assert.Equal(names, AlbumTest.Pictures())
            ' Undo restores the files as well as the list: each one is back in the temp data
            ' folder of group index 2.
            Assert.All(names, Sub(n) Assert.True(IO.File.Exists(cAlbumMultiShow.GetAlbumTempDataFolderPath(2) & n), n))
            Dim folder As String = Nothing
            ' AlbumPaths fills folder through its ByRef argument, and Save must return 1 for the
            ' restored pictures to count as saved.
            Assert.Equal(1, AlbumTest.Save(AlbumTest.AlbumPaths("全消去", folder), folder))
            ' Each restored file must also exist in the saved album's folder.
            Assert.All(names, Sub(n) Assert.True(IO.File.Exists(folder & n), n))
            AlbumTest.Click(main, "リドゥToolStripButton_Click")
            ' Redo repeats the clear, so the group is empty again.
            Assert.Empty(AlbumTest.Pictures())
        End Sub

        <Fact>
        Public Sub UndoOfAGroupClearedFromItsTabWhileAnotherIsShownBringsBackItsPictures()
            Dim main = AlbumTest.Start()
            AlbumTest.SelectGroup(main, 2)
            AlbumTest.AddPictures(main, "c1.jpg", "c2.jpg")
            Dim names = AlbumTest.Pictures()
            AlbumTest.SelectGroup(main, 0)
            AlbumTest.AddPictures(main, "a1.jpg")
            ' The undo kind of the album given by GetAlbumIndex(0) is recorded before the clear,
            ' so the check below can show that clearing another group left it as it was.
            Dim shownUndo = TestSupport.Ui(Function() mAlbumReDoUnDo.GetUnDoKind(cAlbumMultiShow.GetAlbumIndex(0)))
            AlbumGroupTest.AnswerOK()
            ' Group 3 is cleared from its tab while group 1 stays the shown group.
            AlbumGroupTest.MouseOnTab(main, 2, MouseButtons.Right)
            AlbumTest.Click(main, "mnuGroupDelete_Click")
            ' the shown group's undo steps are left as they were
            Assert.Equal(shownUndo, TestSupport.Ui(Function() mAlbumReDoUnDo.GetUnDoKind(cAlbumMultiShow.GetAlbumIndex(0))))
            ' The cleared group's own undo history holds the clear, so the undo must be made with
            ' that group shown.
            AlbumTest.SelectGroup(main, 2)
            Assert.Empty(AlbumTest.Pictures())
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
            Assert.Equal(names, AlbumTest.Pictures())
        End Sub

        <Fact>
        Public Sub OverwriteSaveAfterAGroupClearSavesInPlaceWithoutTheSaveDialog()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "b1.jpg")
            Dim parent = TestSupport.NewFolder("cleared")
            ' The first save has no album path yet, so its save dialog is answered with a folder
            ' and the album name alb1.
            AlbumTest.Responders("frmAlbumSave") = Sub(f)
                                                       CType(f, frmAlbumSave).txtFolderPath.Text = parent
                                                       CType(f, frmAlbumSave).txtAlbumName.Text = "alb1"
                                                       CType(f, frmAlbumSave).btnOK.PerformClick()
                                                   End Sub
            TestSupport.Ui(Sub() main.DoSave())
            AlbumTest.WaitIdle()
            ' The responder is removed so that any second save dialog would go unanswered and show
            ' up in AlbumTest.Dialogs.
            AlbumTest.Responders.Remove("frmAlbumSave")
            AlbumGroupTest.AnswerOK()
            AlbumGroupTest.MouseOnTab(main, 1, MouseButtons.Right)
            AlbumTest.Click(main, "mnuGroupDelete_Click")
            ' SaveAs(False) is the overwrite save. After the clear, it must reuse the existing
            ' path.
            TestSupport.Ui(Sub() main.SaveAs(False))
            AlbumTest.WaitIdle()
            Assert.Empty(AlbumTest.Dialogs)
            ' The album is stored as alb1.alm inside a folder named alb1 under the chosen parent.
            Assert.Equal(IO.Path.Combine(parent, "alb1", "alb1.alm"), mFileSave.m_AlbumPath)
        End Sub

        <Fact>
        Public Sub FifteenGroupsKeepTheTextsOfTheShownPage()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            TestSupport.Ui(Sub()
                               ' The four texts are set on the first page's header, title, comment
                               ' and footer controls before the switch.
                               main.TextHeader(0).Text = "ヘッダ"
                               main.ExTitle(0).Text = "題名"
                               main.ExComment(0).Text = "説明"
                               main.TextFooter(0).Text = "フッタ"
                           End Sub)
            AlbumGroupTest.AnswerOK()
            AlbumTest.Click(main, "mnu15Group_Click")
            ' After the switch to fifteen groups, all four texts are read back at index 1 of their
            ' arrays.
            Assert.Equal({"ヘッダ", "題名", "説明", "フッタ"}, TestSupport.Ui(Function() {cPublicVar.HeaderArray(1), cPublicVar.TitleArray(1), cPublicVar.CommentArray(1), cPublicVar.FooterArray(1)}))
            ' The test switches back to ten groups at the end, as the next two tests also do.
            AlbumTest.Click(main, "mnu10Group_Click")
        End Sub

        <Fact>
        Public Sub FifteenGroupsThenBackToTenDropsGroupsElevenToFifteen()
            Dim main = AlbumTest.Start()
            ' the group shown holds more pictures than one spread
            AlbumTest.AddPictures(main, Enumerable.Range(1, 2 * TestSupport.Ui(Function() cPageAttribute.GetKosu(1)) + 1).Select(Function(i) "p" & i & ".jpg").ToArray())
            AlbumGroupTest.AnswerOK()
            AlbumTest.Click(main, "mnu15Group_Click")
            ' The group count and the number of tabs must both reach fifteen.
            Assert.Equal(15, TestSupport.Ui(Function() cAlbumMultiShow.m_AlbumTabNum))
            Assert.Equal(15, TestSupport.Ui(Function() main.TabControl2.TabCount))
            AlbumTest.SelectGroup(main, 12)
            AlbumTest.AddPictures(main, "m1.jpg")
            ' The first picture added to a fresh group lands in its first entry.
            Assert.EndsWith("m1.jpg", AlbumTest.Pictures()(0))
            AlbumTest.SelectGroup(main, 0)
            ' Group 1 is shown again before going back to ten groups, so the group being dropped
            ' is not the shown one.
            AlbumTest.Click(main, "mnu10Group_Click")
            ' The confirmation for dropping groups mentions the change from fifteen to ten, and
            ' AnswerOK answers it.
            Assert.Contains(TestSupport.Answered, Function(a) a.Contains("15→10"))
            Assert.Equal(10, TestSupport.Ui(Function() main.TabControl2.TabCount))
            AlbumTest.Click(main, "mnu15Group_Click")
            ' On expanding again, group 13 comes back blank: the earlier drop discarded its
            ' picture.
            Assert.True(TestSupport.Ui(Function() cAlbumMultiShow.IsAlbumGroupBlank(12)))
            AlbumTest.Click(main, "mnu10Group_Click")
        End Sub

        ' Groups 11 to 15 are copies of group 1 (複ページ), also when group 2 is shown in 見開き.
        <Fact>
        Public Sub FifteenGroupsTakeGroupOnesLayoutNotTheShownOnes()
            Dim main = AlbumTest.Start()
            AlbumTest.SelectGroup(main, 1)
            ' Group 2 is put into 見開き before the switch, so the check shows that the new groups do
            ' not follow the shown group's layout.
            AlbumTest.Click(main, "見開き表示ToolStripMenuItem_Click")
            AlbumGroupTest.AnswerOK()
            AlbumTest.Click(main, "mnu15Group_Click")
            AlbumTest.SelectGroup(main, 12)
            ' Layout type and left page number are read together as one string, for group 13 while
            ' it is shown.
            Assert.Equal("Single_DoublePage 1", TestSupport.Ui(Function() cPublicVar.LayoutType.ToString() & " " & cPublicVar.m_PageNumL))
            AlbumTest.Click(main, "mnu10Group_Click")
        End Sub

        <Fact>
        Public Sub ShowOrderPutsTheChosenGroupFirstAndKeepsItsPictures()
            Dim main = AlbumTest.Start()
            AlbumTest.SelectGroup(main, 2)
            AlbumTest.AddPictures(main, "c1.jpg")
            ' The name of group 3 is kept so the check below can find it after the reorder.
            Dim name2 = TestSupport.Ui(Function() cAlbumMultiShow.GetAlbumGroupName(2))
            AlbumTest.Responders("frmGroupShowOrderSetting") = Sub(f)
                                                                   Dim d = CType(f, frmGroupShowOrderSetting)
                                                                   d.ListGroup.SelectedIndex = 2
                                                                   ' cmdTop moves the list's third entry to the top
                                                                   ' before the dialog's OK.
                                                                   d.cmdTop.PerformClick()
                                                                   d.btnOK.PerformClick()
                                                               End Sub
            AlbumTest.Click(main, "mnuGroupShowOrder_Click")
            ' After the reorder, the shown tab index is 0.
            Assert.Equal(0, TestSupport.Ui(Function() cAlbumMultiShow.m_AlbumTabIndex))
            Assert.Equal(name2, TestSupport.Ui(Function() cAlbumMultiShow.GetAlbumGroupName(0)))
            ' StartsWith is used because the tab's text can hold more than the group's name.
            Assert.StartsWith(name2, TestSupport.Ui(Function() main.TabControl2.TabPages(0).Text))
            ' The moved group takes its picture with it to index 0.
            Assert.Single(GroupPictures(main, 0))
            ' Index 2 now holds a group that was empty before, so no pictures followed the index.
            Assert.Empty(GroupPictures(main, 2))
        End Sub

        <Fact>
        Public Sub TenGroupsRefusedWhileTheShowOrderIsChanged()
            Dim main = AlbumTest.Start()
            AlbumGroupTest.AnswerOK()
            AlbumTest.Click(main, "mnu15Group_Click")
            AlbumTest.Responders("frmGroupShowOrderSetting") = Sub(f)
                                                                   Dim d = CType(f, frmGroupShowOrderSetting)
                                                                   ' Index 14 is the last of the fifteen groups, and it
                                                                   ' is moved to the top.
                                                                   d.ListGroup.SelectedIndex = 14
                                                                   d.cmdTop.PerformClick()
                                                                   d.btnOK.PerformClick()
                                                               End Sub
            AlbumTest.Click(main, "mnuGroupShowOrder_Click")
            ' Going back to ten groups is refused after the reorder, and a message dialog is shown
            ' instead.
            AlbumTest.Click(main, "mnu10Group_Click")
            Assert.Contains(AlbumTest.Dialogs, Function(d) d.StartsWith("frmGroupNumChangeMessage"))
            ' The refusal leaves all fifteen tabs in place.
            Assert.Equal(15, TestSupport.Ui(Function() main.TabControl2.TabCount))
        End Sub

    End Class

    ''' <summary>Sticky tags on album pictures: set, copy, paste, delete, kept in the album file.</summary>
    Public Class AlbumTagTests
        Inherits AlbumTestClass

        ' The tag menus work in the album-only view (アルバム欄全表示).
        Private Shared Function StartAlbumOnly() As Thumbnail
            Dim main = AlbumTest.Start()
            ' The view is switched to album-only first, because the tag menus work in that view.
            AlbumTest.Click(main, "アルバム欄全表示ToolStripButton1_Click")
            Assert.Equal(cPublicVar.AlbumModeSelection.OnlyAlbumMode, TestSupport.Ui(Function() cPublicVar.m_FlagMode))
            ' (the view's page strip and frame-line combo once ended the program as they painted)
            Assert.True(TestSupport.Ui(Function() main.Visible), String.Join(" / ", TestSupport.Answered))
            Return main
        End Function

        <Fact>
        Public Sub YellowTagSetCopiedToAnotherPictureAndSavedWithTheAlbum()
            Dim main = StartAlbumOnly()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            ' Picture 1 is made the selection, so the yellow tag button acts on it.
            AlbumGroupTest.SelectAlbumPicture(1)
            AlbumTest.Responders("frmTagSetting") = Sub(f)
                                                        Dim d = CType(f, frmTagSetting)
                                                        d.txtIndexString.Text = "基礎"
                                                        d.chkTagShow.Checked = True
                                                        d.txtTagMessage.Text = "要確認"
                                                        d.btnOK.PerformClick()
                                                    End Sub
            AlbumTest.Click(main, "btnTagYellow_Click")
            ' The whole tag info of picture 1 is kept. It is compared by value after the album is
            ' reopened.
            Dim tag1 = TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).tmpTagIndexInfo)
            Assert.True(tag1.tmpFlagIndexShow)
            Assert.Equal("基礎", tag1.tmpIndexString)
            Assert.Equal("要確認", tag1.tmpTagMessage)
            Assert.Equal(cPublicVar.EnumTagColor.MM_Yellow, tag1.tmpTagColor)

            ' Copy takes picture 1's tag, and paste then puts it on picture 2 once picture 2 is
            ' selected.
            AlbumTest.Click(main, "mnuAlbumTagCopy_Click")
            AlbumGroupTest.SelectAlbumPicture(2)
            AlbumTest.Click(main, "mnuAlbumTagPaste_Click")
            Assert.Equal("基礎", TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(2).tmpTagIndexInfo.tmpIndexString))

            Dim folder As String = Nothing
            Dim path = AlbumTest.AlbumPaths("付箋", folder)
            ' Save must report 1 for the album to count as saved.
            Assert.Equal(1, AlbumTest.Save(path, folder))
            ' NewAlbum replaces the album, so the check below sees picture 1 without a tag before
            ' the reopen.
            AlbumTest.NewAlbum(main)
            Assert.False(TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).tmpTagIndexInfo.tmpFlagIndexShow))
            Assert.Equal(1, AlbumTest.Open(path, folder))
            ' After Open, picture 1's tag matches the one set before the save in every field.
            Assert.Equal(tag1, TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).tmpTagIndexInfo))
            ' The pasted tag on picture 2 also survives the save and reopen.
            Assert.Equal("要確認", TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(2).tmpTagIndexInfo.tmpTagMessage))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub RedTagCutPastedMadeSmallAndAllTagsDeleted()
            Dim main = StartAlbumOnly()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            AlbumGroupTest.SelectAlbumPicture(2)
            AlbumTest.Responders("frmTagSetting") = Sub(f)
                                                        CType(f, frmTagSetting).txtIndexString.Text = "赤"
                                                        CType(f, frmTagSetting).btnOK.PerformClick()
                                                    End Sub
            AlbumTest.Click(main, "btnTagRed_Click")
            Assert.Equal(cPublicVar.EnumTagColor.MM_Red, TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(2).tmpTagIndexInfo.tmpTagColor))
            ' Cut removes the tag from picture 2 and keeps it ready for a paste.
            AlbumTest.Click(main, "mnuAlbumTagCut_Click")
            Assert.False(TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(2).tmpTagIndexInfo.tmpFlagIndexShow))
            AlbumGroupTest.SelectAlbumPicture(1)
            ' Paste puts the cut tag on picture 1, which is now the selection.
            AlbumTest.Click(main, "mnuAlbumTagPaste_Click")
            Assert.Equal("赤", TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).tmpTagIndexInfo.tmpIndexString))
            ' AnswerOK answers the message boxes that the size and delete commands show.
            AlbumGroupTest.AnswerOK()
            AlbumTest.Click(main, "mnuAllTagSmall_Click")
            Assert.Equal(cPublicVar.EnumTagSize.MM_Small, TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).tmpTagIndexInfo.tmpTagSize))
            ' Delete-all removes the tag from every picture, so picture 1's show flag goes False.
            AlbumTest.Click(main, "mnuAlbumAllTagDelete_Click")
            Assert.False(TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).tmpTagIndexInfo.tmpFlagIndexShow))
        End Sub

        ''' <summary>A tag paste with no tag cut or copied before pastes nothing and leaves the album unchanged.</summary>
        <Fact>
        Public Sub TagPasteWithNothingCopiedLeavesTheAlbumUnchanged()
            Dim main = StartAlbumOnly()
            AlbumTest.AddPictures(main, "a1.jpg")
            AlbumGroupTest.SelectAlbumPicture(1)
            TestSupport.Ui(Sub()
                               ' The copied-tag flag is cleared so that nothing is ready to paste,
                               ' whatever an earlier test left in this shared state.
                               cAlbumTag.m_FlagCopyTagIndexInfo = False
                               ' The dirty flag is reset here so that the final check measures
                               ' only the paste.
                               cAlbum1.ResetAlbumDirty()
                           End Sub)
            AlbumTest.Click(main, "mnuAlbumTagPaste_Click")
            Assert.False(TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).tmpTagIndexInfo.tmpFlagIndexShow))
            Assert.False(TestSupport.Ui(Function() cAlbum1.IsAlbumDirty()))
        End Sub

        <Fact>
        Public Sub RightClickOnATagOpensTheTagMenuOnItsPicture()
            Dim main = StartAlbumOnly()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            AlbumGroupTest.SelectAlbumPicture(2)
            AlbumTest.Responders("frmTagSetting") = Sub(f)
                                                        CType(f, frmTagSetting).txtIndexString.Text = "赤"
                                                        CType(f, frmTagSetting).btnOK.PerformClick()
                                                    End Sub
            AlbumTest.Click(main, "btnTagRed_Click")
            ' Picture 1 is selected, so the right click has to move the selection to picture 2,
            ' the only tagged picture.
            AlbumGroupTest.SelectAlbumPicture(1)
            ' the right click's context-menu message to the tag's label
            TestSupport.Ui(Sub()
                               ' The first tag label is used, and the point 2,2 inside it is taken
                               ' in screen coordinates.
                               Dim tag = main.LabelIndex(0), p = tag.PointToScreen(New Point(2, 2))
                               ' The message goes straight to the label's WndProc through
                               ' reflection. Its lParam packs the screen X into the low 16 bits
                               ' and the Y into the high ones: for example, 300,200 gives 200 ×
                               ' 65536 + 300 = 13107500. This packing holds only for coordinates
                               ' from 0 to 65535.
                               GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tag, New Object() {Message.Create(tag.Handle, &H7B, tag.Handle, New IntPtr(p.X Or (p.Y << 16)))})
                           End Sub)
            Try
                Assert.Equal(2, TestSupport.Ui(Function() cPublicVar.m_SelectedPicNum))
                ' The menu must be open with the red item checked, matching the tag's colour.
                Assert.True(TestSupport.Ui(Function() main.mnuPicTag.Visible AndAlso main.mnuPicTagRed.Checked))
            Finally
                ' The context menu is closed in Finally, so it does not stay open when an
                ' assertion fails.
                TestSupport.Ui(Sub() main.mnuPicTag.Close())
            End Try
        End Sub

    End Class

    ''' <summary>Thumbnails added to the album: the add button with its dialog, and a drop on a picture frame.</summary>
    Public Class AlbumPictureAddTests
        Inherits AlbumTestClass

        Private Shared Function ShowPictures(ByVal ParamArray names() As String) As Thumbnail
            ' Each call makes a new folder of pictures and shows it in the main form's thumbnail
            ' pane, then waits for the pane to settle.
            Dim dir = TestSupport.NewFolder("thumbs")
            For Each n In names : AlbumGroupTest.Picture(dir, n) : Next
            ' (FolderToolTests' ShowFolder finds a folder made after the tree was first opened)
            Dim main = FolderToolTestHelpers.ShowFolder(dir)
            AlbumTest.WaitIdle()
            Return main
        End Function

        ' A thumbnail drag (m_FlagThumbNailPicDragDrop, set by the thumbnail pane while it drags) given to
        ' the handlers of target in turn.
        Private Shared Sub Drop(ByVal main As Thumbnail, ByVal target As Control, ByVal ParamArray handlers() As String)
            TestSupport.Ui(Sub()
                               ' The thumbnail-drag flag is set only for the duration of these
                               ' calls, as the thumbnail pane does while it drags.
                               cPublicVar.m_FlagThumbNailPicDragDrop = True
                               ' The file list holds one entry, and the drop point is 0,0. Copy
                               ' and Move are allowed, with Copy as the current effect.
                               Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {"x"}), 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.Copy)
                               For Each h In handlers
                                   ' All handlers get the same event object in the given order, so
                                   ' a change DragEnter makes to its Effect is seen by DragDrop.
                                   GetType(Thumbnail).GetMethod(h, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {target, e})
                               Next
                               ' The flag is reset only if every handler returns normally.
                               cPublicVar.m_FlagThumbNailPicDragDrop = False
                           End Sub)
        End Sub

        <Fact>
        Public Sub AddButtonPutsTheSelectedThumbnailsBehindTheAlbumsPictures()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            ShowPictures("x1.jpg", "x2.jpg")
            ' The public select-all handler is called directly, and it selects both shown
            ' thumbnails.
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            Assert.Equal(2, TestSupport.Ui(Function() cPublicVar.m_SelectedTotalNum))
            AlbumTest.Responders("PicAdd") = Sub(f)
                                                 ' The test waits for Shown before clicking, because
                                                 ' the add dialog's handlers ignore changes until
                                                 ' then.
                                                 AlbumGroupTest.WhenShown(f)
                                                 CType(f, PicAdd).btnAdd.PerformClick()
                                             End Sub
            ' This menu click opens the add dialog, which the PicAdd responder answers.
            AlbumTest.Click(main, "写真追加_Click")
            Dim pics = AlbumTest.Pictures()
            ' The two thumbnails are added after a1, making three pictures in all.
            Assert.Equal(3, pics.Length)
            Assert.EndsWith("x1.jpg", pics(1))
            Assert.EndsWith("x2.jpg", pics(2))
            ' The added file is copied into the temp data folder of group index 0.
            Assert.True(IO.File.Exists(cAlbumMultiShow.GetAlbumTempDataFolderPath(0) & pics(2)))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub AddButtonOnAnEmptyAlbumDrawsThePicturesInTheirFrames()
            Dim main = AlbumTest.Start()
            ShowPictures("x1.jpg", "x2.jpg")
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            ' No PicAdd responder is set here, and only the result of the click is checked.
            AlbumTest.Click(main, "写真追加_Click")
            Assert.Equal(2, AlbumTest.Pictures().Length)
            ' the first frame shows the photo (steel blue at its centre) at once
            Using b = TestSupport.Ui(Function() New Bitmap(main.ExPic(0).Image))
                Dim c = b.GetPixel(b.Width \ 2, b.Height \ 2)
                ' The numbers are SteelBlue's red, green and blue, the colour Picture makes. The
                ' centre pixel must be close to them.
                Assert.True(ImageSupport.Near(c, 70, 130, 180), c.ToString())
            End Using
        End Sub

        <Fact>
        Public Sub AddButtonOnAnEmptyAlbumLabelsThePagesAsATabSwitchDoes()
            Dim main = AlbumTest.Start()
            ShowPictures("x1.jpg", "x2.jpg", "x3.jpg", "x4.jpg", "x5.jpg", "x6.jpg", "x7.jpg")
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            AlbumTest.Click(main, "写真追加_Click")
            Assert.Equal(7, AlbumTest.Pictures().Length)
            ' The two page labels are joined with "|" so they can be compared in one step after
            ' the tab switch.
            Dim labels = TestSupport.Ui(Function() main.LabelPageNum(0).Text & "|" & main.LabelPageNum(1).Text)
            ' no page number box apart from the labels
            Assert.False(TestSupport.Ui(Function() main.txtLeftPageNum.Visible))
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.SelectGroup(main, 0)
            ' Switching to group 2 and back must redraw the page labels as they were after the
            ' add.
            Assert.Equal(TestSupport.Ui(Function() main.LabelPageNum(0).Text & "|" & main.LabelPageNum(1).Text), labels)
            ' nor after a switch to 1頁
            AlbumTest.Click(main, "単ページ表示ToolStripButton3_Click")
            Assert.False(TestSupport.Ui(Function() main.txtLeftPageNum.Visible))
        End Sub

        <Fact>
        Public Sub AddWithResizeStoresThePictureAtTheChosenSize()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            Dim dir = TestSupport.NewFolder("big")
            ' The source picture is 2000 by 1500 pixels, larger than the chosen resize size, so
            ' the stored size shows that the resize was applied.
            TestSupport.MakePicture(IO.Path.Combine(dir, "big.jpg"), 2000, 1500, Color.Olive)
            FolderToolTestHelpers.ShowFolder(dir)
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            AlbumTest.Responders("frmResizeSetting") = Sub(f)
                                                           Dim d = CType(f, frmResizeSetting)
                                                           d.OptStandard.Checked = True
                                                           d.ComboStandardSize.SelectedIndex = 0   ' 1280 x 960
                                                           d.btnOK.PerformClick()
                                                       End Sub
            ' The responder acts only on the first showing of the add dialog, and later showings
            ' are passed over.
            Dim answered = False
            AlbumTest.Responders("PicAdd") = Sub(f)
                                                 If answered Then Exit Sub
                                                 answered = True
                                                 Dim d = CType(f, PicAdd)
                                                 AlbumGroupTest.WhenShown(f)
                                                 d.CheckResize.Checked = True
                                                 ' btnVerify opens the resize settings dialog, which
                                                 ' the frmResizeSetting responder answers.
                                                 d.btnVerify.PerformClick()
                                                 ' the add dialog is still open after the settings: the picture is added from it
                                                 f.BeginInvoke(New MethodInvoker(Sub() If d.Visible Then d.btnAdd.PerformClick()))
                                             End Sub
            AlbumTest.Click(main, "写真追加_Click")
            Dim pics = AlbumTest.Pictures()
            Assert.Equal(2, pics.Length)
            ' The bytes are read into memory first, so the Bitmap does not keep the stored file
            ' open.
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(cAlbumMultiShow.GetAlbumTempDataFolderPath(0) & pics(1))))
                ' The stored picture must be 1280 by 960 pixels, the size chosen in the resize
                ' dialog.
                Assert.Equal(New Size(1280, 960), b.Size)
            End Using
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub ThumbnailDroppedOnAnEmptyFrameFillsThatFrame()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            ShowPictures("x1.jpg")
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            Assert.Equal(1, TestSupport.Ui(Function() cPublicVar.m_SelectedTotalNum))
            ' the drag passes over the frame and is dropped there, as the thumbnail pane's drag does it
            Drop(main, main.ExPic(1), "ExPic_DragEnter", "ExPic_DragDrop")
            ' The UI is pumped for 500 ms before WaitIdle so that work queued by the drop can run.
            TestSupport.Pump(500)
            AlbumTest.WaitIdle()
            Dim pics = AlbumTest.Pictures()
            Assert.Equal(2, pics.Length)
            ' x1 fills the second frame, at index 1 right after a1.
            Assert.EndsWith("x1.jpg", pics(1))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub ThumbnailDroppedOnThePageIsAddedThroughTheAddDialog()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            ShowPictures("x1.jpg")
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            AlbumTest.Responders("PicAdd") = Sub(f)
                                                 AlbumGroupTest.WhenShown(f)
                                                 CType(f, PicAdd).btnAdd.PerformClick()
                                             End Sub
            ' A drop on the page itself, unlike one on a frame, goes through the add dialog that
            ' the responder answers.
            Drop(main, main.PagePanel(0), "PagePanel_DragDrop")
            AlbumTest.WaitIdle()
            Dim pics = AlbumTest.Pictures()
            Assert.Equal(2, pics.Length)
            Assert.EndsWith("x1.jpg", pics(1))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub ThumbnailDroppedInTheOverviewOnAPictureOfAPageNotShownGoesBeforeThatPicture()
            Dim main = AlbumTest.Start()
            ' Twelve pictures fill enough pages that the shown pages can lie away from picture 3.
            AlbumTest.AddPictures(main, Enumerable.Range(1, 12).Select(Function(i) "a" & i & ".jpg").ToArray())
            ' pages 3 and 4 shown: picture 3 lies on page 1, and its number is that of a page shown
            TestSupport.Ui(Sub() cAlbum1.ShowIndicatedPage(3, True, True))
            AlbumTest.WaitIdle()
            ShowPictures("x1.jpg")
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            TestSupport.Ui(Sub() main.アルバム欄詳細表示ToolStripButton2.PerformClick())
            AlbumTest.WaitIdle()
            ' The overview is opened from the album's current state, with pages 3 and 4 shown.
            Dim overview = TestSupport.Ui(Function() My.MyProject.Forms.frmAlbumThumbnail)
            AlbumTest.Responders("PicAdd") = Sub(f)
                                                 AlbumGroupTest.WhenShown(f)
                                                 CType(f, PicAdd).btnAdd.PerformClick()
                                             End Sub
            ' the thumbnail is dropped on picture 3 in the list
            TestSupport.Ui(Sub()
                               Dim list = overview.picThumbNailDetail, flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                               Dim index = GetType(frmAlbumThumbnail).GetMethod("GetDragIndex", flags)
                               ' The list is scanned on an 8-pixel grid, row by row, for the first
                               ' point that the private GetDragIndex maps to 3, and that point is
                               ' converted to screen coordinates. If no grid point maps to 3,
                               ' First throws.
                               Dim p = (From y In Enumerable.Range(0, list.Height \ 8) From x In Enumerable.Range(0, list.Width \ 8)
                                        Where CInt(index.Invoke(overview, New Object() {CSng(x * 8), CSng(y * 8)})) = 3
                                        Select list.PointToScreen(New Point(x * 8, y * 8))).First()
                               cPublicVar.m_FlagThumbNailPicDragDrop = True
                               Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {"x"}), 0, p.X, p.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.Copy)
                               ' The private drop handler of the list is called directly, with the
                               ' event carrying the point that was found.
                               GetType(frmAlbumThumbnail).GetMethod("picThumbNailDetail_DragDrop", flags).Invoke(overview, New Object() {list, e})
                               cPublicVar.m_FlagThumbNailPicDragDrop = False
                               overview.Close()
                           End Sub)
            AlbumTest.WaitIdle()
            Dim pics = AlbumTest.Pictures()
            ' The dropped picture takes index 2, in front of a3, which moves back one place.
            Assert.EndsWith("x1.jpg", pics(2))
        End Sub

    End Class

End Namespace
