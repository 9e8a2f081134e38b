' Runs the program's own settings writers and readers, and its main window with real albums, to
' check that what is written comes back unchanged and that album commands act as a user's click
' does. The settings tests work in fresh folders from TestSupport.NewFolder. The album tests begin
' with AlbumTest.Start, which installs AnswerAlbumDialog so the program's dialogs get the test's
' Responders or a default answer, and unanswered modal dialogs are closed and listed in Dialogs.
' Each album helper waits for drawing and saving to settle before and after it runs its work
' through TestSupport.Ui, and the album test classes remove the answer again in Dispose. The
' program's shared fields (cPublicVar and the other c-classes) carry state from step to step and
' from test to test, so a test that switches a lasting setting puts it back. Several tests write a
' file, read it back, write it again and require both writes to match line for line.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET

    ''' <summary>The settings files that the program writes and reads back with its own writers and readers.</summary>
    Public Class SettingsFileTests

        ''' <summary>
        ''' SetMenuArray is given Nothing and must create the array with its bounds and default keys
        ''' (the Ctrl+P test relies on those defaults), so slots can be overwritten right after the
        ''' call.
        ''' </summary>
        <Fact>
        Public Sub ShortCutKeysFileComesBackAsWritten()
            Dim path = IO.Path.Combine(TestSupport.NewFolder("arr"), "ShortCutKeys.ini")
            Dim arr(,) As Keys = Nothing
            mShortCutKey.SetMenuArray(arr)
            ' One slot gets a combination of two modifiers and a function key and another gets
            ' Keys.None, so both a combined value and the zero value must survive the file.
            arr(4, 3) = Keys.Control Or Keys.Shift Or Keys.F9
            arr(1, 0) = Keys.None
            mShortCutKeysReadWrite.WriteShortCutKeysFile(path, arr)
            Dim back(,) As Keys = Nothing
            ' The target starts from the same defaults as the source, so the final equality holds
            ' only if the read puts the two changed slots back as they were written.
            mShortCutKey.SetMenuArray(back)
            ' The reader fills back in place and reports through the enum, and a read that fails
            ' still has to give MM_ReadSuccess for the test to pass.
            Assert.Equal(mShortCutKeysReadWrite.EnumShortCutKeysFileRead.MM_ReadSuccess, mShortCutKeysReadWrite.ReadShortCutKeysFile(path, back))
            Assert.Equal(arr, back)
        End Sub

        ''' <summary>
        ''' The file is built by hand as a version header followed by one line per key slot, and
        ''' only the header changes between the accepted and the refused case.
        ''' </summary>
        <Fact>
        Public Sub ShortCutKeysFileOfAnOlderVersionGetsUndoRedoAndTooOldOrMissingIsRefused()
            Dim folder = TestSupport.NewFolder("arr")
            Dim arr(,) As Keys = Nothing
            mShortCutKey.SetMenuArray(arr)
            ' The clone is used only for its shape: every slot is set to None below, so the file
            ' lists one "0" per slot in the same order as the real array.
            Dim blank(,) As Keys = CType(arr.Clone(), Keys(,))
            For i = 0 To blank.GetUpperBound(0)
                For j = 0 To blank.GetUpperBound(1)
                    blank(i, j) = Keys.None
                Next
            Next
            Dim lines As New List(Of String) From {"ProVer3.01.00"}
            ' For Each over a 2-D array visits every element, so an array with upper bounds (a, b)
            ' gives (a+1)*(b+1) lines after the header. Keys.None is 0.
            For Each k As Keys In blank : lines.Add("0") : Next
            File.WriteAllLines(Path.Combine(folder, "old.ini"), lines)
            Dim back(,) As Keys = Nothing
            mShortCutKey.SetMenuArray(back)
            ' Every key line is 0, yet the read of a 3.01.00 file must succeed and leave the undo
            ' and redo keys somewhere in the array.
            Assert.Equal(mShortCutKeysReadWrite.EnumShortCutKeysFileRead.MM_ReadSuccess, mShortCutKeysReadWrite.ReadShortCutKeysFile(Path.Combine(folder, "old.ini"), back))
            ' Cast flattens the 2-D array, so Contains searches every slot and the test does not
            ' depend on where the reader places Ctrl+Z and Ctrl+Y.
            Dim flat = back.Cast(Of Keys)().ToList()
            Assert.Contains(Keys.Control Or Keys.Z, flat)
            Assert.Contains(Keys.Control Or Keys.Y, flat)

            ' Only the header is lowered, and the key lines stay as they were, so MM_FileOlder can
            ' come only from the version.
            lines(0) = "ProVer2.05.00"
            File.WriteAllLines(Path.Combine(folder, "older.ini"), lines)
            Assert.Equal(mShortCutKeysReadWrite.EnumShortCutKeysFileRead.MM_FileOlder, mShortCutKeysReadWrite.ReadShortCutKeysFile(Path.Combine(folder, "older.ini"), back))
            ' none.ini is never written in this new folder, so the missing-file result is checked
            ' without any setup.
            Assert.Equal(mShortCutKeysReadWrite.EnumShortCutKeysFileRead.MM_FileNoExists, mShortCutKeysReadWrite.ReadShortCutKeysFile(Path.Combine(folder, "none.ini"), back))
        End Sub

        ''' <summary>
        ''' A 21 by 6 table of words plus six column names and six show flags goes through the CSV
        ''' writer and reader.
        ''' </summary>
        <Fact>
        Public Sub RegisteredWordCsvComesBackWithQuotedFields()
            Dim path = IO.Path.Combine(TestSupport.NewFolder("regword"), "words.csv")
            ' Upper bounds 20 and 5 give 21 rows and 6 columns, and the cell (20, 5) written below
            ' is the last one.
            Dim words(20, 5) As String
            ' The names test CSV quoting: a comma inside a field, a field holding a quote (A""B is
            ' the literal A"B), and spaces at both ends that must not be trimmed.
            Dim names() As String = {"現場", "工種, 種別", "A""B", " 前後 ", "E", "F"}
            ' The flags mix True and False, so a reader that set them all alike would fail.
            Dim show() As Boolean = {True, False, True, False, True, True}
            words(1, 0) = "基礎工事"
            ' A CRLF inside a cell must be kept within the quoted field and not start a new
            ' record.
            words(2, 1) = "配筋" & vbCrLf & "検査"
            words(20, 5) = "最後"
            mSettingFileReadAndWrite.WriteRegWordByCSV(path, words, names, show)
            Dim backWords(20, 5) As String
            Dim backNames(5) As String
            Dim backShow(5) As Boolean
            ' The targets are allocated with the same bounds as the source, so the reader fills
            ' arrays it is given.
            Assert.True(mSettingFileReadAndWrite.ReadRegWordByCSV(path, backWords, backNames, backShow))
            Assert.Equal(names, backNames)
            Assert.Equal(show, backShow)
            Assert.Equal("基礎工事", backWords(1, 0))
            Assert.Equal("配筋" & vbCrLf & "検査", backWords(2, 1))
            Assert.Equal("最後", backWords(20, 5))
            ' Cell (3, 3) was never set and is Nothing in the source, but it must read back as
            ' String.Empty; Assert.Equal tells Nothing from an empty string.
            Assert.Equal(String.Empty, backWords(3, 3))
        End Sub

        ''' <summary>
        ''' A layout file taken from the program's resources is read into shared state, changed in
        ''' four places, written, read back after those places are reset, and then written once
        ''' more.
        ''' </summary>
        <Fact>
        Public Sub LayoutFileWrittenAndReadGivesTheSameLayout()
            Dim folder = TestSupport.NewFolder("layout")
            Dim src = Path.Combine(folder, "RayoutSettings.ini")
            ' The file is written with the encoding the program chooses for saving, so the read
            ' below decodes it as the program's own files are decoded.
            File.WriteAllText(src, My.Resources.RayoutSettings, cAlbum1.GetPhotomasEncoding(src, cAlbum1.EnumFileReadOrSave.MM_FileSave))
            Assert.True(mSettingFileReadAndWrite.StreamReadLayoutSettingFile(src, True, False))
            ' Each edit takes different indexes in every dimension and touches a different part
            ' (count, picture-caption font, title font, margin), so a swapped index or field would
            ' show.
            cPublicVar.tmStyle(0, 2, 0).tmTatenum = 4
            cPublicVar.tmStyle(1, 3, 2).tmMamezuFont.tmAlignH = 1
            cPublicVar.tmStyle(2, 1, 5).tmTitleFont.tmAlignV = 2
            cPublicVar.Lmargin(3) = 12.5!
            Dim first = Path.Combine(folder, "first.ini")
            ' The integers 3 and 2 given here are the values the read must later put into
            ' m_FlagSelectedPaper and m_SelectedPicSheetNum.
            Assert.True(mSettingFileReadAndWrite.StreamWriteLayoutSettingFile(first, "テスト", True, 0, 1, 3, 2, 1))
            ' The four fields are set to other values, so the assertions below pass only if the
            ' read restores them from first.ini.
            cPublicVar.tmStyle(0, 2, 0).tmTatenum = 1
            cPublicVar.tmStyle(1, 3, 2).tmMamezuFont.tmAlignH = 0
            cPublicVar.tmStyle(2, 1, 5).tmTitleFont.tmAlignV = 0
            cPublicVar.Lmargin(3) = 0
            Assert.True(mSettingFileReadAndWrite.StreamReadLayoutSettingFile(first, True, False))
            Assert.Equal(4, cPublicVar.tmStyle(0, 2, 0).tmTatenum)
            ' CInt makes the alignment compare as Integer against the literal, whatever numeric
            ' type the field has.
            Assert.Equal(1, CInt(cPublicVar.tmStyle(1, 3, 2).tmMamezuFont.tmAlignH))
            Assert.Equal(2, CInt(cPublicVar.tmStyle(2, 1, 5).tmTitleFont.tmAlignV))
            Assert.Equal(12.5!, cPublicVar.Lmargin(3))
            Assert.Equal(3, cPublicVar.m_FlagSelectedPaper)
            Assert.Equal(2, cPublicVar.m_SelectedPicSheetNum)
            ' everything the reader took in is written again line for line
            Dim second = Path.Combine(folder, "second.ini")
            ' The same arguments as the first write: any line that differs comes from state the
            ' read failed to take in or the writer takes from elsewhere.
            Assert.True(mSettingFileReadAndWrite.StreamWriteLayoutSettingFile(second, "テスト", True, 0, 1, 3, 2, 1))
            Assert.Equal(File.ReadAllLines(first), File.ReadAllLines(second))
        End Sub

        ''' <summary>
        ''' The key array and SubMenuArray share index pairs, so checking the two menu texts first
        ''' pins which slot is preview and which is print before their keys are compared.
        ''' </summary>
        <Fact>
        Public Sub DefaultCtrlPIsOnPrintNotOnPrintPreview()
            Dim arr(,) As Keys = Nothing
            mShortCutKey.SetMenuArray(arr)
            Assert.Equal({"アルバムを印刷プレビュー", "アルバムを印刷"}, {mShortCutKey.SubMenuArray(0, 4), mShortCutKey.SubMenuArray(0, 5)})
            ' Only print carries Ctrl+P by default; preview has no key.
            Assert.Equal({Keys.None, Keys.Control Or Keys.P}, {arr(0, 4), arr(0, 5)})
        End Sub

    End Class
    ''' <summary>
    ''' What the album tests share: the main window with an empty album, answers to the album's own
    ''' dialogs, pictures added the way the program's import does, group tabs chosen as by a click.
    ''' </summary>
    Friend Module AlbumTest

        ''' <summary>Answers by form type name; a modal dialog without an answer is closed and noted.</summary>
        Public ReadOnly Responders As New Dictionary(Of String, Action(Of Form))
        ''' <summary>
        ''' Holds one "type name: caption" entry for each modal dialog closed without an answer;
        ''' most album tests end by requiring it to be empty, and the refusal test looks for the
        ''' error dialog in it.
        ''' </summary>
        Public ReadOnly Dialogs As New List(Of String)

        ''' <summary>The main window with an empty album: a new one (新規作成), or else the one the program starts with.</summary>
        Public Function Start(Optional ByVal newAlbum As Boolean = True) As Thumbnail
            ' The lists and the answer are reset after the window exists and before 新規作成 runs, so
            ' the new-album dialog already gets the default all-groups answer.
            Dim main = TestSupport.StartMainWindow()
            Responders.Clear()
            Dialogs.Clear()
            ' Answered is where the message-box texts are checked later; it is cleared so a test
            ' sees only what its own steps produced.
            TestSupport.Answered.Clear()
            ' AnswerAlbumDialog returns True when it takes a form (answers, skips or closes it)
            ' and False when it leaves the form alone.
            TestSupport.Answer = AddressOf AnswerAlbumDialog
            ' With newAlbum False the album the program started with stays in place; group 1 is
            ' still selected below either way, whichever tab the previous test left.
            If newAlbum Then AlbumTest.NewAlbum(main)
            SelectGroup(main, 0)
            Return main
        End Function

        ' The answer runs after the timer's tick (BeginInvoke), because Mono fires no tick while one
        ' runs, so a message box that the answer opens would stay open. A form whose answer is running
        ' (or was posted less than a second ago; a post to a form closed meanwhile is lost) is left alone.
        Private ReadOnly answering As New HashSet(Of Form)
        ''' <summary>
        ''' The time an answer was posted for each form; the entry is removed when the posted answer
        ''' starts to run.
        ''' </summary>
        Private ReadOnly posted As New Dictionary(Of Form, Date)

        ''' <summary>
        ''' Decides for one form whether to post an answer, skip it for now, or close it and note
        ''' it; the caller may hand it the same form again and again while it stays open.
        ''' </summary>
        Private Function AnswerAlbumDialog(ByVal f As Form) As Boolean
            Dim name = f.GetType().Name
            ' Message boxes are always returned False here: they are never answered by Responders,
            ' closed or listed in Dialogs by this function.
            If name = "MessageBoxForm" Then Return False
            ' For example, an answer posted at 10:00:00.0 keeps the form skipped at 10:00:00.5;
            ' once the answer runs, answering keeps it skipped, and an answer posted over a second
            ' ago that never ran is posted again.
            If answering.Contains(f) OrElse (posted.ContainsKey(f) AndAlso posted(f) > Date.Now.AddSeconds(-1)) Then Return True
            Dim answer As Action(Of Form) = Nothing
            ' A test's own responder wins over the defaults, so a test can choose another option
            ' on the same dialog, as the 新規作成 test does with OptSelectGroup.
            If Responders.ContainsKey(name) Then
                answer = Responders(name)
            Else
                ' The default answers press OK; for frmMakeNewMultiFile all groups are chosen
                ' first, so NewAlbum empties every group unless a test says otherwise.
                Select Case name
                    Case "frmPicReg" : answer = Sub(x) CType(x, frmPicReg).btnOK.PerformClick()
                    Case "frmMakeNewSingleFile" : answer = Sub(x) CType(x, frmMakeNewSingleFile).btnOK.PerformClick()
                    Case "frmMakeNewMultiFile"
                        answer = Sub(x)
                                     CType(x, frmMakeNewMultiFile).OptAllGroup.Checked = True
                                     CType(x, frmMakeNewMultiFile).btnOK.PerformClick()
                                 End Sub
                End Select
            End If
            If answer IsNot Nothing Then
                ' The time is stored before the post, so the form is already marked when the
                ' caller sees it again before the posted answer has run.
                posted(f) = Date.Now
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    posted.Remove(f)
                                                    ' Inside the post the form moves from posted to
                                                    ' answering, so a message box the answer opens on
                                                    ' the same thread does not cause a second answer.
                                                    answering.Add(f)
                                                    ' Finally takes the form out of answering even when
                                                    ' the answer throws; without it the form would be
                                                    ' skipped for as long as it stays open.
                                                    Try
                                                        answer(f)
                                                    Finally
                                                        answering.Remove(f)
                                                    End Try
                                                End Sub))
                Return True
            End If
            ' A modeless form without an answer is left open; a modal one is listed and closed, so
            ' it ends its modal loop and the test goes on.
            If Not f.Modal Then Return False
            Dialogs.Add(name & ": " & f.Text)
            f.Close()
            Return True
        End Function

        ''' <summary>Calls a handler of the main window as its button or menu would.</summary>
        Public Sub Click(ByVal main As Form, ByVal handler As String)
            ' Waiting first keeps the handler from running while the album still draws or saves,
            ' and waiting after it lets the caller see the finished result.
            WaitIdle()
            ' The handler is found by name among public and non-public instance methods and called
            ' with the window itself as sender; a wrong name makes GetMethod return Nothing and
            ' the call fail.
            TestSupport.Ui(Sub() main.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {main, EventArgs.Empty}))
            WaitIdle()
        End Sub

        ''' <summary>Waits until the album has finished drawing.</summary>
        Public Sub WaitIdle()
            ' Messages are pumped at least once, 50 ms at a time, until neither the draw flag nor
            ' the save/open flag is set; after 20 seconds it returns without failing, and the
            ' caller's assertions then show what was left.
            Dim until = Date.Now.AddSeconds(20)
            Do
                TestSupport.Pump(50)
            Loop While TestSupport.Ui(Function() cAlbumLayout.m_FlagDraw OrElse cPublicVar.m_FlagAlbumSaveOrOpenBusy) AndAlso Date.Now < until
        End Sub

        ''' <summary>新規作成: every group emptied.</summary>
        Public Sub NewAlbum(ByVal main As Thumbnail)
            ' Which groups are emptied depends on the frmMakeNewMultiFile answer: the default
            ' empties all.
            Click(main, "新規作成_Click")
        End Sub

        ''' <summary>Pictures drawn in a new folder, added at the album's end as the import menu does.</summary>
        Public Function AddPictures(ByVal main As Thumbnail, ByVal ParamArray names() As String) As String()
            ' Each call draws into a new folder, so names can repeat between calls without
            ' clashing.
            Dim folder = TestSupport.NewFolder("pics")
            ' Picture i is (160 + 16i) by 120 pixels in RGB(30i Mod 255, 120, 200); for the third
            ' one, i = 2, that is 192 by 120 in RGB(60, 120, 200). The red part stays under 80 for
            ' the first three pictures.
            Dim files = names.Select(Function(n, i) TestSupport.MakePicture(IO.Path.Combine(folder, n), 160 + 16 * i, 120, Color.FromArgb(30 * i Mod 255, 120, 200))).ToArray()
            AddFiles(main, files)
            ' The paths returned are the source files; the names inside the album carry a number
            ' prefix, as Pictures() shows.
            Return files
        End Function

        Public Sub AddFiles(ByVal main As Thumbnail, ByVal files() As String)
            WaitIdle()
            ' The three calls run in this order within one Ui call, so no other UI work comes
            ' between them.
            TestSupport.Ui(Sub()
                               cAlbum1.ReplaceWithOtherAppPicFile(files)
                               cAlbum1.AddAtEnd(main)
                               cAlbum1.RestoreThumbNailPicFile()
                           End Sub)
            WaitIdle()
        End Sub

        ''' <summary>Chooses a group tab as a click on it does.</summary>
        Public Sub SelectGroup(ByVal main As Thumbnail, ByVal index As Integer)
            WaitIdle()
            TestSupport.Ui(Sub()
                               ' The private flag must be set before SelectedIndex changes,
                               ' because the tab's change event runs during that assignment.
                               GetType(Thumbnail).GetField("FlagTabControl2Changed", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(main, True)
                               main.TabControl2.SelectedIndex = index
                           End Sub)
            WaitIdle()
        End Sub

        ''' <summary>The shown group's picture names (1-based album array, empty slots left out).</summary>
        Public Function Pictures() As String()
            ' PicArray is 1-based: Skip(1) drops slot 0 and Take keeps slots 1 to LastPicNum,
            ' empty ones included. With LastPicNum = 3 the result is PicArray(1) to PicArray(3),
            ' and with 0 it is empty.
            Return TestSupport.Ui(Function() cPublicVar.PicArray.Skip(1).Take(cPublicVar.LastPicNum).ToArray())
        End Function

        ''' <summary>A folder for an album named name, and its album file, as frmAlbumSave makes them.</summary>
        Public Function AlbumPaths(ByVal name As String, ByRef folder As String) As String
            ' The folder ends with the path separator, so tests can append sub-folder or file
            ' names to it directly. For 現場A the file is <new folder>/現場A/現場A plus the album
            ' extension.
            folder = IO.Path.Combine(TestSupport.NewFolder("album"), name) & cPublicVar.m_strPathSeparatorChar
            IO.Directory.CreateDirectory(folder)
            Return folder & name & mFileOpenNew.GetAlbumExt()
        End Function

        ''' <summary>
        ''' The result comes from FileSave unchanged; the tests expect 1 from a successful save.
        ''' </summary>
        Public Function Save(ByVal path As String, ByVal folder As String) As Integer
            WaitIdle()
            Dim r = TestSupport.Ui(Function() mFileSave.FileSave(path, folder, False, False))
            WaitIdle()
            Return r
        End Function

        ''' <summary>
        ''' The tests expect 1 from a successful open and 2 from a refused one.
        ''' </summary>
        Public Function Open(ByVal path As String, ByVal folder As String) As Integer
            WaitIdle()
            Dim r = TestSupport.Ui(Function() mFileOpenNew.AlbumFileOpen(path, folder))
            WaitIdle()
            Return r
        End Function

    End Module

    ''' <summary>
    ''' The album test classes: after each test the album's answers are taken away again, so that
    ''' they close no dialog of the tests that follow.
    ''' </summary>
    Public MustInherit Class AlbumTestClass
        Implements IDisposable

        ''' <summary>
        ''' Clears the answer and the test's responders after each test; Dialogs and Answered stay
        ''' until the next Start clears them.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            TestSupport.Answer = Nothing
            AlbumTest.Responders.Clear()
        End Sub

    End Class

    ''' <summary>An album of two groups written by FileSave and read by AlbumFileOpen.</summary>
    Public Class AlbumSaveOpenTests
        Inherits AlbumTestClass

        ''' <summary>
        ''' Lists the shown group as strings so two states can be compared whole: name, "last=n",
        ''' "pages=p", one line per picture, one per page, one per rect key. Three pictures on two
        ''' pages with one rect give 3 + 3 + 2 + 1 = 9 entries.
        ''' </summary>
        Private Shared Function GroupState() As String()
            Return TestSupport.Ui(Function()
                                      Dim n = cPublicVar.LastPicNum
                                      Dim r As New List(Of String) From {cAlbumMultiShow.GetAlbumGroupName(cAlbumMultiShow.m_AlbumTabIndex), "last=" & n, "pages=" & cPublicVar.m_TotalpageNum}
                                      For k = 1 To n
                                          ' Each picture line joins its name, title, comment and
                                          ' RectArray(0, k), so changing any of these changes the
                                          ' snapshot.
                                          r.Add(cPublicVar.PicArray(k) & "|" & cPublicVar.TitleArray(k) & "|" & cPublicVar.CommentArray(k) & "|" & cAlbumObjectArray.RectArray(0, k))
                                      Next
                                      For k = 1 To cPublicVar.m_TotalpageNum
                                          r.Add("page " & k & "|" & cPublicVar.HeaderArray(k) & "|" & cPublicVar.FooterArray(k))
                                      Next
                                      ' The rect lines follow the order of the collection's keys,
                                      ' so both snapshots must list the keys in the same order to
                                      ' match.
                                      For Each key As String In cAlbumObjectDraw.m_colRect(0).Keys
                                          Dim o As cRect = cAlbumObjectDraw.m_colRect(0)(key)
                                          r.Add("rect " & key & "|" & o.PX1 & "," & o.PY1 & "," & o.PX2 & "," & o.PY2 & "|" & o.LineColorIndex & "|" & o.strText)
                                      Next
                                      Return r.ToArray()
                                  End Function)
        End Function

        <Fact>
        Public Sub TwoGroupsWithPicturesTextsAndObjectsComeBackEqual()
            Dim main = AlbumTest.Start()
            ' an album used before: 新規作成 empties every group again
            AlbumTest.AddPictures(main, "x1.jpg")
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "y1.jpg")
            AlbumTest.SelectGroup(main, 0)
            ' With the default answer every group is emptied, so x1 and y1 may not be found again
            ' after the open.
            AlbumTest.NewAlbum(main)
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg", "a3.jpg")
            TestSupport.Ui(Sub()
                               cPublicVar.TitleArray(1) = "基礎配筋"
                               cPublicVar.CommentArray(2) = "かぶり厚さ確認" & vbCrLf & "二行目"
                               cPublicVar.HeaderArray(1) = "工事写真帳"
                               ' The rect is stored under key "1", and RectArray(0, 1) is set to 1
                               ' beside it; GroupState records both.
                               cAlbumObjectDraw.m_colRect(0).Add("1", New cRect With {.PX1 = 10, .PY1 = 20, .PX2 = 110, .PY2 = 80, .LineColorIndex = 3, .strText = "枠"})
                               cAlbumObjectArray.RectArray(0, 1) = 1
                           End Sub)
            AlbumTest.SelectGroup(main, 1)
            ' The rename dialog gets the new group name typed in before OK is pressed.
            AlbumTest.Responders("frmMessage") = Sub(f)
                                                      CType(f, frmMessage).FolderNameText.Text = "二階"
                                                      CType(f, frmMessage).btnOK.PerformClick()
                                                  End Sub
            AlbumTest.Click(main, "mnuGroupReName_Click")
            AlbumTest.AddPictures(main, "b1.jpg", "b2.jpg")
            TestSupport.Ui(Sub() cPublicVar.TitleArray(2) = "二階の柱")
            ' Group 2 is shown at this point, so its snapshot is taken first; the switch back to
            ' group 1 comes before the second snapshot.
            Dim group1 = GroupState()
            AlbumTest.SelectGroup(main, 0)
            Dim group0 = GroupState()
            Assert.Equal("二階", group1(0))
            Assert.Equal(3 + 3 + 2 + 1, group0.Length) ' name, last, pages, 3 pictures, 2 pages, 1 rect

            Dim folder As String = Nothing
            Dim path = AlbumTest.AlbumPaths("現場A", folder)
            ' The album file and its folder come from AlbumPaths, as the save dialog would make
            ' them.
            Assert.Equal(1, AlbumTest.Save(path, folder))
            AlbumTest.NewAlbum(main)
            ' After 新規作成 the shown group is empty, so the equalities below can come only from the
            ' saved files.
            Assert.Empty(AlbumTest.Pictures())
            Assert.Equal(1, AlbumTest.Open(path, folder))
            Assert.Equal(group0, GroupState())
            AlbumTest.SelectGroup(main, 1)
            Assert.Equal(group1, GroupState())
            ' Group 2's pictures are stored in a sub-folder named from "02" and the group's name,
            ' checked here for its second picture.
            Assert.True(IO.File.Exists(folder & "02二階" & cPublicVar.m_strPathSeparatorChar & AlbumTest.Pictures()(1)))
            ' what was read is written again line for line (album file and each group's file)
            Dim folder2 As String = Nothing
            Dim path2 = AlbumTest.AlbumPaths("現場A", folder2)
            ' The second save goes to a new folder with the same album name, so file names under
            ' both folders can be paired by their relative paths.
            Assert.Equal(1, AlbumTest.Save(path2, folder2))
            For Each f In {path}.Concat(IO.Directory.GetFiles(folder, "*.alb", IO.SearchOption.AllDirectories))
                ' folder and folder2 both end with the separator, so Substring(folder.Length)
                ' gives the relative path; for example <folder>02二階/x.alb is compared with
                ' <folder2>02二階/x.alb.
                Assert.Equal(IO.File.ReadAllLines(f), IO.File.ReadAllLines(folder2 & f.Substring(folder.Length)))
            Next
            ' Any modal dialog that came up without an answer during the whole test would be
            ' listed here.
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub OpenedWhileAnotherGroupIsShownShowsGroupOneUnderItsSelectedTab()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            Dim folder As String = Nothing
            Dim path = AlbumTest.AlbumPaths("十", folder)
            Assert.Equal(1, AlbumTest.Save(path, folder))
            AlbumGroupTest.AnswerOK()
            ' The window shows 15 groups before the 10-group album is opened.
            AlbumTest.Click(main, "mnu15Group_Click")
            ' the 10-group album opened over 15 groups shown on グループ15, then over 10 shown on グループ2
            For Each index As Integer In {14, 1}
                ' Tab index 14 is グループ15 of the 15 groups and, on the second pass, index 1 is
                ' グループ2 of the 10 opened before.
                AlbumTest.SelectGroup(main, index)
                Assert.Equal(1, AlbumTest.Open(path, folder))
                ' After each open the first tab must be selected, the page panel must sit on that
                ' first tab, and exactly 10 tabs must remain.
                Assert.Equal({0, 0, 10}, TestSupport.Ui(Function() {main.TabControl2.SelectedIndex, main.TabControl2.TabPages.IndexOf(TryCast(main.PageBackPanel.Parent, TabPage)), main.TabControl2.TabCount}))
                ' The album name carries a number before a1.jpg, so only the end is compared.
                Assert.EndsWith("a1.jpg", AlbumTest.Pictures()(0))
            Next
        End Sub

        <Fact>
        Public Sub PathFileCutAfterItsLastFieldIsStillRead()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            Dim folder As String = Nothing
            Dim path = AlbumTest.AlbumPaths("途中", folder)
            Assert.Equal(1, AlbumTest.Save(path, folder))
            ' the file of the photos' original paths, as a write cut short leaves it: no line after the last field
            Dim dat = IO.Directory.GetFiles(folder, "01*path.dat", IO.SearchOption.AllDirectories).Single()
            Dim bytes = IO.File.ReadAllBytes(dat)
            ' ASCII decoding gives one character per byte, so an index in this string is also a
            ' byte index into the file.
            Dim ascii = System.Text.Encoding.ASCII.GetString(bytes)
            ' TrimEnd drops trailing whitespace first, so LastIndexOf finds the start of the last
            ' run of '#' and Take keeps only the bytes before it; if the run is absent,
            ' LastIndexOf gives -1 and nothing is kept.
            IO.File.WriteAllBytes(dat, bytes.Take(ascii.TrimEnd().LastIndexOf("###############")).ToArray())
            Dim lines = IO.File.ReadAllLines(dat, cAlbum1.GetPhotomasEncoding(dat, cAlbum1.EnumFileReadOrSave.MM_FileRead))
            ' The read runs on another task, so a reader that never ends fails the test after 10
            ' seconds rather than stopping it.
            Dim read = Threading.Tasks.Task.Run(Function() mFileOpenNew.ReadPicOrgFilePathInfo(dat, lines(2), lines(4)))
            Assert.True(read.Wait(10000), "the read does not end")
            Assert.True(read.Result)
        End Sub

    End Class

    ''' <summary>Option.ini and RecentFolder.ini: written when the main window closes, read as the start reads them.</summary>
    Public Class OptionFileTests
        Inherits AlbumTestClass

        ''' <summary>
        ''' Finds a method of either kind of access, shared or instance; target is Nothing for
        ''' shared methods. The ParamArray becomes the argument list.
        ''' </summary>
        Private Shared Sub CallPrivate(ByVal t As Type, ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object)
            t.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance).Invoke(target, args)
        End Sub

        Private Shared Sub CloseWritesSettings(ByVal main As Thumbnail)
            TestSupport.Ui(Sub()
                               ' The closing handler runs with UserClosing and Cancel False, so
                               ' the settings files are written while the window itself is not
                               ' closed.
                               CallPrivate(GetType(Thumbnail), main, "Form1_FormClosing", main, New FormClosingEventArgs(CloseReason.UserClosing, False))
                               ' The window is shown again in the same Ui call, whatever the
                               ' handler left, so the test can go on using it.
                               main.Visible = True
                           End Sub)
        End Sub

        <Fact>
        Public Sub OptionAndRecentFolderFilesComeBackAsWritten()
            Dim main = AlbumTest.Start()
            ' The settings folder gets a trailing separator so file names can be appended.
            Dim settings = cDrawPicture.GetSettingFileFolderPath() & cPublicVar.m_strPathSeparatorChar
            ' The album path uses "/" written out, as the separators are in the recent-folder
            ' entries of this test.
            Dim recentAlbum = TestSupport.NewFolder("recent") & "/現場.alm"
            TestSupport.Ui(Sub()
                               cPublicVar.m_FlagGIF = False
                               cPublicVar.m_FlagFileNameWithExtention = True
                               ' a placement the reader keeps (it takes "none yet", -1, as maximized)
                               cPublicVar.m_frmAlbumThumbNailWindowState = FormWindowState.Normal
                               cPictureShow.strRecentFolderPath(0) = "/写真/一月/"
                               cPictureShow.strRecentAlbumFolderPath(0, 0) = recentAlbum
                               cPictureShow.strRecentAlbumFolderPath(0, 1) = "現場"
                           End Sub)
            ' Both files are written with the values set above.
            CloseWritesSettings(main)
            Dim optionLines = IO.File.ReadAllLines(settings & "Option.ini")
            Dim recentLines = IO.File.ReadAllLines(settings & "RecentFolder.ini")
            ' The first line of Option.ini is the version string of the saving code.
            Assert.Equal(mFileSave.NewVersion, optionLines(0))

            TestSupport.Ui(Sub()
                               ' Each value is set to its opposite or to empty, so the assertions
                               ' below prove the read, not what was left in memory.
                               cPublicVar.m_FlagGIF = True
                               cPublicVar.m_FlagFileNameWithExtention = False
                               cPictureShow.strRecentFolderPath(0) = String.Empty
                               cPictureShow.strRecentAlbumFolderPath(0, 0) = String.Empty
                               cPictureShow.strRecentAlbumFolderPath(0, 1) = String.Empty
                               ' as the start reads them
                               Dim lines = IO.File.ReadAllLines(settings & "Option.ini", cAlbum1.GetPhotomasEncoding(settings & "Option.ini", cAlbum1.EnumFileReadOrSave.MM_FileRead))
                               ' The lines are wrapped in an Object array of one element: passed
                               ' alone, the String array would be taken as the ParamArray itself
                               ' and each line would become its own argument.
                               CallPrivate(GetType(cDrawPicture), Nothing, "OptionFileReadVersionSeventh", New Object() {lines})
                               lines = IO.File.ReadAllLines(settings & "RecentFolder.ini", cAlbum1.GetPhotomasEncoding(settings & "RecentFolder.ini", cAlbum1.EnumFileReadOrSave.MM_FileRead))
                               ' m_strData gets the same lines as the argument, so the
                               ' recent-folder read sees one set of lines either way.
                               cDrawPicture.m_strData = lines
                               CallPrivate(GetType(cDrawPicture), Nothing, "SetRecentFolderPath", New Object() {lines})
                           End Sub)
            Assert.False(cPublicVar.m_FlagGIF)
            Assert.True(cPublicVar.m_FlagFileNameWithExtention)
            Assert.Equal("/写真/一月/", cPictureShow.strRecentFolderPath(0))
            Assert.Equal(recentAlbum, cPictureShow.strRecentAlbumFolderPath(0, 0))
            Assert.Equal("現場", cPictureShow.strRecentAlbumFolderPath(0, 1))
            ' everything read is written again line for line
            CloseWritesSettings(main)
            ' The second close writes from what the reads took in, so equal files mean both
            ' readers keep every line their writers write.
            Assert.Equal(optionLines, IO.File.ReadAllLines(settings & "Option.ini"))
            Assert.Equal(recentLines, IO.File.ReadAllLines(settings & "RecentFolder.ini"))
        End Sub

    End Class

    ''' <summary>新規作成, save as / overwrite save, templates, and the open's refusals.</summary>
    Public Class AlbumFileCommandTests
        Inherits AlbumTestClass

        ''' <summary>
        ''' Two groups hold pictures, so 新規作成 asks which groups to empty; the test's answer empties
        ''' only the shown one, and without it the default empties all.
        ''' </summary>
        <Fact>
        Public Sub NewAlbumEmptiesTheShownGroupOrEveryGroup()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "b1.jpg")
            ' another group holds pictures: the choice is asked; only the shown group
            AlbumTest.Responders("frmMakeNewMultiFile") = Sub(f)
                                                               CType(f, frmMakeNewMultiFile).OptSelectGroup.Checked = True
                                                               CType(f, frmMakeNewMultiFile).btnOK.PerformClick()
                                                           End Sub
            AlbumTest.NewAlbum(main)
            Assert.Empty(AlbumTest.Pictures())
            ' Group 2 is shown, so it is the one emptied, while group 1 keeps a1 and a2.
            Assert.True(cAlbumMultiShow.IsAlbumGroupBlank(1))
            Assert.False(cAlbumMultiShow.IsAlbumGroupBlank(0))
            ' every group
            AlbumTest.Responders.Remove("frmMakeNewMultiFile")
            AlbumTest.NewAlbum(main)
            ' Every index from 0 to m_AlbumTabNum - 1 is checked.
            Assert.True(Enumerable.Range(0, cAlbumMultiShow.m_AlbumTabNum).All(Function(i) cAlbumMultiShow.IsAlbumGroupBlank(i)))
        End Sub

        <Fact>
        Public Sub SaveAsDialogThenOverwriteSaveKeepsTheEdits()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            Dim parent = TestSupport.NewFolder("saveas")
            AlbumTest.Responders("frmAlbumSave") = Sub(f)
                                                       CType(f, frmAlbumSave).txtFolderPath.Text = parent
                                                       CType(f, frmAlbumSave).txtAlbumName.Text = "橋梁"
                                                       CType(f, frmAlbumSave).btnOK.PerformClick()
                                                   End Sub
            ' DoSave is called directly and not through Click, so the wait after it is done here.
            TestSupport.Ui(Sub() main.DoSave())
            AlbumTest.WaitIdle()
            ' The save dialog makes a folder named like the album under the folder typed in, with
            ' the album file inside it.
            Dim folder = IO.Path.Combine(parent, "橋梁") & cPublicVar.m_strPathSeparatorChar
            Dim path = folder & "橋梁.alm"
            Assert.True(IO.File.Exists(path))
            Assert.Equal(path, mFileSave.m_AlbumPath)
            ' A saved album becomes the first entry of the recent albums.
            Assert.Equal(path, cPictureShow.strRecentAlbumFolderPath(0, 0))

            ' overwrite: the open album is written in place of the old folder
            TestSupport.Ui(Sub() cPublicVar.TitleArray(2) = "上書き後")
            ' SaveAs(False) overwrites the album already open without asking again for a name.
            TestSupport.Ui(Sub() main.SaveAs(False))
            AlbumTest.WaitIdle()
            ' Only one folder may stand under parent afterwards: the overwrite writes over 橋梁 and
            ' makes no second folder beside it.
            Assert.Equal({"橋梁"}, IO.Directory.GetDirectories(parent).Select(Function(d) IO.Path.GetFileName(d)).ToArray())
            ' Both pictures are still stored after the overwrite.
            Assert.Equal(2, IO.Directory.GetFiles(folder, "*.jpg").Length)
            AlbumTest.NewAlbum(main)
            Assert.Equal(1, AlbumTest.Open(path, folder))
            Assert.Equal("上書き後", cPublicVar.TitleArray(2))
            Assert.Equal(2, AlbumTest.Pictures().Length)
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub OverwriteSaveButtonWritesTheAlbumWhileTheListShowsAnotherFolder()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            Dim parent = TestSupport.NewFolder("overwrite")
            AlbumTest.Responders("frmAlbumSave") = Sub(f)
                                                       CType(f, frmAlbumSave).txtFolderPath.Text = parent
                                                       CType(f, frmAlbumSave).txtAlbumName.Text = "擁壁"
                                                       CType(f, frmAlbumSave).btnOK.PerformClick()
                                                   End Sub
            TestSupport.Ui(Sub() main.DoSave())
            AlbumTest.WaitIdle()
            Dim folder = IO.Path.Combine(parent, "擁壁") & cPublicVar.m_strPathSeparatorChar
            Dim path = folder & "擁壁.alm"
            Assert.True(IO.File.Exists(path))

            ' the album-data list shows another folder: the open album is not among its items
            TestSupport.Ui(Sub() main.ListView1.Items.Clear())
            TestSupport.Ui(Sub() cPublicVar.TitleArray(2) = "上書き後")
            ' The overwrite prompt is answered with OK.
            AlbumTest.Responders("frmAlbumOverWrite") = Sub(f) CType(f, frmAlbumOverWrite).btnOK.PerformClick()
            AlbumTest.Click(main, "btnSave_Click")
            AlbumTest.NewAlbum(main)
            Assert.Equal(1, AlbumTest.Open(path, folder))
            Assert.Equal("上書き後", cPublicVar.TitleArray(2))
        End Sub

        <Fact>
        Public Sub TemplateKeepsTheTextsWithoutPictures()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            TestSupport.Ui(Sub() cPublicVar.TitleArray(1) = "着工前")
            Dim parent = TestSupport.NewFolder("template")
            Try
                ' m_AlbumDataKind is shared state, so it is set back to album data in Finally and
                ' checked again after it.
                TestSupport.Ui(Sub() main.OptAlbumTemplate.Checked = True)
                Assert.Equal(cPublicVar.EnumAlbumDataKind.MM_AlbumTemplate, cPublicVar.m_AlbumDataKind)
                AlbumTest.Responders("frmAlbumSave") = Sub(f)
                                                           CType(f, frmAlbumSave).txtFolderPath.Text = parent
                                                           CType(f, frmAlbumSave).txtAlbumName.Text = "定型"
                                                           CType(f, frmAlbumSave).btnOK.PerformClick()
                                                       End Sub
                TestSupport.Ui(Sub() main.DoSave())
                AlbumTest.WaitIdle()
                Dim folder = IO.Path.Combine(parent, "定型") & cPublicVar.m_strPathSeparatorChar
                ' A template is saved with the .almt extension and without any picture file in its
                ' folder tree.
                Assert.True(IO.File.Exists(folder & "定型.almt"))
                Assert.Empty(IO.Directory.GetFiles(folder, "*.jpg", IO.SearchOption.AllDirectories))
                ' The save tells the user by a message box, whose text lands in Answered.
                Assert.Contains(TestSupport.Answered, Function(a) a.Contains("アルバムテンプレートとして保存します"))
                ' the album itself keeps its pictures
                Assert.Equal(2, AlbumTest.Pictures().Length)
                AlbumTest.NewAlbum(main)
                Assert.Equal(1, AlbumTest.Open(folder & "定型.almt", folder))
                ' Opening the template gives back its texts without pictures.
                Assert.Empty(AlbumTest.Pictures())
                Assert.Equal("着工前", cPublicVar.TitleArray(1))
            Finally
                TestSupport.Ui(Sub() main.OptAlbumData.Checked = True)
            End Try
            Assert.Equal(cPublicVar.EnumAlbumDataKind.MM_AlbumData, cPublicVar.m_AlbumDataKind)
        End Sub

        <Fact>
        Public Sub OpenRefusesAWrongSignatureAndAWrongExtension()
            Dim main = AlbumTest.Start()
            Dim folder = TestSupport.NewFolder("bad") & cPublicVar.m_strPathSeparatorChar
            ' A first line other than the album's signature makes the open refuse the file with 2.
            IO.File.WriteAllLines(folder & "bad.alm", {"別のファイル", "ProVer3.06.35"})
            Assert.Equal(2, AlbumTest.Open(folder & "bad.alm", folder))
            ' The error dialog has no answer, so it is closed and listed.
            Assert.Contains(AlbumTest.Dialogs, Function(d) d.StartsWith("frmErrorDialog"))
            ' Here the first line looks right but the extension is wrong, and the refusal comes as
            ' a message box, whose text is checked in Answered.
            IO.File.WriteAllLines(folder & "bad.txt", {"デジカメアルバム台帳"})
            Assert.Equal(2, AlbumTest.Open(folder & "bad.txt", folder))
            Assert.Contains(TestSupport.Answered, Function(a) a.Contains("ファイルタイプが違います"))
            ' WaitIdle does not watch this flag, so it is checked directly: a refusal must not
            ' leave the read marked as busy.
            Assert.False(mFileOpenNew.m_FlagReadAlbumDataBusy)
        End Sub

    End Class

    ''' <summary>Pages, undo/redo and the picture sort on the album arrays.</summary>
    Public Class AlbumEditTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub PageInsertMovesPicturesBackAndDeleteBringsThemForward()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            ' The page count before any change is the base for the counts below.
            Dim pages = TestSupport.Ui(Function() cPublicVar.m_TotalpageNum)
            Dim names = AlbumTest.Pictures()
            AlbumTest.Click(main, "btnPageAdd_Click")
            Assert.Equal(pages + 1, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))
            ' Inserting a page before page 1 moves every picture one page back.
            TestSupport.Ui(Sub() cAlbum1.PageInsertForward(1))
            AlbumTest.WaitIdle()
            Assert.Equal(pages + 2, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))
            ' the first page is empty now, its pictures begin the second page
            Dim moved = AlbumTest.Pictures()
            ' With a1 and a2 on the first page, slot 1 is now empty and the pictures follow later.
            Assert.True(String.IsNullOrEmpty(moved(0)))
            ' Leaving out the empty slots, the order must be unchanged.
            Assert.Equal(names, moved.Where(Function(x) Not String.IsNullOrEmpty(x)).ToArray())
            ' Deleting page 1 brings the pictures forward to their old slots, so Pictures() equals
            ' the first list again, with no empty slot in front.
            TestSupport.Ui(Sub() cAlbum1.PageDelete(1, True, True, True))
            AlbumTest.WaitIdle()
            Assert.Equal(pages + 1, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))
            Assert.Equal(names, AlbumTest.Pictures())
        End Sub

        <Fact>
        Public Sub UndoTakesBackAnAddedPageAndRedoDoesItAgain()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            Dim pages = TestSupport.Ui(Function() cPublicVar.m_TotalpageNum)
            AlbumTest.Click(main, "btnPageAdd_Click")
            Assert.Equal(pages + 1, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))
            ' the buttons follow the group shown: group 2 has nothing to undo
            AlbumTest.SelectGroup(main, 1)
            Assert.False(TestSupport.Ui(Function() main.アンドゥToolStripButton.Enabled))
            AlbumTest.SelectGroup(main, 0)
            Assert.True(TestSupport.Ui(Function() main.アンドゥToolStripButton.Enabled))
            ' One undo takes back the added page and one redo adds it again.
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
            Assert.Equal(pages, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))
            AlbumTest.Click(main, "リドゥToolStripButton_Click")
            Assert.Equal(pages + 1, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))
        End Sub

        <Fact>
        Public Sub TitleTypedKeyByKeyIsOneUndoStepWhenTheBoxIsLeft()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            ' The title box is the one whose Tag maps, through GetPicNum, to picture 1.
            Dim box = TestSupport.Ui(Function() main.ExTitle.First(Function(t) t IsNot Nothing AndAlso cPageAttribute.GetPicNum(CInt(t.Tag)) = 1))
            ' Each handler of the window is called by name, with the title box as sender, as its
            ' event would call it.
            Dim handler = Sub(name As String, e As EventArgs) GetType(Thumbnail).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {box, e})
            ' Each word is typed between one Enter and one Leave, with a KeyDown and KeyUp around
            ' each character appended.
            For Each word In {"site2", "KisoA"}
                TestSupport.Ui(Sub()
                                   handler("ExTitle_Enter", EventArgs.Empty)
                                   For Each c In word
                                       handler("ExTitle_KeyDown", New KeyEventArgs(Keys.A))
                                       box.AppendText(c)
                                       handler("ExTitle_KeyUp", New KeyEventArgs(Keys.A))
                                   Next
                                   handler("ExTitle_Leave", EventArgs.Empty)
                               End Sub)
            Next
            Assert.Equal("site2KisoA", TestSupport.Ui(Function() cPublicVar.TitleArray(1)))
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
            ' Undo takes back only the second word, so each Enter-to-Leave visit of the box is one
            ' undo step, however many keys it had.
            Assert.Equal("site2", TestSupport.Ui(Function() cPublicVar.TitleArray(1)))
        End Sub

        ' A header or footer left on page 2 is recorded for undo as page 2, not page 0.
        <Fact>
        Public Sub HeaderUndoIsRecordedForThePageShown()
            AlbumTest.Start()
            Dim page = TestSupport.Ui(Function()
                                          Dim old = cPublicVar.m_PageNumL
                                          Try
                                              ' The shown page number is shared state, so it is
                                              ' put back in Finally even when the call throws.
                                              cPublicVar.m_PageNumL = 2
                                              Return cPageAttribute.GetHeaderFooterPageNum(0)
                                          Finally
                                              cPublicVar.m_PageNumL = old
                                          End Try
                                      End Function)
            ' For example, with page 2 shown, GetHeaderFooterPageNum(0) must give 2.
            Assert.Equal(2, page)
        End Sub

        <Fact>
        Public Sub UndoOfAGroupMoveBringsBackThePicturesWithTheirFiles()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            Dim names = AlbumTest.Pictures()
            AlbumTest.Responders("frmGroupMove") = Sub(f)
                                                       CType(f, frmGroupMove).ComboDestGroup.SelectedIndex = 0   ' group 2
                                                       CType(f, frmGroupMove).btnOK.PerformClick()
                                                   End Sub
            ' The move takes both pictures out of group 1, which is left empty.
            AlbumTest.Click(main, "mnuGroupMove_Click")
            Assert.Empty(AlbumTest.Pictures())
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
            Assert.Equal(names, AlbumTest.Pictures())
            ' The pictures' files must be back in group 1's temporary data folder, not only their
            ' names in the arrays.
            Assert.All(names, Sub(n) Assert.True(IO.File.Exists(cAlbumMultiShow.GetAlbumTempDataFolderPath(0) & n), n))
        End Sub

        <Fact>
        Public Sub RenamedGroupKeepsItsNameWhenItsDeletionIsUndone()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            Dim names = AlbumTest.Pictures()
            AlbumTest.Responders("frmMessage") = Sub(f)
                                                      CType(f, frmMessage).FolderNameText.Text = "Kiso1"
                                                      CType(f, frmMessage).btnOK.PerformClick()
                                                  End Sub
            ' The group is renamed first, so the undo of its deletion has a name to bring back.
            AlbumTest.Click(main, "mnuGroupReName_Click")
            AlbumGroupTest.AnswerOK()
            AlbumGroupTest.MouseOnTab(main, 0, MouseButtons.Right)
            AlbumTest.Click(main, "mnuGroupDelete_Click")
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
            Assert.Equal(names, AlbumTest.Pictures())
            ' The tab text must begin with the name given before the deletion.
            Assert.StartsWith("Kiso1", TestSupport.Ui(Function() main.TabControl2.TabPages(0).Text))
        End Sub

        <Fact>
        Public Sub UndoKeepsThePageViewItsButtonsShow()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a1.jpg")
            ' The height view (高さで見る) is chosen and the page width it gives is noted before the
            ' undo.
            TestSupport.Ui(Sub() main.Option2.Checked = True)   ' 高さで見る
            Dim pageWidth = TestSupport.Ui(Function() main.PagePanel(0).Width)
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
            ' After the undo the button must still show the height view and OptWH must agree with
            ' it, and the page keeps the width it had.
            Assert.True(TestSupport.Ui(Function() main.Option2.Checked AndAlso Not cPublicVar.OptWH))
            Assert.Equal(pageWidth, TestSupport.Ui(Function() main.PagePanel(0).Width))
        End Sub

        <Fact>
        Public Sub SortByNameDescendingOrdersByTheNameAfterTheNumber()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "b.jpg", "c.jpg", "a.jpg")
            Dim before = AlbumTest.Pictures()
            AlbumTest.Responders("frmAlbumPictureSort") = Sub(f)
                                                              Dim d = CType(f, frmAlbumPictureSort)
                                                              d.OptPicName.Checked = True
                                                              d.OptDescending.Checked = True
                                                              ' Name, descending and the dictionary option are
                                                              ' chosen, and the dialog is confirmed.
                                                              d.OptDictionary.Checked = True
                                                              d.btnOK.PerformClick()
                                                          End Sub
            AlbumTest.Click(main, "btnPictureSort_Click")
            Dim after = AlbumTest.Pictures()
            ' the album names are numbered (00001b.jpg …): the sort goes by the name after the number
            Assert.Equal(before.OrderByDescending(Function(x) x.Substring(5)).ToArray(), after)
            Assert.Empty(AlbumTest.Dialogs)
            ' The sort asks nothing: no message box and no unanswered dialog.
            Assert.Empty(TestSupport.Answered)
        End Sub

        <Fact>
        Public Sub SortByLastWriteTimeAscendingOrdersAcrossYearsAndHours()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg")
            Dim before = AlbumTest.Pictures()
            ' a at 9 o'clock on a January day, b at 10 o'clock on that day, c in the December before
            Dim times = {New Date(2026, 1, 10, 9, 0, 0), New Date(2026, 1, 10, 10, 0, 0), New Date(2025, 12, 20, 10, 0, 0)}
            TestSupport.Ui(Sub()
                               For k = 0 To 2
                                   ' The times are set on the album's own copies in its temporary
                                   ' data folder, which the sort reads.
                                   IO.File.SetLastWriteTime(cPublicVar.m_AlbumTempDataFolderPath & before(k), times(k))
                               Next
                           End Sub)
            AlbumTest.Responders("frmAlbumPictureSort") = Sub(f)
                                                              Dim d = CType(f, frmAlbumPictureSort)
                                                              d.OptLastWriteTime.Checked = True
                                                              d.OptAscending.Checked = True
                                                              d.btnOK.PerformClick()
                                                          End Sub
            AlbumTest.Click(main, "btnPictureSort_Click")
            ' Ascending by time gives c, then a, then b.
            Assert.Equal({before(2), before(0), before(1)}, AlbumTest.Pictures())
            Assert.Empty(AlbumTest.Dialogs)
        End Sub
    End Class

    ''' <summary>The album-data pane: the stored albums of a folder listed, read, renamed, deleted, merged into the open album, previewed.</summary>
    Public Class AlbumDataPaneTests
        Inherits AlbumTestClass

        ''' <summary>
        ''' Searches the tree for the node whose path, without a trailing "/", equals dir, and
        ''' returns Nothing when none does.
        ''' </summary>
        Private Shared Function FolderNode(ByVal tree As TV, ByVal nodes As TreeNodeCollection, ByVal dir As String) As TreeNode
            For Each n As TreeNode In nodes
                ' A node without a cShItem tag gets an empty path, which is not a "/" path and so
                ' is searched below.
                Dim p = If(TryCast(n.Tag, cShItem)?.Path, "")
                If p.TrimEnd("/"c) = dir Then Return n
                ' It descends into top-level nodes, nodes without a "/" path, the root "/" and
                ' folders above dir; for dir /tmp/x/album, /tmp/ is opened and /home/ is passed
                ' over unless it is top-level.
                If n.Level = 0 OrElse Not p.StartsWith("/") OrElse p = "/" OrElse dir.StartsWith(p.TrimEnd("/"c) & "/") Then
                    n.Expand()
                    tree.RefreshParentNode(n)   ' folders made since it was opened
                    ' The first match found in a branch ends the search.
                    Dim r = FolderNode(tree, n.Nodes, dir)
                    If r IsNot Nothing Then Return r
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Saves an album 現場A (a1, a2; a title on a2), starts a new album and chooses the folder that holds
        ''' 現場A in the album-data tree as a click there does; 現場A is listed and selected. Returns its album file.</summary>
        Private Shared Function StoreAndList(ByVal main As Thumbnail, ByRef parent As String) As String
            AlbumTest.AddPictures(main, "a1.jpg", "a2.jpg")
            TestSupport.Ui(Sub() cPublicVar.TitleArray(2) = "配筋")
            Dim folder As String = Nothing
            Dim path = AlbumTest.AlbumPaths("現場A", folder)
            Assert.Equal(1, AlbumTest.Save(path, folder))
            AlbumTest.NewAlbum(main)
            ' The album folder ends with "/", which is trimmed so GetDirectoryName gives the
            ' folder that holds 現場A, not 現場A itself.
            Dim dir = IO.Path.GetDirectoryName(folder.TrimEnd("/"c))
            parent = dir
            TestSupport.Ui(Sub()
                               ' Tab index 1 is the album-data pane, and choosing the node fills
                               ' ListView1 with that folder's albums.
                               main.TabControl1.SelectedIndex = 1
                               main.Tv2.SelectedNode = FolderNode(main.Tv2, main.Tv2.Nodes, dir)
                           End Sub)
            AlbumTest.WaitIdle()
            ' The folder is new for this test, so 現場A must be its only album.
            Assert.Equal({"現場A"}, Listed(main))
            TestSupport.Ui(Sub() main.ListView1.Items(0).Selected = True)
            Return path
        End Function

        Private Shared Function Listed(ByVal main As Thumbnail) As String()
            ' Gives the item texts, that is, the album names.
            Return TestSupport.Ui(Function() main.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        End Function

        <Fact>
        Public Sub AlbumDataTabOpenedShowsTheLastFolderAndTheRecentAlbums()
            Dim main = AlbumTest.Start()
            Dim folder As String = Nothing
            Dim path = AlbumTest.AlbumPaths("現場R", folder)
            ' as RecentFolder.ini gave it at the start; the tab is opened for the first time (this test sorts first)
            TestSupport.Ui(Sub() cPictureShow.strRecentAlbumFolderPath(0, 0) = path)
            ' Opening the tab reads the recent albums and selects the last tree folder.
            TestSupport.Ui(Sub() main.TabControl1.SelectedIndex = 1)
            AlbumTest.WaitIdle()
            ' The recent-albums list shows the album name, not its path.
            Assert.Equal("現場R", TestSupport.Ui(Function() main.LVRecentAlbumData.Items(0).Text))
            Assert.Equal(cPublicVar.m_Tree2LastVirtualPath, TestSupport.Ui(Function() main.Tv2.SelectedNode?.Name))
        End Sub

        <Fact>
        Public Sub ListedAlbumIsReadRenamedAndDeleted()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            Dim path = StoreAndList(main, parent)
            AlbumTest.Click(main, "btnRead_Click")
            ' The album's pictures are numbered from 00001 in their stored order.
            Assert.Equal({"00001a1.jpg", "00002a2.jpg"}, AlbumTest.Pictures())
            Assert.Equal("配筋", cPublicVar.TitleArray(2))
            ' Title 2 is shown in the title box for the second picture on the shown page.
            Assert.Equal("配筋", TestSupport.Ui(Function() main.ExTitle(1).Text))   ' on the shown page
            Assert.Equal(path, mFileSave.m_AlbumPath)
            Assert.Equal(path, cPictureShow.strRecentAlbumFolderPath(0, 0))
            ' the open album is neither renamed nor deleted
            TestSupport.Ui(Sub() main.ListView1.Items(0).Selected = True)
            AlbumTest.Click(main, "mnuAlbumDataNameChange_Click")
            AlbumTest.Click(main, "btnDelete_Click")
            Assert.True(IO.File.Exists(path))
            Assert.Equal(2, TestSupport.Answered.Where(Function(a) a.Contains("表示中のアルバムデータのファイル")).Count())

            ' an album that is open is not renamed: a new one first
            AlbumTest.NewAlbum(main)
            AlbumTest.Responders("frmMessage") = Sub(f)
                                                      CType(f, frmMessage).FolderNameText.Text = "現場B"
                                                      CType(f, frmMessage).btnOK.PerformClick()
                                                  End Sub
            ' The new name is typed into the rename dialog; the folder and the album file inside
            ' it are both renamed.
            AlbumTest.Click(main, "mnuAlbumDataNameChange_Click")
            Assert.True(IO.File.Exists(IO.Path.Combine(parent, "現場B", "現場B.alm")))
            Assert.False(IO.Directory.Exists(IO.Path.Combine(parent, "現場A")))
            Assert.Equal({"現場B"}, Listed(main))

            TestSupport.Ui(Sub() main.ListView1.Items(0).Selected = True)
            AlbumTest.Click(main, "btnDelete_Click")
            ' Deleting removes the album's folder, leaving parent empty.
            Assert.Empty(IO.Directory.GetFileSystemEntries(parent))
            Assert.Empty(Listed(main))
            ' the recent albums: those no longer there are cleaned out
            Assert.Equal(path, cPictureShow.strRecentAlbumFolderPath(0, 0))
            AlbumTest.Responders("frmRecentAlbumFolderDeleteManager") = Sub(f)
                                                                             CType(f, frmRecentAlbumFolderDeleteManager).OptNotExist.Checked = True
                                                                             CType(f, frmRecentAlbumFolderDeleteManager).btnOK.PerformClick()
                                                                         End Sub
            AlbumTest.Click(main, "btnRecentAlbumFolderClean_Click")
            ' Column 0 of every recent-album slot is checked, as GetLength(0) counts the slots.
            Assert.DoesNotContain(path, Enumerable.Range(0, cPictureShow.strRecentAlbumFolderPath.GetLength(0)).Select(Function(n) cPictureShow.strRecentAlbumFolderPath(n, 0)))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub ListedAlbumShowsItsCountsUnderTheirHeadings()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            StoreAndList(main, parent)
            ' Each column heading is paired with the text of the same column in the first item, or
            ' with "" when the item has fewer sub-items.
            Dim shown = TestSupport.Ui(Function() main.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text & "=" & If(c.Index < main.ListView1.Items(0).SubItems.Count, main.ListView1.Items(0).SubItems(c.Index).Text, "")).ToArray())
            ' The first two columns are skipped; the rest must show two pictures, one group, A4
            ' portrait and an empty remark.
            Assert.Equal({"写真枚数=2", "グループ数=1", "用紙=A4縦", "備考="}, shown.Skip(2))
        End Sub

        <Fact>
        Public Sub PaneFitsItsWidthSoMergePreviewAndTheRecentButtonsCanBeReached()
            Dim main = AlbumTest.Start()
            TestSupport.Ui(Sub() main.TabControl1.SelectedIndex = 1)
            AlbumTest.WaitIdle()
            ' The merge and preview buttons must end inside the list, the list inside the left
            ' panel, and the clean button inside the right panel.
            Assert.True(TestSupport.Ui(Function() main.btnPreview.Right <= main.ListView1.Right AndAlso main.ListView1.Right <= main.Split7.Panel1.ClientSize.Width AndAlso main.btnRecentAlbumFolderClean.Right <= main.Split7.Panel2.ClientSize.Width))
            ' the list narrowed to about 300 pixels by the splitter: 追加 and ﾌﾟﾚﾋﾞｭｰ on a second row above the
            ' list, and both lists keep their column headers on the screen
            TestSupport.Ui(Sub() main.Split3.SplitterDistance = main.Split3.Width - 300)
            ' The pump lets the layout settle before positions and pixels are read.
            TestSupport.Pump(500)
            ' On the narrowed pane the preview button must be on a lower row than delete, and the
            ' button panel must end above the list.
            Assert.True(TestSupport.Ui(Function() main.btnPreview.Top > main.btnDelete.Top AndAlso main.Panel1.Bottom <= main.ListView1.Top))
            AssertHeadersShown(main)
        End Sub

        ''' <summary>Both lists show their column headers on the screen (dark text in their top rows).</summary>
        Private Shared Sub AssertHeadersShown(ByVal main As Thumbnail)
            ' The header is checked from the screen, so it must really be shown there, not only
            ' set in the control.
            For Each lv In {main.ListView1, main.LVRecentAlbumData}
                Assert.True(TestSupport.Ui(Function()
                                               ' A 16-pixel-high strip from the top-left corner of
                                               ' the list's client area is copied from the screen.
                                               Using b As New Bitmap(lv.ClientSize.Width, 16), g = Graphics.FromImage(b)
                                                   g.CopyFromScreen(lv.PointToScreen(Point.Empty), Point.Empty, b.Size)
                                                   ' Row 8 is scanned from x = 24 to the right edge;
                                                   ' one pixel with brightness under 0.95 is enough. A
                                                   ' list 300 wide gives 276 pixels to test.
                                                   Return Enumerable.Range(24, b.Width - 24).Any(Function(x) b.GetPixel(x, 8).GetBrightness() < 0.95)
                                               End Using
                                           End Function), lv.Name)
            Next
        End Sub

        <Fact>
        Public Sub ListsKeepTheirHeadersWhenTheMainSplitterIsDragged()
            Dim main = AlbumTest.Start()
            TestSupport.Ui(Sub() main.TabControl1.SelectedIndex = 1)
            AlbumTest.WaitIdle()
            ' narrowed, then widened back, as drags of the splitter beside the album pane do
            For Each d In {-60, 60}
                TestSupport.Ui(Sub() main.Split1.SplitterDistance += d)
                TestSupport.Pump(500)
                AssertHeadersShown(main)
            Next
        End Sub

        <Fact>
        Public Sub SearchFindsAnAlbumInASubfolderAndTheListMovesThere()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            StoreAndList(main, parent)
            ' The second album is stored one folder deeper, under 奥, so only a search through
            ' sub-folders finds it.
            Dim folder = IO.Path.Combine(parent, "奥", "現場C") & cPublicVar.m_strPathSeparatorChar
            IO.Directory.CreateDirectory(folder)
            ' The album saved here is the new one StoreAndList left open.
            Assert.Equal(1, AlbumTest.Save(folder & "現場C.alm", folder))
            Dim found As String() = Nothing
            AlbumTest.Responders("frmAlbumFolderSearchInfo") = Sub(f)
                                                                    Dim d = CType(f, frmAlbumFolderSearchInfo)
                                                                    ' The lowercase pattern must find 現場C, so the search
                                                                    ' is expected to ignore case, and 現場A is not
                                                                    ' matched.
                                                                    d.txtSearchPattern.Text = "*c"
                                                                    d.CheckSubFolder.Checked = True
                                                                    d.btnSearch.PerformClick()
                                                                End Sub
            AlbumTest.Responders("frmSearchResult") = Sub(f)
                                                           Dim d = CType(f, frmSearchResult)
                                                           found = d.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                                                           ' The result dialog's move button takes the list to
                                                           ' the folder of the album found.
                                                           d.btnMoveAlbumData.PerformClick()
                                                       End Sub
            AlbumTest.Click(main, "btnAlbumFolderSearch_Click")
            Assert.Equal({"現場C"}, found)
            ' The tree path stored afterwards ends with the separator.
            Assert.Equal(IO.Path.Combine(parent, "奥") & cPublicVar.m_strPathSeparatorChar, cPublicVar.m_Tree2NodePath)
            Assert.Equal({"現場C"}, TestSupport.Ui(Function() main.ListView1.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub MergedAlbumComesAfterTheOpenAlbumsPages()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            StoreAndList(main, parent)
            ' The open album gets c1, and its page count is taken before the merge.
            AlbumTest.AddPictures(main, "c1.jpg")
            Dim pages = TestSupport.Ui(Function() cPublicVar.m_TotalpageNum)
            AlbumTest.Responders("frmAlbumAdd") = Sub(f)
                                                       ' OptBackward makes the stored album come after the
                                                       ' open one's pages.
                                                       CType(f, frmAlbumAdd).OptBackward.Checked = True
                                                       CType(f, frmAlbumAdd).btnOK.PerformClick()
                                                   End Sub
            AlbumTest.Click(main, "btnAlbumAdd_Click")
            Dim pics = AlbumTest.Pictures()
            ' c1 keeps 00001, and the merged a1 and a2 are numbered 00002 and 00003 after it.
            Assert.Equal({"00001c1.jpg", "00002a1.jpg", "00003a2.jpg"}, pics.Where(Function(x) x <> "").ToArray())
            ' the added album begins on the page after the open album's pages
            Dim first = Array.IndexOf(pics, "00002a1.jpg") + 1
            Assert.Equal(cPageAttribute.GetTotalKosu(pages) + 1, first)
            ' The title that was on a2 in the stored album follows it to the slot after a1.
            Assert.Equal("配筋", cPublicVar.TitleArray(first + 1))
            ' The merged picture's file is copied into the open album's temporary data folder.
            Assert.True(IO.File.Exists(cPublicVar.m_AlbumTempDataFolderPath & "00003a2.jpg"))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        ' The open album shows its cover page; the stored one (saved without) is merged: the cover setting stays the open album's.
        <Fact>
        Public Sub MergedAlbumLeavesTheOpenAlbumsCoverSetting()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            StoreAndList(main, parent)
            AlbumTest.AddPictures(main, "c1.jpg")
            ' Only the open album shows its cover; the stored one was saved without it.
            TestSupport.Ui(Sub() cPrinterSetting.m_FlagShowCover = True)
            AlbumTest.Responders("frmAlbumAdd") = Sub(f)
                                                       CType(f, frmAlbumAdd).OptBackward.Checked = True
                                                       CType(f, frmAlbumAdd).btnOK.PerformClick()
                                                   End Sub
            AlbumTest.Click(main, "btnAlbumAdd_Click")
            Assert.Equal(3, AlbumTest.Pictures().Count(Function(x) x <> ""))
            ' The merge must leave the cover flag as the open album had it.
            Assert.True(TestSupport.Ui(Function() cPrinterSetting.m_FlagShowCover))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        ' Merged into a blank album, the stored album's pictures become the album's.
        <Fact>
        Public Sub AlbumMergedIntoABlankAlbumBecomesItsPictures()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            StoreAndList(main, parent)
            AlbumTest.Responders("frmAlbumAdd") = Sub(f)
                                                       CType(f, frmAlbumAdd).OptBackward.Checked = True
                                                       CType(f, frmAlbumAdd).btnOK.PerformClick()
                                                   End Sub
            AlbumTest.Click(main, "btnAlbumAdd_Click")
            ' The number prefix of five digits is cut off, so only the stored names are compared,
            ' in order.
            Assert.Equal({"a1.jpg", "a2.jpg"}, AlbumTest.Pictures().Where(Function(x) x <> "").Select(Function(x) x.Substring(5)).ToArray())
            ' The first picture's file exists in the temporary data folder of the album now open.
            Assert.True(IO.File.Exists(cPublicVar.m_AlbumTempDataFolderPath & AlbumTest.Pictures()(0)))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub PreviewShowsTheStoredAlbumWithoutOpeningIt()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            StoreAndList(main, parent)
            ' another album open: a red picture of its own
            AlbumTest.AddFiles(main, {TestSupport.MakePicture(IO.Path.Combine(TestSupport.NewFolder("pics"), "c1.jpg"), 160, 120, Color.Red)})
            Dim shown As String = Nothing
            AlbumTest.Responders("frmAlbumPreview") = Sub(f)
                                                           ' closed once its Shown has read the album
                                                           If Not CBool(f.GetType().GetField("FlagShown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)) Then Exit Sub
                                                           Dim d = CType(f, frmAlbumPreview)
                                                           ' The shown text joins the album name with whether a
                                                           ' preview bitmap handle exists.
                                                           shown = d.lblAlbumDataName.Text.Trim() & "|" & (cAlbumAddPreview.m_hAlbumPreviewBitmap <> 0)
                                                           ' the previewed album's (blue) pictures are drawn
                                                           Using b = cDrawPicture.GetBitmapImage(cAlbumAddPreview.m_hAlbumPreviewBitmap)
                                                               ' Pixel i is at (i Mod width, i \ width): in a
                                                               ' 100-pixel-wide bitmap, i = 250 is (50, 2). a1 in
                                                               ' RGB(0, 120, 200) passes the blue test and the red
                                                               ' RGB(255, 0, 0) does not.
                                                               shown &= "|" & Enumerable.Range(0, b.Width * b.Height).Any(Function(i) b.GetPixel(i Mod b.Width, i \ b.Width).B > 150 AndAlso b.GetPixel(i Mod b.Width, i \ b.Width).R < 80)
                                                           End Using
                                                           d.btnClose.PerformClick()
                                                       End Sub
            AlbumTest.Click(main, "btnPreview_Click")
            ' Name, handle and a blue pixel must all be there.
            Assert.Equal("現場A|True|True", shown)
            ' The preview must not change the open album's pictures.
            Assert.Equal({"00001c1.jpg"}, AlbumTest.Pictures())
            ' Nor does it open the stored album: the open album has never been saved, and its path
            ' stays empty.
            Assert.Equal(String.Empty, mFileSave.m_AlbumPath)
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        ' The open album shows its cover page; the stored one previewed (saved without) leaves that setting as it was.
        <Fact>
        Public Sub PreviewLeavesTheOpenAlbumsCoverSetting()
            Dim main = AlbumTest.Start()
            Dim parent As String = Nothing
            StoreAndList(main, parent)
            AlbumTest.AddPictures(main, "c1.jpg")
            TestSupport.Ui(Sub() cPrinterSetting.m_FlagShowCover = True)
            Dim shown = False
            AlbumTest.Responders("frmAlbumPreview") = Sub(f)
                                                           ' As in the preview test above, the responder waits
                                                           ' until FlagShown is set before closing.
                                                           If Not CBool(f.GetType().GetField("FlagShown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)) Then Exit Sub
                                                           shown = True
                                                           CType(f, frmAlbumPreview).btnClose.PerformClick()
                                                       End Sub
            AlbumTest.Click(main, "btnPreview_Click")
            Assert.True(shown)
            ' Previewing an album saved without a cover leaves the open album's cover flag set.
            Assert.True(TestSupport.Ui(Function() cPrinterSetting.m_FlagShowCover))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

    End Class

End Namespace
