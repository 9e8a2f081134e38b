Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET

    ''' <summary>What the main-window tests share: a folder of drawn pictures shown in the tree, a dialog answered once.</summary>
    Friend Module MainWindowTestSupport

        ''' <summary>A new folder holding p0.jpg (red), p1.jpg (green), p2.jpg (blue).</summary>
        Friend Function PictureFolder() As String
            Dim dir = TestSupport.NewFolder("pics")
            TestSupport.MakePicture(IO.Path.Combine(dir, "p0.jpg"), 200, 150, Drawing.Color.Red)
            TestSupport.MakePicture(IO.Path.Combine(dir, "p1.jpg"), 200, 150, Drawing.Color.Green)
            TestSupport.MakePicture(IO.Path.Combine(dir, "p2.jpg"), 200, 150, Drawing.Color.Blue)
            Return dir
        End Function

        ''' <summary>Chooses the folder in the folder tree, as a click on it does.</summary>
        Friend Sub ChooseFolder(ByVal main As Thumbnail, ByVal dir As String)
            TestSupport.Ui(Sub()
                               main.TabControl1.SelectedIndex = 0
                               main.TV1DoSelect(cDrawPicture.GetVirtualFolderPathFromFolderRealPath(dir), True, False)
                           End Sub)
            TestSupport.Pump(1500)
        End Sub

        ''' <summary>
        ''' Runs click (which opens a modal dialog) on the UI thread and answers the dialog named
        ''' formName with act; the dialog is closed afterwards if act left it open, and any other
        ''' modal window that shows first is recorded and closed, so that no test hangs.
        ''' </summary>
        Friend Sub ClickAndAnswer(ByVal click As Action, ByVal formName As String, ByVal act As Action(Of Form))
            Dim done As Boolean = False
            Dim err As Exception = Nothing
            TestSupport.Answer = Function(f As Form)
                                     If done Then Return False
                                     If f.Name = formName Then
                                         done = True
                                         ' posted, not run inside the answering timer's tick: a message box
                                         ' that act brings up is then answered too
                                         f.BeginInvoke(New MethodInvoker(Sub()
                                                                             Try
                                                                                 act(f)
                                                                             Catch ex As Exception
                                                                                 err = ex
                                                                             End Try
                                                                             If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                                                         End Sub))
                                         Return True
                                     End If
                                     If f.Modal AndAlso f.GetType().Name <> "MessageBoxForm" AndAlso f.Name <> "frmExceptionDialog" Then
                                         TestSupport.Answered.Add("unexpected " & f.Name)
                                         f.Close()
                                         Return True
                                     End If
                                     Return False
                                 End Function
            Try
                TestSupport.Ui(click)
            Finally
                TestSupport.Answer = Nothing
            End Try
            If err IsNot Nothing Then Throw New Exception(err.Message, err)
            Assert.True(done, formName & " did not show: " & String.Join(" | ", TestSupport.Answered))
        End Sub

        ''' <summary>
        ''' The main window as the tests of this file use it: started as the program does (StartMainWindow)
        ''' and, when it has just been started, given the time to finish its start (ThumbnailShown,
        ''' posted after Load, shows the start folder and sets FlagFormShown), so that a menu clicked
        ''' next does not run inside the start.
        ''' </summary>
        Friend Function MainWindow() As Thumbnail
            Dim main = TestSupport.StartMainWindow()
            Dim until = Date.Now.AddSeconds(30)
            Do Until TestSupport.Ui(Function() main.FlagFormShown) OrElse Date.Now > until
                TestSupport.Pump(100)
            Loop
            TestSupport.Pump(300)
            Return main
        End Function

        ''' <summary>The standard screen (folder tree, thumbnails, album side by side): 画面モード2.</summary>
        Friend Sub StandardScreen(ByVal main As Thumbnail)
            TestSupport.Ui(Sub() main.画面モード2ToolStripMenuItem.PerformClick())
            TestSupport.Pump(300)
        End Sub

        ''' <summary>The thumbnail pane as drawn.</summary>
        Friend Function ThumbnailPane(ByVal main As Thumbnail) As Drawing.Bitmap
            Return TestSupport.Ui(Function()
                                      Dim b As New Drawing.Bitmap(main.PicPanel.Width, main.PicPanel.Height)
                                      Using g = Drawing.Graphics.FromImage(b)
                                          main.ThumbNailRefreshFromOffScreen(g)
                                      End Using
                                      Return b
                                  End Function)
        End Function

        ''' <summary>PictureFolder with a subfolder "sub" holding s.jpg: its tile comes first in the pane.</summary>
        Friend Function FolderWithSubfolder() As String
            Dim dir = PictureFolder()
            IO.Directory.CreateDirectory(IO.Path.Combine(dir, "sub"))
            TestSupport.MakePicture(IO.Path.Combine(dir, "sub", "s.jpg"), 200, 150, Drawing.Color.Gray)
            Return dir
        End Function

        ''' <summary>The mouse on the first tile of the thumbnail pane, as Windows Forms raises it (OnMouseDown, OnDoubleClick ...).</summary>
        Friend Sub MouseOnFirstTile(ByVal main As Thumbnail, ParamArray events As String())
            TestSupport.Ui(Sub()
                               Cursor.Position = main.PicPanel.PointToScreen(New Drawing.Point(30, 30))
                               For Each ev In events
                                   Dim m = GetType(Control).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                   m.Invoke(main.PicPanel, New Object() {If(ev = "OnDoubleClick", EventArgs.Empty, New MouseEventArgs(MouseButtons.Left, 1, 30, 30, 0))})
                               Next
                           End Sub)
            TestSupport.Pump(1000)
        End Sub

        ''' <summary>The file names in the order the thumbnail pane shows them.</summary>
        Friend Function ShownFiles(ByVal main As Thumbnail) As String()
            Return TestSupport.Ui(Function() Enumerable.Range(1, main.intFileKen).Select(Function(i) cDrawPicture.strMyFile(i)).ToArray())
        End Function

    End Module

    ''' <summary>A folder chosen in the tree, typed in the address box or double-clicked in the pane shows its pictures.</summary>
    Public Class FolderTreeTests

        <Fact>
        Public Sub ChosenFolderShowsItsPictures()
            Dim main = MainWindow()
            Dim dir = PictureFolder()
            ChooseFolder(main, dir)
            Assert.Equal(dir & IO.Path.DirectorySeparatorChar, cPublicVar.m_Tree1NodePath)
            Assert.Equal({"p0.jpg", "p1.jpg", "p2.jpg"}, ShownFiles(main))
            ' drawn: the first picture in its cell, the pane white around it
            Using b = ThumbnailPane(main)
                Dim c = b.GetPixel(60, 60)
                Assert.True(c.R > 200 AndAlso c.G < 60, c.ToString)
                Assert.Equal(Drawing.Color.White.ToArgb, b.GetPixel(b.Width - 5, b.Height - 5).ToArgb)
            End Using
        End Sub

        ''' <summary>A folder typed in the address box and 移動 shows that folder, not its parent.</summary>
        <Fact>
        Public Sub AddressBoxShowsTheTypedFolder()
            Dim dir = PictureFolder()
            Dim main = MainWindow()
            Dim typeIn = Sub(path As String)
                             TestSupport.Ui(Sub()
                                                main.ComboAddress.Text = path
                                                main.btnAddressMove.PerformClick()
                                            End Sub)
                             TestSupport.Pump(1500)
                             Assert.Equal(path & IO.Path.DirectorySeparatorChar, cPublicVar.m_Tree1NodePath)
                         End Sub
            typeIn(dir)
            Assert.Equal({"p0.jpg", "p1.jpg", "p2.jpg"}, ShownFiles(main))
            ' a folder made after the tree read its parent (the temp folder, read just now) is shown too
            typeIn(FolderWithSubfolder())
        End Sub

        ''' <summary>A double click on a folder's tile in the thumbnail pane opens that folder.</summary>
        <Fact>
        Public Sub DoubleClickedFolderTileIsOpened()
            Dim main = MainWindow()
            Dim dir = FolderWithSubfolder()
            ChooseFolder(main, dir)
            MouseOnFirstTile(main, "OnMouseDown", "OnMouseUp", "OnMouseDown", "OnDoubleClick", "OnMouseUp")
            Assert.Equal(IO.Path.Combine(dir, "sub") & IO.Path.DirectorySeparatorChar, cPublicVar.m_Tree1NodePath)
            Assert.Equal({"s.jpg"}, ShownFiles(main))
        End Sub

        ''' <summary>The tree's right-click menu makes a new folder in the folder right-clicked, not the one shown.</summary>
        <Fact>
        Public Sub RightClickedFolderGetsTheNewFolder()
            Dim main = MainWindow()
            Dim dir = FolderWithSubfolder()
            ChooseFolder(main, dir)
            ClickAndAnswer(Sub()
                               main.Tv1.SelectedNode.Expand()
                               Dim b = main.Tv1.SelectedNode.Nodes(0).Bounds   ' sub
                               GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.Tv1, New Object() {New MouseEventArgs(MouseButtons.Right, 1, b.X + 5, b.Y + 5, 0)})
                               main.mnuFolderSetting3.PerformClick()
                           End Sub, "frmMessage",
                           Sub(f)
                               DirectCast(f, frmMessage).FolderNameText.Text = "工区B"
                               DirectCast(f, frmMessage).btnOK.PerformClick()
                           End Sub)
            Assert.True(IO.Directory.Exists(IO.Path.Combine(dir, "sub", "工区B")), String.Join(" | ", TestSupport.Answered))
        End Sub

    End Class

    ''' <summary>The sort order and the view of the thumbnail pane.</summary>
    Public Class ThumbnailViewTests

        <Fact>
        Public Sub DescendingOrderReversesThePictures()
            Dim main = MainWindow()
            ChooseFolder(main, PictureFolder())
            TestSupport.Ui(Sub() main.mnuByDec.PerformClick())
            TestSupport.Pump(500)
            Assert.Equal({"p2.jpg", "p1.jpg", "p0.jpg"}, ShownFiles(main))
            TestSupport.Ui(Sub() main.mnuByInc.PerformClick())
            TestSupport.Pump(500)
            Assert.Equal({"p0.jpg", "p1.jpg", "p2.jpg"}, ShownFiles(main))
        End Sub

        ''' <summary>更新日順 orders by the time of day too: a picture written at 9:00 comes before one written at 10:00 the same day, in the Japanese date format (hour not padded) as well.</summary>
        <Fact>
        Public Sub FileDateOrderPutsNineOClockBeforeTen()
            Dim main = MainWindow()
            Dim dir = TestSupport.NewFolder("dated")
            IO.File.SetLastWriteTime(TestSupport.MakePicture(IO.Path.Combine(dir, "a.jpg"), 200, 150, Drawing.Color.Red), New Date(2021, 5, 6, 10, 0, 0))
            IO.File.SetLastWriteTime(TestSupport.MakePicture(IO.Path.Combine(dir, "b.jpg"), 200, 150, Drawing.Color.Green), New Date(2021, 5, 6, 9, 0, 0))
            ChooseFolder(main, dir)
            Dim culture = TestSupport.Ui(Function() Threading.Thread.CurrentThread.CurrentCulture)
            Try
                TestSupport.Ui(Sub()
                                   Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
                                   main.mnuByInc.PerformClick()
                                   main.mnuSortItem2更新日順.PerformClick()
                               End Sub)
                TestSupport.Pump(500)
                Assert.Equal({"b.jpg", "a.jpg"}, ShownFiles(main))
            Finally
                TestSupport.Ui(Sub()
                                   Threading.Thread.CurrentThread.CurrentCulture = culture
                                   main.mnuSortItem0名前順.PerformClick()
                               End Sub)
                TestSupport.Pump(500)
            End Try
        End Sub

        ''' <summary>With 撮影日の表示 on, a folder opened and the size changed show the date lines as switching it on does.</summary>
        <Fact>
        Public Sub DatesShowInAFolderOpenedAndAfterTheSizeChanges()
            Dim main = MainWindow()
            ChooseFolder(main, PictureFolder())
            TestSupport.Ui(Sub() main.mnuDate.PerformClick())
            ChooseFolder(main, FolderWithSubfolder())
            For Each bigger In {False, True}
                If bigger Then TestSupport.Ui(Sub() main.mnuBigger.PerformClick())
                TestSupport.Pump(1000)
                Using shown = ThumbnailPane(main)
                    TestSupport.Ui(Sub() main.mnuDate.PerformClick())
                    TestSupport.Ui(Sub() main.mnuDate.PerformClick())
                    Using dated = ThumbnailPane(main)
                        Assert.True(Enumerable.Range(0, shown.Height).All(Function(y) Enumerable.Range(0, shown.Width).All(Function(x) shown.GetPixel(x, y) = dated.GetPixel(x, y))))
                    End Using
                End Using
            Next
        End Sub

        ''' <summary>全選択 selects every picture of the folder; 全解除 clears them.</summary>
        <Fact>
        Public Sub AllSelectSelectsEveryPicture()
            Dim main = MainWindow()
            ChooseFolder(main, PictureFolder())
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            Assert.Equal(3, cPublicVar.m_SelectedTotalNum)
            Assert.Equal({0, 1, 2}, Enumerable.Range(1, 3).Select(Function(i) cPublicVar.PicNumStorage(i)).ToArray())
            TestSupport.Ui(Sub() main.ThumbNailPictFolderDeselect())
            Assert.Equal(0, cPublicVar.m_SelectedTotalNum)
        End Sub

        ''' <summary>A folder tile clicked shows its name label in the selection colour (the label has a height).</summary>
        <Fact>
        Public Sub ClickedFolderTileShowsItsLabelSelected()
            Dim main = MainWindow()
            ChooseFolder(main, FolderWithSubfolder())
            MouseOnFirstTile(main, "OnMouseDown", "OnMouseUp")
            Using b = ThumbnailPane(main)
                Assert.Contains(Enumerable.Range(0, b.Height).Select(Function(y) b.GetPixel(30, y)), Function(c) c.R = 91 AndAlso c.G = 91 AndAlso c.B = 255)
            End Using
        End Sub

        ''' <summary>A folder tile chosen and the view switched to the detail list (一覧): the folder stays chosen.</summary>
        <Fact>
        Public Sub ChosenFolderStaysChosenInTheDetailList()
            Dim main = MainWindow()
            ChooseFolder(main, FolderWithSubfolder())
            MouseOnFirstTile(main, "OnMouseDown", "OnMouseUp")
            Try
                TestSupport.Ui(Sub() main.CheckThumbNailMode4.Checked = True)
                TestSupport.Pump(1500)
                Assert.True(TestSupport.Ui(Function() main.FlagFolderLabelNameSelected))
            Finally
                TestSupport.Ui(Sub() main.CheckThumbNailMode1.Checked = True)
                TestSupport.Pump(1500)
            End Try
        End Sub

        ''' <summary>A picture changed on disk and its tile refreshed (as the viewer does after turning it) shows its new size, in a folder with a subfolder too.</summary>
        <Fact>
        Public Sub RefreshedTileShowsThePicturesNewSize()
            Dim main = MainWindow()
            Dim dir = FolderWithSubfolder()
            ChooseFolder(main, dir)
            TestSupport.MakePicture(IO.Path.Combine(dir, "p0.jpg"), 150, 200, Drawing.Color.Red)
            TestSupport.Ui(Sub() main.OneThumbNailRefresh(main.intFolderKen, 1))
            Dim sizes = CType(GetType(Thumbnail).GetField("ThumbPicSize", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main), String())
            Assert.Equal("150×200", sizes(TestSupport.Ui(Function() main.Q(main.intFolderKen))))
        End Sub

        ''' <summary>A picture dropped on the detail list of a folder with a subfolder gets its own size line; the listed pictures keep theirs.</summary>
        <Fact>
        Public Sub PictureDroppedOnTheDetailListGetsItsOwnSizeLine()
            Dim main = MainWindow()
            ChooseFolder(main, FolderWithSubfolder())
            TestSupport.Ui(Sub() main.CheckThumbNailMode4.Checked = True)
            TestSupport.Pump(1500)
            Try
                Dim dropped = TestSupport.MakePicture(IO.Path.Combine(TestSupport.NewFolder("drop"), "new.jpg"), 120, 90, Drawing.Color.Yellow)
                TestSupport.Ui(Sub() GetType(Thumbnail).GetMethod("AppDragdropListShow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {New String() {dropped}, DragDropEffects.Copy}))
                TestSupport.Pump(500)
                Dim sizes = TestSupport.Ui(Function() CType(GetType(Thumbnail).GetField("ListThumbPicSize", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main), String()))
                Assert.Equal({"200×150", "200×150", "200×150", "120×90"}, sizes.Take(4).ToArray())
            Finally
                ' the class's other tests work in the thumbnail view
                TestSupport.Ui(Sub() main.CheckThumbNailMode1.Checked = True)
                TestSupport.Pump(1500)
            End Try
        End Sub

        ''' <summary>With the mode toolbar docked at the top of the pane, the pictures start below it.</summary>
        <Fact>
        Public Sub PicturesStartBelowTheModeToolbar()
            Dim main = MainWindow()
            StandardScreen(main)
            Assert.True(TestSupport.Ui(Function() main.PanelThumbNailMode.Parent Is main.Split2.Panel2))
            Assert.Equal(TestSupport.Ui(Function() main.PanelThumbNailMode.Bottom), TestSupport.Ui(Function() main.PicPanel.Top))
        End Sub

    End Class

    ''' <summary>A folder made, renamed, deleted and moved from the folder tree.</summary>
    Public Class FolderEditTests

        <Fact>
        Public Sub NewFolderIsMadeInTheChosenFolder()
            Dim main = MainWindow()
            StandardScreen(main)
            Dim dir = PictureFolder()
            ChooseFolder(main, dir)
            ClickAndAnswer(Sub() main.新規フォルダの作成ToolStripMenuItem.PerformClick(), "frmMessage",
                           Sub(f)
                               DirectCast(f, frmMessage).FolderNameText.Text = "工区A"
                               DirectCast(f, frmMessage).btnOK.PerformClick()
                           End Sub)
            Assert.True(IO.Directory.Exists(IO.Path.Combine(dir, "工区A")))
        End Sub

        ''' <summary>The shown folder renamed (フォルダの名前変更) stays chosen and shown under its new name.</summary>
        <Fact>
        Public Sub RenamedShownFolderIsShownUnderItsNewName()
            Dim main = MainWindow()
            Dim dir = PictureFolder()
            ChooseFolder(main, dir)
            ClickAndAnswer(Sub() main.フォルダの名前変更ToolStripMenuItem.PerformClick(), "frmMessage",
                           Sub(f)
                               DirectCast(f, frmMessage).FolderNameText.Text = IO.Path.GetFileName(dir) & "b"
                               DirectCast(f, frmMessage).btnOK.PerformClick()
                           End Sub)
            TestSupport.Pump(1000)
            Assert.Equal(dir & "b" & IO.Path.DirectorySeparatorChar, cPublicVar.m_Tree1NodePath)
            Assert.Equal({"p0.jpg", "p1.jpg", "p2.jpg"}, ShownFiles(main))
        End Sub

        ''' <summary>Deleting the shown folder (フォルダの削除) asks first, as the shell does, then shows its parent.</summary>
        <Fact>
        Public Sub DeletedShownFolderIsAskedForThenItsParentShown()
            Dim main = MainWindow()
            Dim dir = FolderWithSubfolder()
            ChooseFolder(main, IO.Path.Combine(dir, "sub"))
            FolderToolTestHelpers.AnswerYes()
            Try
                TestSupport.Ui(Sub() main.フォルダの削除ToolStripMenuItem.PerformClick())
                TestSupport.Pump(1000)
            Finally
                TestSupport.Answer = Nothing
            End Try
            Assert.Contains(FolderToolTestHelpers.Messages, Function(m) m.Contains("このフォルダーをごみ箱に移動しますか"))
            Assert.False(IO.Directory.Exists(IO.Path.Combine(dir, "sub")))
            Assert.Equal(dir & IO.Path.DirectorySeparatorChar, cPublicVar.m_Tree1NodePath)
            Assert.Equal({"p0.jpg", "p1.jpg", "p2.jpg"}, ShownFiles(main))
        End Sub

        ''' <summary>A folder of the tree cut (切り取り) and pasted onto another (貼り付け) leaves its old place in the tree and comes under the other.</summary>
        <Fact>
        Public Sub CutFolderPastedOntoAnotherMovesInTheTree()
            Dim main = MainWindow()
            Dim dir = FolderWithSubfolder()
            IO.Directory.CreateDirectory(IO.Path.Combine(dir, "dest"))
            ChooseFolder(main, dir)
            Dim parent = TestSupport.Ui(Function()
                                            main.Tv1.SelectedNode.Expand()   ' its ＋ clicked
                                            Return main.Tv1.SelectedNode
                                        End Function)
            Dim names = Function(n As TreeNode) TestSupport.Ui(Function() String.Join(" ", n.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text)))
            Assert.Equal("dest sub", names(parent))
            ChooseFolder(main, PictureFolder())
            For Each menu In {Tuple.Create("sub", main.mnuFileFolderCut2), Tuple.Create("dest", main.mnuFileFolderPaste2)}
                TestSupport.Ui(Sub()
                                   ' the right button on the folder's node, as Tv1_MouseDown takes it
                                   main.RightButtonClickedNode = parent.Nodes.Cast(Of TreeNode)().First(Function(c) c.Text = menu.Item1)
                                   main.FlagFolderEditFrom = Thumbnail.FolderEditFrom.FromTreeView1
                                   menu.Item2.PerformClick()
                               End Sub)
            Next
            TestSupport.Pump(1000)
            Assert.True(IO.Directory.Exists(IO.Path.Combine(dir, "dest", "sub")))
            Assert.Equal("dest", names(parent))
            Assert.Equal("sub", names(TestSupport.Ui(Function() parent.Nodes(0))))
        End Sub

        ''' <summary>A folder tile dropped onto another folder's tile and the copy confirmed lands in that folder under its own name.</summary>
        <Fact>
        Public Sub FolderDroppedOnAnotherFolderIsCopiedIntoItUnderItsName()
            Dim main = MainWindow()
            Dim dir = FolderWithSubfolder()
            Dim dest = IO.Path.Combine(dir, "dest")
            IO.Directory.CreateDirectory(dest)
            ChooseFolder(main, dir)
            FolderToolTestHelpers.AnswerYes()
            Dim yes = TestSupport.Answer
            TestSupport.Answer = Function(f As Form)
                                     ' the overwrite question (dest holds no "sub" yet) is closed unanswered
                                     If TypeOf f Is frmPicOverWrite Then
                                         f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                         Return True
                                     End If
                                     Return yes(f)
                                 End Function
            Try
                ' as PicPanel_DragDrop hands on a folder tile dropped onto another: the target tile's folder, the dragged one
                TestSupport.Ui(Sub() GetType(Thumbnail).GetMethod("ThumbNail_TreeView1FolderCopyMoveToThumbNail", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {dest, IO.Path.Combine(dir, "sub") & IO.Path.DirectorySeparatorChar, DragDropEffects.Copy}))
                TestSupport.Pump(1000)
            Finally
                TestSupport.Answer = Nothing
            End Try
            Assert.Contains(FolderToolTestHelpers.Messages, Function(m) m.Contains("にコピーします。よろしいですか"))
            Assert.True(IO.File.Exists(IO.Path.Combine(dest, "sub", "s.jpg")))
            Assert.False(IO.File.Exists(IO.Path.Combine(dest, "s.jpg")))
            Assert.True(IO.File.Exists(IO.Path.Combine(dir, "sub", "s.jpg")))
        End Sub

    End Class

    ''' <summary>A favourite folder registered from the folder tree, kept over a restart, moved to and deleted.</summary>
    Public Class FavoriteFolderTests

        <Fact>
        Public Sub RegisteredFolderIsListedKeptMovedToAndDeleted()
            Dim settings = TestSupport.FreshSettings()
            Dim main = MainWindow()
            Dim dir = PictureFolder()
            ChooseFolder(main, dir)
            ClickAndAnswer(Sub() main.お気に入りフォルダに登録ToolStripMenuItem.PerformClick(), "frmRegFavorite",
                           Sub(f)
                               DirectCast(f, frmRegFavorite).txtRegName.Text = "現場A"
                               DirectCast(f, frmRegFavorite).btnOK.PerformClick()
                           End Sub)
            Assert.Equal({"現場A"}, TestSupport.Ui(Function() main.ListFavorite.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()))
            ' another folder (this hung under Mono once a favourite was listed), then the favourite
            ChooseFolder(main, PictureFolder())
            TestSupport.Ui(Sub() main.ListFavorite.Items(0).Selected = True)
            TestSupport.Pump(1000)
            Assert.Equal(dir & IO.Path.DirectorySeparatorChar, cPublicVar.m_Tree1NodePath)
            Assert.Equal({"p0.jpg", "p1.jpg", "p2.jpg"}, ShownFiles(main))

            ' closing writes FavoriteFolderFile.ini; the next start lists the favourite again
            ExitAndRestartTests.CloseMainWindow(main)
            Dim ini = IO.Path.Combine(settings, "FavoriteFolderFile.ini")
            Dim lines = IO.File.ReadAllLines(ini, cAlbum1.GetPhotomasEncoding(ini, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            Assert.Equal({"1", dir, "現場A"}, {lines(1), lines(4), lines(8)})
            main = MainWindow()
            Assert.Equal("現場A", TestSupport.Ui(Function() main.ListFavorite.Items(0).Text))

            ClickAndAnswer(Sub() main.登録フォルダの表示移動削除ToolStripMenuItem.PerformClick(), "frmFavoriteFolderEdit",
                           Sub(f)
                               Dim d = DirectCast(f, frmFavoriteFolderEdit)
                               d.ListView1.Items(0).Selected = True
                               d.cmdDelete.PerformClick()
                               d.btnClose.PerformClick()
                           End Sub)
            Assert.Equal(0, cPublicVar.m_FavoriteintKen)
            Assert.Equal(0, TestSupport.Ui(Function() main.ListFavorite.Items.Count))
        End Sub

        ''' <summary>The favourite selected before 登録フォルダの表示移動削除 is still selected after its dialog closes.</summary>
        <Fact>
        Public Sub SelectedFavoriteStaysSelectedAfterTheEditDialog()
            TestSupport.FreshSettings()
            Dim main = MainWindow()
            For Each name In {"現場A", "現場B"}
                ChooseFolder(main, PictureFolder())
                ClickAndAnswer(Sub() main.お気に入りフォルダに登録ToolStripMenuItem.PerformClick(), "frmRegFavorite",
                               Sub(f)
                                   DirectCast(f, frmRegFavorite).txtRegName.Text = name
                                   DirectCast(f, frmRegFavorite).btnOK.PerformClick()
                               End Sub)
            Next
            TestSupport.Ui(Sub() main.ListFavorite.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "現場A").Selected = True)
            TestSupport.Pump(1000)
            ClickAndAnswer(Sub() main.登録フォルダの表示移動削除ToolStripMenuItem.PerformClick(), "frmFavoriteFolderEdit",
                           Sub(f) DirectCast(f, frmFavoriteFolderEdit).btnClose.PerformClick())
            Assert.Equal({"現場A"}, TestSupport.Ui(Function() main.ListFavorite.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()))
        End Sub

        ''' <summary>With the folder favourites switched off, laying out the folder tab (up/down, then side by side) leaves the album favourites on.</summary>
        <Fact>
        Public Sub FolderFavoritesOffLeaveTheAlbumFavoritesOn()
            Dim main = MainWindow()
            Dim was = TestSupport.Ui(Function() {main.CheckFavorite.Checked, main.CheckAlbumFavorite.Checked})
            TestSupport.Ui(Sub()
                               main.TabControl1.SelectedIndex = 0
                               main.CheckAlbumFavorite.Checked = True
                               main.CheckFavorite.Checked = False
                           End Sub)
            Try
                For Each mode In {main.画面モード4ToolStripMenuItem, main.画面モード2ToolStripMenuItem}
                    TestSupport.Ui(Sub() mode.PerformClick())
                    TestSupport.Pump(300)
                    Assert.True(TestSupport.Ui(Function() main.CheckAlbumFavorite.Checked AndAlso cPublicVar.m_FlagAlbumFavoriteOnOff), mode.Text)
                Next
            Finally
                StandardScreen(main)
                TestSupport.Ui(Sub()
                                   main.CheckFavorite.Checked = was(0)
                                   main.CheckAlbumFavorite.Checked = was(1)
                               End Sub)
                TestSupport.Pump(300)
            End Try
        End Sub

    End Class


    ''' <summary>Pictures of the thumbnail pane moved to another folder by the clipboard and by drag and drop.</summary>
    Public Class FileMoveTests

        <Fact>
        Public Sub CutPicturePastedInAnotherFolderIsMovedThere()
            Dim main = MainWindow()
            Dim src = PictureFolder()
            Dim dest = TestSupport.NewFolder("dest")
            ChooseFolder(main, src)
            TestSupport.Ui(Sub()
                               ' p1.jpg chosen, as a click on it does
                               cPublicVar.PicNumStorage(1) = 1
                               cPublicVar.m_SelectedTotalNum = 1
                               main.mnuFileFolderCut.PerformClick()
                           End Sub)
            ChooseFolder(main, dest)
            TestSupport.Ui(Sub() main.mnuFileFolderPaste.PerformClick())
            TestSupport.Pump(1000)
            Assert.True(IO.File.Exists(IO.Path.Combine(dest, "p1.jpg")))
            Assert.False(IO.File.Exists(IO.Path.Combine(src, "p1.jpg")))
            Assert.Equal({"p1.jpg"}, ShownFiles(main))
        End Sub

        <Fact>
        Public Sub PictureDraggedOntoAFolderOfTheTreeIsMovedThere()
            Dim main = MainWindow()
            Dim src = PictureFolder()
            Dim dest = TestSupport.NewFolder("dest")
            ChooseFolder(main, src)
            ' the tree takes drops (without AllowDrop Windows Forms raises none of its drag events)
            Assert.True(TestSupport.Ui(Function() main.Tv1.AllowDrop))
            Dim moved = TestSupport.Ui(Function()
                                           Dim node = main.Tv1.SelectedNode.Parent.Nodes.Cast(Of TreeNode)().First(Function(n) CType(n.Tag, cShItem).Path.TrimEnd("/"c) = dest)
                                           node.EnsureVisible()
                                           Dim p = main.Tv1.PointToScreen(New Drawing.Point(node.Bounds.X + 5, node.Bounds.Y + node.Bounds.Height \ 2))
                                           Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {IO.Path.Combine(src, "p1.jpg")}), 0, p.X, p.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
                                           ' p1.jpg chosen and dragged out of the thumbnail pane (which sets the flag while it drags)
                                           cPublicVar.PicNumStorage(1) = 1
                                           cPublicVar.m_SelectedTotalNum = 1
                                           cPublicVar.m_FlagThumbNailPicDragDrop = True
                                           Try
                                               For Each h In {"Tv1_DragOver", "Tv1_DragDrop"}
                                                   GetType(Thumbnail).GetMethod(h, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {main.Tv1, e})
                                               Next
                                           Finally
                                               cPublicVar.m_FlagThumbNailPicDragDrop = False
                                           End Try
                                           Return e.Effect
                                       End Function)
            TestSupport.Pump(500)
            Assert.Equal(DragDropEffects.Move, moved)
            Assert.True(IO.File.Exists(IO.Path.Combine(dest, "p1.jpg")))
            Assert.False(IO.File.Exists(IO.Path.Combine(src, "p1.jpg")))
        End Sub

    End Class

    ''' <summary>The page elements and the display of the album pane.</summary>
    Public Class AlbumDisplayTests

        <Fact>
        Public Sub HeaderCheckHidesAndShowsTheHeader()
            Dim main = MainWindow()
            Dim was = TestSupport.Ui(Function() main.CheckHeader.Checked)
            Try
                TestSupport.Ui(Sub() main.CheckHeader.Checked = Not was)
                TestSupport.Pump(300)
                Assert.Equal(Not was, cPageAttribute.GetFlagHeader(cPublicVar.m_PageNumL))
                Assert.Equal(Not was, TestSupport.Ui(Function() main.TextHeader(0).Visible))
            Finally
                TestSupport.Ui(Sub() main.CheckHeader.Checked = was)
                TestSupport.Pump(300)
            End Try
            Assert.Equal(was, TestSupport.Ui(Function() main.TextHeader(0).Visible))
        End Sub

        <Fact>
        Public Sub TitleAndCommentHoldingTextAreHiddenTogether()
            Dim main = MainWindow()
            TestSupport.Ui(Sub()
                               main.ExTitle(0).Text = "基礎配筋の確認、かぶり厚さ"
                               main.ExTitle(0).SelectionStart = main.ExTitle(0).TextLength
                           End Sub)
            ' run aside: the hang this guards against never gives the UI thread back
            Dim hidden = Threading.Tasks.Task.Run(Sub() TestSupport.Ui(Sub()
                                                                           main.CheckTitle.Checked = False
                                                                           main.CheckComment.Checked = False
                                                                       End Sub))
            Assert.True(hidden.Wait(60000), "hiding the title and the comment did not end")
            Assert.False(TestSupport.Ui(Function() main.ExTitle(0).Visible OrElse main.ExComment(0).Visible))
            TestSupport.Ui(Sub()
                               main.CheckTitle.Checked = True
                               main.CheckComment.Checked = True
                           End Sub)
        End Sub

        <Fact>
        Public Sub ZoomInAndBackToTheWholePage()
            Dim main = MainWindow()
            StandardScreen(main)
            TestSupport.Ui(Sub() main.全体表示ToolStripButton2.PerformClick())
            TestSupport.Pump(300)
            Dim fit = TestSupport.Ui(Function() main.PagePanel(0).Width)
            TestSupport.Ui(Sub() main.拡大ToolStripButton2.PerformClick())
            TestSupport.Pump(300)
            Assert.Equal(1, TestSupport.Ui(Function() main.ChangeIndex))
            Assert.True(TestSupport.Ui(Function() main.PagePanel(0).Width) > fit)
            TestSupport.Ui(Sub() main.全体表示ToolStripButton2.PerformClick())
            TestSupport.Pump(300)
            Assert.Equal(0, TestSupport.Ui(Function() main.ChangeIndex))
            Assert.Equal(fit, TestSupport.Ui(Function() main.PagePanel(0).Width))
        End Sub

        <Fact>
        Public Sub EveryAlbumToolbarButtonIsOnTheToolbarInEachScreenMode()
            Dim main = MainWindow()
            Try
                For Each mode In {main.画面モード1ToolStripMenuItem, main.画面モード2ToolStripMenuItem, main.画面モード3ToolStripMenuItem}
                    TestSupport.Ui(Sub() mode.PerformClick())
                    TestSupport.Pump(300)
                    TestSupport.Ui(Sub()
                                       Dim shown = main.ToolStrip2.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Available AndAlso Not TypeOf i Is ToolStripSeparator).ToList()
                                       Assert.Contains(main.全体表示ToolStripButton2, shown)
                                       Dim minimize = main.ToolStrip2.RectangleToClient(main.btnAlbumWindowMinimize.RectangleToScreen(main.btnAlbumWindowMinimize.ClientRectangle))
                                       For Each i In shown
                                           Assert.True(i.Placement = ToolStripItemPlacement.Main AndAlso main.ToolStrip2.ClientRectangle.Contains(i.Bounds) AndAlso Not i.Bounds.IntersectsWith(minimize), i.Text & " " & i.Bounds.ToString)
                                           Assert.False(shown.Any(Function(o) o IsNot i AndAlso o.Bounds.IntersectsWith(i.Bounds)), i.Text)
                                       Next
                                   End Sub)
                Next
            Finally
                StandardScreen(main)
            End Try
        End Sub

        <Fact>
        Public Sub ScreenModeMenusSwitchTheMode()
            Dim main = MainWindow()
            Try
                TestSupport.Ui(Sub() main.画面モード1ToolStripMenuItem.PerformClick())
                TestSupport.Pump(300)
                Assert.Equal(cPublicVar.AlbumModeSelection.ThumbnailMode, cPublicVar.m_FlagMode)
            Finally
                StandardScreen(main)
            End Try
            Assert.Equal(cPublicVar.AlbumModeSelection.StandardMode, cPublicVar.m_FlagMode)
        End Sub

        <Fact>
        Public Sub AutoRotationOffAsksAndTurnsItOff()
            Dim main = MainWindow()
            Try
                TestSupport.Ui(Sub() main.無効にする自動回転しないToolStripMenuItem.PerformClick())
                TestSupport.Pump(500)
                Assert.False(cPublicVar.m_FlagPicAutoRotation)
                Assert.Contains(TestSupport.Answered, Function(a) a.StartsWith("写真の自動回転"))
            Finally
                cPublicVar.m_FlagPicAutoRotation = True
            End Try
        End Sub

    End Class

    ''' <summary>The settings dialogs and the version window of the main menu.</summary>
    Public Class SettingDialogTests

        <Fact>
        Public Sub OptionWithoutBmpHidesBmpFiles()
            Dim main = MainWindow()
            Dim dir = TestSupport.NewFolder("opt")
            TestSupport.MakePicture(IO.Path.Combine(dir, "a.jpg"), 100, 80, Drawing.Color.Red)
            TestSupport.MakePicture(IO.Path.Combine(dir, "b.bmp"), 100, 80, Drawing.Color.Green)
            Try
                ChooseFolder(main, dir)
                Assert.Equal({"a.jpg", "b.bmp"}, ShownFiles(main))
                ClickAndAnswer(Sub() main.mnuOptionSetting.PerformClick(), "frmOption",
                               Sub(f)
                                   DirectCast(f, frmOption).chkBMP.Checked = False
                                   DirectCast(f, frmOption).btnOK.PerformClick()
                               End Sub)
                Assert.False(cPublicVar.m_FlagBMP)
                TestSupport.Ui(Sub() main.btnThumbNailRefresh.PerformClick())
                TestSupport.Pump(1000)
                Assert.Equal({"a.jpg"}, ShownFiles(main))
            Finally
                cPublicVar.m_FlagBMP = True
            End Try
        End Sub

        <Fact>
        Public Sub ShortCutKeyIsSetOnTheMenuAndWritten()
            Dim main = MainWindow()
            Dim key = Keys.Control Or Keys.Shift Or Keys.F12
            ClickAndAnswer(Sub() main.ショートカットキーの設定ToolStripMenuItem.PerformClick(), "frmShortCutKeySetting",
                           Sub(f)
                               Dim d = DirectCast(f, frmShortCutKeySetting)
                               d.ComboMainMenu.SelectedIndex = 0      ' ファイル
                               d.ListViewCommand.Items(0).Selected = True  ' 新規アルバムを作成
                               d.chkCtrl.Checked = True
                               d.chkAlt.Checked = False
                               d.chkShift.Checked = True
                               d.ComboKey.SelectedIndex = d.ComboKey.Items.IndexOf("F12")
                               d.btnSet.PerformClick()
                               d.btnOK.PerformClick()
                           End Sub)
            Assert.Equal(key, TestSupport.Ui(Function() main.mnuNewAlbum0新規アルバムを作成.ShortcutKeys))
            Dim readBack(,) As Keys = Nothing
            mShortCutKey.SetMenuArray(readBack)
            mShortCutKeysReadWrite.ReadShortCutKeysFile(IO.Path.Combine(cDrawPicture.GetSettingFileFolderPath(), "ShortCutKeys.ini"), readBack)
            Assert.Equal(key, readBack(0, 0))
        End Sub

        <Fact>
        Public Sub VersionWindowShowsTheVersionAndTrial()
            Dim main = MainWindow()
            Dim shown As String = ""
            ClickAndAnswer(Sub() main.バージョン情報ToolStripMenuItem.PerformClick(), "frmVersion",
                           Sub(f)
                               shown = DirectCast(f, frmVersion).lblVersion.Text & " " & DirectCast(f, frmVersion).lblLicense.Text
                               DirectCast(f, frmVersion).btnOK.PerformClick()
                           End Sub)
            Assert.Equal("バージョン：" & mFileSave.NewVersion.Substring(3) & " 体験版", shown)
        End Sub

    End Class

    ''' <summary>A title typed in place in the main window's album pane reaches the album.</summary>
    Public Class AlbumPaneEditTests

        <Fact>
        Public Sub TitleTypedInPlaceIsStored()
            Dim main = OutputTest.AlbumOf(OutputTest.Red)
            TestSupport.Ui(Sub()
                               Dim box = main.ExTitle.First(Function(t) t IsNot Nothing AndAlso t.Text = "写真1")
                               box.Focus()
                               box.Text = "基礎工 配筋"
                           End Sub)
            Assert.Equal(cPublicVar.EnumPHFTC.mm_ExTitle, cPublicVar.m_PHFTCSelect)
            Assert.Equal("基礎工 配筋", cPublicVar.TitleArray(1))
        End Sub

        ''' <summary>The font size and name chosen while a photo on the last page has the focus go to that page's style, not to page 0's.</summary>
        <Fact>
        Public Sub PhotoFontChosenOnTheLastPageGoesToThatPagesStyle()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg", "d.jpg", "e.jpg", "f.jpg", "g.jpg", "h.jpg", "i.jpg", "j.jpg")
            TestSupport.Ui(Sub() main.PageLast())
            AlbumTest.WaitIdle()
            ' page 0 gets a style of its own, so that a value written there does not reach the last page too
            TestSupport.Ui(Sub()
                               Dim p0 = cPublicVar.tmPageInfo(0)
                               cPublicVar.tmStyle(p0.tmLayoutStyle, 3, p0.tmFlagSelectedPaper) = cPublicVar.tmStyle(p0.tmLayoutStyle, p0.tmSelectedPicSheetNum, p0.tmFlagSelectedPaper)
                               cPublicVar.tmPageInfo(0).tmSelectedPicSheetNum = 3
                           End Sub)
            TestSupport.Ui(Sub() main.GetType().GetMethod("ExPicGotFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {0}))
            Dim font = Function(pg As Integer) TestSupport.Ui(Function() cPublicVar.tmStyle(cPublicVar.tmPageInfo(pg).tmLayoutStyle, cPublicVar.tmPageInfo(pg).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(pg).tmFlagSelectedPaper).tmPicFont)
            Dim last = TestSupport.Ui(Function() cPublicVar.m_PageNumL)
            Dim before = font(last), before0 = font(0)
            TestSupport.Ui(Sub() main.ComboFontSize2.SelectedIndex = If(before.tmFontSize = 12, 7, 6))
            AlbumTest.WaitIdle()
            TestSupport.Ui(Sub() main.ComboFontName2.SelectedIndex = If(before.tmFontName = 1, 2, 1))
            AlbumTest.WaitIdle()
            Assert.Equal(If(before.tmFontSize = 12, 13, 12), font(last).tmFontSize)
            Assert.Equal(If(before.tmFontName = 1, 2, 1), font(last).tmFontName)
            Assert.Equal(before0.tmFontSize, font(0).tmFontSize)
            Assert.Equal(before0.tmFontName, font(0).tmFontName)
        End Sub

        ''' <summary>A comment's font size changed on the right page of a spread leaves the left page's comments at the left page's size.</summary>
        <Fact>
        Public Sub CommentSizeChangedOnTheRightPageLeavesTheLeftPagesSize()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg", "d.jpg", "e.jpg", "f.jpg", "g.jpg", "h.jpg", "i.jpg", "j.jpg")
            Dim left = TestSupport.Ui(Function() cPublicVar.m_PageNumL), sheet = 0
            ' the left page gets a style of its own, so that the right page's size does not reach it too
            TestSupport.Ui(Sub()
                               Dim p = cPublicVar.tmPageInfo(left)
                               sheet = p.tmSelectedPicSheetNum
                               cPublicVar.tmStyle(p.tmLayoutStyle, 3, p.tmFlagSelectedPaper) = cPublicVar.tmStyle(p.tmLayoutStyle, p.tmSelectedPicSheetNum, p.tmFlagSelectedPaper)
                               cPublicVar.tmPageInfo(left).tmSelectedPicSheetNum = 3
                           End Sub)
            Dim before = TestSupport.Ui(Function() main.ExComment(0).Font.Size)
            Dim right = TestSupport.Ui(Function() main.ExComment(cPageAttribute.GetKosu(left)))
            TestSupport.Ui(Sub() main.GetType().GetMethod("ExComment_Enter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {right, EventArgs.Empty}))
            TestSupport.Ui(Sub() main.ComboFontSize2.SelectedIndex = If(cPageAttribute.GetCommentFontSize(left + 1) = 14, 9, 8))
            AlbumTest.WaitIdle()
            Dim after = TestSupport.Ui(Function() main.ExComment(0).Font.Size)
            TestSupport.Ui(Sub() cPublicVar.tmPageInfo(left).tmSelectedPicSheetNum = sheet)
            Assert.Equal(before, after)
        End Sub

        ''' <summary>太字 on a title or comment with nothing selected leaves the other boxes of its kind enterable.</summary>
        <Fact>
        Public Sub BoldWithNothingSelectedLeavesTheOtherBoxesEnterable()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg")
            Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim enter = Sub(handler As String, box As Control) TestSupport.Ui(Sub() main.GetType().GetMethod(handler, flags).Invoke(main, New Object() {box, EventArgs.Empty}))
            Dim bold = Sub(box As RichTextBoxEx) TestSupport.Ui(Sub()
                                                                    box.SelectionLength = 0
                                                                    main.GetType().GetMethod("DoFontBold", flags).Invoke(main, Nothing)
                                                                End Sub)
            enter("ExComment_Enter", main.ExComment(0))
            bold(main.ExComment(0))
            enter("ExComment_Enter", main.ExComment(1))
            Assert.Equal(1, TestSupport.Ui(Function() cPublicVar.m_GetFocusPTCIndex))
            enter("ExTitle_Enter", main.ExTitle(0))
            Assert.Equal(0, TestSupport.Ui(Function() cPublicVar.m_GetFocusPTCIndex))
            bold(main.ExTitle(0))
            enter("ExTitle_Enter", main.ExTitle(1))
            Assert.Equal(1, TestSupport.Ui(Function() cPublicVar.m_GetFocusPTCIndex))
        End Sub

    End Class

End Namespace
