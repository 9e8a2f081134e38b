' Drives the program's folder tools through its real windows: each test builds a folder of
' generated pictures, opens the main window on it, clicks menus and buttons, and checks the files
' on disk or the shared settings afterwards. The module's helpers install an Answer callback that
' sees each form that pops up, so it can record message texts, press a chosen button or type a
' path into the file dialog. Open posts the action that shows a dialog, so a modal ShowDialog
' never blocks the test. Control work goes through Ui, and waiting goes through WaitFor, which
' polls a condition with Pump between checks. Tests that change shared settings put them back in
' Finally, and each Dispose clears Answer and closes the forms a test may leave open.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET

    ''' <summary>What the folder-tool and viewer tests share.</summary>
    Friend Module FolderToolTestHelpers

        ''' <summary>Texts of the message boxes seen while Watch or Press answers (TestSupport.Answered has their titles).</summary>
        Friend ReadOnly Messages As New List(Of String)

        ''' <summary>
        ''' Keys of type name, caption and modal flag for each distinct form the handlers have been
        ''' shown; no helper here clears it, and assertion messages print it to tell which dialogs
        ''' came up.
        ''' </summary>
        Friend ReadOnly FormsSeen As New List(Of String)
        ''' <summary>
        ''' Common first step of every handler: records the form and, for a message box, reads its
        ''' private msgbox_text field by reflection; the null-conditional gives Nothing if that
        ''' field is missing. Returns True only for the exception dialog it has closed itself.
        ''' </summary>
        Private Function Seen(ByVal f As Form) As Boolean
            ' A modal message box captioned Error, for example, gives the key
            ' "MessageBoxForm:Error:True".
            Dim k = f.GetType().Name & ":" & f.Text & ":" & f.Modal
            If Not FormsSeen.Contains(k) Then FormsSeen.Add(k)
            If f.GetType().Name = "MessageBoxForm" Then
                Dim t = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f))
                ' A text already held is skipped, so a message shown twice is recorded once.
                If Not Messages.Contains(t) Then Messages.Add(t)
            ElseIf TypeOf f Is ThreadExceptionDialog Then
                ' an unhandled exception of the program: recorded (its details) and the dialog closed
                Messages.Add(String.Join(" ", f.Controls.Cast(Of Control)().Where(Function(c) TypeOf c Is TextBox).Select(Function(c) c.Text)))
                f.Close()
                ' Reported as answered because the dialog has already been closed here.
                Return True
            End If
            Return False
        End Function

        ''' <summary>Records the texts of the message boxes that TestSupport answers from now on.</summary>
        Friend Sub Watch()
            ' Clearing first makes Messages hold only what appears after this call, which the
            ' tests' Contains checks rely on.
            Messages.Clear()
            ' Seen itself closes nothing but the exception dialog, so every other form gets the
            ' default answer while its text is recorded.
            Answer = AddressOf Seen
        End Sub

        ''' <summary>Answers the dialogs of type T that pop up by pressing the button that <paramref name="button"/> picks.</summary>
        Friend Sub Press(Of T As Form)(ByVal button As Func(Of T, Button))
            ' Messages is not cleared here, so texts recorded since an earlier Watch keep
            ' accumulating.
            Answer = Function(f As Form)
                         Seen(f)
                         If TypeOf f Is T Then
                             ' The click is queued with BeginInvoke, so it runs from the dialog's
                             ' own message loop after this handler has returned, not inside it.
                             f.BeginInvoke(New MethodInvoker(Sub() button(CType(f, T)).PerformClick()))
                             Return True
                         End If
                         Return False
                     End Function
        End Sub

        ''' <summary>Answers Mono's file dialog (open or save) with this path, as a user typing it and pressing its button.</summary>
        Friend Sub AnswerFileDialog(ByVal filePath As String)
            Answer = Function(f As Form)
                         Seen(f)
                         ' Only Mono's file dialog form is handled; any other form returns False
                         ' and gets the default answer.
                         If f.GetType().Name <> "DialogForm" Then Return False
                         ' The path box is the first plain ComboBox (not a subclass) with an
                         ' editable drop-down anywhere in the control tree; First throws if there
                         ' is none.
                         Dim box = AllControls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox))
                         box.Text = filePath
                         ' The AcceptButton is queued like the other clicks, so the dialog reads
                         ' the typed text as the chosen file.
                         f.BeginInvoke(New MethodInvoker(Sub() CType(f.AcceptButton, Button).PerformClick()))
                         Return True
                     End Function
        End Sub

        ''' <summary>
        ''' Flattens the control tree depth first: each child, then all of its descendants. A panel
        ''' holding a combo box, for example, yields the panel and then the combo.
        ''' </summary>
        Private Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
            Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
        End Function

        ''' <summary>Answers the message boxes with their Yes button (Mono's buttons carry no DialogResult, so the default answer closes them as Cancel).</summary>
        Friend Sub AnswerYes()
            ' Clears Messages, like Watch, so only the boxes answered from here on are recorded.
            Messages.Clear()
            Answer = Function(f As Form)
                         Seen(f)
                         If f.GetType().Name <> "MessageBoxForm" Then Return False
                         ' The accelerator ampersand is removed before comparing, so "&Yes"
                         ' matches.
                         Dim yes = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                         ' A message box with no Yes button, such as an OK-only notice, is left to
                         ' the default answer.
                         If yes Is Nothing Then Return False
                         f.BeginInvoke(New MethodInvoker(Sub() yes.PerformClick()))
                         Return True
                     End Function
        End Sub

        ''' <summary>
        ''' Checks the condition on the UI thread and pumps for 100 between checks until it holds or
        ''' the limit passes (20 seconds unless given). It returns quietly on timeout, so the
        ''' assertion that follows reports the failure.
        ''' </summary>
        Friend Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
            Dim until = Date.Now.AddSeconds(seconds)
            Do Until Ui(condition) OrElse Date.Now > until
                Pump(100)
            Loop
        End Sub

        ''' <summary>
        ''' Does what opens a dialog (a button's click: ShowDialog) without blocking the test, and waits
        ''' until the dialog is up: it keeps running on the UI thread while the test drives it through Ui.
        ''' </summary>
        Friend Function Open(Of T As Form)(ByVal action As Action, ByVal dialog As Func(Of T)) As T
            ' Posting to the UI thread's SynchronizationContext queues the action instead of
            ' running it, so Ui returns at once and the ShowDialog it starts runs its modal loop
            ' later on the UI thread.
            Ui(Sub() Threading.SynchronizationContext.Current.Post(Sub(x) action(), Nothing))
            ' dialog is called again on every check, so the form is read only once the posted
            ' action has shown it.
            WaitFor(Function() dialog().Visible)
            ' A short pump after the form turns visible gives its startup work time to finish
            ' before the test touches its controls.
            Pump(200)
            Return Ui(dialog)
        End Function

        ''' <summary>
        ''' Bare file names, sorted ordinally so comparisons don't depend on the directory's listing
        ''' order; b.jpg and A.jpg, for example, come back as A.jpg, b.jpg.
        ''' </summary>
        Friend Function FileNames(ByVal dir As String, Optional ByVal pattern As String = "*.jpg") As String()
            Return Directory.GetFiles(dir, pattern).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(s) s, StringComparer.Ordinal).ToArray()
        End Function

        ''' <summary>A new folder with these pictures (80 x 60) in it.</summary>
        Friend Function FolderWith(ParamArray names As String()) As String
            Dim dir = NewFolder("folder")
            For Each n In names
                ' Every picture has the same size and colour, so tests tell the files apart only
                ' by name or modified time.
                MakePicture(Path.Combine(dir, n), 80, 60, Color.Red)
            Next
            Return dir
        End Function

        ''' <summary>
        ''' Searches the folder tree for the node whose cShItem path, without its trailing slash,
        ''' equals dir. It expands only nodes that could lead there: top-level nodes, nodes whose
        ''' path is not absolute, the root "/", and ancestors of dir. It returns Nothing if no node
        ''' matches.
        ''' </summary>
        Private Function FolderNode(ByVal tree As TV, ByVal nodes As TreeNodeCollection, ByVal dir As String) As TreeNode
            For Each n As TreeNode In nodes
                ' A node whose Tag is not a cShItem counts as an empty path, and the check below
                ' then lets the search look beneath it.
                Dim p = If(TryCast(n.Tag, cShItem)?.Path, "")
                If p.TrimEnd("/"c) = dir Then Return n
                ' The added "/" keeps a sibling from matching as an ancestor. For dir
                ' /tmp/x/folder, node /tmp/x is descended, but /tmp/xy is not, since dir doesn't
                ' start with "/tmp/xy/".
                If n.Level = 0 OrElse Not p.StartsWith("/") OrElse p = "/" OrElse dir.StartsWith(p.TrimEnd("/"c) & "/") Then
                    n.Expand()
                    tree.RefreshParentNode(n)   ' folders made since it was opened
                    Dim r = FolderNode(tree, n.Nodes, dir)
                    If r IsNot Nothing Then Return r
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Starts the main window, chooses the folder in its folder tree and selects the thumbnail
        ''' of the file with this index.</summary>
        Friend Function ShowFolder(ByVal dir As String, Optional ByVal index As Integer = 0) As Thumbnail
            Dim main = StartMainWindow()
            ' The trailing separator is trimmed because FolderNode compares against paths with the
            ' slash removed.
            Ui(Sub() main.Tv1.SelectedNode = FolderNode(main.Tv1, main.Tv1.Nodes, dir.TrimEnd(Path.DirectorySeparatorChar)))
            ' Waits until the picture drawer points at this folder (with its separator),
            ' intFileKen is above zero, the album has stopped drawing and select-all is enabled.
            WaitFor(Function() cDrawPicture.mstrPath = dir & Path.DirectorySeparatorChar AndAlso main.intFileKen > 0 AndAlso Not cAlbumLayout.m_FlagDraw AndAlso main.btnAllSelect.Enabled)
            ' as ImageView's stepping selects a thumbnail (PicNumStorage(1), then ThumbnailRefresh)
            Ui(Sub()
                   cPublicVar.PicNumStorage(1) = index
                   main.ThumbnailRefresh(index)
               End Sub)
            ' Ready once exactly one thumbnail is selected and drawing has finished.
            WaitFor(Function() cPublicVar.m_SelectedTotalNum = 1 AndAlso Not cAlbumLayout.m_FlagDraw)
            Pump(300)
            Return main
        End Function

    End Module

    ''' <summary>Batch rename: frmThumbNailRename opened from the main window on a folder the test fills.</summary>
    Public Class ThumbNailRenameTests
        Implements IDisposable

        ''' <summary>
        ''' Opens frmThumbNailRename through the main window's rename button, with Watch recording
        ''' messages. It waits for the list to fill and then selects every listed file, so the
        ''' dialog's actions apply to all of them.
        ''' </summary>
        Private Function OpenRename(ByVal dir As String) As frmThumbNailRename
            Dim main = ShowFolder(dir)
            Watch()
            Dim f = FolderToolTestHelpers.Open(Sub() main.btnReName.PerformClick(), Function() My.MyProject.Forms.frmThumbNailRename)
            WaitFor(Function() f.ListView1.Items.Count > 0)
            Ui(Sub() f.btnAllSelect.PerformClick())
            Return f
        End Function

        ''' <summary>
        ''' If the format combo doesn't hold six entries, index 4 can't be the intended format, and
        ''' the recorded messages are shown to explain what the dialog reported.
        ''' </summary>
        Private Sub SerialNumbers(ByVal f As frmThumbNailRename, ByVal prefix As String)
            Assert.True(f.ComboSeriesNumFormat.Items.Count = 6, String.Join(" | ", Messages))
            Ui(Sub()
                   f.TabControl1.SelectedIndex = 0
                   f.OptSeriesNum.Checked = True
                   f.txtSeriesNumString.Text = prefix
                   f.ComboSeriesNumFormat.SelectedIndex = 4  ' 文字列 + 連番
                   f.btnAction.PerformClick()
               End Sub)
        End Sub

        ''' <summary>
        ''' Clears the handler, closes the rename window if a test left it open, and waits until it
        ''' is hidden, so the next test's Open sees it become visible again.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Answer = Nothing
            Ui(Sub() If My.MyProject.Forms.frmThumbNailRename.Visible Then My.MyProject.Forms.frmThumbNailRename.btnClose.PerformClick())
            WaitFor(Function() Not My.MyProject.Forms.frmThumbNailRename.Visible)
        End Sub

        <Fact>
        Public Sub SerialNumberRenameThenResetToOriginalNames()
            ' The files are created out of name order; the modified times set below give each one
            ' a day to check against later.
            Dim dir = FolderWith("b.jpg", "a.jpg", "c.jpg")
            ' told apart by their modified times: a.jpg 1 March, b.jpg 2 March, c.jpg 3 March
            For Each n In {"a", "b", "c"}
                ' Asc(n) - 96 turns a into 1, b into 2 and c into 3 (Asc("a") is 97), giving the
                ' day in March.
                File.SetLastWriteTime(Path.Combine(dir, n & ".jpg"), New Date(2020, 3, Asc(n) - 96, 10, 0, 0))
            Next
            Dim f = OpenRename(dir)
            SerialNumbers(f, "p")
            Assert.True({"p_0001.jpg", "p_0002.jpg", "p_0003.jpg"}.SequenceEqual(FileNames(dir)), String.Join(" | ", Messages))
            ' numbered in the names' order
            Assert.Equal(New Date(2020, 3, 1, 10, 0, 0), File.GetLastWriteTime(Path.Combine(dir, "p_0001.jpg")))
            ' The reset must bring back the original names, and b.jpg keeps its 2 March time, so
            ' each timestamp stayed with its own file through both renames.
            Ui(Sub() f.btnAllFileNameReset.PerformClick())
            Assert.Equal({"a.jpg", "b.jpg", "c.jpg"}, FileNames(dir))
            Assert.Equal(New Date(2020, 3, 2, 10, 0, 0), File.GetLastWriteTime(Path.Combine(dir, "b.jpg")))
        End Sub

        ''' <summary>タイムスタンプの変更: the chosen files get the chosen modified time.</summary>
        <Fact>
        Public Sub TimeStampChangeSetsTheChosenTime()
            Dim dir = FolderWith("a.jpg", "b.jpg")
            Dim f = OpenRename(dir)
            Ui(Sub()
                   f.TabControl1.SelectedIndex = 1
                   f.OptTimeStamp.Checked = True
                   ' IndexOf gives -1 if "2021" isn't listed, which clears the selection instead
                   ' of choosing a year.
                   f.ComboYear.SelectedIndex = f.ComboYear.Items.IndexOf("2021")
                   f.btnAction.PerformClick()
               End Sub)
            ' Only the year is checked; the other date parts are whatever the dialog offers.
            Assert.Equal(2021, File.GetLastWriteTime(Path.Combine(dir, "b.jpg")).Year)
        End Sub

        <Fact>
        Public Sub UndoPutsTheLastRenameBack()
            Dim dir = FolderWith("x.jpg", "y.jpg")
            Dim f = OpenRename(dir)
            SerialNumbers(f, "q")
            Assert.Equal({"q_0001.jpg", "q_0002.jpg"}, FileNames(dir))
            ' The frmReNameVerify dialog that comes up from here on is answered with its OK
            ' button, so the undo goes ahead.
            Press(Of frmReNameVerify)(Function(v) v.btnOK)
            Ui(Sub() f.アンドウToolStripButton1.PerformClick())
            Assert.Equal({"x.jpg", "y.jpg"}, FileNames(dir))
        End Sub

        <Fact>
        Public Sub ReplaceThatWouldGiveTwoFilesOneNameRenamesNothing()
            ' Replacing a with c would turn a1.jpg into c1.jpg, a name already taken, so the whole
            ' batch must be refused with a message.
            Dim dir = FolderWith("a1.jpg", "b1.jpg", "c1.jpg")
            Dim f = OpenRename(dir)
            Ui(Sub()
                   f.TabControl1.SelectedIndex = 1
                   f.OptReplace.Checked = True
                   f.txtSearchString.Text = "a"
                   f.txtReplaceString.Text = "c"
                   f.btnAction.PerformClick()
               End Sub)
            Assert.Equal({"a1.jpg", "b1.jpg", "c1.jpg"}, FileNames(dir))
            ' On failure, the assertion message lists FormsSeen and Answered to show which dialogs
            ' came up instead.
            Assert.True(Messages.Any(Function(m) m.Contains("同名ファイルが生じる")), String.Join(" | ", FormsSeen) & " || " & String.Join(" | ", Answered))
        End Sub

        ''' <summary>フィルターリセット in the menu shows every file again, whatever the filter box holds.</summary>
        <Fact>
        Public Sub FilterResetFromTheMenuShowsAllFiles()
            Dim dir = FolderWith("a1.jpg", "b1.jpg", "c1.jpg")
            Dim f = OpenRename(dir)
            Ui(Sub()
                   ' a* matches only a1.jpg, so one row remains.
                   f.txtFilter.Text = "a*"
                   f.btnFilter.PerformClick()
               End Sub)
            Assert.Equal(1, Ui(Function() f.ListView1.Items.Count))
            Ui(Sub()
                   f.txtFilter.Text = "b*"
                   ' b* is typed but never applied with the filter button; the menu reset must
                   ' ignore it and list all three files.
                   f.フィルターリセットFToolStripMenuItem.PerformClick()
               End Sub)
            Assert.Equal(3, Ui(Function() f.ListView1.Items.Count))
        End Sub

    End Class

    ''' <summary>Batch resize: frmThumbNailResize from the main window, run by frmThumbNailResizeStart.</summary>
    Public Class ThumbNailResizeTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            Answer = Nothing
        End Sub

        <Fact>
        Public Sub ResizesFolderPicturesSmallerIntoAnotherFolder()
            Dim src = NewFolder("resize-src")
            Dim dest = NewFolder("resize-dest")
            MakePicture(Path.Combine(src, "a.jpg"), 400, 300, Color.Green)
            MakePicture(Path.Combine(src, "b.jpg"), 300, 400, Color.Blue)
            Dim main = ShowFolder(src)
            ' the save folder chosen last time (the folder picker is Windows' own)
            Ui(Sub()
                   ' The shared resize settings are set directly, since frmThumbNailResize picks
                   ' them up when it opens.
                   cPublicVar.m_ThumbNailResizeSetting.OptionSaveIndex = cPublicVar.EnumSaveFolder.MM_AnotherFolder
                   cPublicVar.m_ThumbNailResizeSetting.AnotherFolderPath = dest & Path.DirectorySeparatorChar
               End Sub)
            Dim f = FolderToolTestHelpers.Open(Sub() main.btnPicResize.PerformClick(), Function() My.MyProject.Forms.frmThumbNailResize)
            ' Press is installed only after the count shows both pictures, so any
            ' frmThumbNailResizeStart appearing from here on is answered with its start button.
            WaitFor(Function() f.lblTargetPicNum.Text = "2")
            Press(Of frmThumbNailResizeStart)(Function(s) s.btnStart)
            Ui(Sub() f.OptTargetFolder1.Checked = True)   ' 選択フォルダ内の全画像
            WaitFor(Function() f.lblTargetPicNum.Text = "2")
            Ui(Sub()
                   f.CheckJPG.Checked = True
                   f.OptSaveName1.Checked = True
                   ' The asserts below expect the 300 x 400 picture to come out 150 x 200, so
                   ' these sizes follow each picture's orientation.
                   f.OptSize09.Checked = True
                   f.txtWidth0.Text = "200"
                   f.txtHeight0.Text = "150"
                   f.OptFileSize00.Checked = True
                   f.btnResizeComfirm.PerformClick()
               End Sub)
            ' The dialog closes once resizing is done, and the source picture must keep its 400 x
            ' 300 size.
            Assert.False(Ui(Function() f.Visible))
            Assert.Equal({"a.jpg", "b.jpg"}, FileNames(dest))
            ' Using disposes the images, so the files are not left open after the checks.
            Using a = Image.FromFile(Path.Combine(dest, "a.jpg")), b = Image.FromFile(Path.Combine(dest, "b.jpg")), a0 = Image.FromFile(Path.Combine(src, "a.jpg"))
                Assert.Equal(New Size(200, 150), a.Size)
                Assert.Equal(New Size(150, 200), b.Size)
                Assert.Equal(New Size(400, 300), a0.Size)
            End Using
        End Sub

    End Class

    ''' <summary>One file: 名前の変更 on the selected thumbnail opens frmRename; 削除 sends it to the trash.</summary>
    Public Class RenameOneFileTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            Answer = Nothing
            ' Cancels a leftover frmRename so the next test can open it afresh.
            Ui(Sub() If My.MyProject.Forms.frmRename.Visible Then My.MyProject.Forms.frmRename.btnCancel.PerformClick())
        End Sub

        <Fact>
        Public Sub RenamesTheSelectedFileButNotOntoATakenName()
            Dim dir = FolderWith("a.jpg", "b.jpg")
            ' Index 1 selects b.jpg, the second file by name, which is the one renamed below.
            Dim main = ShowFolder(dir, 1)
            Watch()
            Dim f = FolderToolTestHelpers.Open(Sub() main.名前の変更ToolStripMenuItem.PerformClick(), Function() My.MyProject.Forms.frmRename)
            Ui(Sub()
                   ' "a" is taken by a.jpg, so the form must stay open and show a message.
                   f.FolderNameText.Text = "a"
                   f.btnOK.PerformClick()
               End Sub)
            Assert.True(Ui(Function() f.Visible))
            Assert.Contains(Messages, Function(m) m.Contains("同名のファイルは既に存在します"))
            Ui(Sub()
                   f.FolderNameText.Text = "z"
                   f.btnOK.PerformClick()
               End Sub)
            WaitFor(Function() Not f.Visible)
            ' Only the selected b.jpg became z.jpg; a.jpg is untouched.
            Assert.Equal({"a.jpg", "z.jpg"}, FileNames(dir))
        End Sub

        <Fact>
        Public Sub EmptyNameIsAskedForNotGivenToTheFile()
            Dim dir = FolderWith("a.jpg", "b.jpg")
            Dim main = ShowFolder(dir, 1)
            Watch()
            Dim f = FolderToolTestHelpers.Open(Sub() main.名前の変更ToolStripMenuItem.PerformClick(), Function() My.MyProject.Forms.frmRename)
            Ui(Sub()
                   f.FolderNameText.Text = ""
                   ' The empty-name check must also run on btnBackWard, leaving both files as they
                   ' were.
                   f.btnBackWard.PerformClick()
               End Sub)
            Assert.Contains(Messages, Function(m) m.Contains("ファイル名を入力して下さい"))
            Assert.Equal({"a.jpg", "b.jpg"}, FileNames(dir))
        End Sub

        <Fact>
        Public Sub DeletedPictureGoesToTheTrash()
            Dim dir = FolderWith("a.jpg", "b.jpg")
            Dim main = ShowFolder(dir, 1)
            ' Yes is answered so the delete confirmation goes ahead.
            FolderToolTestHelpers.AnswerYes()
            Ui(Sub() main.mnuThumbNailPopUp6.PerformClick())     ' 削除しますか？ → はい
            Assert.Equal({"a.jpg"}, FileNames(dir))
            ' The trash is the freedesktop location under the home folder, where the deleted file
            ' keeps its own name.
            Dim trash = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".local", "share", "Trash", "files")
            Assert.True(File.Exists(Path.Combine(trash, "b.jpg")), trash)
        End Sub

    End Class

    ''' <summary>Settings package: the main window's 設定ファイルの書込み / 読込み through frmSettingFileReadWrite.</summary>
    Public Class SettingPackageTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            Answer = Nothing
            Ui(Sub() If My.MyProject.Forms.frmSettingFileReadWrite.Visible Then My.MyProject.Forms.frmSettingFileReadWrite.btnClose.PerformClick())
        End Sub

        ''' <summary>
        ''' The file-dialog handler is set before the menu opens the form and set again before
        ''' btnReadWrite, so whichever of them shows the file dialog gets the path ops.
        ''' </summary>
        Private Sub ReadWrite(ByVal menu As ToolStripMenuItem, ByVal ops As String)
            WaitFor(Function() Not cAlbumLayout.m_FlagDraw)   ' the menus do nothing while the album draws
            FolderToolTestHelpers.AnswerFileDialog(ops)
            Dim f = FolderToolTestHelpers.Open(Sub() menu.PerformClick(), Function() My.MyProject.Forms.frmSettingFileReadWrite)
            FolderToolTestHelpers.AnswerFileDialog(ops)
            Ui(Sub() f.btnReadWrite.PerformClick())
            ' The form is closed and awaited here, so the second call of this helper sees it
            ' become visible again.
            Ui(Sub() f.btnClose.PerformClick())
            WaitFor(Function() Not f.Visible)
        End Sub

        <Fact>
        Public Sub WrittenSettingsAreReadBack()
            Dim main = StartMainWindow()
            Dim ops = Path.Combine(NewFolder("ops"), "set.ops")
            ' The old quality is kept and put back in Finally, so later tests see the value they
            ' started with.
            Dim quality = Ui(Function() cPublicVar.m_SaveQuality)
            Try
                ' 77 is written, then 50 is set, so reading 77 back proves it came from the file
                ' and not from memory.
                Ui(Sub() cPublicVar.m_SaveQuality = 77)
                ReadWrite(main.mnuSettingFileSave, ops)
                Assert.True(File.Exists(ops), String.Join(" | ", FormsSeen) & " || " & String.Join(" | ", Answered))
                Ui(Sub() cPublicVar.m_SaveQuality = 50)
                ReadWrite(main.mnuSettingFileRead, ops)
                Assert.Equal(77, Ui(Function() cPublicVar.m_SaveQuality))
            Finally
                Ui(Sub() cPublicVar.m_SaveQuality = quality)
            End Try
        End Sub

    End Class

    ''' <summary>Temporary work folder: the main window's 一時作業フォルダの設定 opens frmTempFolder.</summary>
    Public Class TempFolderTests

        <Fact>
        Public Sub ChosenFolderBecomesTheWorkFolderWithItsGroupFolders()
            Dim main = StartMainWindow()
            Dim before = Ui(Function() cPublicVar.m_AlbumTempDataParentFolderPath)
            ' The chosen parent ends with a separator, and its work folder has not been created
            ' yet.
            Dim target = Path.Combine(NewFolder("temp"), "work") & Path.DirectorySeparatorChar
            Try
                Dim f = FolderToolTestHelpers.Open(Sub() main.mnuTempFolderSetting.PerformClick(), Function() My.MyProject.Forms.frmTempFolder)
                Ui(Sub()
                       f.TextTempFolderPath.Text = target
                       f.btnOK.PerformClick()
                   End Sub)
                WaitFor(Function() Not f.Visible)
                Assert.Equal(target, Ui(Function() cPublicVar.m_AlbumTempDataParentFolderPath))
                ' The group's folder must lie inside the chosen parent and exist once the dialog
                ' has closed.
                Assert.StartsWith(target, Ui(Function() cPublicVar.m_AlbumTempDataFolderPath))
                Assert.True(Directory.Exists(Ui(Function() cPublicVar.m_AlbumTempDataFolderPath)))
            Finally
                Ui(Sub()
                       cPublicVar.m_AlbumTempDataParentFolderPath = before
                       ' The group folder path is recomputed from the restored parent for the
                       ' current album tab.
                       cPublicVar.m_AlbumTempDataFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(cAlbumMultiShow.m_AlbumTabIndex)
                   End Sub)
            End Try
        End Sub

        ''' <summary>When the group's work folder does not exist (a clean install), the dialog offers the default work folder.</summary>
        <Fact>
        Public Sub WithoutAGroupFolderTheDefaultFolderIsOffered()
            Dim main = StartMainWindow()
            Dim before = Ui(Function() New String() {cPublicVar.m_AlbumTempDataParentFolderPath, cPublicVar.m_AlbumTempDataFolderPath})
            Try
                ' The group folder is pointed at a path that was never created.
                Ui(Sub() cPublicVar.m_AlbumTempDataFolderPath = Path.Combine(NewFolder("temp"), "none") & Path.DirectorySeparatorChar)
                Dim f = FolderToolTestHelpers.Open(Sub() main.mnuTempFolderSetting.PerformClick(), Function() My.MyProject.Forms.frmTempFolder)
                ' With no group folder, the text box must show the default parent path.
                Assert.Equal(Ui(Function() cPublicVar.m_DefaultAlbumTempDataParentFolderPath), Ui(Function() f.TextTempFolderPath.Text))
                Ui(Sub() f.btnCancel.PerformClick())
                WaitFor(Function() Not f.Visible)
            Finally
                Ui(Sub()
                       cPublicVar.m_AlbumTempDataParentFolderPath = before(0)
                       cPublicVar.m_AlbumTempDataFolderPath = before(1)
                   End Sub)
            End Try
        End Sub

    End Class

    ''' <summary>Thumbnail cache: 一時ファイルの作成 / 削除 on the folder shown in the main window.</summary>
    Public Class CatalogTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            Answer = Nothing
        End Sub

        <Fact>
        Public Sub MadeCatalogIsListedForTheFolderThenDeleted()
            Dim dir = FolderWith("a.jpg", "b.jpg")
            Dim main = ShowFolder(dir)
            ' The table's path is computed before anything is made, so the checks below read the
            ' file the main window uses for this folder.
            Dim table = Ui(Function() main.GetThumbCatalogTableListFilePath(main.GetCatalogThumbFolderPath()))
            Watch()
            Ui(Sub() main.mnuMakeCatalogFile.PerformClick())     ' 作成しますか？ → はい
            ' Creation counts as finished once m_FlagPrePrint has cleared.
            WaitFor(Function() Not cAlbumLayout.m_FlagPrePrint)
            Assert.True(File.Exists(table), String.Join(" | ", Messages))
            ' The folder is listed with its trailing separator.
            Assert.Contains(dir & Path.DirectorySeparatorChar, File.ReadAllLines(table))
            Ui(Sub() main.mnuDeleteCatalogFile.PerformClick())
            Assert.Contains(Messages, Function(m) m.Contains("一時ファイルを削除しました"))
        End Sub

        ''' <summary>In the list view 一時ファイルの作成 makes the folder's list catalog and leaves the window usable again.</summary>
        <Fact>
        Public Sub MadeListCatalogIsListedAndTheWindowIsFreedAfterwards()
            Dim dir = FolderWith("a.jpg", "b.jpg")
            Dim main = ShowFolder(dir)
            Ui(Sub() main.CheckThumbNailMode4.Checked = True)    ' リスト
            ' List mode must be active and drawing finished before the list catalog's paths are
            ' taken.
            WaitFor(Function() cPublicVar.m_ThumbNailMode = cPublicVar.EnumThumbNailMode.MM_ListMode AndAlso Not cAlbumLayout.m_FlagDraw)
            Pump(500)
            Dim table = Ui(Function() main.GetListCatalogTableListFilePath(main.GetCatalogListDataFolderPath()))
            Watch()
            Ui(Sub() main.mnuMakeCatalogFile.PerformClick())     ' 作成しますか？ → はい
            WaitFor(Function() Not cAlbumLayout.m_FlagPrePrint)
            Assert.Contains(Messages, Function(m) m.Contains("リスト形式の一時ファイルを作成します"))
            Assert.Contains(dir & Path.DirectorySeparatorChar, File.ReadAllLines(table))
            ' No busy flag may remain set after creation.
            Assert.False(Ui(Function() cAlbumLayout.m_FlagPrePrint OrElse cPublicVar.m_FlagAlbumSaveOrOpenBusy))
            ' The panel and tree must be enabled again, with the progress bar hidden.
            Assert.True(Ui(Function() main.PicPanel.Enabled AndAlso main.Tv1.Enabled AndAlso Not main.ProgressBar1.Visible))
        End Sub

        ''' <summary>Taking out a key that the catalog table does not hold leaves the table as it was.</summary>
        <Fact>
        Public Sub RemovingAKeyTheTableLacksLeavesTheTableAsItWas()
            Dim main = StartMainWindow()
            Dim table = Path.Combine(NewFolder("table"), "table.txt")
            ' Keys 1 and 2, each followed by a catalog name; the key 9 used below appears nowhere.
            Dim lines = {"1", "a.cat", "2", "b.cat"}
            File.WriteAllLines(table, lines)
            ' The empty argument leaves that optional parameter at its default; the file must come
            ' back line for line.
            Ui(Sub() main.CatalogTableReWrite(table, False, , "9"))
            Assert.Equal(lines, File.ReadAllLines(table))
        End Sub

    End Class

    ''' <summary>Automatic album backup settings: バックアップ設定 opens frmBackUpSetting; the main window's timer follows.</summary>
    Public Class BackUpSettingTests

        <Fact>
        Public Sub AtTheStartTheTimerFollowsTheSettings()
            ' The timer interval is in milliseconds: 10 minutes × 60000 gives 600000.
            Dim main = StartMainWindow()
            ' the settings of a new user: する, 10 分
            Assert.Equal("True True 600000", Ui(Function() String.Join(" ", cPublicVar.m_FlagDoAlbumBackUp, main.BackUpTimer.Enabled, main.BackUpTimer.Interval)))
        End Sub

        <Fact>
        Public Sub OkSetsTheTimerCancelChangesNothing()
            Dim main = StartMainWindow()
            ' The settings before the test, put back in Finally.
            Dim before = Ui(Function() New Object() {cPublicVar.m_FlagDoAlbumBackUp, cPublicVar.m_BackUpIntervalIndex, cPublicVar.m_BackUpMethod})
            Dim state = Function() String.Join(" ", cPublicVar.m_FlagDoAlbumBackUp, main.BackUpTimer.Enabled, main.BackUpTimer.Interval, cPublicVar.m_BackUpMethod)
            Const expected = "True True 600000 MM_FullBackUp"   ' する, 10 分, 完全バックアップ
            Try
                Dim f = FolderToolTestHelpers.Open(Sub() main.バックアップ設定アルバムToolStripMenuItem.PerformClick(), Function() My.MyProject.Forms.frmBackUpSetting)
                Ui(Sub()
                       f.OptDoBackUp.Checked = True
                       ' The expected state says index 4 must give an interval of 600000.
                       f.ComboInterval.SelectedIndex = 4
                       ' CheckBox1 unchecked must give MM_FullBackUp in the expected state.
                       f.CheckBox1.Checked = False
                       f.btnOK.PerformClick()
                   End Sub)
                WaitFor(Function() state() = expected, 5)   ' the menu sets the timer after the dialog has returned
                Assert.Equal(expected, Ui(state))
                f = FolderToolTestHelpers.Open(Sub() main.バックアップ設定アルバムToolStripMenuItem.PerformClick(), Function() My.MyProject.Forms.frmBackUpSetting)
                Ui(Sub()
                       ' After choosing no backup, Cancel must leave the timer exactly as OK set
                       ' it.
                       f.OptNotDoBackUp.Checked = True
                       f.btnCancel.PerformClick()
                   End Sub)
                WaitFor(Function() Not f.Visible)
                ' A short pump gives any change time to show before the state is compared.
                Pump(300)
                Assert.Equal(expected, Ui(state))
            Finally
                Ui(Sub()
                       cPublicVar.m_FlagDoAlbumBackUp = CBool(before(0))
                       cPublicVar.m_BackUpIntervalIndex = CInt(before(1))
                       cPublicVar.m_BackUpMethod = before(2)
                       ' SetBackUpTimer rebuilds the timer from the restored settings.
                       cAlbumBackUp.SetBackUpTimer()
                   End Sub)
            End Try
        End Sub

    End Class

    ''' <summary>Import pictures into the album from a file: アルバム欄に写真取り込み with the file picked in the open dialog.</summary>
    Public Class ImportPictureTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            Answer = Nothing
        End Sub

        <Fact>
        Public Sub PickedPictureIsAddedAtTheEndOfTheAlbum()
            Dim main = StartMainWindow()
            Dim pic = MakePicture(Path.Combine(NewFolder("import"), "cam.jpg"), 120, 90, Color.Yellow)
            WaitFor(Function() Not cAlbumLayout.m_FlagDraw)
            ' n is the last picture number before the import; the new picture must take n + 1.
            Dim n = Ui(Function() cPublicVar.LastPicNum)
            FolderToolTestHelpers.AnswerFileDialog(pic)
            ' The file-dialog handler is kept so the combined handler below can pass every other
            ' form on to it.
            Dim fileDialog = Answer
            ' then the registration dialog of the new picture: OK as offered
            Answer = Function(f As Form)
                         If TypeOf f Is frmPicReg Then
                             f.BeginInvoke(New MethodInvoker(Sub() CType(f, frmPicReg).btnOK.PerformClick()))
                             Return True
                         End If
                         ' Forms other than frmPicReg go to the file-dialog handler, which types
                         ' the picture's path.
                         Return fileDialog(f)
                     End Function
            Ui(Sub() main.mnuFromCamera.PerformClick())
            WaitFor(Function() cPublicVar.LastPicNum > n AndAlso Not cAlbumLayout.m_FlagDraw)
            Assert.Equal(n + 1, Ui(Function() cPublicVar.LastPicNum))
            Dim entry = Ui(Function() cPublicVar.PicArray(n + 1))
            Assert.EndsWith("cam.jpg", entry)
            ' The album entry is a name relative to the work folder, and the imported file must
            ' exist there.
            Assert.True(File.Exists(Ui(Function() cPublicVar.m_AlbumTempDataFolderPath) & entry))
        End Sub

    End Class

End Namespace
