' Drives the album editor of the main window (Thumbnail) the way a user would, then checks the
' album's global arrays and its picture files. The module AlbumEditTest sets the selection fields
' a click would set, reads files from the album's work folder and chains message-box answers. The
' test classes register dialog responders and then call menu or mouse handlers by name, through
' AlbumTest.Click, ClickItem or reflection. This state lives in shared fields of cPublicVar and
' other modules, so options that some tests change are put back in Finally blocks. Selection and
' responders must be set before the handler that reads them runs.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET

    ''' <summary>What the album edit tests share: choosing pictures and pages as a click does, reading the album's files.</summary>
    Friend Module AlbumEditTest

        ''' <summary>Chooses album pictures as a click (and ctrl-clicks) on them do.</summary>
        Public Sub SelectPictures(ByVal ParamArray nums() As Integer)
            ' The array is cloned, so the program's selection array and the caller's array are
            ' separate objects. nums(0) must exist, so an empty call fails. The first number
            ' becomes the single selected picture and plays the plain click, and the rest play the
            ' ctrl-clicks in the order given.
            TestSupport.Ui(Sub()
                               cAlbumMultiPicCopyCut.m_SelectedPicNumArray = CType(nums.Clone(), Integer())
                               cPublicVar.m_SelectedPicNum = nums(0)
                               ' The frame index set next subtracts the pictures that come before
                               ' the page shown. GetTotalKosu is asked for the page before
                               ' m_PageNumL, and Math.Max keeps that page number at 0 when
                               ' m_PageNumL is 0 or 1. On the first page, picture 3 therefore
                               ' gives 3 - 1 - GetTotalKosu(0).
                               cPublicVar.m_FlagPicSelected = True
                               ' the frame clicked, counted from the first frame shown
                               cPublicVar.m_PicAddIndex = nums(0) - 1 - cPageAttribute.GetTotalKosu(Math.Max(cPublicVar.m_PageNumL - 1, 0))
                           End Sub)
        End Sub

        ''' <summary>Chooses album page n as a click on it does.</summary>
        Public Sub SelectPage(ByVal n As Integer)
            ' Picture selection fields from an earlier SelectPictures are left as they were, so a
            ' test that chooses pictures and then a page leaves both kinds of selection set.
            TestSupport.Ui(Sub()
                               cPublicVar.m_FlagPageSelected = True
                               cPublicVar.m_SelectedPageNum = n
                           End Sub)
        End Sub

        ''' <summary>The size of album picture k's file in the album's work folder.</summary>
        Public Function PictureSize(ByVal k As Integer) As Size
            ' The path is the work folder joined to PicArray(k) by plain concatenation, so it
            ' resolves only if m_AlbumTempDataFolderPath ends with a separator. k is an album
            ' picture number counted from 1, because index 0 of PicArray is skipped elsewhere in
            ' these tests.
            Dim path = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(k))
            ' The bitmap is built from a read-only stream in the same Using. Both are disposed
            ' once the size is read, so the file is not held open while the program later rewrites
            ' it, as it would be by a Bitmap made from the path.
            Using s As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read), b As New Bitmap(s)
                Return b.Size
            End Using
        End Function

        ''' <summary>Whether album picture k's file is dark at (x, y) given as fractions of its size.</summary>
        Public Function DarkAt(ByVal k As Integer, ByVal x As Double, ByVal y As Double) As Boolean
            Dim path = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(k))
            Using s As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read), b As New Bitmap(s)
                ' The point is scaled by Width - 1 and Height - 1, so fractions 0 and 1 stay
                ' inside the image. CInt rounds: for a 120 by 176 file, x = 0.95 gives
                ' CInt(113.05) = 113 and y = 0.05 gives CInt(8.75) = 9. A brightness under 0.2
                ' counts as dark.
                Return b.GetPixel(CInt((b.Width - 1) * x), CInt((b.Height - 1) * y)).GetBrightness() < 0.2
            End Using
        End Function

        ''' <summary>Adds picture files to the album without the resize on adding (the option switched off meanwhile).</summary>
        Public Sub AddAsTheyAre(ByVal main As Thumbnail, ByVal files() As String)
            ' The option is read and cleared through TestSupport.Ui, and the Finally writes back
            ' the value read. Even an add that throws leaves m_FlagPicResize as it was before the
            ' call.
            Dim old = TestSupport.Ui(Function() cPublicVar.m_FlagPicResize)
            TestSupport.Ui(Sub() cPublicVar.m_FlagPicResize = False)
            Try
                AlbumTest.AddFiles(main, files)
            Finally
                TestSupport.Ui(Sub() cPublicVar.m_FlagPicResize = old)
            End Try
        End Sub

        ''' <summary>Answers the message boxes that follow with "Yes" (the album's dialogs as before).</summary>
        Public Sub AnswerYes()
            ' The answer in place when AnswerYes is called is kept and still handles every form
            ' that is not a MessageBoxForm. A message box without a Yes button gets False. Button
            ' text is compared with its ampersands removed, so a mnemonic label such as &Yes
            ' matches.
            Dim albumAnswer = TestSupport.Answer
            TestSupport.Answer = Function(f As Form)
                                     If f.GetType().Name <> "MessageBoxForm" Then Return albumAnswer IsNot Nothing AndAlso albumAnswer(f)
                                     Dim yes = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                     If yes Is Nothing Then Return False
                                     ' The click is posted with BeginInvoke rather than made at
                                     ' once, so it runs on the form's thread after this answer
                                     ' function has returned. True is returned only in that case.
                                     f.BeginInvoke(New MethodInvoker(Sub() yes.PerformClick()))
                                     Return True
                                 End Function
        End Sub

        ''' <summary>The album's picture names without their numbers (a pasted file gets a new number).</summary>
        Public Function Bare(ByVal names As IEnumerable(Of String)) As String()
            ' Any name longer than five characters loses its first five: 12345p1.jpg becomes
            ' p1.jpg. Names of five characters or fewer, including the empty string of an empty
            ' place, come back whole, and the later filters on "" rely on that.
            Return names.Select(Function(x) If(x.Length > 5, x.Substring(5), x)).ToArray()
        End Function

        ''' <summary>Calls a handler of the main window with the menu item it is wired to as sender.</summary>
        Public Sub ClickItem(ByVal main As Thumbnail, ByVal handler As String, ByVal item As Object)
            ' The call is bracketed by AlbumTest.WaitIdle. The method is looked up on the runtime
            ' type with public and non-public instance flags, so a wrong name gives Nothing and a
            ' NullReferenceException. The item is passed as sender because one handler serves
            ' several items: in these tests mnuPictureEdit5 pastes and mnuPictureEdit4 cuts.
            AlbumTest.WaitIdle()
            TestSupport.Ui(Sub() main.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {item, EventArgs.Empty}))
            AlbumTest.WaitIdle()
        End Sub

    End Module

    ''' <summary>Album pages: copy, cut, paste before/after and move.</summary>
    Public Class PageEditTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub CopiedPagePastedBehindRepeatsItsPicturesAndTexts()
            ' per + 1 pictures give a full page 1 and a page 2 holding one picture. The page count
            ' and the names are read before the paste so they can be compared afterwards.
            Dim main = AlbumTest.Start()
            Dim per = TestSupport.Ui(Function() cPageAttribute.GetKosu(1))
            AlbumTest.AddPictures(main, Enumerable.Range(1, per + 1).Select(Function(i) "p" & i & ".jpg").ToArray())
            TestSupport.Ui(Sub() cPublicVar.TitleArray(1) = "基礎")
            Dim pages = TestSupport.Ui(Function() cPublicVar.m_TotalpageNum)
            Dim names = AlbumTest.Pictures()
            AlbumEditTest.SelectPage(1)
            AlbumTest.Click(main, "mnuPageCopy_Click")
            AlbumTest.Click(main, "mnuPasteBackward_Click")
            Assert.Equal(pages + 1, TestSupport.Ui(Function() cPublicVar.m_TotalpageNum))
            ' Index 0 is skipped, and 3 * per entries cover three pages. With per = 4, the
            ' originals sit at 1 to 4, the copies at 5 to 8, and the old picture 5 at 9. That last
            ' one is after(8) = after(2 * per), which must equal names(4) = names(per).
            Dim after = TestSupport.Ui(Function() cPublicVar.PicArray.Skip(1).Take(3 * per).ToArray())
            ' page 2 holds copies of page 1's pictures (files of their own), page 3 the old page 2
            Assert.Equal(names.Take(per), after.Take(per))
            Assert.Equal(names(per), after(2 * per))
            Assert.All(after.Skip(per).Take(per), Sub(x) Assert.DoesNotContain(x, names))
            ' TitleArray(per + 1) is the first title of page 2, so the title set on picture 1 must
            ' come along with the copied page.
            Assert.Equal("基礎", TestSupport.Ui(Function() cPublicVar.TitleArray(per + 1)))
            Dim folder = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath)
            ' Empty places, held as "", are skipped. Each other name on the three pages, including
            ' the renamed copies, must have its own file in the work folder.
            Assert.All(after.Where(Function(x) x <> ""), Sub(x) Assert.True(IO.File.Exists(folder & x), x))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub PagePastedBehindPageOneKeepsTheRichCommentsOfPageOne()
            Dim main = AlbumTest.Start()
            Dim per = TestSupport.Ui(Function() cPageAttribute.GetKosu(1))
            AlbumTest.AddPictures(main, Enumerable.Range(1, per + 1).Select(Function(i) "p" & i & ".jpg").ToArray())
            ' A minimal RTF body is put beside the plain comment of picture 2, which sits on page
            ' 1. The paste behind page 1 must leave index 2 holding exactly this string, so the
            ' text itself is compared, not merely its presence.
            Dim rtf = "{\rtf1\ansi\deff0 cover\par}"
            TestSupport.Ui(Sub()
                               cPublicVar.CommentArray(2) = "cover"
                               cPublicVar.RTFCommentArray(2) = rtf
                           End Sub)
            AlbumEditTest.SelectPage(1)
            AlbumTest.Click(main, "mnuPageCopy_Click")
            AlbumTest.Click(main, "mnuPasteBackward_Click")
            Assert.Equal(rtf, TestSupport.Ui(Function() cPublicVar.RTFCommentArray(2)))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        ' The small drawing of picture 1 holds a pasted picture in its second place, the first empty.
        <Fact>
        Public Sub CopiedPagePastedBehindKeepsASmallDrawingsPictureBehindAnEmptyPlace()
            Dim main = AlbumTest.Start()
            Dim per = TestSupport.Ui(Function() cPageAttribute.GetKosu(1))
            AlbumTest.AddPictures(main, Enumerable.Range(1, per + 1).Select(Function(i) "p" & i & ".jpg").ToArray())
            TestSupport.Ui(Sub()
                               ' Only the collection entry and ClipPicArray(1, 1) are set; no file
                               ' named c00001.jpg is made here, so the paste is checked on this
                               ' bookkeeping alone. The entry's key is the string "2", while
                               ' ClipPicArray holds the number 2.
                               cAlbumObjectDraw.m_colClipPic(1).Add("2", New cClipPic With {.FileName = "c00001.jpg"})
                               cAlbumObjectArray.ClipPicArray(1, 1) = 2
                           End Sub)
            AlbumEditTest.SelectPage(1)
            AlbumTest.Click(main, "mnuPageCopy_Click")
            AlbumTest.Click(main, "mnuPasteBackward_Click")
            ' the pasted page's small drawing has the picture too
            Assert.Equal(2, TestSupport.Ui(Function() cAlbumObjectDraw.m_colClipPic(1).Count))
        End Sub

        <Fact>
        Public Sub CutPagePastedBehindAndPageMovedBackChangeThePageOrder()
            Dim main = AlbumTest.Start()
            Dim per = TestSupport.Ui(Function() cPageAttribute.GetKosu(1))
            AlbumTest.AddPictures(main, Enumerable.Range(1, per + 1).Select(Function(i) "p" & i & ".jpg").ToArray())
            Dim names = AlbumTest.Pictures()
            ' cut page 1, paste it behind the page that is first now
            AlbumEditTest.SelectPage(1)
            ' After the cut only the picture of the old page 2 is left; with per = 4 that is
            ' names(4).
            AlbumTest.Click(main, "mnuPageCut_Click")
            Assert.Equal({names(per)}, AlbumTest.Pictures())
            AlbumEditTest.SelectPage(1)
            ' Pasting behind the new page 1 puts the cut page second. PicArray(1) holds the old
            ' picture per + 1, and the pasted pictures start one page later at index per + 1,
            ' under new numbers that Bare strips before the comparison.
            AlbumTest.Click(main, "mnuPasteBackward_Click")
            ' the cut pictures come back under new numbers
            Dim bare = AlbumEditTest.Bare(names)
            Assert.Equal(names(per), TestSupport.Ui(Function() cPublicVar.PicArray(1)))
            Assert.Equal(bare.Take(per), AlbumEditTest.Bare(TestSupport.Ui(Function() cPublicVar.PicArray.Skip(per + 1).Take(per).ToArray())))
            ' move page 1 behind page 2 with frmPageMoveSetting
            AlbumTest.Responders("frmPageMoveSetting") = Sub(f)
                                                             Dim d = CType(f, frmPageMoveSetting)
                                                             d.numDest.Value = 2
                                                             d.OptBackward.Checked = True
                                                             d.btnOK.PerformClick()
                                                         End Sub
            AlbumEditTest.SelectPage(1)
            AlbumTest.Click(main, "mnuPageMove_Click")
            Assert.Equal(bare, AlbumEditTest.Bare(AlbumTest.Pictures()))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        ' 3 typed as the destination and left, then 2 typed over it: page 1 goes behind page 2.
        <Fact>
        Public Sub PageMoveUsesTheDestinationTypedLast()
            Dim main = AlbumTest.Start()
            Dim per = TestSupport.Ui(Function() cPageAttribute.GetKosu(1))
            AlbumTest.AddPictures(main, Enumerable.Range(1, 2 * per + 1).Select(Function(i) "p" & i & ".jpg").ToArray())
            Dim bare = AlbumEditTest.Bare(AlbumTest.Pictures())
            AlbumTest.Responders("frmPageMoveSetting") = Sub(f)
                                                             Dim d = CType(f, frmPageMoveSetting)
                                                             ' The value is typed into the text box inside
                                                             ' numDest rather than set through Value. The box is
                                                             ' cleared and given 3, then made to lose focus
                                                             ' through the protected Control.OnLostFocus, reached
                                                             ' by reflection, so 3 is taken up as a finished
                                                             ' entry. Then 2 is typed without leaving the box,
                                                             ' and the dialog must use this last text when OK is
                                                             ' pressed.
                                                             Dim box = d.numDest.Controls.OfType(Of TextBox)().First()
                                                             box.Text = "" : box.Text = "3"
                                                             GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
                                                             box.Text = "2"
                                                             d.OptBackward.Checked = True
                                                             d.btnOK.PerformClick()
                                                         End Sub
            AlbumEditTest.SelectPage(1)
            AlbumTest.Click(main, "mnuPageMove_Click")
            ' With per = 4 and nine pictures, moving page 1 behind page 2 gives bare(4..7)
            ' followed by bare(0..3) for the first eight names. A move behind page 3 would have
            ' put bare(8) ahead of bare(0..3).
            Assert.Equal(bare.Skip(per).Take(per).Concat(bare.Take(per)), AlbumEditTest.Bare(AlbumTest.Pictures()).Take(2 * per))
        End Sub

        ' Page 1 moved behind page 3 of another group: that group loses no page, so it lands behind page 3.
        <Fact>
        Public Sub PageMovedBehindAPageOfAnotherGroupLandsBehindThatPage()
            Dim main = AlbumTest.Start()
            Dim per = TestSupport.Ui(Function() cPageAttribute.GetKosu(1))
            ' Group 1 gets 2 * per + 1 pictures, so its page 3 holds one; group 0 gets per + 1.
            ' The test relies on index 1 naming the same group in SelectGroup,
            ' ComboDestGroup.SelectedIndex and GroupPictures.
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, Enumerable.Range(1, 2 * per + 1).Select(Function(i) "b" & i & ".jpg").ToArray())
            Dim b = AlbumEditTest.Bare(AlbumTest.Pictures())
            AlbumTest.SelectGroup(main, 0)
            AlbumTest.AddPictures(main, Enumerable.Range(1, per + 1).Select(Function(i) "a" & i & ".jpg").ToArray())
            Dim a = AlbumEditTest.Bare(AlbumTest.Pictures())
            AlbumTest.Responders("frmPageMoveSetting") = Sub(f)
                                                             Dim d = CType(f, frmPageMoveSetting)
                                                             ' The source range 1 to 1 is page 1 of group 0, the
                                                             ' group shown at the time. The destination is behind
                                                             ' page 3 of the other group.
                                                             d.numSrcFrom.Value = 1
                                                             d.numSrcTo.Value = 1
                                                             d.ComboDestGroup.SelectedIndex = 1
                                                             d.numDest.Value = 3
                                                             d.OptBackward.Checked = True
                                                             d.btnOK.PerformClick()
                                                         End Sub
            AlbumEditTest.SelectPage(1)
            AlbumTest.Click(main, "mnuPageMove_Click")
            ' Empty places are filtered out on both sides, because group 1's last page holds a
            ' single picture. With per = 4, group 1 must read b's nine names and then a's first
            ' four.
            Dim moved = AlbumEditTest.Bare(AlbumGroupTest.GroupPictures(main, 1)).Where(Function(n) n <> "")
            Assert.Equal(b.Where(Function(n) n <> "").Concat(a.Take(per)), moved)
        End Sub

    End Class

    ''' <summary>Several album pictures at once: copy, cut, move, delete, rotate, flip, fit.</summary>
    Public Class MultiPictureEditTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub SelectedPicturesAreCopiedPastedMovedAndDeleted()
            Dim main = AlbumTest.Start()
            ' the originals are gone afterwards (a card taken out): no thumbnail of them is shown
            For Each f In AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg")
                IO.File.Delete(f)
            Next
            Dim names = AlbumTest.Pictures()
            ' copy a and b, paste them at the first empty place
            AlbumEditTest.SelectPictures(1, 2)
            AlbumTest.Click(main, "mnuMultiPicCopy_Click")
            AlbumEditTest.SelectPictures(4)
            AlbumEditTest.ClickItem(main, "mnuPictureEdit_Click", main.mnuPictureEdit5)
            Dim pasted = AlbumTest.Pictures()
            ' Two pasted after three gives five. The first three are untouched, and the pasted
            ' ones get names that are not among the originals.
            Assert.Equal(5, pasted.Length)
            Assert.Equal(names, pasted.Take(3))
            Assert.DoesNotContain(pasted(3), names)
            ' move c forward: it changes places with b
            AlbumEditTest.SelectPictures(3)
            ' Moving picture 3 forward swaps it with picture 2, so the order reads a, c, b. No
            ' progress window may be left open after the move.
            AlbumTest.Click(main, "mnuMultiPicMoveForward_Click")
            Assert.Equal({names(0), names(2), names(1)}, AlbumTest.Pictures().Take(3))
            Assert.False(TestSupport.Ui(Function() cAlbum1.IsFormShown("frmProgressBar")))
            ' delete the two pasted copies
            AlbumEditTest.AnswerYes()
            AlbumEditTest.SelectPictures(4, 5)
            AlbumTest.Click(main, "mnuMultiPicDelete_Click")
            ' Deleting places 4 and 5 leaves exactly the three pictures, in their moved order.
            Assert.Equal({names(0), names(2), names(1)}, AlbumTest.Pictures())
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        ' Pictures 1 and 3 chosen in the album's thumbnail list and cut: 2 and 4 stay.
        <Fact>
        Public Sub PicturesWithAGapBetweenThemAreCutAlone()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg", "d.jpg")
            Dim names = AlbumTest.Pictures()
            AlbumEditTest.SelectPictures(1, 3)
            ' MultiPicCut is called directly rather than through the menu, so WaitIdle is called
            ' by hand before the album is read. TestSupport.Answered is expected to stay empty.
            TestSupport.Ui(Sub() cAlbumMultiPicCopyCut.MultiPicCut())
            AlbumTest.WaitIdle()
            Assert.Equal({names(1), names(3)}, AlbumTest.Pictures())
            Assert.Empty(TestSupport.Answered)
        End Sub

        ' Pictures 1 and 3 chosen in the album's thumbnail list, copied and pasted at the end: copies of those two only.
        <Fact>
        Public Sub PicturesWithAGapBetweenThemAreCopiedAlone()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg", "d.jpg")
            Dim bare = AlbumEditTest.Bare(AlbumTest.Pictures())
            AlbumEditTest.SelectPictures(1, 3)
            TestSupport.Ui(Sub() cAlbumMultiPicCopyCut.MultiPicCopy())
            ' Picture 5 is the first empty place after four pictures. The expected list is the
            ' four bare names followed by copies of a and c only; b is skipped even though it lies
            ' between them.
            AlbumEditTest.SelectPictures(5)
            AlbumEditTest.ClickItem(main, "mnuPictureEdit_Click", main.mnuPictureEdit5)
            Assert.Equal(bare.Concat({bare(0), bare(2)}), AlbumEditTest.Bare(AlbumTest.Pictures()))
        End Sub

        <Fact>
        Public Sub RightPressOnSeveralPicturesOpensTheirMenuWhichMovesNoSelectionWithGaps()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg", "d.jpg")
            Dim names = AlbumTest.Pictures()
            ' The right press calls ExPic_MouseDown by reflection, with frame ExPic(1), the second
            ' frame, as sender and a right-button MouseEventArgs. It is kept as a lambda so it can
            ' be repeated after the selection changes.
            Dim rightPress = Sub() TestSupport.Ui(Sub() main.GetType().GetMethod("ExPic_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {main.ExPic(1), New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)}))
            AlbumEditTest.SelectPictures(1, 2)
            rightPress()
            ' With two neighbouring pictures chosen, the press must give the frame the menu
            ' mnuMultiPicSelect, with cut and copy enabled.
            Assert.Same(main.mnuMultiPicSelect, TestSupport.Ui(Function() main.ExPic(1).ContextMenuStrip))
            Assert.True(TestSupport.Ui(Function() main.mnuMultiPicCut.Enabled AndAlso main.mnuMultiPicCopy.Enabled))
            ' Choosing 2 and 4 leaves a gap, so after the press both move items must be disabled.
            AlbumEditTest.SelectPictures(2, 4)
            rightPress()
            Assert.False(TestSupport.Ui(Function() main.mnuMultiPicMoveForward.Enabled OrElse main.mnuMultiPicMoveBackward.Enabled))
            ' 前に移動 of the picture menu leaves them too
            AlbumTest.Click(main, "mnuPicMoveForward_Click")
            Assert.Equal(names, AlbumTest.Pictures())
            Assert.Empty(TestSupport.Answered)
        End Sub

        <Fact>
        Public Sub SelectedPicturesAreTurnedAndFlippedInTheirFiles()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg")
            Dim before = AlbumEditTest.PictureSize(1)
            AlbumEditTest.SelectPictures(1, 2)
            ' Rotating right turns only the chosen pictures 1 and 2. Picture 1 swaps width and
            ' height. Picture 2 must become 120 by 176, so it started at 176 by 120. Picture 3,
            ' not chosen, keeps 192 by 120.
            AlbumTest.Click(main, "mnuMultiPicRotateRight_Click")
            Assert.Equal(New Size(before.Height, before.Width), AlbumEditTest.PictureSize(1))
            Assert.Equal(New Size(120, 176), AlbumEditTest.PictureSize(2))
            Assert.Equal(New Size(192, 120), AlbumEditTest.PictureSize(3))
            ' the dark corner drawn at the top left is at the top right after the turn
            Assert.True(AlbumEditTest.DarkAt(1, 0.95, 0.05))
            ' The horizontal flip acts on the same selection, so picture 1's dark corner returns
            ' to the top left. Picture 3, neither turned nor flipped, must not be dark at its top
            ' right.
            AlbumTest.Click(main, "mnuMultiPicInvertHorz_Click")
            Assert.True(AlbumEditTest.DarkAt(1, 0.05, 0.05))
            Assert.False(AlbumEditTest.DarkAt(3, 0.95, 0.05))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub SelectedWidePicturesAreCutToTheShapeOfTheirFrames()
            Dim main = AlbumTest.Start()
            Dim folder = TestSupport.NewFolder("wide")
            ' Each wide picture is 3000 by 600, five times wider than tall. They are added without
            ' the resize, so the cut starts from these sizes.
            Dim files = {"w1.jpg", "w2.jpg", "w3.jpg"}.Select(Function(n) TestSupport.MakePicture(IO.Path.Combine(folder, n), 3000, 600, Color.Teal)).ToArray()
            AlbumEditTest.AddAsTheyAre(main, files)
            ' cut at the sides to the frame's shape, the selected pictures only
            AlbumTest.Responders("frmPictureFit") = Sub(f)
                                                        ' The boxes are found by their order among the
                                                        ' form's GroupBox controls, so reordering them in
                                                        ' frmPictureFit changes what is chosen.
                                                        Dim groups = f.Controls.OfType(Of GroupBox)().ToArray()
                                                        groups(0).Controls.OfType(Of RadioButton)().First().Checked = True
                                                        groups(1).Controls.OfType(Of RadioButton)().First().Checked = True
                                                        f.AcceptButton.PerformClick()
                                                    End Sub
            AlbumEditTest.SelectPictures(1, 2)
            AlbumTest.Click(main, "MultiPic画像を写真欄一杯に拡大するToolStripMenuItem_Click")
            ' The frame's shape is read from z as GetAlbumPictureSize leaves it, reduced to width
            ' over height. A cut that keeps height 600 must then be 600 times that ratio wide,
            ' within 0.01; a 4:3 frame would give about 800 pixels.
            Dim frame = TestSupport.Ui(Function()
                                           Dim z As SizeF
                                           cAlbumObjectDraw.GetAlbumPictureSize(1, z, cPublicVar.m_FlagPaperSize, True)
                                           Return z.Width / z.Height
                                       End Function)
            For k = 1 To 2
                Dim cut = AlbumEditTest.PictureSize(k)
                Assert.Equal(600, cut.Height)
                Assert.InRange(cut.Width / 600.0, frame - 0.01, frame + 0.01)
            Next
            ' Picture 3 was not chosen, so it keeps its full 3000 by 600.
            Assert.Equal(New Size(3000, 600), AlbumEditTest.PictureSize(3))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

    End Class

    ''' <summary>The album the program starts with, never made anew, saved or opened: a photo is turned, a group's first change is undone.</summary>
    Public Class AlbumAtStartTests
        Inherits AlbumTestClass

        ''' <summary>元に戻す once the backup that the change started has ended (the button does nothing while it runs).</summary>
        Private Shared Sub Undo(ByVal main As Thumbnail)
            ' The wait lasts at most 20 seconds, calling TestSupport.Pump(50) between checks. The
            ' undo is clicked even after a timeout, so a backup that never ends shows up as a
            ' failing assertion rather than a hang.
            Dim until = Date.Now.AddSeconds(20)
            Do While TestSupport.Ui(Function() main.BackgroundWorker1.IsBusy) AndAlso Date.Now < until
                TestSupport.Pump(50)
            Loop
            AlbumTest.Click(main, "アンドゥToolStripButton_Click")
        End Sub

        ''' <summary>The album of the start numbers its first page 1, and ページ番号 and 罫線 show its page numbers and comment rules as on: a first click on each turns them off.</summary>
        <Fact>
        Public Sub PageNumbersAndRulesOfTheAlbumAtTheStartShowInTheirBoxes()
            ' The page number shown for m_PageNumL must be "1". The boxes are flipped through
            ' their Checked property, which raises CheckedChanged as a click would. The two global
            ' flags are read afterwards to see that each box drives its own flag.
            Dim main = AlbumTest.Start(False)
            Assert.Equal("1", TestSupport.Ui(Function() cAlbum1.GetFormattedPageNum(cPublicVar.m_PageNumL)))
            TestSupport.Ui(Sub()
                               main.CheckPageNumber.Checked = Not main.CheckPageNumber.Checked
                               main.CheckCommentKeisen.Checked = Not main.CheckCommentKeisen.Checked
                           End Sub)
            Assert.False(cPublicVar.m_FlagShowNumber)
            Assert.False(cPublicVar.m_FlagCommentKeisenDraw)
        End Sub

        <Fact>
        Public Sub PhotoOfTheAlbumAtTheStartIsTurned()
            ' StartMainWindow leaves in place the album the program opened with. The answer set
            ' below is needed because the first add into that album shows frmPicReg.
            Dim main = TestSupport.StartMainWindow()
            ' the dialog of the first adding is answered OK, as AlbumTest.Start does
            TestSupport.Answer = Function(f As Form)
                                     If TypeOf f IsNot frmPicReg Then Return False
                                     ' OK is posted only while DialogResult is still None, so a
                                     ' second call for the same form does not click again; other
                                     ' forms get False. Any answer set earlier is replaced, not
                                     ' chained as in AnswerYes.
                                     If f.DialogResult = DialogResult.None Then f.BeginInvoke(New MethodInvoker(Sub() CType(f, frmPicReg).btnOK.PerformClick()))
                                     Return True
                                 End Function
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg")
            Dim before = AlbumEditTest.PictureSize(1)
            ' The frame's image object is kept before the turn so that NotSame can show the frame
            ' got a new image, not merely that the file changed. mnuPictureChange0 is passed as
            ' sender to pick the turn among the items that mnuPictureChange_Click serves.
            Dim shown = TestSupport.Ui(Function() main.ExPic(0).Image)
            AlbumEditTest.SelectPictures(1)
            AlbumEditTest.ClickItem(main, "mnuPictureChange_Click", main.mnuPictureChange0)
            Assert.Equal(New Size(before.Height, before.Width), AlbumEditTest.PictureSize(1))
            ' the frame shows the turned picture at once
            Assert.NotSame(shown, TestSupport.Ui(Function() main.ExPic(0).Image))
        End Sub

        <Fact>
        Public Sub UndoTakesBackTheFirstChangeOfAGroupUntouchedSinceTheStart()
            Dim main = AlbumTest.Start(False)
            ' Group 1 has not been touched since the start, so adding one picture is its first
            ' change, and the undo must leave it with no pictures.
            AlbumTest.SelectGroup(main, 1)
            AlbumTest.AddPictures(main, "a.jpg")
            Undo(main)
            Assert.Empty(AlbumTest.Pictures())
        End Sub

        <Fact>
        Public Sub UndoTakesBackTheFirstChangeOfGroupTwelveAfterFifteenGroups()
            Dim main = AlbumTest.Start(False)
            ' AnswerOK is set before mnu15Group_Click so that any box the group change raises gets
            ' OK. SelectGroup index 11 is the twelfth group, counting from 0.
            AlbumGroupTest.AnswerOK()
            AlbumTest.Click(main, "mnu15Group_Click")
            AlbumTest.SelectGroup(main, 11)
            AlbumTest.AddPictures(main, "a.jpg")
            Undo(main)
            Assert.Empty(AlbumTest.Pictures())
            ' The album is switched back to group 0 and ten groups; this runs only if the
            ' assertion before it passes.
            AlbumTest.SelectGroup(main, 0)
            AlbumTest.Click(main, "mnu10Group_Click")
        End Sub

    End Class

    ''' <summary>A picture in its frame: position, fit, the frame's aspect ratio.</summary>
    Public Class PictureFrameTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub PictureIsPlacedInItsFrameAndTheFrameTakesTheChosenRatio()
            Dim main = AlbumTest.Start()
            ' a tall green picture: white bars beside it in its frame until stretched
            Dim dir = TestSupport.NewFolder("pics")
            AlbumTest.AddFiles(main, {TestSupport.MakePicture(IO.Path.Combine(dir, "a.jpg"), 60, 120, Color.Green), TestSupport.MakePicture(IO.Path.Combine(dir, "b.jpg"), 160, 120, Color.Blue)})
            ' Picture 1 is 60 by 120, taller than wide, and picture 2 is 160 by 120. Only picture
            ' 2 is chosen for the left alignment, while the bottom alignment covers all pictures.
            ' So picture 1 must not be left aligned, but both must be bottom aligned.
            AlbumEditTest.SelectPictures(2)
            AlbumTest.Click(main, "mnuLeftHSelectedPic_Click")
            AlbumTest.Click(main, "mnuBottomVAllPic_Click")
            Assert.Equal(mObjectCommon.nAlignH.mm_hLeft, TestSupport.Ui(Function() cPicSizeRate.m_PicAlignH(2)))
            Assert.NotEqual(mObjectCommon.nAlignH.mm_hLeft, TestSupport.Ui(Function() cPicSizeRate.m_PicAlignH(1)))
            Assert.Equal(mObjectCommon.nAlignV.mm_vDown, TestSupport.Ui(Function() cPicSizeRate.m_PicAlignV(1)))
            Assert.Equal(mObjectCommon.nAlignV.mm_vDown, TestSupport.Ui(Function() cPicSizeRate.m_PicAlignV(2)))

            ' fit: stretched to the frame
            AlbumTest.Responders("frmPictureFit") = Sub(f)
                                                        ' The last radio button of the first group box is
                                                        ' taken as the stretch choice, so the order of the
                                                        ' boxes in frmPictureFit matters here too.
                                                        f.Controls.OfType(Of GroupBox)().First().Controls.OfType(Of RadioButton)().Last().Checked = True
                                                        f.AcceptButton.PerformClick()
                                                    End Sub
            AlbumEditTest.SelectPictures(1)
            AlbumTest.Click(main, "アルバム画像を写真欄一杯に拡大するToolStripMenuItem_Click")
            Assert.True(TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(1).FlagPicStretch))
            Assert.False(TestSupport.Ui(Function() cPublicVar.m_AlbumPicInfo(2).FlagPicStretch))
            ' the pane's frame of the picture is green up to its edge
            Assert.True(TestSupport.Ui(Function() main.ExPic.Any(Function(p)
                                                                     Dim b = TryCast(p?.Image, Bitmap)
                                                                     Return b IsNot Nothing AndAlso {b.GetPixel(b.Width \ 2, b.Height \ 2), b.GetPixel(2, b.Height \ 2)}.All(Function(c) c.G > 90 AndAlso c.R < 60 AndAlso c.B < 60)
                                                                 End Function)))

            ' the frame's ratio: 4:3
            AlbumTest.Responders("frmPicRatio") = Sub(f)
                                                      ' The value is compared exactly as 1.3333F. It lives
                                                      ' in tmStyle, indexed by page 1's layout style,
                                                      ' sheet number and paper flag, so it belongs to that
                                                      ' layout rather than to the picture.
                                                      CType(f, frmPicRatio).OptRatio1.Checked = True
                                                      CType(f, frmPicRatio).btnOK.PerformClick()
                                                  End Sub
            AlbumTest.Click(main, "アルバム写真欄の形状縦横比変更ToolStripMenuItem_Click")
            Assert.Equal(1.3333F, TestSupport.Ui(Function()
                                                     Dim p = cPublicVar.tmPageInfo(1)
                                                     Return cPublicVar.tmStyle(p.tmLayoutStyle, p.tmSelectedPicSheetNum, p.tmFlagSelectedPaper).tmnRatio
                                                 End Function))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub RatioRefusedAndTheDialogClosedKeepsTheFrameRatio()
            Dim main = AlbumTest.Start()
            Dim dir = TestSupport.NewFolder("pics")
            AlbumTest.AddFiles(main, {TestSupport.MakePicture(IO.Path.Combine(dir, "a.jpg"), 60, 120, Color.Green)})
            AlbumEditTest.SelectPictures(1)
            ' ratio is a function, so the same lookup can run before the dialog and after it.
            Dim ratio = Function() TestSupport.Ui(Function()
                                                      Dim p = cPublicVar.tmPageInfo(1)
                                                      Return cPublicVar.tmStyle(p.tmLayoutStyle, p.tmSelectedPicSheetNum, p.tmFlagSelectedPaper).tmnRatio
                                                  End Function)
            Dim before = ratio()
            ' 9 is past 6.0: OK is refused, then the window is closed by its close box
            AlbumTest.Responders("frmPicRatio") = Sub(f)
                                                      CType(f, frmPicRatio).OptRatio2.Checked = True
                                                      CType(f, frmPicRatio).txtRatio.Text = "9"
                                                      CType(f, frmPicRatio).btnOK.PerformClick()
                                                      f.Close()
                                                  End Sub
            AlbumTest.Click(main, "アルバム写真欄の形状縦横比変更ToolStripMenuItem_Click")
            ' The refusal is seen through an answered message containing the allowed range. The
            ' ratio afterwards must equal the one read before.
            Assert.Contains(TestSupport.Answered, Function(x) x.Contains("0.2～6.0"))
            Assert.Equal(before, ratio())
        End Sub

    End Class

    ''' <summary>Shrinking the album's pictures.</summary>
    Public Class AlbumResizeTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub AlbumPicturesAreShrunkInPlaceKeepingTheirNames()
            Dim main = AlbumTest.Start()
            Dim folder = TestSupport.NewFolder("big")
            ' big.jpg is 2400 by 1800, a 4:3 shape, and small.jpg is 200 by 150. AddAsTheyAre
            ' keeps these sizes, which the first size assertion checks.
            Dim files = {TestSupport.MakePicture(IO.Path.Combine(folder, "big.jpg"), 2400, 1800, Color.SteelBlue),
                         TestSupport.MakePicture(IO.Path.Combine(folder, "small.jpg"), 200, 150, Color.Olive)}
            AlbumEditTest.AddAsTheyAre(main, files)
            Dim names = AlbumTest.Pictures()
            Assert.Equal(New Size(2400, 1800), AlbumEditTest.PictureSize(1))
            ' The setting picks the standard size at the combo's first entry, with OptTarget1. The
            ' result dialog's label texts are joined into result only to show that it opened.
            AlbumTest.Responders("frmResizeSetting") = Sub(f)
                                                           Dim d = CType(f, frmResizeSetting)
                                                           d.OptStandard.Checked = True
                                                           d.ComboStandardSize.SelectedIndex = 0
                                                           d.OptTarget1.Checked = True
                                                           d.btnOK.PerformClick()
                                                       End Sub
            Dim result As String = Nothing
            AlbumTest.Responders("frmResizeResult") = Sub(f)
                                                          result = String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text))
                                                          CType(f, frmResizeResult).btnOK.PerformClick()
                                                      End Sub
            AlbumTest.Click(main, "mnuAlbumResize_Click")
            Assert.Equal(names, AlbumTest.Pictures())
            Dim big = AlbumEditTest.PictureSize(1)
            ' The shrunk picture must be narrower and keep 4:3 exactly, width times 3 equal to
            ' height times 4: 1600 by 1200 gives 4800 on both sides. small.jpg must stay at 200 by
            ' 150, and the fail count must be 0.
            Assert.True(big.Width < 2400 AndAlso big.Width * 3 = big.Height * 4, big.ToString())
            Assert.Equal(New Size(200, 150), AlbumEditTest.PictureSize(2))
            Assert.NotNull(result)
            Assert.Equal(0, TestSupport.Ui(Function() cAlbumPicResize.m_AlbumResizeFailNum))
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

        <Fact>
        Public Sub OnlyTheChosenPicturesAreShrunkWhenTheChoiceHasAGap()
            Dim main = AlbumTest.Start()
            Dim folder = TestSupport.NewFolder("gap")
            Dim files = {TestSupport.MakePicture(IO.Path.Combine(folder, "a.jpg"), 2400, 1800, Color.SteelBlue),
                         TestSupport.MakePicture(IO.Path.Combine(folder, "b.jpg"), 2400, 1800, Color.Olive),
                         TestSupport.MakePicture(IO.Path.Combine(folder, "c.jpg"), 2400, 1800, Color.Maroon)}
            AlbumEditTest.AddAsTheyAre(main, files)
            ' Pictures 1 and 3 are chosen with picture 2 between them, and OptTarget0 is used this
            ' time. Only 1 and 3 must end narrower than 2400; picture 2 stays at 2400 by 1800.
            AlbumEditTest.SelectPictures(1, 3)
            AlbumTest.Responders("frmResizeSetting") = Sub(f)
                                                           Dim d = CType(f, frmResizeSetting)
                                                           d.OptStandard.Checked = True
                                                           d.ComboStandardSize.SelectedIndex = 0
                                                           d.OptTarget0.Checked = True
                                                           d.btnOK.PerformClick()
                                                       End Sub
            AlbumTest.Responders("frmResizeResult") = Sub(f) CType(f, frmResizeResult).btnOK.PerformClick()
            AlbumTest.Click(main, "mnuAlbumResize_Click")
            Assert.True(AlbumEditTest.PictureSize(1).Width < 2400, AlbumEditTest.PictureSize(1).ToString())
            Assert.Equal(New Size(2400, 1800), AlbumEditTest.PictureSize(2))
            Assert.True(AlbumEditTest.PictureSize(3).Width < 2400, AlbumEditTest.PictureSize(3).ToString())
            Assert.Empty(AlbumTest.Dialogs)
        End Sub

    End Class

    ''' <summary>The album pane's picture frames (ExPic, joined by name): a press selects the picture, a double click opens the photo detail editor on it.</summary>
    Public Class AlbumPictureClickTests
        Inherits AlbumTestClass

        ''' <summary>Calls handler of the main window as frame ExPic(frame)'s event does.</summary>
        Private Shared Sub OnFrame(ByVal main As Thumbnail, ByVal handler As String, ByVal e As EventArgs, Optional ByVal frame As Integer = 1)
            ' Only non-public instance methods are searched, and ExPic(frame) is passed as sender,
            ' as the frame's own event would pass it. Frames count from 0, so the default 1 is the
            ' second frame, which shows picture 2 on the first page.
            TestSupport.Ui(Sub() main.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, New Object() {main.ExPic(frame), e}))
        End Sub

        ''' <summary>A press and release on frame ExPic(frame) with Ctrl (or the key of virtual-key code vk) held: Mono's X11 keyboard state, which Control.ModifierKeys reads, says Ctrl meanwhile.</summary>
        Private Shared Sub CtrlClick(ByVal main As Thumbnail, ByVal frame As Integer, Optional ByVal vk As Integer = &H11)
            Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
            ' The static Keyboard field of Mono's XplatUIX11 and its key_state_table are reached
            ' by reflection. The table is indexed by virtual-key code: &H11 is Ctrl and &H10 is
            ' Shift. state is the array itself, not a copy, so writes through it change what
            ' ModifierKeys reads; &H80 marks the key as down.
            Dim kb = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", flags).GetValue(Nothing)
            Dim state() As Byte = kb.GetType().GetField("key_state_table", flags).GetValue(kb)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            TestSupport.Ui(Sub() state(vk) = &H80)
            Try
                OnFrame(main, "ExPic_MouseDown", e, frame)
                OnFrame(main, "ExPic_MouseUp", e, frame)
            Finally
                ' The key is released in the Finally, so a handler that throws does not leave it
                ' held for the tests that follow.
                TestSupport.Ui(Sub() state(vk) = 0)
            End Try
        End Sub

        <Fact>
        Public Sub ClickSelectsThePictureOfTheFrameAndCtrlClickAddsAnother()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg")
            ' Pictures 1 and 3 are chosen first. The plain press and release on frame 1 must
            ' replace that selection with picture 2 alone and set the focus fields to frame 1 of
            ' ExPic.
            AlbumEditTest.SelectPictures(1, 3)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            OnFrame(main, "ExPic_MouseDown", e)
            OnFrame(main, "ExPic_MouseUp", e)
            Assert.Equal(2, TestSupport.Ui(Function() cPublicVar.m_SelectedPicNum))
            Assert.True(TestSupport.Ui(Function() cPublicVar.m_FlagPicSelected AndAlso cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExPic AndAlso cPublicVar.m_GetFocusPTCIndex = 1))
            Assert.Equal({2}, TestSupport.Ui(Function() cAlbumMultiPicCopyCut.m_SelectedPicNumArray))
            ' Ctrl-clicking frame 0 adds picture 1 after picture 2, so the array keeps click
            ' order, {2, 1}, not a sorted order.
            CtrlClick(main, 0)
            Assert.Equal({2, 1}, TestSupport.Ui(Function() cAlbumMultiPicCopyCut.m_SelectedPicNumArray))
        End Sub

        <Fact>
        Public Sub ShiftClickOnTheAnchorKeepsItSelectedAndShiftClickFurtherOnSelectsTheRange()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg")
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            ' Frame 1 is clicked plainly to become the anchor. A Shift press on the same frame
            ' must keep only picture 2, and one on frame 2 must give the range {2, 3}.
            OnFrame(main, "ExPic_MouseDown", e)
            OnFrame(main, "ExPic_MouseUp", e)
            CtrlClick(main, 1, &H10)
            Assert.Equal({2}, TestSupport.Ui(Function() cAlbumMultiPicCopyCut.m_SelectedPicNumArray))
            CtrlClick(main, 2, &H10)
            Assert.Equal({2, 3}, TestSupport.Ui(Function() cAlbumMultiPicCopyCut.m_SelectedPicNumArray))
        End Sub

        <Fact>
        Public Sub DoubleClickOpensThePhotoDetailEditorOnThePicture()
            Dim main = AlbumTest.Start()
            ' The empty responder leaves CommentInfo open, because the Finally closes it. The
            ' double click runs on a Task since the handler does not return while the editor is
            ' open. The loop polls every 200 ms, for up to 30 seconds, until the form is visible
            ' with its FlagFormShown field set, or until the Task has ended.
            AlbumTest.Responders("CommentInfo") = Sub(f)
                                                  End Sub
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg")
            OnFrame(main, "ExPic_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Dim shown = Threading.Tasks.Task.Run(Sub() OnFrame(main, "ExPic_DoubleClick", EventArgs.Empty))
            Dim until = Date.Now.AddSeconds(30)
            Do Until shown.IsCompleted OrElse Date.Now > until OrElse
                TestSupport.Ui(Function() My.MyProject.Forms.CommentInfo.Visible AndAlso CBool(CommentInfoTest.Field(My.MyProject.Forms.CommentInfo, "FlagFormShown")))
                Threading.Thread.Sleep(200)
            Loop
            Dim ci = TestSupport.Ui(Function() My.MyProject.Forms.CommentInfo)
            Try
                ' A finished Task here means the handler returned without the editor staying open,
                ' so its exception, if any, goes into the message. emPicNum must be 2, the picture
                ' of frame 1.
                Assert.False(shown.IsCompleted, "CommentInfo did not open: " & shown.Exception?.ToString)
                Assert.Equal(2, TestSupport.Ui(Function() ci.emPicNum))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ''' <summary>The frame around a picture whose title starts left of it and whose caption starts right of its left edge reaches the caption's right edge.</summary>
        <Fact>
        Public Sub FrameAroundTitleLeftOfThePictureReachesTheCaptionsRightEdge()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg", "b.jpg")
            ' The title is moved 5 pixels left of the picture, and the comment 20 pixels right of
            ' the picture's left edge. The right edge of the rectangle GetWholeSelectedRect gives
            ' for the page shown is then compared with the comment's right edge.
            Dim r = TestSupport.Ui(Function()
                                       main.ExTitle(0).Left = main.ExPic(0).Left - 5
                                       main.ExComment(0).Left = main.ExPic(0).Left + 20
                                       Return {main.ExComment(0).Right, cAlbum2.GetWholeSelectedRect(cPublicVar.m_PageNumL, 0, 0, 0, 0, 0).intRight}
                                   End Function)
            Assert.Equal(r(0), r(1))
        End Sub

    End Class

    ''' <summary>Pictures copied into the album: the progress window, a picture that cannot be copied.</summary>
    Public Class PictureCopyTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub ProgressShowsTheFractionRoundedToAWholePercent()
            Dim main = AlbumTest.Start()
            ' The default instance of frmPicStatus is shown, updated and closed within one Ui
            ' call, and emPercent is read before Close.
            Dim shown = TestSupport.Ui(Function()
                                           Dim f = My.MyProject.Forms.frmPicStatus
                                           f.Show(main)
                                           ' a quarter and a bit: 25.4 % is shown as 25 %
                                           cAlbum1.UpdateStatus(f.PicStatus, 0.254!)
                                           Dim r = f.emPercent
                                           f.Close()
                                           Return r
                                       End Function)
            Assert.Equal(25, shown)
        End Sub

        <Fact>
        Public Sub PictureGoneBeforeItsCopyLeavesItsFrameEmptyAndTheOthersAreAdded()
            Dim main = AlbumTest.Start()
            Dim folder = TestSupport.NewFolder("gone")
            ' gone.jpg is only a path; no picture is made for it, so its copy fails. Pictures() is
            ' padded with three empty names before three are taken, so there are three entries
            ' even if the list is shorter, and Bare keeps the empty name of the skipped place.
            Dim files = {TestSupport.MakePicture(IO.Path.Combine(folder, "a.jpg"), 160, 120, Color.Olive),
                         IO.Path.Combine(folder, "gone.jpg"),
                         TestSupport.MakePicture(IO.Path.Combine(folder, "c.jpg"), 160, 120, Color.SteelBlue)}
            AlbumEditTest.AddAsTheyAre(main, files)
            Assert.Equal({"a.jpg", "", "c.jpg"}, AlbumEditTest.Bare(AlbumTest.Pictures().Concat({"", "", ""}).Take(3)))
            ' One of the answered messages must name the missing file.
            Assert.Contains(TestSupport.Answered, Function(x) x.Contains("gone.jpg"))
        End Sub

    End Class

    ''' <summary>Photo numbers in titles and comments: a picture swapped in, 写真番号を付けない on a title.</summary>
    Public Class PicNumTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub PictureSwappedInKeepsTheCommentNumbersBehindItCountingFromTheStartNumber()
            Dim main = AlbumTest.Start()
            ' Both settings are saved in one array and put back in the Finally, so the changed
            ' numbering does not reach later tests even if an assertion fails.
            Dim old = TestSupport.Ui(Function() {mPicNum.m_CommentShowMultiSelect, mPicNum.m_PicStartNum})
            TestSupport.Ui(Sub()
                               mPicNum.m_CommentShowMultiSelect = mPicNum.EnumShowSelect.mm_OnlyPicNum
                               mPicNum.m_PicStartNum = 5
                           End Sub)
            Try
                Dim files = AlbumTest.AddPictures(main, "a.jpg", "b.jpg", "c.jpg")
                ' With m_PicStartNum at 5, the three comments must read 5, 6 and 7 in the single
                ' character after m_strPicNumFormatLeft, once Trim has removed any surrounding
                ' spaces.
                Dim numbers = Function() TestSupport.Ui(Function() cPublicVar.CommentArray.Skip(1).Take(3).Select(Function(x) x.Trim()).ToArray())
                Dim before = numbers()
                Assert.Equal({"5", "6", "7"}, before.Select(Function(x) x.Substring(mPicNum.m_strPicNumFormatLeft.Length, 1)))
                ' a thumbnail put on picture 2 in its place
                TestSupport.Ui(Sub()
                                   ' files(1) is the source file of picture 2. After the replace,
                                   ' TCShowSelectChangeFromThumbNail and the restore, every
                                   ' comment must read exactly as before, so no number has
                                   ' shifted.
                                   cAlbum1.ReplaceWithOtherAppPicFile({files(1)})
                                   mPicNum.TCShowSelectChangeFromThumbNail(1, 1, -1, 0)
                                   cAlbum1.RestoreThumbNailPicFile()
                               End Sub)
                Assert.Equal(before, numbers())
            Finally
                TestSupport.Ui(Sub()
                                   mPicNum.m_CommentShowMultiSelect = old(0)
                                   mPicNum.m_PicStartNum = old(1)
                               End Sub)
            End Try
        End Sub

        ' Picture 1 cut from page 1 of 3, comments numbered: the frames show the comments moved up.
        <Fact>
        Public Sub PictureCutOnAPageBeforeTheLastShowsTheCommentMovedIntoItsFrameRenumbered()
            Dim main = AlbumTest.Start()
            Dim old = TestSupport.Ui(Function() mPicNum.m_CommentShowMultiSelect)
            TestSupport.Ui(Sub() mPicNum.m_CommentShowMultiSelect = mPicNum.EnumShowSelect.mm_OnlyPicNum)
            Try
                Dim per = TestSupport.Ui(Function() cPageAttribute.GetKosu(1))
                AlbumTest.AddPictures(main, Enumerable.Range(1, 2 * per + 1).Select(Function(i) "p" & i & ".jpg").ToArray())
                ' The three pages leave page 1 full. Adding " b" to picture 2's comment makes its
                ' text differ from the one it replaces once it moves up; picture 1 is then cut
                ' through mnuPictureEdit4.
                TestSupport.Ui(Sub() cPublicVar.CommentArray(2) &= " b")
                AlbumEditTest.SelectPictures(1)
                AlbumEditTest.ClickItem(main, "mnuPictureEdit_Click", main.mnuPictureEdit4)
                ' picture 2's comment moves into the first frame under number 1
                Assert.Equal(TestSupport.Ui(Function() cPublicVar.CommentArray(1)), TestSupport.Ui(Function() main.ExComment(0).Text))
            Finally
                TestSupport.Ui(Sub() mPicNum.m_CommentShowMultiSelect = old)
            End Try
        End Sub

        <Fact>
        Public Sub TitleWithACharacterOutsideShiftJISKeepsItsRichText()
            Dim main = AlbumTest.Start()
            AlbumTest.AddPictures(main, "a.jpg")
            TestSupport.Ui(Sub()
                               ' The title is the picture number between the left and right marks,
                               ' followed by text outside Shift JIS. The rich title is cleared,
                               ' and picture 1's title is made the selected part, so that
                               ' mnuExcludePicNum_Click works on it.
                               cPublicVar.TitleArray(1) = mPicNum.m_strPicNumFormatLeft & "1" & mPicNum.m_strPicNumFormatRight & " 한강교"
                               cPublicVar.RTFTitleArray(1) = String.Empty
                               cPublicVar.m_SelectedPicNum = 1
                               cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle
                           End Sub)
            AlbumEditTest.ClickItem(main, "mnuExcludePicNum_Click", main.mnuExcludePicNum)
            ' Removing the number leaves the text after the right mark, including its leading
            ' space.
            Assert.Equal(" 한강교", TestSupport.Ui(Function() cPublicVar.TitleArray(1)))
            ' the rich text keeps the characters that the plain text of the album file cannot hold
            Assert.NotEqual("", TestSupport.Ui(Function() cPublicVar.RTFTitleArray(1)))
        End Sub

    End Class

End Namespace
