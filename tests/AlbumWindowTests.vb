Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading

Namespace FreePhotomasterPro.NET

    ''' <summary>
    ''' What the album-window tests share. The program opens its dialogs with ShowDialog, so a test
    ''' posts the opening click (Post) and then works the dialogs from the test thread while they run
    ''' (WaitForm, Ui), as a user would.
    ''' </summary>
    Public MustInherit Class AlbumWindowTest
        Implements IDisposable

        ''' <summary>These tests work the dialogs themselves: no answerer left by another test closes them.</summary>
        Protected Sub New()
            TestSupport.Answer = Nothing
        End Sub

        ''' <summary>A failed test leaves no window of its own open: every shown form but the main window is closed, dialogs first.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            For i = 1 To 5
                Dim left = Ui(Function() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType() IsNot GetType(Form) AndAlso TypeOf f IsNot Thumbnail).ToList())
                If left.Count = 0 Then Exit For
                Ui(Sub() left.Last().Close())
                TestSupport.Pump(100)
            Next
        End Sub

        ''' <summary>Runs the action on the UI thread later, without waiting; the returned check tells when it has ended (and rethrows its error).</summary>
        Protected Shared Function Post(ByVal owner As Control, ByVal action As Action) As Func(Of Boolean)
            Dim done As Boolean = False
            Dim err As Exception = Nothing
            Ui(Sub() owner.BeginInvoke(New MethodInvoker(Sub()
                                                             Try
                                                                 action()
                                                             Catch ex As Exception
                                                                 err = ex
                                                                 PostErrors.Add(ex)
                                                             End Try
                                                             done = True
                                                         End Sub)))
            Return Function()
                       If err IsNot Nothing Then Throw New Exception(err.Message, err)
                       Return done
                   End Function
        End Function

        ''' <summary>Errors of posted actions, which a wait reports at once.</summary>
        Protected Shared ReadOnly PostErrors As New List(Of Exception)

        Protected Shared Sub WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal what As String = "", Optional ByVal seconds As Integer = 30)
            Dim until = Date.Now.AddSeconds(seconds)
            Do Until condition()
                If PostErrors.Count > 0 Then
                    Dim ex = PostErrors(0)
                    PostErrors.Clear()
                    Throw New Exception("while waiting for " & what & ": " & ex.ToString, ex)
                End If
                If Date.Now > until Then Throw New TimeoutException("waiting for " & what & " | draw=" & cAlbumLayout.m_FlagDraw & " busy=" & cPublicVar.m_FlagAlbumSaveOrOpenBusy & " forms=" & Ui(Function() String.Join(",", Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name))) & " | " & String.Join(" | ", TestSupport.Answered))
                Thread.Sleep(100)
            Loop
        End Sub

        ''' <summary>Waits until a form of that class is shown and returns it.</summary>
        Protected Shared Function WaitForm(ByVal typeName As String) As Form
            Dim f As Form = Nothing
            WaitUntil(Function()
                          f = Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = typeName AndAlso x.Visible))
                          Return f IsNot Nothing
                      End Function, typeName)
            ' A form is visible while its Load and Shown still run (their Application.DoEvents let
            ' the test's calls in): wait until the UI thread is out of them.
            WaitUntil(Function() Ui(Function() Not New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnLoad" OrElse fr.GetMethod().Name = "OnShown")), typeName & " shown")
            Return f
        End Function

        Protected Shared Function IsShown(ByVal typeName As String) As Boolean
            Return Ui(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) x.GetType().Name = typeName AndAlso x.Visible))
        End Function

        ''' <summary>Waits for the program's open/save file dialog and answers it with the path.</summary>
        Protected Shared Sub AnswerFileDialog(ByVal path As String)
            Dim dlg As Form = Nothing
            WaitUntil(Function()
                          dlg = Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().FullName.EndsWith("DialogForm") AndAlso x.Visible))
                          Return dlg IsNot Nothing
                      End Function, "file dialog")
            Ui(Sub()
                   dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   CType(dlg.AcceptButton, Button).PerformClick()
               End Sub)
        End Sub

        ''' <summary>Raises a left mouse press on the control through its own event path.</summary>
        Protected Shared Sub MouseDownOn(ByVal c As Control)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        End Sub

        ''' <summary>The word boxes that frmRegWord builds at run time on a group's tab page, in row order.</summary>
        Protected Shared Function WordBoxes(ByVal page As TabPage) As List(Of TextBox)
            Return page.Controls.OfType(Of TextBox)().Where(Function(t) TypeOf t.Tag Is Integer).OrderBy(Function(t) CInt(t.Tag)).ToList()
        End Function

        ''' <summary>
        ''' The main window, once it has laid out its album pane for its mode (the buttons can be
        ''' pressed) and finished drawing (its commands do nothing while it draws).
        ''' </summary>
        Protected Shared Function MainWindow() As Thumbnail
            Dim m = TestSupport.StartMainWindow()
            WaitIdle(m)
            Return m
        End Function

        Protected Shared Sub WaitIdle(ByVal m As Thumbnail)
            WaitUntil(Function() Ui(Function() m.表紙設定.CanSelect AndAlso Not cAlbumLayout.m_FlagDraw AndAlso Not cAlbumLayout.m_FlagPrePrint AndAlso Not cPublicVar.m_FlagAlbumSaveOrOpenBusy), "main window idle")
        End Sub

        ''' <summary>The main window with an album of at least n pages (pages are added as the album pane's 追加 button does).</summary>
        Protected Shared Function MainWithPages(ByVal n As Integer) As Thumbnail
            Dim main = MainWindow()
            WaitUntil(Function()
                          If cPublicVar.m_TotalpageNum >= n Then Return True
                          Ui(Sub() main.btnPageAdd.PerformClick())
                          Return False
                      End Function, n & " pages")
            WaitIdle(main)
            Return main
        End Function

    End Class

    ''' <summary>The registered-word dialog saves its words to a CSV file and reads them back.</summary>
    Public Class RegisteredWordTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub WordsSavedToCsvComeBackAndReachTheAlbumOnOK()
            Dim main = MainWindow()
            Dim csv = Path.Combine(TestSupport.NewFolder("regword"), "words.csv")
            Dim list As Form = Nothing, dlg As frmRegWord = Nothing
            Ui(Sub()
                   list = My.MyProject.Forms.frmRegWordList
                   list.Show(main)
                   dlg = My.MyProject.Forms.frmRegWord
               End Sub)
            ' 登録単語/編集 opens the word dialog over the list.
            Dim closed = Post(main, Sub() My.MyProject.Forms.frmRegWordList.btnRegWordEdit.PerformClick())
            WaitForm("frmRegWord")
            Ui(Sub()
                   WordBoxes(dlg.TabPage1)(0).Text = "基礎工事"
                   WordBoxes(dlg.TabPage1)(2).Text = "配筋, 検査"
                   dlg.txtGroupName0.Text = "現場A"
               End Sub)
            Dim saved = Post(main, Sub() dlg.btnSave.PerformClick())
            AnswerFileDialog(csv)
            WaitUntil(saved, "save")
            Assert.True(File.Exists(csv))

            Ui(Sub()
                   WordBoxes(dlg.TabPage1)(0).Text = ""
                   WordBoxes(dlg.TabPage1)(2).Text = ""
                   dlg.txtGroupName0.Text = "x"
               End Sub)
            Dim read = Post(main, Sub() dlg.btnRead.PerformClick())
            AnswerFileDialog(csv)
            WaitUntil(read, "read")
            Assert.Equal("基礎工事", Ui(Function() WordBoxes(dlg.TabPage1)(0).Text))
            Assert.Equal("配筋, 検査", Ui(Function() WordBoxes(dlg.TabPage1)(2).Text))
            Assert.Equal("現場A", Ui(Function() dlg.txtGroupName0.Text))

            Ui(Sub() dlg.btnOK.PerformClick())
            WaitUntil(closed, "word dialog closed")
            Assert.Equal("基礎工事", cPublicVar.RegWordArray(1, 0))
            Assert.Equal("現場A", cPublicVar.m_RegWordGroupName(0))
            ' The list shows the words the dialog handed over.
            Assert.Equal("基礎工事", Ui(Function() CStr(My.MyProject.Forms.frmRegWordList.FGrid.Item(0, 0).Value)))
            Ui(Sub() list.Close())
        End Sub

    End Class

    ''' <summary>The cover dialog's item list is edited, registered as default in CoverFormatSetting.ini and read back.</summary>
    Public Class CoverTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub EditedItemListIsRegisteredInTheSettingsFileAndRestored()
            Dim main = MainWindow()
            Dim settings = TestSupport.FreshSettings()
            Dim cover As frmCover = Nothing
            Dim closed = Post(main, Sub() main.表紙設定.PerformClick())
            cover = CType(WaitForm("frmCover"), frmCover)

            ' 項目リスト編集 → 追加/挿入 → 追加 a new item, then OK.
            Dim edited = Post(main, Sub() cover.項目リスト編集.PerformClick())
            Dim edit = CType(WaitForm("frmCoverItemEdit"), frmCoverItemEdit)
            Post(main, Sub() edit.btnItemAddOrInsert.PerformClick())
            Dim add = CType(WaitForm("frmCoverItemAddOrInsert"), frmCoverItemAddOrInsert)
            Ui(Sub()
                   add.txtItem.Text = "測量日"
                   add.btnAdd.PerformClick()
               End Sub)
            Ui(Sub() edit.btnOK.PerformClick())
            WaitUntil(edited, "item list edit")
            Assert.Contains("測量日", Ui(Function() cover.emCoverItemCandidates))
            ' The item combos offer the new item.
            Assert.Contains("測量日", Ui(Function() cover.ComboItem0.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList()))

            Ui(Sub() cover.既定に登録.PerformClick())
            Dim file = Path.Combine(settings, "CoverFormatSetting.ini")
            Assert.True(IO.File.Exists(file))

            ' Cancel leaves the album's cover items as they were; a new dialog does not have the item
            ' until 既定に戻す reads the file back.
            Ui(Sub() cover.btnCancel.PerformClick())
            WaitUntil(closed, "cover closed")
            closed = Post(main, Sub() main.表紙設定.PerformClick())
            cover = CType(WaitForm("frmCover"), frmCover)
            Assert.DoesNotContain("測量日", Ui(Function() cover.emCoverItemCandidates))
            Ui(Sub() cover.既定に戻す.PerformClick())
            Assert.Contains("測量日", Ui(Function() cover.emCoverItemCandidates))
            Ui(Sub() cover.btnCancel.PerformClick())
            WaitUntil(closed, "cover closed")
        End Sub

        ' Undo of a cover change puts back the item alignment and leaves the item bold as it was kept.
        <Fact>
        Public Sub CoverUndoBringsBackTheItemAlignmentAndTheBold()
            MainWindow()
            Dim back = Ui(Function()
                              Dim align = cPublicVar.CoverItemAlignIndex, bold = cPublicVar.CoverItemFontBoldIndex
                              Try
                                  cPublicVar.CoverItemAlignIndex = 2
                                  cPublicVar.CoverItemFontBoldIndex = 0
                                  Dim kept As New cReDoUnDoCover
                                  kept.ReserveCover()
                                  cPublicVar.CoverItemAlignIndex = 0
                                  cPublicVar.CoverItemFontBoldIndex = 1
                                  kept.SetCover()
                                  Return {cPublicVar.CoverItemAlignIndex, cPublicVar.CoverItemFontBoldIndex}
                              Finally
                                  cPublicVar.CoverItemAlignIndex = align
                                  cPublicVar.CoverItemFontBoldIndex = bold
                              End Try
                          End Function)
            Assert.Equal({2, 0}, back)
        End Sub

        ''' <summary>An old-format CoverFormatSetting.ini (before ProVer2.08.20) with sixteen item candidates, as many as the defaults, is read.</summary>
        <Fact>
        Public Sub OldCoverFileWithSixteenItemCandidatesIsRead()
            MainWindow()
            Dim settings = TestSupport.FreshSettings()
            Directory.CreateDirectory(settings)
            Dim lines As New List(Of String) From {"""ProVer2.05.00""", "1"}
            For i = 0 To 9 : lines.Add("#TRUE#") : Next
            lines.Add("2") : lines.Add("""T0""") : lines.Add("""T1""")
            lines.Add("16")
            For i = 0 To 15 : lines.Add("""I" & i & """") : Next
            For i = 0 To 9 : lines.Add(CStr(i + 1)) : Next
            For i = 0 To 9 : lines.Add("""C" & i & """") : Next
            For i = 1 To 18 : lines.Add("0") : Next
            File.WriteAllLines(Path.Combine(settings, "CoverFormatSetting.ini"), lines)
            Dim read = Ui(Function()
                              mSettingFileReadAndWrite.CoverFormatInitialSetting()
                              Return String.Join(" ", cPublicVar.CoverItemCandidates(15), cPublicVar.CoverItemIndex(9), cPublicVar.CoverContents(0))
                          End Function)
            File.Delete(Path.Combine(settings, "CoverFormatSetting.ini"))
            Ui(Sub() mSettingFileReadAndWrite.CoverFormatInitialSetting())
            Assert.Equal("I15 10 C0", read)
        End Sub

        ' A new item typed on a row showing the blank entry, slot 0 being blank as in older cover files,
        ' goes after the last candidate, in the candidates and the lists alike.
        <Fact>
        Public Sub ItemTypedOnABlankRowGoesAfterTheLastCandidate()
            Dim main = MainWindow()
            Dim closed = Post(main, Sub() main.表紙設定.PerformClick())
            Dim cover = CType(WaitForm("frmCover"), frmCover)
            Dim flagCombo = GetType(frmCover).GetField("FlagCombo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim before = Ui(Function()
                                cover.emCoverItemCandidates(0) = ""
                                cover.ComboItem0.SelectedIndex = 0
                                ' typed text leaves the list with no entry chosen, which is no choice of the user's
                                flagCombo.SetValue(cover, True)
                                cover.ComboItem0.SelectedIndex = -1
                                cover.ComboItem0.Text = "測点"
                                flagCombo.SetValue(cover, False)
                                Return CType(cover.emCoverItemCandidates.Clone(), String())
                            End Function)
            Ui(Sub() GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cover.ComboItem0, {EventArgs.Empty}))
            Assert.Equal(before.Concat({"測点"}), Ui(Function() cover.emCoverItemCandidates))
            Assert.Equal(before.Length + 1, Ui(Function() cover.ComboItem9.Items.Count))
            Ui(Sub() cover.btnCancel.PerformClick())
            WaitUntil(closed, "cover closed")
        End Sub

    End Class

    ''' <summary>A cover row switched on is drawn in the window colour; the cover preview opens.</summary>
    Public Class CoverPreviewTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub RowSwitchedOnIsWhiteAndThePreviewOpens()
            Dim main = MainWindow()
            Dim closed = Post(main, Sub() main.表紙設定.PerformClick())
            Dim cover = CType(WaitForm("frmCover"), frmCover)
            Ui(Sub()
                   cover.Check0.Checked = False
                   cover.Check0.Checked = True
               End Sub)
            Assert.Equal(SystemColors.Window.ToArgb(), Ui(Function() cover.ComboItem0.BackColor.ToArgb()))
            ' the print settings dialog has not been opened
            Ui(Sub() cover.表紙プレビュー.PerformClick())
            Assert.True(Ui(Function() cPrinterSetting.PrintPreviewForm.Visible))
            Ui(Sub() cPrinterSetting.PrintPreviewForm.Close())
            Ui(Sub() cover.btnCancel.PerformClick())
            WaitUntil(closed, "cover closed")
        End Sub

        ' The groups chosen for printing are the same after the group name and cover previews.
        <Fact>
        Public Sub GroupsChosenForPrintingOutliveThePreviews()
            Dim main = MainWindow()
            Dim chosen = Ui(Function()
                                ReDim cPublicVar.m_GroupTabOutPut(cAlbumMultiShow.m_AlbumTabNum - 1)
                                cPublicVar.m_GroupTabOutPut(0) = True
                                cPublicVar.m_GroupTabOutPut(2) = True
                                Return CType(cPublicVar.m_GroupTabOutPut.Clone(), Boolean())
                            End Function)
            Dim closed = Post(main, Sub() main.表紙設定.PerformClick())
            Dim cover = CType(WaitForm("frmCover"), frmCover)
            Ui(Sub()
                   cover.TabControl1.SelectedIndex = 1
                   cover.ListView1.Items(0).Selected = True
               End Sub)
            ' before the print settings dialog has made the flags
            Ui(Sub() cPublicVar.m_GroupTabOutPut = Nothing)
            Ui(Sub() cover.btnGroupNamePreview.PerformClick())
            Assert.True(Ui(Function() cPrinterSetting.PrintPreviewForm.Visible))
            Ui(Sub() cPrinterSetting.PrintPreviewForm.Close())
            Ui(Sub() cPublicVar.m_GroupTabOutPut = CType(chosen.Clone(), Boolean()))
            Ui(Sub() cover.btnGroupNamePreview.PerformClick())
            Assert.True(Ui(Function() cPrinterSetting.PrintPreviewForm.Visible))
            Ui(Sub() cPrinterSetting.PrintPreviewForm.Close())
            Assert.Equal(chosen, Ui(Function() cPublicVar.m_GroupTabOutPut))
            Ui(Sub() cover.TabControl1.SelectedIndex = 0)
            Ui(Sub() cover.表紙プレビュー.PerformClick())
            Assert.True(Ui(Function() cPrinterSetting.PrintPreviewForm.Visible))
            Ui(Sub() cPrinterSetting.PrintPreviewForm.Close())
            Assert.Equal(chosen, Ui(Function() cPublicVar.m_GroupTabOutPut))
            Ui(Sub() cover.btnCancel.PerformClick())
            WaitUntil(closed, "cover closed")
        End Sub

    End Class

    ''' <summary>A layout chosen in レイアウト設定 becomes the album's page layout.</summary>
    Public Class LayoutSettingTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub ChosenStyleReachesThePageSettings()
            Dim main = MainWithPages(2)
            Dim before As Integer = cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum
            Dim target As Integer = If(before = 1, 2, 1)
            Dim closed = Post(main, Sub() main.レイアウト設定.PerformClick())
            Dim dlg = CType(WaitForm("LayoutSetting"), LayoutSetting)
            ' the open tab shows its style samples
            Assert.True(Ui(Function() dlg.BackSheet1.Visible))
            Ui(Sub()
                   dlg.SSTab1.SelectedIndex = 0
                   MouseDownOn(CType(CallByName(dlg, "PicSheet1" & target, CallType.Get), Control))
                   dlg.btnAdapt.PerformClick()
               End Sub)
            WaitUntil(closed, "layout dialog closed")
            Assert.Equal(target, cPublicVar.m_SelectedPicSheetNum)
            For p = 0 To cPublicVar.m_TotalpageNum
                Assert.Equal(target, cPublicVar.tmPageInfo(p).tmSelectedPicSheetNum)
            Next
            ' the pane's side label names the new layout, and that of the group whose tab is chosen
            Dim chosen = Ui(Function() main.LabelLayoutName.Text)
            Assert.Equal(cPageAttribute.GetLayoutName(1), chosen)
            AlbumTest.SelectGroup(main, 1)
            Assert.NotEqual(chosen, Ui(Function() cPageAttribute.GetLayoutName(1)))
            Assert.Equal(Ui(Function() cPageAttribute.GetLayoutName(1)), Ui(Function() main.LabelLayoutName.Text))
        End Sub

        ''' <summary>適用 right after a switch from a later page of a longer group changes the group switched to.</summary>
        <Fact>
        Public Sub ChosenStyleReachesTheShownGroupAfterATabSwitch()
            Dim main = MainWithPages(8)
            Ui(Sub() main.btnLastPage.PerformClick())
            AlbumTest.SelectGroup(main, 2)
            Dim target As Integer = If(cPublicVar.tmPageInfo(1).tmSelectedPicSheetNum = 1, 2, 1)
            Dim closed = Post(main, Sub() main.レイアウト設定.PerformClick())
            Dim dlg = CType(WaitForm("LayoutSetting"), LayoutSetting)
            Ui(Sub()
                   dlg.SSTab1.SelectedIndex = 0
                   MouseDownOn(CType(CallByName(dlg, "PicSheet1" & target, CallType.Get), Control))
                   dlg.btnAdapt.PerformClick()
               End Sub)
            WaitUntil(closed, "layout dialog closed")
            For p = 1 To cPublicVar.m_TotalpageNum
                Assert.Equal(target, cPublicVar.tmPageInfo(p).tmSelectedPicSheetNum)
            Next
        End Sub

        ''' <summary>Starts change on the UI thread, chooses style sheet of the first tab in the layout dialog that it opens, and waits for the change to end.</summary>
        Private Shared Sub ChooseLayout(ByVal main As Thumbnail, ByVal change As Action, ByVal sheet As Integer)
            Dim closed = Post(main, change)
            Dim dlg = CType(WaitForm("LayoutSetting"), LayoutSetting)
            Ui(Sub()
                   dlg.SSTab1.SelectedIndex = 0
                   MouseDownOn(CType(CallByName(dlg, "PicSheet1" & sheet, CallType.Get), Control))
                   dlg.btnAdapt.PerformClick()
               End Sub)
            WaitUntil(closed, "layout change ended")
        End Sub

        ''' <summary>An album of at least n pages, all in style sheet 2 of the first tab but the last page, which is in sheet 1 (it may take more pages then).</summary>
        Private Shared Function MainWithLastPageApart(ByVal n As Integer) As Thumbnail
            Dim main = MainWindow()
            ChooseLayout(main, Sub() main.レイアウト設定.PerformClick(), 2)
            MainWithPages(n)
            Ui(Sub() main.btnLastPage.PerformClick())
            AlbumEditTest.SelectPage(cPublicVar.m_TotalpageNum)
            ChooseLayout(main, AddressOf cAlbum1.LayoutChangeForSelectedPage, 1)
            Ui(Sub() main.btnFirstPage.PerformClick())
            AlbumEditTest.SelectPage(1)
            Return main
        End Function

        ''' <summary>選択ページのレイアウト変更 to the layout the pages already have, on pages followed by a page of another layout, ends and leaves the pages as they were.</summary>
        <Fact>
        Public Sub SelectedPagesChangedToTheirOwnLayoutBeforeAnotherLayoutEnds()
            Dim main = MainWithLastPageApart(3)
            Dim total = cPublicVar.m_TotalpageNum
            Dim sheets = Function() Enumerable.Range(1, cPublicVar.m_TotalpageNum).Select(Function(p) cPublicVar.tmPageInfo(p).tmSelectedPicSheetNum).ToArray()
            Dim changed = sheets()
            Assert.Equal({2, 2}, changed.Take(2).ToArray())
            Assert.Equal(1, changed.Last())
            ChooseLayout(main, Sub() main.mnuSelectedLayout.PerformClick(), 2)
            Assert.Equal(total, cPublicVar.m_TotalpageNum)
            Assert.Equal(changed, sheets())
        End Sub

        ''' <summary>選択ページのレイアウト変更 to a layout of more pictures a page, on pages followed by a page of another layout, moves the headers and footers of the pages after them up with their pages.</summary>
        <Fact>
        Public Sub SelectedPagesChangedToFewerPagesKeepTheHeadersOfThePagesAfterThem()
            Dim main = MainWithLastPageApart(4)
            Dim paper = cPublicVar.tmPageInfo(1).tmFlagSelectedPaper
            Dim slots = Function(sheet As Integer) cPublicVar.tmStyle(0, sheet, paper).tmTatenum * cPublicVar.tmStyle(0, sheet, paper).tmYokonum
            Dim more = Enumerable.Range(0, 6).OrderBy(Function(sheet) -slots(sheet)).First()
            Dim total = cPublicVar.m_TotalpageNum
            Dim runEnd = Enumerable.Range(1, total).First(Function(p) cPublicVar.tmPageInfo(p).tmSelectedPicSheetNum <> 2) - 1
            ' the pages before the last need fewer pages in the layout of more pictures
            Dim runPages = -Int(-runEnd * slots(2) / slots(more))
            Assert.True(runPages < runEnd)
            Ui(Sub()
                   For p = 1 To total
                       cPublicVar.HeaderArray(p) = "H" & p
                       cPublicVar.FooterArray(p) = "F" & p
                   Next
               End Sub)
            ChooseLayout(main, Sub() main.mnuSelectedLayout.PerformClick(), more)
            Assert.Equal(total - runEnd + runPages, cPublicVar.m_TotalpageNum)
            Dim after = Enumerable.Range(runPages + 1, total - runEnd)
            Assert.Equal(Enumerable.Range(runEnd + 1, total - runEnd).Select(Function(p) "H" & p), after.Select(Function(p) cPublicVar.HeaderArray(p)))
            Assert.Equal(Enumerable.Range(runEnd + 1, total - runEnd).Select(Function(p) "F" & p), after.Select(Function(p) cPublicVar.FooterArray(p)))
        End Sub

        ''' <summary>レイアウト編集 stores the edited style; キャンセル of the layout dialog puts the styles back.</summary>
        <Fact>
        Public Sub EditedStyleIsStoredAndCancelPutsItBack()
            Dim main = MainWindow()
            Dim closed = Post(main, Sub() main.レイアウト設定.PerformClick())
            Dim dlg = CType(WaitForm("LayoutSetting"), LayoutSetting)
            Dim sheet = dlg.emSelectedPicSheetNum, paper = dlg.emFlagSelectedPaper
            Dim before = cPublicVar.tmLayoutName(0, sheet, paper)
            Dim edited = Post(main, Sub() dlg.レイアウト編集1.PerformClick())
            Dim edit = CType(WaitForm("LayoutEdit"), LayoutEdit)
            Ui(Sub()
                   edit.TextLayoutName.Text = "試験用配置"
                   edit.btnOK.PerformClick()
               End Sub)
            WaitUntil(edited, "layout edit closed")
            Assert.Equal("試験用配置", cPublicVar.tmLayoutName(0, sheet, paper))
            Ui(Sub() dlg.btnCancel.PerformClick())
            WaitUntil(closed, "layout dialog closed")
            Assert.Equal(before, cPublicVar.tmLayoutName(0, sheet, paper))
        End Sub

        ''' <summary>The paper box, while it may be changed, moves to the next paper on an arrow key.</summary>
        <Fact>
        Public Sub PaperBoxTakesTheArrowKeys()
            Dim main = MainWindow()
            Dim closed = Post(main, Sub() main.レイアウト設定.PerformClick())
            Dim dlg = CType(WaitForm("LayoutSetting"), LayoutSetting)
            Try
                Assert.False(Ui(Function() dlg.ComboPaper.ReadOnly))
                Dim before = Ui(Function() dlg.ComboPaper.SelectedIndex)
                Dim down = before < Ui(Function() dlg.ComboPaper.Items.Count) - 1
                ' the key as the box's window gets it
                Ui(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dlg.ComboPaper, {New KeyEventArgs(If(down, Keys.Down, Keys.Up))}))
                Assert.Equal(If(down, before + 1, before - 1), Ui(Function() dlg.ComboPaper.SelectedIndex))
            Finally
                Ui(Sub() dlg.btnCancel.PerformClick())
                WaitUntil(closed, "layout dialog closed")
            End Try
        End Sub

        ''' <summary>レイアウト編集 stores the footer's 太字 choice for the footer, when the header's differs.</summary>
        <Fact>
        Public Sub EditedFooterBoldIsStoredApartFromTheHeader()
            Dim main = MainWindow()
            Dim closed = Post(main, Sub() main.レイアウト設定.PerformClick())
            Dim dlg = CType(WaitForm("LayoutSetting"), LayoutSetting)
            Dim sheet = dlg.emSelectedPicSheetNum, paper = dlg.emFlagSelectedPaper
            Dim edited = Post(main, Sub() dlg.レイアウト編集1.PerformClick())
            Dim edit = CType(WaitForm("LayoutEdit"), LayoutEdit)
            Ui(Sub()
                   edit.SSTab1.SelectedIndex = 1
                   edit.SSTab3.SelectedIndex = 3
                   edit.HFontBold.SelectedIndex = 1     ' 太字
                   edit.SSTab3.SelectedIndex = 4
                   edit.FFontBold.SelectedIndex = 0     ' 標準
                   edit.btnOK.PerformClick()
               End Sub)
            WaitUntil(edited, "layout edit closed")
            Assert.True(cPublicVar.tmStyle(0, sheet, paper).tmHeaderFont.tmFontBold)
            Assert.False(cPublicVar.tmStyle(0, sheet, paper).tmFooterFont.tmFontBold)
            Ui(Sub() dlg.btnCancel.PerformClick())
            WaitUntil(closed, "layout dialog closed")
        End Sub

    End Class

    ''' <summary>The header text of the current page is copied to every page.</summary>
    Public Class HeaderFooterTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub HeaderTextIsCopiedToAllPages()
            Dim main = MainWithPages(3)
            cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader
            cPublicVar.m_FlagHeaderSelectedIndex = 0
            Dim closed = Post(main, Sub() main.mnuHeaderFooterEdit.PerformClick())
            Dim dlg = CType(WaitForm("frmHeaderFooterEdit"), frmHeaderFooterEdit)
            ' 「現頁のヘッダ情報を全頁に入力」 asks first; the message box is answered Yes.
            Dim copied = Post(main, Sub()
                                        dlg.ComboText.Text = "○○橋梁工事"
                                        dlg.btnAllPictureForPresentText.PerformClick()
                                    End Sub)
            WaitUntil(copied, "copy to all pages")
            Ui(Sub() dlg.btnOK.PerformClick())
            WaitUntil(closed, "header dialog closed")
            For p = 1 To cPublicVar.m_TotalpageNum
                Assert.Equal("○○橋梁工事", cPublicVar.HeaderArray(p))
            Next
        End Sub

        <Fact>
        Public Sub MenuWithAPhotoChosenEditsTheHeaderAndCancelPutsTheTextBack()
            Dim main = MainWithPages(2)
            cPublicVar.HeaderArray(1) = "元の表題"
            cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic
            Dim closed = Post(main, Sub() main.mnuHeaderFooterEdit.PerformClick())
            Dim dlg = CType(WaitForm("frmHeaderFooterEdit"), frmHeaderFooterEdit)
            Assert.Equal("ヘッダ情報の入力/編集", Ui(Function() dlg.Text))
            Dim copied = Post(main, Sub()
                                        dlg.ComboText.Text = "書き換え"
                                        dlg.btnAllPictureForPresentText.PerformClick()
                                    End Sub)
            WaitUntil(copied, "copy to all pages")
            Ui(Sub() dlg.btnCancel.PerformClick())
            WaitUntil(closed, "header dialog closed")
            Assert.Equal("元の表題", cPublicVar.HeaderArray(1))
            Assert.DoesNotContain("書き換え", cPublicVar.HeaderArray)
        End Sub

        ''' <summary>A page put in before page 2 starts blank; page 2's header and footer move behind it.</summary>
        <Fact>
        Public Sub PageInsertedBeforeAPageStartsWithoutItsHeaderAndFooter()
            Dim main = MainWithPages(3)
            Ui(Sub()
                   For p = 1 To 3
                       cPublicVar.HeaderArray(p) = "ヘッダ" & p
                       cPublicVar.FooterArray(p) = "フッタ" & p
                   Next
                   ' as the picture adds do it: while the album is redrawn (the boxes shown take the moved texts)
                   cAlbumLayout.m_FlagDraw = True
                   cAlbum1.HeaderFooterArrayMoveAndShow(2, 1)
                   cAlbumLayout.m_FlagDraw = False
               End Sub)
            Assert.Equal({"ヘッダ1", "", "ヘッダ2"}, {cPublicVar.HeaderArray(1), cPublicVar.HeaderArray(2), cPublicVar.HeaderArray(3)})
            Assert.Equal({"フッタ1", "", "フッタ2"}, {cPublicVar.FooterArray(1), cPublicVar.FooterArray(2), cPublicVar.FooterArray(3)})
        End Sub

        ''' <summary>A page added back takes the first header and footer kept in reserve; the reserve keeps the others in order.</summary>
        <Fact>
        Public Sub PageAddedBackTakesTheFirstReservedHeaderAndTheReserveKeepsTheRest()
            Dim main = MainWithPages(1)
            Dim old = Ui(Function() cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0))
            ' more reserved pages than the album has: pages taken away by a layout with fewer pages
            Dim kept = Enumerable.Range(0, old + 5).Select(Function(i) "保留" & i).ToArray()
            Ui(Sub()
                   cPublicVar.m_ReserveHeaderArray = kept.ToArray()
                   cPublicVar.m_ReserveRTFHeaderArray = New String(kept.Length - 1) {}
                   cPublicVar.m_ReserveFooterArray = kept.Select(Function(x) x & "F").ToArray()
                   cPublicVar.m_ReserveRTFFooterArray = New String(kept.Length - 1) {}
                   ReDim Preserve cPublicVar.HeaderArray(old + 1)
                   ReDim Preserve cPublicVar.RTFHeaderArray(old + 1)
                   ReDim Preserve cPublicVar.FooterArray(old + 1)
                   ReDim Preserve cPublicVar.RTFFooterArray(old + 1)
                   cAlbum1.AddHeaderFooterArray(old)
               End Sub)
            Assert.Equal("保留0", cPublicVar.HeaderArray(old + 1))
            Assert.Equal("保留0F", cPublicVar.FooterArray(old + 1))
            Assert.Equal(kept.Skip(1), cPublicVar.m_ReserveHeaderArray)
            Assert.Equal(kept.Skip(1).Select(Function(x) x & "F"), cPublicVar.m_ReserveFooterArray)
            Ui(Sub()
                   cPublicVar.m_ReserveHeaderArray = Nothing
                   cPublicVar.m_ReserveRTFHeaderArray = Nothing
                   cPublicVar.m_ReserveFooterArray = Nothing
                   cPublicVar.m_ReserveRTFFooterArray = Nothing
               End Sub)
        End Sub

        ''' <summary>
        ''' The header box of page chosen, after the page is shown (in a spread the right box when page is
        ''' the right-hand page); returns the left page shown.
        ''' </summary>
        Private Shared Function ChooseHeaderOf(ByVal main As Thumbnail, ByVal page As Integer) As Integer
            Ui(Sub() cAlbum1.ShowIndicatedPage(page, True, True))
            WaitIdle(main)
            Dim left = cPublicVar.m_PageNumL
            Ui(Sub() MouseDownOn(main.TextHeader(If(left = page, 0, 1))))
            TestSupport.Pump(300)
            Return left
        End Function

        ''' <summary>The album's header texts held up to page 1 only (they grow as pages get text), page 1 reading text.</summary>
        Private Shared Sub HeaderTextsEndAtPageOne(ByVal text As String)
            Ui(Sub()
                   ReDim Preserve cPublicVar.HeaderArray(1)
                   ReDim Preserve cPublicVar.RTFHeaderArray(1)
                   cPublicVar.HeaderArray(1) = text
                   cPublicVar.RTFHeaderArray(1) = ""
               End Sub)
        End Sub

        ''' <summary>現頁のヘッダ情報を全頁に入力 fills every page also when the header texts are held for fewer pages than the album has.</summary>
        <Fact>
        Public Sub HeaderFilledIntoEveryPageWhenTheTextsEndShort()
            Dim main = MainWithPages(3)
            Assert.Equal(1, ChooseHeaderOf(main, 1))
            HeaderTextsEndAtPageOne("○○橋梁工事")
            Dim filled = Post(main, Sub() main.mnuHFContentsEdit1.PerformClick())
            WaitUntil(filled, "header filled into every page")
            For p = 1 To cPublicVar.m_TotalpageNum
                Assert.Equal("○○橋梁工事", cPublicVar.HeaderArray(p))
            Next
            Assert.False(cAlbum1.m_FlagBusyHFContentsEdit)
        End Sub

        ''' <summary>前頁のヘッダ情報を入力 on page 2 takes page 1's header also when the header texts end at page 1.</summary>
        <Fact>
        Public Sub PreviousPagesHeaderGoesToAPageWithoutTextYet()
            Dim main = MainWithPages(3)
            ChooseHeaderOf(main, 2)
            HeaderTextsEndAtPageOne("基礎工")
            Dim copied = Post(main, Sub() main.mnuHFContentsEdit0.PerformClick())
            WaitUntil(copied, "previous page's header")
            Assert.Equal("基礎工", cPublicVar.HeaderArray.ElementAtOrDefault(2))
        End Sub

        ''' <summary>A font colour chosen with all headers selected keeps the header text of every page.</summary>
        <Fact>
        Public Sub FontColourForAllHeadersKeepsTheirTexts()
            Dim main = MainWithPages(3)
            ChooseHeaderOf(main, 1)
            Ui(Sub()
                   Dim r As New RichTextBox With {.Text = "Pier 3"}
                   For p = 1 To 3
                       cPublicVar.HeaderArray(p) = r.Text
                       cPublicVar.RTFHeaderArray(p) = r.Rtf
                   Next
                   main.mnuAllHFSelect.PerformClick()
                   main.フォントの色ToolStripSplitButton2.ShowDropDown()
                   GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.LabelColor(16), New Object() {EventArgs.Empty})
               End Sub)
            WaitIdle(main)
            Dim texts = Ui(Function() Enumerable.Range(1, 3).Select(Function(p) New RichTextBox With {.Rtf = cPublicVar.RTFHeaderArray(p)}.Text.TrimEnd()).ToArray())
            Assert.Equal({"Pier 3", "Pier 3", "Pier 3"}, texts)
        End Sub

    End Class

    ''' <summary>The picture-number format chosen in the dialog becomes the album's format.</summary>
    Public Class PicNumFormatTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub ChosenFormatBecomesTheAlbumsFormatAndAUserFormatSplitsAtTheFirstHash()
            Dim main = MainWindow()
            Dim closed = Post(main, Sub() main.mnuPicInfoFormat.PerformClick())
            Dim dlg = CType(WaitForm("frmPicInfoFormat"), frmPicInfoFormat)
            ' the 写真番号 tab, the only one left, shows its settings
            Assert.True(Ui(Function() dlg.OptPicNumFormat1.Visible))
            Ui(Sub()
                   dlg.OptPicNumFormat1.Checked = True
                   dlg.btnOK.PerformClick()
               End Sub)
            WaitUntil(closed, "format dialog closed")
            Assert.Equal("NO.", mPicNum.m_strPicNumFormatLeft)
            Assert.Equal("", mPicNum.m_strPicNumFormatRight)
            Assert.Equal("NO.", cPublicVar.tmStyle(cPublicVar.m_SelectedTabNum, cPublicVar.m_SelectedPicSheetNum, cPublicVar.m_FlagSelectedPaper).tmstrPicNumFormatLeft)

            ' A user format needs text before its first '#': "#番" is refused and the dialog stays open.
            closed = Post(main, Sub() main.mnuPicInfoFormat.PerformClick())
            dlg = CType(WaitForm("frmPicInfoFormat"), frmPicInfoFormat)
            Ui(Sub()
                   dlg.OptPicNumFormat3.Checked = True
                   dlg.ComboPicNumUserFormat.Text = "#番"
                   dlg.btnOK.PerformClick()
               End Sub)
            Assert.True(IsShown("frmPicInfoFormat"))
            Assert.Equal("NO.", mPicNum.m_strPicNumFormatLeft)
            Ui(Sub()
                   dlg.ComboPicNumUserFormat.Text = "No.#-A#"
                   dlg.btnOK.PerformClick()
               End Sub)
            WaitUntil(closed, "format dialog closed")
            Assert.Equal("No.", mPicNum.m_strPicNumFormatLeft)
            Assert.Equal("-A#", mPicNum.m_strPicNumFormatRight)
        End Sub

        ''' <summary>A user format typed with leading spaces is taken as typed, split at its '#'.</summary>
        <Fact>
        Public Sub UserFormatWithLeadingSpacesIsTakenAsTyped()
            Dim main = MainWindow()
            Dim closed = Post(main, Sub() main.mnuPicInfoFormat.PerformClick())
            Dim dlg = CType(WaitForm("frmPicInfoFormat"), frmPicInfoFormat)
            Ui(Sub()
                   dlg.OptPicNumFormat3.Checked = True
                   dlg.ComboPicNumUserFormat.Text = "  A#"
                   dlg.btnOK.PerformClick()
               End Sub)
            WaitUntil(closed, "format dialog closed")
            Assert.Equal("  A", mPicNum.m_strPicNumFormatLeft)
            Assert.Equal("", mPicNum.m_strPicNumFormatRight)
        End Sub

        ''' <summary>Saving with a format already in the recent list moves it to the front; the list keeps every other entry once.</summary>
        <Fact>
        Public Sub AFormatAlreadyInTheRecentListMovesToTheFront()
            Dim old = Ui(Function() New Object() {cPublicVar.m_PicNumUserFormatArray, mPicNum.m_strPicNumFormatLeft, mPicNum.m_strPicNumFormatRight})
            Try
                Ui(Sub()
                       cPublicVar.m_PicNumUserFormatArray = {"A#", "B#", "C#", "D#"}
                       mPicNum.m_strPicNumFormatLeft = "C"
                       mPicNum.m_strPicNumFormatRight = ""
                       cAlbum1.CheckPicNumUserFormatArray()
                   End Sub)
                Assert.Equal({"C#", "A#", "B#", "D#"}, Ui(Function() cPublicVar.m_PicNumUserFormatArray))
            Finally
                Ui(Sub()
                       cPublicVar.m_PicNumUserFormatArray = CType(old(0), String())
                       mPicNum.m_strPicNumFormatLeft = CStr(old(1))
                       mPicNum.m_strPicNumFormatRight = CStr(old(2))
                   End Sub)
            End Try
        End Sub

    End Class

    ''' <summary>写真番号を付ける/付けない are offered where they act, in the menu of a title or comment box.</summary>
    Public Class PicNumIncludeMenuTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub IncludeAndExcludeAreInTheTitleAndCommentMenu()
            Dim main = MainWindow()
            Dim items = Function(c As Control) Ui(Function() c.ContextMenuStrip.Items.Cast(Of ToolStripItem)().ToList())
            Assert.Contains(main.mnuExcludePicNumSetting, items(Ui(Function() main.ExTitle(0))))
            Assert.Contains(main.mnuExcludePicNumSetting, items(Ui(Function() main.ExComment(0))))
            Assert.DoesNotContain(main.mnuExcludePicNumSetting, items(Ui(Function() main.ExPic(0))))
        End Sub

    End Class

    ''' <summary>A logo image is registered for the header through ロゴマーク → 書式設定 and shown there.</summary>
    Public Class LogoTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub LogoIsRegisteredAndAppliedToTheHeader()
            Dim main = MainWindow()
            TestSupport.FreshSettings()
            ' A logo as image editors write one with an alpha channel: a 32 bpp BMP with bit masks (BI_BITFIELDS), all navy.
            Dim logo = Path.Combine(TestSupport.NewFolder("logo"), "logo.bmp")
            Using w As New BinaryWriter(File.Create(logo))
                w.Write("BM".ToCharArray())
                ' file size, reserved, pixel offset; header size, width, height, 1 plane and 32 bits, BI_BITFIELDS, image size, 4 unused; masks
                For Each v In {66 + 120 * 40 * 4, 0, 66, 40, 120, 40, &H200001, 3, 120 * 40 * 4, 0, 0, 0, 0, &HFF0000, &HFF00, &HFF}
                    w.Write(v)
                Next
                For i = 1 To 120 * 40 : w.Write(&HFF000080) : Next
            End Using
            Assert.False(cAlbum1.IsHeaderFooterLogoRegged(cPublicVar.EnumPHFTC.mm_TextHeader))

            ' No logo registered yet: the notice offers 「ロゴを登録する」, which opens 書式設定 on the header.
            Dim closed = Post(main, Sub() main.ロゴマークToolStripButton2.PerformClick())
            Dim notice = WaitForm("frmLogoNotice")
            Ui(Sub() CType(notice, frmLogoNotice).btnRegist.PerformClick())
            Dim fmt = CType(WaitForm("frmFormat"), frmFormat)
            Dim regged = Post(main, Sub() fmt.btnHeaderLogoReg.PerformClick())
            AnswerFileDialog(logo)
            Dim verify = CType(WaitForm("frmLogoVerify"), frmLogoVerify)
            Assert.NotNull(Ui(Function() verify.PicLogo.Image))
            Ui(Sub()
                   verify.CheckLogoApply.Checked = True
                   verify.btnOK.PerformClick()
               End Sub)
            WaitUntil(regged, "logo registered")
            Assert.Equal("登録状況： 登録済", Ui(Function() fmt.lblHeaderLogoRegged.Text))
            Ui(Sub() fmt.btnOK.PerformClick())
            WaitUntil(closed, "format dialog closed")

            Assert.True(cAlbum1.IsHeaderFooterLogoRegged(cPublicVar.EnumPHFTC.mm_TextHeader))
            Assert.NotEqual("", cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName)
            Dim info = cPublicVar.tmPageInfo(cPublicVar.m_PageNumL)
            Assert.True(cPublicVar.tmStyle(info.tmLayoutStyle, info.tmSelectedPicSheetNum, info.tmFlagSelectedPaper).tmHeaderLogoinfo.FlagShow)
            ' The header draws it (it keeps the logo's bitmap once it has read the file).
            Ui(Sub() main.TextHeader(0).Refresh())
            Assert.NotEqual(0, cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.hBitmap)
        End Sub

        ''' <summary>Footer logo choices not yet stored outlast a visit to the header tab, as the header's do.</summary>
        <Fact>
        Public Sub FooterLogoChoicesOutlastAVisitToAnotherTab()
            Dim main = MainWindow()
            TestSupport.FreshSettings()
            Dim closed = Post(main, Sub() main.ロゴマークToolStripButton2.PerformClick())
            Dim notice = WaitForm("frmLogoNotice")
            Ui(Sub() CType(notice, frmLogoNotice).btnRegist.PerformClick())
            Dim fmt = CType(WaitForm("frmFormat"), frmFormat)
            Dim chosen = Ui(Function()
                                fmt.SSTab3.SelectedIndex = 4
                                fmt.OptFooterLogoShow.Checked = Not fmt.OptFooterLogoShow.Checked
                                fmt.ComboFooterLogoHeight.SelectedIndex = (fmt.ComboFooterLogoHeight.SelectedIndex + 1) Mod 3
                                fmt.ComboFooterLogoAlignH.SelectedIndex = (fmt.ComboFooterLogoAlignH.SelectedIndex + 1) Mod 3
                                fmt.ComboFooterLogoAlignV.SelectedIndex = (fmt.ComboFooterLogoAlignV.SelectedIndex + 1) Mod 3
                                Return {fmt.OptFooterLogoShow.Checked, fmt.ComboFooterLogoHeight.Text, fmt.ComboFooterLogoAlignH.SelectedIndex, fmt.ComboFooterLogoAlignV.SelectedIndex}
                            End Function)
            Dim back = Ui(Function()
                              fmt.SSTab3.SelectedIndex = 3
                              fmt.SSTab3.SelectedIndex = 4
                              Return {fmt.OptFooterLogoShow.Checked, fmt.ComboFooterLogoHeight.Text, fmt.ComboFooterLogoAlignH.SelectedIndex, fmt.ComboFooterLogoAlignV.SelectedIndex}
                          End Function)
            Assert.Equal(chosen, back)
            Ui(Sub() fmt.btnCancel.PerformClick())
            WaitUntil(closed, "format dialog closed")
        End Sub

    End Class

    ''' <summary>The search result window steps through the album's matches with 次を検索.</summary>
    Public Class SearchAndReplaceTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub NextSearchStepsToTheNextPageAndStopsAfterTheLast()
            Dim main = MainWithPages(3)
            For p = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.HeaderArray(p) = ""
            Next
            cPublicVar.HeaderArray(1) = "基礎工事"
            cPublicVar.HeaderArray(3) = "基礎"
            Ui(Sub() main.btnSearchAndReplace.PerformClick())
            Dim search = CType(WaitForm("frmSearchAndReplace"), frmSearchAndReplace)
            Ui(Sub()
                   search.txtSearch.Text = "基礎"
                   search.OptAllPage1.Checked = True
               End Sub)
            Dim closed = Post(main, Sub() search.btnSearch.PerformClick())
            Dim result = CType(WaitForm("frmSearchAndreplaceResult"), frmSearchAndreplaceResult)
            Assert.Contains("1ページ目", Ui(Function() result.lblResult.Text))
            Ui(Sub() result.btnNextSearch.PerformClick())
            Assert.Contains("3ページ目", Ui(Function() result.lblResult.Text))
            ' The album pane shows the page found.
            Assert.True(cPublicVar.m_PageNumL = 3 OrElse cPublicVar.m_PageNumL + 1 = 3)
            Ui(Sub() result.btnNextSearch.PerformClick())
            Assert.Contains("確認できません", Ui(Function() result.lblResult.Text))
            Assert.False(Ui(Function() result.btnNextSearch.Enabled))
            Ui(Sub() result.btnClose.PerformClick())
            WaitUntil(closed, "result closed")
            Ui(Sub() search.Close())
        End Sub

    End Class

    ''' <summary>The album overview window lists the pages and edits them.</summary>
    Public Class AlbumOverviewWindowTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub OverviewOpensFromTheMainWindowAndAddsAPage()
            Dim main = MainWithPages(2)
            Ui(Sub() main.アルバム欄詳細表示ToolStripButton2.PerformClick())
            Dim overview = CType(WaitForm("frmAlbumThumbnail"), frmAlbumThumbnail)
            Dim pages = cPublicVar.m_TotalpageNum
            Ui(Sub() overview.ページ追加ToolStripButton1.PerformClick())
            Assert.Equal(pages + 1, cPublicVar.m_TotalpageNum)
            ' pages 1-2 chosen in the list (as clicks on them do): the page move dialog opens on them
            Ui(Sub()
                   GetType(frmAlbumThumbnail).GetField("SelectedPageArray", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(overview, New Integer() {1, 2})
                   overview.SelectedPageNum = 2
               End Sub)
            ' the list ignores the click while the album pane still draws the added page: it is clicked again
            Dim moved As Func(Of Boolean) = Nothing
            Do
                TestSupport.WaitUntilDrawn()
                moved = Post(overview, Sub() overview.ページ入れ替えToolStripButton1.PerformClick())
                WaitUntil(Function() moved() OrElse IsShown("frmPageMoveSetting"), "page move")
            Loop Until IsShown("frmPageMoveSetting")
            Dim move = CType(WaitForm("frmPageMoveSetting"), frmPageMoveSetting)
            Assert.Equal({1D, 2D}, Ui(Function() {move.numSrcFrom.Value, move.numSrcTo.Value}))
            Ui(Sub() move.btnCancel.PerformClick())
            WaitUntil(moved, "page move closed")
            Ui(Sub() overview.Close())
        End Sub

    End Class

    ''' <summary>The album pane moves into its own window and comes back.</summary>
    Public Class SplitAlbumWindowTests
        Inherits AlbumWindowTest

        <Fact>
        Public Sub AlbumSplitsIntoItsOwnWindowWorksThereAndComesBack()
            Dim main = MainWithPages(2)
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            Assert.Same(album, cAlbum1.m_AlbumForm)
            Assert.Equal(cPublicVar.AlbumModeSelection.AlbumSplitMode, cPublicVar.m_FlagMode)
            Assert.True(Ui(Function() album.PagePanel(0) IsNot Nothing AndAlso album.PagePanel(0).Visible))
            ' Every button of its tool bar lies on the bar, none under another (the bar wraps).
            Ui(Sub()
                   Dim shown = album.ToolStrip2.Items.Cast(Of ToolStripItem)().Where(Function(i) i.Available AndAlso Not TypeOf i Is ToolStripSeparator).ToList()
                   For Each i In shown
                       Assert.True(i.Placement = ToolStripItemPlacement.Main AndAlso album.ToolStrip2.ClientRectangle.Contains(i.Bounds), i.Text & " " & i.Bounds.ToString)
                       Assert.False(shown.Any(Function(o) o IsNot i AndAlso o.Bounds.IntersectsWith(i.Bounds)), i.Text)
                   Next
               End Sub)

            ' A page added in the split window is a page of the album.
            Dim pages = cPublicVar.m_TotalpageNum
            Ui(Sub() album.btnPageAdd.PerformClick())
            Assert.Equal(pages + 1, cPublicVar.m_TotalpageNum)
            ' A press on a picture frame there selects that frame (its handlers are joined by their names;
            ' a press while the album is being drawn does nothing: pressed again then).
            Dim selected As Boolean = False
            For i As Integer = 1 To 20
                WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
                selected = Ui(Function()
                                  cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_None
                                  GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(album.ExPic(1), {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                  Return cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic AndAlso cPublicVar.m_GetFocusPTCIndex = 1 AndAlso cPublicVar.m_SelectedPicNum = cPageAttribute.GetPicNum(1)
                              End Function)
                If selected Then Exit For
                Thread.Sleep(200)
            Next
            Assert.True(selected, Ui(Function() cPublicVar.m_PHFTCSelect & " " & cPublicVar.m_GetFocusPTCIndex & " " & cPublicVar.m_SelectedPicNum & " " & cPageAttribute.GetPicNum(1) & " busy=" & cPublicVar.m_FlagAlbumSaveOrOpenBusy & " preprint=" & cAlbumLayout.m_FlagPrePrint))
            ' The album's commands there run the main window's handlers: ロゴ → 書式設定 opens the format dialog.
            ' (the handler does nothing while the album is being drawn: pressed again then)
            Dim formatted As Func(Of Boolean)
            Do
                WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
                formatted = Post(album, Sub() album.mnuLogoFormat.PerformClick())
                WaitUntil(Function() formatted() OrElse IsShown("frmFormat"), "format dialog")
            Loop Until IsShown("frmFormat")
            Dim fmt = CType(WaitForm("frmFormat"), frmFormat)
            Ui(Sub() fmt.btnCancel.PerformClick())
            WaitUntil(formatted, "format dialog closed")

            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Same(main, cAlbum1.m_AlbumForm)
            Assert.Equal(pages + 1, cPublicVar.m_TotalpageNum)
        End Sub

        ''' <summary>There the group tabs' menu opens again after it has closed; back in the main window
        ''' its tabs show the group order chosen there, and the album file commands work again.</summary>
        <Fact>
        Public Sub GroupMenuOpensAgainAndTheMainWindowFollowsTheGroupsOnReturn()
            Dim main = MainWindow()
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            Ui(Sub()
                   album.TabControl2.ContextMenuStrip.Show(album.TabControl2, New Point(5, 5))
                   album.mnuAlbumGroup.Close()
               End Sub)
            Assert.Same(album.mnuAlbumGroup, Ui(Function() album.TabControl2.ContextMenuStrip))

            Dim ordered = Post(album, Sub() album.mnuGroupShowOrder.PerformClick())
            Dim order = CType(WaitForm("frmGroupShowOrderSetting"), frmGroupShowOrderSetting)
            Ui(Sub()
                   order.ListGroup.SelectedIndex = 2
                   order.cmdTop.PerformClick()
                   order.btnOK.PerformClick()
               End Sub)
            WaitUntil(ordered, "show order")
            Dim names = Ui(Function() album.TabControl2.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray())
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Equal(names, Ui(Function() main.TabControl2.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray()))
            Assert.True(Ui(Function() main.新規作成ToolStripButton1.Enabled AndAlso main.mnuNewAlbum7アルバムをExcel保存.Enabled))
        End Sub

        ''' <summary>There 前頁のヘッダ情報を入力 on page 2 takes page 1's header also when the header texts end at page 1.</summary>
        <Fact>
        Public Sub PreviousPagesHeaderGoesThereToAPageWithoutTextYet()
            Dim main = MainWithPages(3)
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
            Ui(Sub() cAlbum1.ShowIndicatedPage(2, True, True))
            WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
            Dim left = cPublicVar.m_PageNumL
            Ui(Sub() MouseDownOn(album.TextHeader(If(left = 2, 0, 1))))
            TestSupport.Pump(300)
            Ui(Sub()
                   ReDim Preserve cPublicVar.HeaderArray(1)
                   ReDim Preserve cPublicVar.RTFHeaderArray(1)
                   cPublicVar.HeaderArray(1) = "基礎工"
                   cPublicVar.RTFHeaderArray(1) = ""
               End Sub)
            Dim copied = Post(album, Sub() album.mnuHFContentsEdit0.PerformClick())
            Try
                WaitUntil(copied, "previous page's header")
            Finally
                Ui(Sub() main.btnWindow.PerformClick())
                WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            End Try
            Assert.Equal("基礎工", cPublicVar.HeaderArray.ElementAtOrDefault(2))
        End Sub

        ''' <summary>With the main window's folder pane hidden meanwhile, 右寄せ there right-aligns the
        ''' header of the split window.</summary>
        <Fact>
        Public Sub HeaderAlignsThereAfterTheMainWindowHidesItsFolderPane()
            Dim main = MainWindow()
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            Ui(Sub() main.btnFolderMinimize.PerformClick())
            WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
            Dim aligned = Ui(Function()
                                 album.TextHeader(0).Focus()
                                 MouseDownOn(album.TextHeader(0))
                                 album.右寄せToolStripButton2.PerformClick()
                                 album.TextHeader(0).SelectAll()
                                 Return album.TextHeader(0).SelectionAlignment
                             End Function)
            Ui(Sub() main.btnMaximize.PerformClick())
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Equal(HorizontalAlignment.Right, aligned)
        End Sub

        ''' <summary>There a title box's and a footer's menu list the registered words, and a click on one
        ''' puts it into that box.</summary>
        <Fact>
        Public Sub RegisteredWordGoesIntoATitleAndAFooterThere()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg")
            cPublicVar.RegWordArray(1, cPublicVar.m_RegWordTabTC) = "Concrete"
            cPublicVar.m_FlagGroupListShow(cPublicVar.m_RegWordTabTC) = True
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
            Dim PutWord = Function(box As Control) Ui(Function()
                              GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                              Dim word = box.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().FirstOrDefault(Function(i) i.Text = " 1 Concrete")
                              If word IsNot Nothing Then word.PerformClick()
                              Return box.Text
                          End Function)
            Dim title = PutWord(album.ExTitle(0))
            Dim footer = PutWord(album.TextFooter(0))
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Contains("Concrete", title)
            Assert.Contains("Concrete", footer)
        End Sub

        ''' <summary>There the font size chosen while a photo on the last page has the focus goes to that page's style, not to page 0's.</summary>
        <Fact>
        Public Sub PhotoFontSizeChosenThereOnTheLastPageGoesToThatPagesStyle()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg", "d.jpg", "e.jpg", "f.jpg", "g.jpg", "h.jpg", "i.jpg", "j.jpg")
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
            Ui(Sub() cAlbum1.ShowIndicatedPage(cPublicVar.m_TotalpageNum, True, True))
            WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
            ' page 0 gets a style of its own, so that a value written there does not reach the last page too
            Ui(Sub()
                   Dim p0 = cPublicVar.tmPageInfo(0)
                   cPublicVar.tmStyle(p0.tmLayoutStyle, 3, p0.tmFlagSelectedPaper) = cPublicVar.tmStyle(p0.tmLayoutStyle, p0.tmSelectedPicSheetNum, p0.tmFlagSelectedPaper)
                   cPublicVar.tmPageInfo(0).tmSelectedPicSheetNum = 3
               End Sub)
            Dim font = Function(pg As Integer) Ui(Function() cPublicVar.tmStyle(cPublicVar.tmPageInfo(pg).tmLayoutStyle, cPublicVar.tmPageInfo(pg).tmSelectedPicSheetNum, cPublicVar.tmPageInfo(pg).tmFlagSelectedPaper).tmPicFont.tmFontSize)
            Dim last = cPublicVar.m_PageNumL, before = font(last), before0 = font(0)
            Ui(Sub()
                   MouseDownOn(album.ExPic(0))
                   album.ComboFontSize2.SelectedIndex = If(before = 12, 7, 6)
               End Sub)
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Equal({If(before = 12, 13, 12), before0}, {font(last), font(0)})
        End Sub

        ''' <summary>There ページ番号 and 罫線 show the page numbers and comment rules that the album draws.</summary>
        <Fact>
        Public Sub PageNumberAndRuleBoxesThereShowWhatTheAlbumDraws()
            Dim main = AlbumTest.Start()
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            Dim boxes = Ui(Function() {album.CheckPageNumber.Checked, album.CheckCommentKeisen.Checked})
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Equal({cPublicVar.m_FlagShowNumber, cPublicVar.m_FlagCommentKeisenDraw}, boxes)
            Assert.True(cPublicVar.m_FlagShowNumber)
        End Sub

        ''' <summary>The split window opened, drawn, and switched there to グループ2 as a click on its tab does.</summary>
        Private Shared Function SplitOnGroupTwo(ByVal main As Thumbnail) As frmAlbum
            Ui(Sub() main.アルバム欄分割表示ToolStripButton1.PerformClick())
            Dim album = CType(WaitForm("frmAlbum"), frmAlbum)
            WaitUntil(Function() Not cAlbumLayout.m_FlagDraw, "album drawn")
            Ui(Sub()
                   GetType(frmAlbum).GetField("FlagTabControl2Changed", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(album, True)
                   album.TabControl2.SelectedIndex = 1
               End Sub)
            Return album
        End Function

        ''' <summary>There a group tab switch shows the chosen group's layout in the 用紙/レイアウト label.</summary>
        <Fact>
        Public Sub LayoutLabelFollowsAGroupTabSwitchThere()
            Dim main = MainWindow()
            AlbumTest.SelectGroup(main, 1)
            Dim closed = Post(main, Sub() main.レイアウト設定.PerformClick())
            Dim dlg = CType(WaitForm("LayoutSetting"), LayoutSetting)
            Ui(Sub()
                   dlg.SSTab1.SelectedIndex = 0
                   MouseDownOn(dlg.PicSheet11)
                   dlg.btnAdapt.PerformClick()
               End Sub)
            WaitUntil(closed, "layout dialog closed")
            Dim second = Ui(Function() main.LabelLayoutName.Text)
            AlbumTest.SelectGroup(main, 0)
            Assert.NotEqual(second, Ui(Function() main.LabelLayoutName.Text))
            Dim album = SplitOnGroupTwo(main)
            Dim shown = Ui(Function() album.LabelLayoutName.Text)
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Equal(second, shown)
        End Sub

        ''' <summary>Closed while it shows another group, the main window shows that group under its
        ''' own tab and every group keeps its photos.</summary>
        <Fact>
        Public Sub ClosedOnAnotherGroupTheMainWindowShowsItUnderItsTab()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg")
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "d.jpg")
            AlbumTest.SelectGroup(main, 0)
            SplitOnGroupTwo(main)
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            Assert.Equal({1, 1}, Ui(Function() {main.TabControl2.SelectedIndex, cPublicVar.LastPicNum}))
            AlbumTest.SelectGroup(main, 0)
            Assert.Equal(3, AlbumTest.Pictures().Length)
        End Sub

        ''' <summary>After a tab switch the 幅で見る/高さで見る buttons show the view the group is drawn
        ''' with, there and back in the main window, and a click on one changes the view in either.</summary>
        <Fact>
        Public Sub ViewButtonsFollowTheShownGroupAfterATabSwitch()
            Dim main = AlbumTest.Start()
            Dim album = SplitOnGroupTwo(main)
            Assert.Equal({True, True}, Ui(Function() {cPublicVar.OptWH, album.Option1.Checked}))
            Ui(Sub() album.Option2.Checked = True)
            Assert.False(cPublicVar.OptWH)
            Ui(Sub() main.btnWindow.PerformClick())
            WaitUntil(Function() Not IsShown("frmAlbum"), "split window closed")
            AlbumTest.SelectGroup(main, 0)
            Assert.Equal({False, True, True}, Ui(Function() {cPublicVar.OptWH, main.Option2.Checked, main.mnuByPageHeight.Checked}))
            Ui(Sub() main.Option1.Checked = True)
            Assert.True(cPublicVar.OptWH)
        End Sub

    End Class

End Namespace
