Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET

    ''' <summary>The start behind the trial check opens the main window.</summary>
    Public Class StartTests

        <Fact>
        Public Sub TrialNoticeOpensTheTrialInfoWithItsOwnCheck()
            Dim shown As String = Nothing
            TestSupport.Ui(Sub()
                               My.MyProject.Forms.frmPassword.Show()
                               My.MyProject.Forms.frmPassword.btnTrial.PerformClick()
                           End Sub)
            TestSupport.Pump(300)
            TestSupport.Answer = Function(f)
                                     If f.Name <> "frmInfo" Then Return False
                                     shown = CType(f, frmInfo).Label4.Text & " " & CType(f, frmInfo).lblOverUse.Visible
                                     CType(f, frmInfo).btnOK.PerformClick()
                                     Return True
                                 End Function
            Try
                ' 製品版のお知らせ: no installation data here, so the check gives 0 days and the over-use notice
                TestSupport.Ui(Sub() My.MyProject.Forms.Limit.btnInfo.PerformClick())
            Finally
                TestSupport.Answer = Nothing
            End Try
            Assert.Equal("本ソフトの使用期間は、残り 0日です。 True", shown)
            Assert.False(cPublicVar.m_FlagPassWord)
            TestSupport.Ui(Sub() My.MyProject.Forms.Limit.btnOK.PerformClick())
            MainWindow()
        End Sub

        <Fact>
        Public Sub TrialStartOpensTheMainWindow()
            Dim n = TestSupport.Answered.Count
            Dim main = MainWindow()
            Assert.True(TestSupport.Ui(Function() main.Visible))
            Assert.False(cPublicVar.m_FlagPassWord)
            Assert.Contains("【フリー版】", TestSupport.Ui(Function() main.Text))
            ' Load registered the main window as the album form the modules draw on.
            Assert.Same(main, cAlbum1.m_AlbumForm)
            Assert.DoesNotContain(TestSupport.Answered.Skip(n), Function(a) a.Contains("エラー"))
        End Sub

    End Class

    ''' <summary>Closing the main window writes the settings files; the next start reads them.</summary>
    Public Class ExitAndRestartTests
        Inherits AlbumTestClass

        ''' <summary>Closes the main window as the user does (the exit question is answered Yes).</summary>
        Friend Shared Sub CloseMainWindow(ByVal main As Thumbnail)
            TestSupport.Ui(Sub() main.Close())
            TestSupport.Pump(300)
        End Sub

        <Fact>
        Public Sub ClosingWritesOptionIniAndTheNextStartReadsItBack()
            Dim settings = TestSupport.FreshSettings()
            Dim main = TestSupport.StartMainWindow()
            CloseMainWindow(main)
            ' a fresh settings folder: the window that was open wrote into the old one
            main = TestSupport.StartMainWindow()
            TestSupport.Ui(Sub()
                               cPublicVar.m_SlideShowInterval = 3500
                               ' moved and resized by the user
                               main.WindowState = FormWindowState.Normal
                               main.SetBounds(60, 40, 1300, 950)
                           End Sub)
            CloseMainWindow(main)
            Assert.True(TestSupport.Ui(Function() main.IsDisposed))
            For Each f In {"Option.ini", "RecentFolder.ini", "FavoriteFolderFile.ini", "PrinterStatus.ini"}
                Assert.True(IO.File.Exists(IO.Path.Combine(settings, f)), f)
            Next
            Assert.StartsWith(mFileSave.NewVersion, IO.File.ReadAllLines(IO.Path.Combine(settings, "Option.ini"))(0))

            ' a new start sets the default (2000) before it reads Option.ini
            cPublicVar.m_SlideShowInterval = 0
            Dim main2 = TestSupport.StartMainWindow()
            Assert.NotSame(main, main2)
            Assert.Equal(3500.0!, cPublicVar.m_SlideShowInterval)
            Assert.Equal(New Drawing.Rectangle(60, 40, 1300, 950), TestSupport.Ui(Function() main2.Bounds))
        End Sub

        <Fact>
        Public Sub SavingAnUnsavedAlbumAtTheCloseDisposesItsDialogs()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg")
            Dim parent = TestSupport.NewFolder("exit")
            Dim dialogs As New List(Of Form)
            AlbumTest.Responders("frmLastDoSave") = Sub(f)
                                                        dialogs.Add(f)
                                                        CType(f, frmLastDoSave).btnSave.PerformClick()
                                                    End Sub
            AlbumTest.Responders("frmAlbumSave") = Sub(f)
                                                       dialogs.Add(f)
                                                       CType(f, frmAlbumSave).txtFolderPath.Text = parent
                                                       CType(f, frmAlbumSave).txtAlbumName.Text = "終了時"
                                                       CType(f, frmAlbumSave).btnOK.PerformClick()
                                                   End Sub
            CloseMainWindow(main)
            Assert.True(IO.File.Exists(IO.Path.Combine(parent, "終了時", "終了時.alm")))
            ' none is left to the finalizer, where Mono's Dispose can throw at the exit
            Assert.Equal({"frmLastDoSave True", "frmAlbumSave True"}, TestSupport.Ui(Function() dialogs.Select(Function(f) f.Name & " " & f.IsDisposed).ToArray()))
        End Sub

    End Class

    ''' <summary>After an abnormal end the next start offers the automatic backup and restores the album.</summary>
    Public Class AlbumBackUpTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub BackUpLeftByAnAbnormalEndIsRestoredAtTheNextStart()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg")
            TestSupport.Ui(Sub() cPublicVar.TitleArray(1) = "復元用")
            ' what the program writes when it ends on an error (Thumbnail.ErrorHandle)
            TestSupport.Ui(Sub() main.SaveMultiAlbumBackUpData())
            AlbumTest.WaitIdle()
            Dim parent = cPublicVar.m_AlbumTempDataParentFolderPath
            Assert.True(IO.File.Exists(parent & "backupdata.alm"))
            ' the process dies: its temporary folder stays as it is (a normal close would empty it)
            Dim kept = TestSupport.NewFolder("kept")
            My.Computer.FileSystem.CopyDirectory(parent, kept)
            AlbumTest.Responders("frmLastDoSave") = Sub(f) CType(f, frmLastDoSave).btnNotSave.PerformClick()
            ExitAndRestartTests.CloseMainWindow(main)
            My.Computer.FileSystem.CopyDirectory(kept, parent, True)

            Dim fits As Boolean = False
            AlbumTest.Responders("frmAlbumBackUpInfo") = Sub(f)
                                                             ' its buttons are not cut off at the bottom
                                                             fits = CType(f, frmAlbumBackUpInfo).btnRestore.Bottom <= f.ClientSize.Height
                                                             CType(f, frmAlbumBackUpInfo).btnRestore.PerformClick()
                                                         End Sub
            main = TestSupport.StartMainWindow()
            ' the groups are read one after another after the start has shown the window (ThumbnailShown),
            ' pumping messages meanwhile: a look from within that reading would see a group half read
            Dim until = Date.Now.AddSeconds(120)
            Do Until TestSupport.Ui(Function() Not Environment.StackTrace.Contains("ThumbnailShown") AndAlso cPublicVar.TitleArray(1) = "復元用" AndAlso cAlbumMultiShow.m_AlbumTabIndex = 0) OrElse Date.Now > until
                TestSupport.Pump(200)
            Loop
            AlbumTest.WaitIdle()
            Assert.True(fits)
            Assert.Equal("復元用", cPublicVar.TitleArray(1))
            Assert.Equal({"00001a.jpg", "00002b.jpg"}, {cPublicVar.PicArray(1), cPublicVar.PicArray(2)})
            ' the start kept the pictures of the temporary folder
            Dim folder = TestSupport.Ui(Function() cAlbumMultiShow.GetAlbumTempDataFolderPath(0))
            Assert.True(IO.File.Exists(folder & "00001a.jpg"), folder)
        End Sub

        ''' <summary>The process dies (its temporary folder stays as it is); the next start restores the backup.</summary>
        Private Shared Function KilledAndRestored(ByVal main As Thumbnail, ByVal restored As Func(Of Boolean)) As Thumbnail
            Dim parent = cPublicVar.m_AlbumTempDataParentFolderPath
            Dim kept = TestSupport.NewFolder("kept")
            My.Computer.FileSystem.CopyDirectory(parent, kept)
            AlbumTest.Responders("frmLastDoSave") = Sub(f) CType(f, frmLastDoSave).btnNotSave.PerformClick()
            ExitAndRestartTests.CloseMainWindow(main)
            My.Computer.FileSystem.CopyDirectory(kept, parent, True)
            AlbumTest.Responders("frmAlbumBackUpInfo") = Sub(f) CType(f, frmAlbumBackUpInfo).btnRestore.PerformClick()
            main = TestSupport.StartMainWindow()
            Dim until = Date.Now.AddSeconds(120)
            Do Until TestSupport.Ui(Function() Not Environment.StackTrace.Contains("ThumbnailShown") AndAlso restored()) OrElse Date.Now > until
                TestSupport.Pump(200)
            Loop
            AlbumTest.WaitIdle()
            Return main
        End Function

        ''' <summary>An album saved with 15 groups opens with 15, and their backup restores 15.</summary>
        <Fact>
        Public Sub FifteenGroupsComeBackOnOpenAndOnRestore()
            Dim main = AlbumTest.Start()
            AlbumGroupTest.AnswerOK()
            AlbumTest.Click(main, "mnu15Group_Click")
            AlbumTest.SelectGroup(main, 11)
            AlbumTest.AddPictures(main, "m.jpg")
            Dim folder As String = Nothing
            Dim path = AlbumTest.AlbumPaths("十五", folder)
            Assert.Equal(1, AlbumTest.Save(path, folder))
            AlbumTest.SelectGroup(main, 0)
            AlbumTest.Click(main, "mnu10Group_Click")
            ' the open also backs every group up (SaveMultiAlbumBackUpData)
            Assert.Equal(1, AlbumTest.Open(path, folder))
            Assert.Equal(15, TestSupport.Ui(Function() main.TabControl2.TabCount))
            Assert.Equal({"m.jpg"}, AlbumEditTest.Bare(AlbumGroupTest.GroupPictures(main, 11)))
            main = KilledAndRestored(main, Function() cAlbumMultiShow.m_AlbumTabNum = 15)
            Assert.Equal(15, TestSupport.Ui(Function() main.TabControl2.TabCount))
            Assert.Equal({"m.jpg"}, AlbumEditTest.Bare(AlbumGroupTest.GroupPictures(main, 11)))
            AlbumTest.Click(main, "mnu10Group_Click")
        End Sub

        ''' <summary>After a restore the tabs read, in name, photo count and order, as the backup holds them.</summary>
        <Fact>
        Public Sub RestoredTabsKeepTheGroupsNamesCountsAndOrder()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.Responders("frmMessage") = Sub(f)
                                                      CType(f, frmMessage).FolderNameText.Text = "Kiso2"
                                                      CType(f, frmMessage).btnOK.PerformClick()
                                                  End Sub
            AlbumTest.Click(main, "mnuGroupReName_Click")
            AlbumTest.AddPictures(main, "k1.jpg", "k2.jpg")
            AlbumTest.Responders("frmGroupShowOrderSetting") = Sub(f)
                                                                   Dim d = CType(f, frmGroupShowOrderSetting)
                                                                   d.ListGroup.SelectedIndex = 1
                                                                   d.cmdTop.PerformClick()
                                                                   d.btnOK.PerformClick()
                                                               End Sub
            AlbumTest.Click(main, "mnuGroupShowOrder_Click")
            TestSupport.Ui(Sub() main.SaveMultiAlbumBackUpData())
            AlbumTest.WaitIdle()
            Dim tabs = Function() TestSupport.Ui(Function() main.TabControl2.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray())
            Dim shown = tabs()
            Assert.Equal({"Kiso2 (2)", "グループ1 (1)", "グループ3"}, shown.Take(3))
            main = KilledAndRestored(main, Function() cAlbumMultiShow.GetPicFileNum(0, False) > 0 AndAlso cAlbumMultiShow.GetPicFileNum(1, False) > 0 AndAlso cAlbumMultiShow.m_AlbumTabIndex = 0)
            Assert.Equal(shown, tabs())
        End Sub

        ''' <summary>Pictures dropped on another group's tab in the overview are in that group after a restore.</summary>
        <Fact>
        Public Sub PicturesDroppedOnAnotherGroupsTabAreThereAfterARestore()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            TestSupport.Ui(Sub() main.アルバム欄詳細表示ToolStripButton2.PerformClick())
            AlbumTest.WaitIdle()
            Dim overview = TestSupport.Ui(Function() My.MyProject.Forms.frmAlbumThumbnail)
            AlbumTest.Responders("frmGroupMoveDragDropInfo") = Sub(f) CType(f, frmGroupMoveDragDropInfo).btnOK.PerformClick()
            ' both pictures chosen in the list and dropped on group 3's tab
            TestSupport.Ui(Sub()
                               GetType(frmAlbumThumbnail).GetField("SelectedDetailArray", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(overview, New Integer() {1, 2})
                               overview.SelectedDetailNum = 2
                               Dim r = overview.TabControl2.GetTabRect(2)
                               Dim p = overview.TabControl2.PointToScreen(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                               GetType(frmAlbumThumbnail).GetMethod("TabControl2_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(overview, New Object() {overview.TabControl2, New DragEventArgs(Nothing, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move)})
                               overview.Close()
                           End Sub)
            AlbumTest.WaitIdle()
            Dim group2 = AlbumEditTest.Bare(AlbumGroupTest.GroupPictures(main, 2))
            Assert.Equal(2, group2.Length)
            main = KilledAndRestored(main, Function() cAlbumMultiShow.GetPicFileNum(2, False) > 0 AndAlso cAlbumMultiShow.m_AlbumTabIndex = 0)
            Assert.Empty(AlbumGroupTest.GroupPictures(main, 0))
            Assert.Equal(group2, AlbumEditTest.Bare(AlbumGroupTest.GroupPictures(main, 2)))
        End Sub

    End Class

End Namespace
