' Drives the photo detail editor CommentInfo through its real user interface. Each test builds an
' album through AlbumTest, then opens the editor with the main window's コメント入力 button on a
' background task. It works the editor's controls on the UI thread through TestSupport.Ui, closes
' it with 閉じる, and checks what reached the album's shared arrays and files. CommentInfoTest holds
' the shared steps: OpenOnNewAlbum or Open must come first and Close last, because the modal
' ShowDialog keeps the task shown running until 閉じる is pressed. Secondary dialogs are answered by
' responders in AlbumTest.Responders, or by PictureEditorTests.Press set up before the button that
' opens them.
Option Strict Off
Option Explicit On

Imports System.Threading.Tasks

Namespace FreePhotomasterPro.NET

    ''' <summary>
    ''' The photo detail editor CommentInfo as the main window opens it (コメント入力, modal): an album
    ''' of two photos made by AlbumTest, the editor driven while its ShowDialog runs.
    ''' </summary>
    Friend Module CommentInfoTest

        ''' <summary>A new album of two photos (red 160x120, blue 176x120, each with a black
        ''' square at its top left), CommentInfo opened on the first by the main window's button.</summary>
        Public Function OpenOnNewAlbum(ByRef main As Thumbnail, ByRef shown As Task, Optional ByVal files() As String = Nothing) As CommentInfo
            ' AlbumTest.Start supplies the main window whose コメント入力 button Open presses later; the
            ' photos are added to this window below.
            main = AlbumTest.Start()
            ' The CommentInfo responder does nothing, so the editor is not acted on when it
            ' appears. It stays open for Open to find and for the test to drive.
            AlbumTest.Responders("CommentInfo") = Sub(f)
                                                  End Sub
            Dim dir = TestSupport.NewFolder("ci")
            ' Without files, two default photos are made: 160x120 red and 176x120 blue, so photo 1
            ' and photo 2 differ in both colour and width. A caller's files replace them, as the
            ' EXIF tests do with a single photo, which gives an album of one.
            If files Is Nothing Then
                files = {TestSupport.MakePicture(IO.Path.Combine(dir, "a.jpg"), 160, 120, Color.Red),
                         TestSupport.MakePicture(IO.Path.Combine(dir, "b.jpg"), 176, 120, Color.Blue)}
            End If
            ' The tests read files(0) as photo 1, at index 1 of the cPublicVar arrays, and
            ' files(1) as photo 2.
            AlbumTest.AddFiles(main, files)
            ' Open presses the button and returns the editor; the running ShowDialog task comes
            ' back to the caller through the ByRef parameter shown.
            Return Open(main, shown)
        End Function

        ''' <summary>コメント入力 pressed; returns once the editor is shown (its ShowDialog goes on
        ''' in <paramref name="shown"/>).</summary>
        Public Function Open(ByVal main As Thumbnail, ByRef shown As Task) As CommentInfo
            Dim m = main
            ' the button does nothing while the album is being drawn (m_FlagDraw): pressed again then
            For attempt = 1 To 3
                ' Each attempt first waits for the album to settle, then presses the button from a
                ' pool thread. shown completes only once that click has returned, and while the
                ' modal editor is open the click has not returned, so a running task means an open
                ' editor.
                AlbumTest.WaitIdle()
                shown = Task.Run(Sub() TestSupport.Ui(Sub() m.コメント入力.PerformClick()))
                ' Each attempt has its own 30 second limit, so three attempts bound the wait at
                ' about 90 seconds plus the idle waits.
                Dim until = Date.Now.AddSeconds(30)
                ' Polls every 200 ms and stops on the first of three outcomes. Either the click
                ' returned, the limit passed, or the editor is visible and its non-public
                ' FlagFormShown field, read by reflection through Field, is True.
                Do Until shown.IsCompleted OrElse Date.Now > until OrElse
                    TestSupport.Ui(Function() My.MyProject.Forms.CommentInfo.Visible AndAlso CBool(Field(My.MyProject.Forms.CommentInfo, "FlagFormShown")))
                    Threading.Thread.Sleep(200)
                Loop
                ' An editor still open (task running) or a click that threw ends the retries. Only
                ' a click that returned cleanly, as when the button ignores a press during
                ' drawing, is tried again.
                If Not shown.IsCompleted OrElse shown.IsFaulted Then Exit For
            Next
            ' After the loop the editor must be open. On failure the message carries the task's
            ' exception and what TestSupport and AlbumTest recorded of the dialogs they answered,
            ' showing where the click went instead.
            Assert.False(shown.IsCompleted, "CommentInfo did not stay open: " & shown.Exception?.ToString & " " &
                         String.Join(" | ", TestSupport.Answered) & " " & String.Join(" | ", AlbumTest.Dialogs))
            ' Gives the UI 300 ms more before the form is handed back to the caller.
            TestSupport.Pump(300)
            ' Returns the default instance from My.MyProject.Forms, the same instance whose
            ' Visible state and FlagFormShown the loop waited on, fetched on the UI thread.
            Return TestSupport.Ui(Function() My.MyProject.Forms.CommentInfo)
        End Function

        ''' <summary>閉じる (btnOK): the editor stores into the album and closes.</summary>
        Public Sub Close(ByVal ci As CommentInfo, ByVal shown As Task)
            ' Pressed only while the editor is visible, so a test that already closed it reaches
            ' the wait below without clicking a hidden form.
            If TestSupport.Ui(Function() ci.Visible) Then TestSupport.Ui(Sub() ci.btnOK.PerformClick())
            ' shown ends when the click that opened the modal editor returns; if that takes more
            ' than 30 seconds, the test fails with this message.
            Assert.True(shown.Wait(30000), "CommentInfo did not close")
            ' Waits for the album to settle after the editor has stored its data, so the
            ' assertions that follow Close read the stored arrays.
            AlbumTest.WaitIdle()
        End Sub

        ''' <summary>A responder (AlbumTest.Responders) that does act once per dialog, posted so that
        ''' the dialog's ShowDialog goes on; the dialog seen again (the answer timer ticks while act
        ''' runs) is left alone.</summary>
        Public Function Once(ByVal act As Action(Of Form)) As Action(Of Form)
            ' The set belongs to this one returned responder, so two Once calls track their forms
            ' separately. HashSet.Add returns False for a form already handled, which keeps act
            ' from running twice on one dialog.
            Dim done As New HashSet(Of Form)
            Return Sub(f)
                       ' BeginInvoke posts act onto the form's own thread and returns at once, so
                       ' the responder does not hold up the caller while the dialog's ShowDialog
                       ' is starting. act then runs inside the dialog's message loop, where
                       ' clicking btnClose ends the dialog and lets the opening call return.
                       If done.Add(f) Then f.BeginInvoke(New MethodInvoker(Sub() act(f)))
                   End Sub
        End Function

        ''' <summary>
        ''' Reads an instance field, public or not, by name on the object's runtime type; a private
        ''' field declared on a base class is not found this way. An unknown name makes GetField
        ''' return Nothing, so the GetValue call throws NullReferenceException. The value comes back
        ''' as Object for the caller to convert, as with CBool and CInt.
        ''' </summary>
        Public Function Field(ByVal o As Object, ByVal name As String) As Object
            Return o.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(o)
        End Function

        ''' <summary>The photo as the editor shows it (PicView's image).</summary>
        Public Function Shown(ByVal ci As CommentInfo) As Bitmap
            ' The new Bitmap is a copy of PicView's image, so the caller can dispose it in a Using
            ' block and read its pixels outside the UI thread without touching the image the
            ' editor draws on.
            Return TestSupport.Ui(Function() New Bitmap(ci.PicView.Image))
        End Function

        ''' <summary>The size of the album's copy of photo n.</summary>
        Public Function AlbumPictureSize(ByVal n As Integer) As Size
            ' The album keeps its photos in its temporary data folder under the names held in
            ' PicArray, indexed from 1 for the first photo. Both values are read on the UI thread.
            Dim path = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(n))
            ' The bytes are read first and decoded from a MemoryStream, so no Bitmap keeps the
            ' album's file open after the size is taken.
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
                Return b.Size
            End Using
        End Function

        ''' <summary>Answers the next file dialog with a path (its name box and its Open/Save button),
        ''' the other answers left as they are.</summary>
        Public Sub AnswerFileDialog(ByVal path As String)
            ' The current answerer is kept and chained: every dialog other than the first common
            ' file dialog falls through to it, so answers set up earlier still hold.
            Dim earlier = TestSupport.Answer
            ' done and seen live in the closure. done makes this a one-shot answer, and seen stays
            ' Nothing until the dialog first reaches this answerer, then holds that moment.
            Dim done = False, seen As Date = Nothing
            TestSupport.Answer = Function(d)
                                     If Not done AndAlso d.GetType().FullName.Contains("CommonDialog") Then
                                         ' Mono's file dialog makes the thumbnails of the folder's pictures on a thread
                                         ' of its own, and Open clicked before they are made waits for that thread for
                                         ' ever: the answer comes a second after the dialog is seen
                                         If seen = Nothing Then seen = Now
                                         ' Returning False reports no answer yet, and a later call
                                         ' tries again. For example, calls 0.2 s and 0.6 s after
                                         ' the dialog was first seen return False, and the first
                                         ' call at 1.0 s or later types the path and clicks.
                                         If (Now - seen).TotalMilliseconds < 1000 Then Return False
                                         done = True
                                         ' The name box is the first ComboBox whose text has no
                                         ' asterisk, which passes over any box showing a wildcard
                                         ' pattern. First throws if there is no such box.
                                         d.Controls.OfType(Of ComboBox)().First(Function(c) Not c.Text.Contains("*")).Text = path
                                         ' The button is found by its caption, Save or Open, so
                                         ' one answerer serves both open and save dialogs. The
                                         ' path is typed before the click so the dialog reads it
                                         ' when the button acts.
                                         d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                         ' True reports the dialog as answered; with done set, any
                                         ' later file dialog goes to the earlier answerer instead.
                                         Return True
                                     End If
                                     ' With no earlier answerer, every other dialog gets False and
                                     ' is reported unanswered.
                                     Return earlier IsNot Nothing AndAlso earlier(d)
                                 End Function
        End Sub

        ''' <summary>A JPEG of 160x120 whose EXIF holds only its shooting time (DateTimeOriginal).</summary>
        Public Function PictureWithShootingTime(ByVal path As String, ByVal time As String) As String
            ' MakePicture writes a plain 160x120 green JPEG. Its bytes are read back so that an
            ' APP1 segment with Exif data can be spliced in after the first two bytes, the JPEG
            ' start-of-image marker.
            TestSupport.MakePicture(path, 160, 120, Color.Green)
            Dim jpg = IO.File.ReadAllBytes(path)
            Dim t As New List(Of Byte)
            ' u16 and u32 append values low byte first, matching the II (little-endian) byte order
            ' of the TIFF header written below. For example, u16(&H8769) appends &H69 then &H87.
            Dim u16 = Sub(v As Integer) t.AddRange({CByte(v And &HFF), CByte(v >> 8)})
            Dim u32 = Sub(v As Integer) t.AddRange({CByte(v And &HFF), CByte((v >> 8) And &HFF), CByte((v >> 16) And &HFF), CByte(v >> 24)})
            ' TIFF header, IFD0 with the Exif IFD pointer, the Exif IFD with DateTimeOriginal
            t.AddRange(Text.Encoding.ASCII.GetBytes("II*" & Chr(0))) : u32(8)
            ' IFD0 at offset 8 has one entry: tag &H8769, type 4 (LONG), count 1, value 26, then a
            ' next-IFD offset of 0. Offsets count from the first byte of the TIFF header: 8 header
            ' bytes + 2 count bytes + 12 entry bytes + 4 next bytes = 26, where the Exif IFD
            ' starts.
            u16(1) : u16(&H8769) : u16(4) : u32(1) : u32(26) : u32(0)
            ' The Exif IFD at 26 likewise has one entry: tag &H9003, type 2 (ASCII), count 20,
            ' data at 26 + 2 + 12 + 4 = 44. The fixed count 20 fits a 19-character time such as
            ' 2024:05:06 07:08:09 plus the NUL added next.
            u16(1) : u16(&H9003) : u16(2) : u32(20) : u32(44) : u32(0)
            t.AddRange(Text.Encoding.ASCII.GetBytes(time & Chr(0)))
            Dim app1 As New List(Of Byte) From {&HFF, &HE1}
            ' The APP1 length counts its own two length bytes and the six bytes of Exif\0\0, but
            ' not the FFE1 marker. With a 19-character time, t holds 44 + 20 = 64 bytes, so len is
            ' 72.
            Dim len = 2 + 6 + t.Count
            ' The length is written high byte first, as JPEG segment lengths are, unlike the
            ' little-endian TIFF data it encloses.
            app1.AddRange({CByte(len >> 8), CByte(len And &HFF)})
            app1.AddRange(Text.Encoding.ASCII.GetBytes("Exif" & Chr(0) & Chr(0)))
            app1.AddRange(t)
            ' The segment goes between the start-of-image marker and the rest of the original
            ' file, which is overwritten in place. The path is returned so the call can sit inside
            ' a files array.
            IO.File.WriteAllBytes(path, jpg.Take(2).Concat(app1).Concat(jpg.Skip(2)).ToArray())
            Return path
        End Function

    End Module

    ''' <summary>The editor opens from the main window on an album photo; title and comment.</summary>
    Public Class CommentInfoTitleCommentTests
        Inherits AlbumTestClass


        ''' <summary>
        ''' The editor opens on photo 1 with the picture, title, comment and drawing toolbar
        ''' visible, and draws the whole photo inside PicView.
        ''' </summary>
        <Fact>
        Public Sub OpensOnTheFirstPhotoWithItsLayout()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                Assert.Equal(1, TestSupport.Ui(Function() ci.emPicNum))
                Assert.True(TestSupport.Ui(Function() ci.PicView.Visible AndAlso ci.TextTitle.Visible AndAlso ci.TextComment.Visible AndAlso ci.ToolStrip2.Visible))
                ' the whole photo fits the picture box: its black corner at the top left, red at the bottom right
                Using b = CommentInfoTest.Shown(ci)
                    ' m_PicRect is where the photo lies in the bitmap PicView shows; the next
                    ' check keeps all four edges within that bitmap.
                    Dim r = TestSupport.Ui(Function() cPublicVar.m_PicRect)
                    Assert.True(r.intLeft >= 0 AndAlso r.intTop >= 0 AndAlso r.intRight <= b.Width AndAlso r.intBottom <= b.Height, "photo outside the box")
                    ' Samples at 10% and 90% of the rectangle's width and height. For a rectangle
                    ' from 0 to 640 across, x is 64 and 576. The first point falls in the black
                    ' square at the top left and the second in the red field, which checks both
                    ' the photo's placement and its orientation.
                    Dim corner = b.GetPixel(r.intLeft + (r.intRight - r.intLeft) \ 10, r.intTop + (r.intBottom - r.intTop) \ 10)
                    Dim field = b.GetPixel(r.intLeft + (r.intRight - r.intLeft) * 9 \ 10, r.intTop + (r.intBottom - r.intTop) * 9 \ 10)
                    ' Black gives R and G under 60 and red gives R over 200 with B under 60; the
                    ' margins leave room for JPEG colour shifts.
                    Assert.True(corner.R < 60 AndAlso corner.G < 60, "corner " & corner.ToString)
                    Assert.True(field.R > 200 AndAlso field.B < 60, "field " & field.ToString)
                End Using
            Finally
                ' Closing in Finally keeps a failed assertion from leaving the modal editor open
                ' for the next test.
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ''' <summary>
        ''' Moving with btnForward or btnBack stores the boxes' text into the album arrays, indexed
        ''' by photo number, and loads the text of the photo moved to. 閉じる stores whatever was typed
        ''' last.
        ''' </summary>
        <Fact>
        Public Sub TitleAndCommentReachTheAlbumOnNextPreviousAndClose()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                TestSupport.Ui(Sub()
                                   ci.TextTitle.Text = "一枚目の題"
                                   ci.TextComment.Text = "一枚目の説明"
                                   ci.btnForward.PerformClick()
                               End Sub)
                ' After btnForward, photo 1's text is already in TitleArray(1) and
                ' CommentArray(1). The title box shows photo 2's title, which is still empty in a
                ' new album.
                Assert.Equal(2, TestSupport.Ui(Function() ci.emPicNum))
                Assert.Equal("一枚目の題", TestSupport.Ui(Function() cPublicVar.TitleArray(1)))
                Assert.Equal("一枚目の説明", TestSupport.Ui(Function() cPublicVar.CommentArray(1)))
                Assert.Equal("", TestSupport.Ui(Function() ci.TextTitle.Text))
                TestSupport.Ui(Sub()
                                   ci.TextTitle.Text = "二枚目の題"
                                   ci.btnBack.PerformClick()
                               End Sub)
                ' btnBack stores photo 2's title and reloads photo 1's, so the box shows the title
                ' that was stored earlier.
                Assert.Equal(1, TestSupport.Ui(Function() ci.emPicNum))
                Assert.Equal("一枚目の題", TestSupport.Ui(Function() ci.TextTitle.Text))
                Assert.Equal("二枚目の題", TestSupport.Ui(Function() cPublicVar.TitleArray(2)))
                ' Typed and left unstored, so only the store done by Close can put it into
                ' CommentArray(1).
                TestSupport.Ui(Sub() ci.TextComment.Text = "閉じる前の説明")
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' Read after Close: the comment typed last has replaced the one btnForward stored,
            ' while the title stored earlier is unchanged.
            Assert.Equal("閉じる前の説明", TestSupport.Ui(Function() cPublicVar.CommentArray(1)))
            Assert.Equal("一枚目の題", TestSupport.Ui(Function() cPublicVar.TitleArray(1)))
        End Sub

        ''' <summary>
        ''' btnForBeforeComment fills photo 2's comment box with photo 1's stored comment.
        ''' btnAllPictureForPresentTitle puts the current title on every photo of the album.
        ''' </summary>
        <Fact>
        Public Sub PreviousCommentIsCopiedAndTitleGoesToEveryPhoto()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                TestSupport.Ui(Sub()
                                   ci.TextComment.Text = "前の写真の説明"
                                   ci.btnForward.PerformClick()
                                   ' btnForward stores photo 1's comment first, so the copy that
                                   ' follows finds it in the album.
                                   ci.btnForBeforeComment.PerformClick()
                               End Sub)
                Assert.Equal("前の写真の説明", TestSupport.Ui(Function() ci.TextComment.Text))
                ' 全写真に入力 asks first (answered Yes)
                TestSupport.Ui(Sub()
                                   ci.TextTitle.Text = "共通の題"
                                   ' Both photos of the two-photo album get the title. The copied
                                   ' comment is still in photo 2's box when the editor closes and
                                   ' is stored for photo 2.
                                   ci.btnAllPictureForPresentTitle.PerformClick()
                               End Sub)
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Assert.Equal({"共通の題", "共通の題"}, TestSupport.Ui(Function() {cPublicVar.TitleArray(1), cPublicVar.TitleArray(2)}))
            Assert.Equal("前の写真の説明", TestSupport.Ui(Function() cPublicVar.CommentArray(2)))
        End Sub

        ' An album filling page 1 and one photo more on page 2, the title (with hideComment, the
        ' comment) shown on one of the two pages only (the other laid out by a copy of page 1's
        ' layout without it), CommentInfo opened on the first photo.
        Private Shared Function OpenWithTitleOnOnePage(ByVal titleOnPage As Integer, ByRef main As Thumbnail, ByRef shown As Task, Optional ByVal hideComment As Boolean = False) As CommentInfo
            ' Builds its own album instead of calling OpenOnNewAlbum, because the photo count
            ' depends on how many photos page 1 holds.
            main = AlbumTest.Start()
            AlbumTest.Responders("CommentInfo") = Sub(f)
                                                  End Sub
            Dim dir = TestSupport.NewFolder("ci")
            ' GetKosu(1) is the number of photos page 1 takes, and one more pushes the last photo
            ' onto page 2. For example, a page of 6 gives photos 1 to 6 on page 1 and photo 7 on
            ' page 2.
            Dim n = TestSupport.Ui(Function() cPageAttribute.GetKosu(1)) + 1
            AlbumTest.AddFiles(main, Enumerable.Range(1, n).Select(Function(i) TestSupport.MakePicture(IO.Path.Combine(dir, i & ".jpg"), 160, 120, Color.Red)).ToArray())
            TestSupport.Ui(Sub()
                               ' The shared layout tables are changed on the UI thread. tmStyle is
                               ' indexed by layout slot, picture sheet and paper flag, with the
                               ' sheet and paper read from page 1.
                               Dim pg = cPublicVar.tmPageInfo(1)
                               ' The other slot is 2 when page 1 uses slot 1 and 1 otherwise, so
                               ' it always differs from the slot page 1 itself uses.
                               Dim other = If(pg.tmLayoutStyle = 1, 2, 1)
                               ' The other slot takes page 1's style, then loses one flag below,
                               ' so the two pages differ only in whether titles or comments are
                               ' shown.
                               cPublicVar.tmStyle(other, pg.tmSelectedPicSheetNum, pg.tmFlagSelectedPaper) = cPublicVar.tmStyle(pg.tmLayoutStyle, pg.tmSelectedPicSheetNum, pg.tmFlagSelectedPaper)
                               If hideComment Then
                                   cPublicVar.tmStyle(other, pg.tmSelectedPicSheetNum, pg.tmFlagSelectedPaper).tmFlagComment = False
                                   ' With hideComment the comment goes to photo n - 1, the last
                                   ' photo on page 1. Its caller passes titleOnPage 2, which puts
                                   ' the copied style on page 1, so that page has no comment
                                   ' field.
                                   cPublicVar.CommentArray(n - 1) = "隠れた説明"
                               Else
                                   cPublicVar.tmStyle(other, pg.tmSelectedPicSheetNum, pg.tmFlagSelectedPaper).tmFlagTitle = False
                               End If
                               ' 3 - titleOnPage is the page that gets the copied style:
                               ' titleOnPage 1 changes page 2, and titleOnPage 2 changes page 1.
                               cPublicVar.tmPageInfo(3 - titleOnPage).tmLayoutStyle = other
                           End Sub)
            ' Checks that photo n really falls on page 2 before the editor opens.
            Assert.Equal(2, TestSupport.Ui(Function() cPageAttribute.GetPicPageNum(n)))
            Return CommentInfoTest.Open(main, shown)
        End Function

        ' 最後へ from a page with titles to one without: the title typed keeps to its photo.
        <Fact>
        Public Sub TitleTypedIsKeptOnMovingToTheLastPhotoOnAPageWithoutTitles()
            ' titleOnPage 1 gives page 1 titles and page 2 none. Photo 1's title is typed on page
            ' 1, then btnLast jumps to photo n on page 2.
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = OpenWithTitleOnOnePage(1, main, shown)
            Try
                TestSupport.Ui(Sub()
                                   ci.TextTitle.Text = "一枚目の題"
                                   ci.btnLast.PerformClick()
                               End Sub)
                ' emPageNum 2 confirms that the editor moved to the page whose layout has no
                ' title.
                Assert.Equal(2, TestSupport.Ui(Function() ci.emPageNum))
                Assert.Equal("一枚目の題", TestSupport.Ui(Function() cPublicVar.TitleArray(1)))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ' 最初へ from a page with titles to one without: the title typed keeps to its photo.
        <Fact>
        Public Sub TitleTypedIsKeptOnMovingToTheFirstPhotoOnAPageWithoutTitles()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            ' With titleOnPage 2 the titled page is page 2, so the title is typed on the last
            ' photo and btnFirst moves back to page 1, which has no titles.
            Dim ci = OpenWithTitleOnOnePage(2, main, shown)
            Dim last = 0
            Try
                TestSupport.Ui(Sub() ci.btnLast.PerformClick())
                ' last holds the number of the last photo, which is n, read from the editor after
                ' btnLast.
                last = TestSupport.Ui(Function() ci.emPicNum)
                TestSupport.Ui(Sub()
                                   ci.TextTitle.Text = "最後の題"
                                   ci.btnFirst.PerformClick()
                               End Sub)
                Assert.Equal(1, TestSupport.Ui(Function() ci.emPicNum))
                ' The title is stored under the number of the photo it was typed for, not under
                ' photo 1, the photo moved to.
                Assert.Equal("最後の題", TestSupport.Ui(Function() cPublicVar.TitleArray(last)))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ' 前コメント on the first photo of page 2, the photo before it on a page without comments:
        ' the comment typed afterwards keeps to its photo.
        <Fact>
        Public Sub CommentTypedAfterCopyingFromAPageWithoutCommentsIsKept()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            ' hideComment with titleOnPage 2: page 1's style has no comments, and photo n - 1
            ' carries 隠れた説明.
            Dim ci = OpenWithTitleOnOnePage(2, main, shown, hideComment:=True)
            ' The same n the helper used, one more than page 1 holds.
            Dim n = TestSupport.Ui(Function() cPageAttribute.GetKosu(1)) + 1
            Try
                TestSupport.Ui(Sub()
                                   ' The loop clicks n - 1 times, moving from photo 1 to photo n,
                                   ' the first photo of page 2. btnForBeforeComment then copies
                                   ' from photo n - 1, whose page hides comments, before the new
                                   ' comment is typed over it.
                                   For i = 2 To n : ci.btnForward.PerformClick() : Next
                                   ci.btnForBeforeComment.PerformClick()
                                   ci.TextComment.Text = "最後の説明"
                               End Sub)
                Assert.Equal(n, TestSupport.Ui(Function() ci.emPicNum))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' What Close stores for photo n is the typed comment, not the copied one.
            Assert.Equal("最後の説明", TestSupport.Ui(Function() cPublicVar.CommentArray(n)))
        End Sub

        ' On a page of layout 3 (its own comment column) a comment font size that fits the column
        ' is taken from the size box.
        <Fact>
        Public Sub FittingCommentFontSizeIsTakenOnALayout3Page()
            ' Builds a one-photo album and gives page 1 a copy of its own style in slot 2, which
            ' GetLayoutStyle then reports as 3.
            Dim main = AlbumTest.Start()
            AlbumTest.Responders("CommentInfo") = Sub(f)
                                                  End Sub
            Dim dir = TestSupport.NewFolder("ci")
            AlbumTest.AddFiles(main, {TestSupport.MakePicture(IO.Path.Combine(dir, "a.jpg"), 160, 120, Color.Red)})
            TestSupport.Ui(Sub()
                               Dim pg = cPublicVar.tmPageInfo(1)
                               cPublicVar.tmStyle(2, pg.tmSelectedPicSheetNum, pg.tmFlagSelectedPaper) = cPublicVar.tmStyle(pg.tmLayoutStyle, pg.tmSelectedPicSheetNum, pg.tmFlagSelectedPaper)
                               cPublicVar.tmPageInfo(1).tmLayoutStyle = 2
                           End Sub)
            Assert.Equal(3, TestSupport.Ui(Function() cPageAttribute.GetLayoutStyle(1)))
            Dim shown As Task = Nothing
            Dim ci = CommentInfoTest.Open(main, shown)
            Try
                ' A press and release on the comment box comes before the size choice, so the size
                ' box acts on the comment.
                PictureEditorTests.Mouse(ci.TextComment, "MouseDown", 5, 5)
                PictureEditorTests.Mouse(ci.TextComment, "MouseUp", 5, 5)
                ' Picks a size different from the current one, 8 if it is already 7 and 7
                ' otherwise, so the assertion can only pass if the new choice was taken.
                Dim size = If(TestSupport.Ui(Function() CInt(CommentInfoTest.Field(ci, "CommentInfoCommentFontSize"))) = 7, 8, 7)
                ' The index size - 6 treats the combo's entries as running upward from 6 one point
                ' apart: 7 is index 1 and 8 is index 2.
                TestSupport.Ui(Sub() ci.ComboFontSize2.SelectedIndex = size - 6)
                ' Read back by reflection from the editor's CommentInfoCommentFontSize field.
                Assert.Equal(size, TestSupport.Ui(Function() CInt(CommentInfoTest.Field(ci, "CommentInfoCommentFontSize"))))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ' A right click on the title box gives it the text menu (前タイトルを入力,
        ' 登録単語の編集).
        <Fact>
        Public Sub RightClickOnTheTitleGivesItsTextMenu()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' A right-button press alone attaches mnuTextEdit as the title box's
                ' ContextMenuStrip; Assert.Same requires that exact menu instance.
                PictureEditorTests.Mouse(ci.TextTitle, "MouseDown", 5, 5, MouseButtons.Right)
                Assert.Same(TestSupport.Ui(Function() ci.mnuTextEdit), TestSupport.Ui(Function() ci.TextTitle.ContextMenuStrip))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

    End Class

    ''' <summary>Autoshapes drawn and moved on the photo with the mouse.</summary>
    Public Class CommentInfoAutoShapeTests
        Inherits AlbumTestClass


        ''' <summary>
        ''' Shape coordinates are stored in photo units: stored = PicView pixels / PageScale. For
        ''' example, at a scale of 0.5 a press at x 100 is stored as 200. Each range allows ±1 for
        ''' rounding.
        ''' </summary>
        <Fact>
        Public Sub RectangleDrawnThenDraggedReachesTheAlbum()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim scale As Single
            Try
                scale = TestSupport.Ui(Function() ci.PageScale)
                ' The rectangle tool is chosen, then a press at (100, 80) and a move and release
                ' at (300, 240) draw one rectangle.
                TestSupport.Ui(Sub() ci.長方形ToolStripButton2.PerformClick())
                PictureEditorTests.Mouse(ci.PicView, "MouseDown", 100, 80)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 300, 240)
                PictureEditorTests.Mouse(ci.PicView, "MouseUp", 300, 240)
                ' colRect(0) holds the shapes on the photo, while the mamezu test reads
                ' colRect(1). The first shape is keyed by the string "1".
                Assert.Equal(1, TestSupport.Ui(Function() mRectObject.colRect(0).Count))
                Dim r As cRect = TestSupport.Ui(Function() mRectObject.colRect(0)("1"))
                Dim x1 = TestSupport.Ui(Function() r.PX1), y1 = TestSupport.Ui(Function() r.PY1)
                Assert.InRange(x1, 100 / scale - 1, 100 / scale + 1)
                ' pressed inside, dragged 60 right and 40 down
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 200, 160, MouseButtons.None)
                ' The move without buttons just before this press puts the pointer over the
                ' rectangle first. The drag then goes in two steps to (260, 200), 60 right and 40
                ' down.
                PictureEditorTests.Mouse(ci.PicView, "MouseDown", 200, 160)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 230, 180)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 260, 200)
                PictureEditorTests.Mouse(ci.PicView, "MouseUp", 260, 200)
                r = TestSupport.Ui(Function() mRectObject.colRect(0)("1"))
                ' The 60 and 40 view pixels become 60 / PageScale and 40 / PageScale in stored
                ' units.
                Assert.InRange(TestSupport.Ui(Function() r.PX1) - x1, 60 / scale - 1, 60 / scale + 1)
                Assert.InRange(TestSupport.Ui(Function() r.PY1) - y1, 40 / scale - 1, 40 / scale + 1)
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' the album keeps it as photo 1's rectangle, where it was dropped
            Assert.Equal(1, TestSupport.Ui(Function() cAlbumObjectArray.RectArray(0, 1)))
            ' RectArray(0, 1) counts photo 1's rectangles in the album. m_colRect(0) holds the
            ' album's copy, whose left edge stays where the drag left it: (100 + 60) / PageScale.
            Dim a As cRect = TestSupport.Ui(Function() cAlbumObjectDraw.m_colRect(0)("1"))
            Assert.InRange(TestSupport.Ui(Function() a.PX1), (100 + 60) / scale - 1, (100 + 60) / scale + 1)
        End Sub

        ' After オートシェイプをすべて選択 the toolbar's グループ化 groups the shapes.
        <Fact>
        Public Sub ToolbarGroupsAllSelectedShapes()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' Two shapes are drawn: a rectangle over (100, 80)-(300, 240) and an ellipse 100
                ' pixels further right and down, over (200, 180)-(400, 340).
                For Each b In {ci.長方形ToolStripButton2, ci.楕円ToolStripButton2}
                    Dim o = If(b Is ci.長方形ToolStripButton2, 0, 100)
                    TestSupport.Ui(Sub() b.PerformClick())
                    PictureEditorTests.Mouse(ci.PicView, "MouseDown", 100 + o, 80 + o)
                    PictureEditorTests.Mouse(ci.PicView, "MouseMove", 300 + o, 240 + o)
                    PictureEditorTests.Mouse(ci.PicView, "MouseUp", 300 + o, 240 + o)
                Next
                ' Selecting all shapes enables the group button. GroupNum(0) = 1 then shows a
                ' single group made from both.
                TestSupport.Ui(Sub() ci.mnuAllObjectSelect.PerformClick())
                Assert.True(TestSupport.Ui(Function() ci.グループ化ToolStripButton2.Enabled))
                TestSupport.Ui(Sub() ci.グループ化ToolStripButton2.PerformClick())
                Assert.Equal(1, TestSupport.Ui(Function() mGroupObject.GroupNum(0)))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        ' A line dragged so that it runs over the photo's right edge still lies on the photo: it
        ' stays with the photo when the editor closes (the edge test works in pixels of a few
        ' hundred).
        <Fact>
        Public Sub LineDraggedOverThePhotoEdgeStaysWithThePhoto()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                TestSupport.Ui(Sub() ci.直線ToolStripButton2.PerformClick())
                ' The line runs from (100, 80) to (1000, 740). Its midpoint, (550, 410), is where
                ' the hover and press below pick it up.
                PictureEditorTests.Mouse(ci.PicView, "MouseDown", 100, 80)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 1000, 740)
                PictureEditorTests.Mouse(ci.PicView, "MouseUp", 1000, 740)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 550, 410, MouseButtons.None)
                PictureEditorTests.Mouse(ci.PicView, "MouseDown", 550, 410)
                ' Dragging 600 pixels right in two steps carries the line's end past PicView's
                ' right edge.
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 850, 410)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 1150, 410)
                PictureEditorTests.Mouse(ci.PicView, "MouseUp", 1150, 410)
                Dim l As cLine = TestSupport.Ui(Function() mLineObject.colLine(0)("1"))
                ' PX2 * PageScale turns the stored end back into view pixels; a value above
                ' PicView.Width puts the end outside the box.
                Assert.True(TestSupport.Ui(Function() l.PX2) * TestSupport.Ui(Function() ci.PageScale) > TestSupport.Ui(Function() ci.PicView.Width))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' With one end off the photo, the album still keeps the line for photo 1.
            Assert.Equal(1, TestSupport.Ui(Function() cAlbumObjectArray.LineArray(0, 1)))
        End Sub

        ' With the one drawn rectangle selected, moving over the pen style panel clears the other
        ' boxes of its five without running past the last one.
        <Fact>
        Public Sub PenStylePanelIsCrossedWithOneShapeSelected()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                TestSupport.Ui(Sub() ci.長方形ToolStripButton2.PerformClick())
                PictureEditorTests.Mouse(ci.PicView, "MouseDown", 100, 80)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", 300, 240)
                PictureEditorTests.Mouse(ci.PicView, "MouseUp", 300, 240)
                ' With the rectangle just drawn still selected, PenStyle(4), the last of five
                ' boxes indexed 0 to 4, is marked gray so its clearing shows.
                TestSupport.Ui(Sub() ci.PenStyle(4).BackColor = Color.Gray)
                ' A move without buttons at the panel's corner resets the boxes to
                ' SystemColors.Control. Finding box 4 reset covers the last one without an index
                ' error.
                PictureEditorTests.Mouse(ci.PanelPenStyle, "MouseMove", 2, 2, MouseButtons.None)
                Assert.Equal(SystemColors.Control, TestSupport.Ui(Function() ci.PenStyle(4).BackColor))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

    End Class


    ''' <summary>A mamezu (small sketch) for a photo taken from a file.</summary>
    Public Class CommentInfoMamezuTests
        Inherits AlbumTestClass


        <Fact>
        Public Sub MamezuOpenedFromAFileIsKeptForThePhoto()
            ' The sketch is an 80x60 yellow bitmap; the later checks look for this size and this
            ' colour.
            Dim sketch = TestSupport.MakePicture(IO.Path.Combine(TestSupport.NewFolder("mz"), "sketch.bmp"), 80, 60, Color.Yellow)
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' The answer is armed before the button, because the button opens the file dialog
                ' and the answer must already be waiting when the dialog appears.
                CommentInfoTest.AnswerFileDialog(sketch)
                TestSupport.Ui(Sub() ci.btnMamezuOpenFile.PerformClick())
                ' After the load, emMamezuPicArray names the loaded sketch and is no longer empty.
                Assert.NotEqual("", TestSupport.Ui(Function() ci.emMamezuPicArray))
                ' A rectangle drawn on it while 豆図 is off in the pane, at the sketch's own scale
                TestSupport.Ui(Sub() ci.長方形ToolStripButton2.PerformClick())
                PictureEditorTests.Mouse(ci.ExMamezu, "MouseDown", 20, 20)
                PictureEditorTests.Mouse(ci.ExMamezu, "MouseMove", 60, 50)
                PictureEditorTests.Mouse(ci.ExMamezu, "MouseUp", 60, 50)
                ' Shapes drawn on the sketch go to colRect(1). PX1 * MamezuPageScale maps the
                ' stored left back to pane pixels, which must be 20 within ±1.
                Dim r As cRect = TestSupport.Ui(Function() mRectObject.colRect(1)("1"))
                Assert.InRange(TestSupport.Ui(Function() r.PX1 * ci.MamezuPageScale), 19, 21)
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' After Close, the album records the sketch's file name and a shown flag for photo 1.
            Dim name = TestSupport.Ui(Function() cAlbumMamezuArray.MamezuPicArray(1))
            Assert.NotEqual("", name)
            Assert.True(TestSupport.Ui(Function() cAlbumMamezuArray.MamezuShowArray(1)))
            ' The kept copy lives in the album's temp data folder under MamezuFolder. At 80x60 it
            ' has the sketch's own size, not the size of the pane's scaled picture.
            Dim kept = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder & name)
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(kept)))
                Assert.Equal(New Size(80, 60), b.Size)
            End Using
            ' with 豆図 on, the album pane shows it in the photo's comment box
            TestSupport.Ui(Sub() main.CheckMamezu.Checked = True)
            ' With 豆図 checked on the main window, ExMamezu(0), the first photo's box, shows the
            ' sketch. Its centre must be yellow: R and G over 200 and B under 80.
            AlbumTest.WaitIdle()
            Using b = TestSupport.Ui(Function() New Bitmap(main.ExMamezu(0).Image))
                Dim c = b.GetPixel(b.Width \ 2, b.Height \ 2)
                Assert.True(c.R > 200 AndAlso c.G > 200 AndAlso c.B < 80, c.ToString())
            End Using
        End Sub

        ' A photo whose 豆図 is kept but not shown: the editor opened and closed on it leaves the
        ' file in the album.
        <Fact>
        Public Sub HiddenMamezuFileOutlivesTheEditor()
            Dim sketch = TestSupport.MakePicture(IO.Path.Combine(TestSupport.NewFolder("mz"), "sketch.bmp"), 80, 60, Color.Yellow)
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                CommentInfoTest.AnswerFileDialog(sketch)
                ' The sketch is loaded and the editor closed straight away, so a name and a file
                ' are kept for photo 1.
                TestSupport.Ui(Sub() ci.btnMamezuOpenFile.PerformClick())
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Dim name = TestSupport.Ui(Function() cAlbumMamezuArray.MamezuPicArray(1))
            Dim kept = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder & name)
            Assert.True(IO.File.Exists(kept), kept)
            ' Only the shown flag is cleared; the editor is then opened and closed with nothing
            ' done in between.
            TestSupport.Ui(Sub() cAlbumMamezuArray.MamezuShowArray(1) = False)
            ci = CommentInfoTest.Open(main, shown)
            CommentInfoTest.Close(ci, shown)
            ' Both the name and the file survive the round trip through the editor while the
            ' sketch is hidden.
            Assert.Equal(name, TestSupport.Ui(Function() cAlbumMamezuArray.MamezuPicArray(1)))
            Assert.True(IO.File.Exists(kept), kept)
        End Sub

    End Class

    ''' <summary>A stamp (撮影日 or a text) written onto photos by frmCommentInfoPicInfoFormat.</summary>
    Public Class CommentInfoStampTests
        Inherits AlbumTestClass


        ''' <summary>
        ''' Reads the editor's horizontal text boxes in collection index and returns the strText of
        ''' each one whose PicInfo flag is set, that is, the stamps. The values are Objects, so both
        ''' members are read late-bound.
        ''' </summary>
        Private Shared Function Stamps(ByVal index As Integer) As String()
            Return TestSupport.Ui(Function() mYokoTextBoxObject.colYokoTextBox(index).Values.Cast(Of Object)().
                                             Where(Function(o) CBool(o.PicInfo)).Select(Function(o) CStr(o.strText)).ToArray())
        End Function

        <Fact>
        Public Sub TextStampFromTheEditorIsOnThePhoto()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' Once answers the stamp dialog a single time: OptInfo1 picks a text stamp,
                ' btnPicInfoSet applies 第1工区, and btnClose ends the dialog.
                AlbumTest.Responders("frmCommentInfoPicInfoFormat") = CommentInfoTest.Once(Sub(f)
                                                                                           Dim d = CType(f, frmCommentInfoPicInfoFormat)
                                                                                           d.OptInfo1.Checked = True
                                                                                           d.TextFormat.Text = "第1工区"
                                                                                           d.btnPicInfoSet.PerformClick()
                                                                                           d.btnClose.PerformClick()
                                                                                       End Sub)
                ' mnuSATUEIBI opens the stamp dialog modally. Its click returns only after the
                ' posted answer has closed the dialog, so Stamps can be read at once.
                TestSupport.Ui(Sub() ci.mnuSATUEIBI.PerformClick())
                Assert.Equal({"第1工区"}, Stamps(0))
            Finally
                ' Removed in Finally so that a later frmCommentInfoPicInfoFormat dialog is not
                ' answered by this responder.
                AlbumTest.Responders.Remove("frmCommentInfoPicInfoFormat")
                CommentInfoTest.Close(ci, shown)
            End Try
            ' After Close, the album counts one horizontal text box for photo 1: the stamp.
            Assert.Equal(1, TestSupport.Ui(Function() cAlbumObjectArray.YokoTextBoxArray(0, 1)))
        End Sub

        <Fact>
        Public Sub ShootingDateStampFromTheMainWindowNeedsTheExifDate()
            Dim dir = TestSupport.NewFolder("st")
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            ' Photo 1 carries an EXIF shooting time and photo 2, a plain red JPEG, carries none.
            ' The editor is opened only to build the album and is closed at once.
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown, {CommentInfoTest.PictureWithShootingTime(IO.Path.Combine(dir, "d.jpg"), "2024:05:06 07:08:09"),
                                                                 TestSupport.MakePicture(IO.Path.Combine(dir, "n.jpg"), 160, 120, Color.Red)})
            CommentInfoTest.Close(ci, shown)
            ' every photo of the album, stamped with the date from its EXIF
            AlbumTest.Responders("frmCommentInfoPicInfoFormat") = CommentInfoTest.Once(Sub(f)
                                                                                       ' OptInfo0 picks the shooting date and OptTarget1
                                                                                       ' the whole album. The answer is armed before the
                                                                                       ' main window's toolbar button opens the dialog.
                                                                                       Dim d = CType(f, frmCommentInfoPicInfoFormat)
                                                                                       d.OptInfo0.Checked = True
                                                                                       d.OptTarget1.Checked = True
                                                                                       d.btnPicInfoSet.PerformClick()
                                                                                       d.btnClose.PerformClick()
                                                                                   End Sub)
            Try
                TestSupport.Ui(Sub() main.撮影日等の挿入削除ToolStripButton2.PerformClick())
                ' The stamp comes from the main window, not the editor. WaitIdle lets the album
                ' finish before its objects are read.
                AlbumTest.WaitIdle()
            Finally
                AlbumTest.Responders.Remove("frmCommentInfoPicInfoFormat")
            End Try
            ' Photo 1's horizontal text boxes in the album, filtered to stamps; exactly one is
            ' expected.
            Dim texts = TestSupport.Ui(Function() cAlbumObjectDraw.m_colYokoTextBox(0).Values.Cast(Of Object)().Where(Function(o) CBool(o.PicInfo)).Select(Function(o) CStr(o.strText)).ToArray())
            Assert.Equal(1, texts.Length)
            ' the date in the era or the western calendar, as the date format is set (令和6年05月06日)
            Assert.Matches("(2024|令和6)\D+0?5\D+0?6", texts(0))
            ' The pattern needs 2024 or 令和6, then non-digits, 5 with an optional leading zero,
            ' non-digits, and 6 the same way. Both 2024/05/06 and 令和6年5月6日 match. Photo 1 gets the
            ' stamp, while photo 2, which has no EXIF date, gets none.
            Assert.Equal(1, TestSupport.Ui(Function() cAlbumObjectArray.YokoTextBoxArray(0, 1)))
            Assert.Equal(0, TestSupport.Ui(Function() cAlbumObjectArray.YokoTextBoxArray(0, 2)))
        End Sub

    End Class

    ''' <summary>The slide show steps through the album's photos until stopped.</summary>
    Public Class CommentInfoSlideShowTests
        Inherits AlbumTestClass


        <Fact>
        Public Sub SlideShowMovesOnAtTheSetIntervalUntilStopped()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' Press arms the answer to frmSlideShowSetting before its button is clicked:
                ' numInterval is set to 0.5 seconds, then OK.
                PictureEditorTests.Press(Of frmSlideShowSetting)("OK", Sub(d) CType(d, frmSlideShowSetting).numInterval.Value = 0.5D)
                TestSupport.Ui(Sub() ci.スライドショー設定ToolStripButton1.PerformClick())
                ' The interval is kept in milliseconds, so 0.5 seconds becomes 500.
                Assert.Equal(500.0!, TestSupport.Ui(Function() cPublicVar.m_SlideShowInterval))
                TestSupport.Ui(Sub() ci.スライドショー前方ToolStripButton1.PerformClick())
                Dim until = Date.Now.AddSeconds(10)
                ' Waits up to 10 seconds, pumping in 100 ms steps, for the show to move off photo
                ' 1.
                Do While TestSupport.Ui(Function() ci.emPicNum) = 1 AndAlso Date.Now < until
                    TestSupport.Pump(100)
                Loop
                TestSupport.Ui(Sub() ci.スライドショー停止ToolStripButton1.PerformClick())
                Dim stopped = TestSupport.Ui(Function() ci.emPicNum)
                Assert.True(stopped > 1)
                ' After the stop, 1.5 seconds covers three 500 ms intervals. An unchanged photo
                ' number shows that the show no longer moves on.
                TestSupport.Pump(1500)
                Assert.Equal(stopped, TestSupport.Ui(Function() ci.emPicNum))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

    End Class

    ''' <summary>The photo's EXIF rows copied and pasted into its comment.</summary>
    Public Class CommentInfoExifTests
        Inherits AlbumTestClass


        <Fact>
        Public Sub ExifCopiedIntoTheCommentReachesTheAlbum()
            Dim dir = TestSupport.NewFolder("ex")
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            ' A single photo whose EXIF holds 2024:05:06 07:08:09, so the album has no photo 2.
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown, {CommentInfoTest.PictureWithShootingTime(IO.Path.Combine(dir, "d.jpg"), "2024:05:06 07:08:09")})
            Try
                ' the 情報 tab shows the rows
                TestSupport.Ui(Sub()
                                   ' Tab index 1 is the 情報 tab. btnExifCopy copies its rows and
                                   ' Paste puts them into the comment box, all in one UI call.
                                   ci.SSTab1.SelectedIndex = 1
                                   ci.btnExifCopy.PerformClick()
                                   ci.TextComment.Paste()
                               End Sub)
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Dim comment = TestSupport.Ui(Function() cPublicVar.CommentArray(1))
            ' Each row is a name and a value separated by a tab; the date row supplies 2024.
            Assert.Contains("ファイル名" & vbTab & "d.jpg", comment)
            Assert.Contains("2024", comment)
        End Sub

    End Class

    ''' <summary>GPS data added to the photo's EXIF from the editor, then deleted.</summary>
    Public Class CommentInfoGpsTests
        Inherits AlbumTestClass


        <Fact>
        Public Sub GpsAddedInTheEditorIsInThePhotoAndCanBeDeleted()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            ' path is the album's copy of photo 1, the file the GPS data is written to and read
            ' back from.
            Dim path = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(1))
            Try
                ' The answer is armed before btnAddGPSData: latitude 35°30'0", longitude
                ' 139°45'36", and direction 45 and altitude 25 switched on.
                PictureEditorTests.Press(Of frmGPSAdd)("OK", Sub(d)
                                                                 Dim g = CType(d, frmGPSAdd)
                                                                 g.numIDODeg.Value = 35 : g.numIDOMin.Value = 30 : g.numIDOSec.Value = 0
                                                                 g.numKEIDODeg.Value = 139 : g.numKEIDOMin.Value = 45 : g.numKEIDOSec.Value = 36
                                                                 g.chkDirection.Checked = True : g.numDirection.Value = 45
                                                                 g.chkAltitude.Checked = True : g.numAltitude.Value = 25
                                                             End Sub)
                TestSupport.Ui(Sub()
                                   ci.SSTab1.SelectedIndex = 1
                                   ci.btnAddGPSData.PerformClick()
                               End Sub)
                ' opened again and OK without a change: the photo's GPS stays as it was
                PictureEditorTests.Press(Of frmGPSAdd)("OK")
                TestSupport.Ui(Sub() ci.btnAddGPSData.PerformClick())
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Dim ido, keido As Single
            ' 35°30' is 35 + 30 / 60 = 35.5 degrees; the range allows for rounding in Single.
            Assert.True(TestSupport.Ui(Function() cGPS.GetGPSIDOKEIDOInfo(path, ido, keido, "", "", "")))
            Assert.InRange(ido, 35.49, 35.51)
            ' A buffer of 300 NUL characters for GetGPSIDOKEIDO; the readable GPS text checked
            ' below is read from it.
            Dim info = New String(ChrW(0), 300)
            TestSupport.Ui(Sub() cDrawPicture.GetGPSIDOKEIDO(path, info))
            Assert.Contains("139度45分36.00秒", info)
            Assert.Contains("高度 : 25m", info)
            Assert.Contains("撮影方向 : 45度(真北)", info)
            ' The 削除 answer to the delete confirmation is armed before the call that asks for it.
            PictureEditorTests.Press(Of frmGPSDeleteVerify)("削除")
            ' as the image viewer deletes it (ImageView.Members.vb; for one photo the function returns False)
            TestSupport.Ui(Sub() cGPS.DeleteGPSData(path, IO.File.GetLastWriteTime(path)))
            ' Once the data is deleted, reading the position returns False.
            Assert.False(TestSupport.Ui(Function() cGPS.GetGPSIDOKEIDOInfo(path, ido, keido, "", "", "")))
        End Sub

        ' A position on a whole minute opens as the photo holds it, and OK without a change keeps it.
        <Fact>
        Public Sub WholeMinuteOpensAsThePhotoHoldsIt()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim path = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(1))
            Dim minute As Decimal
            Try
                ' 35°41'0" is a whole minute with zero seconds; only the degrees of the longitude
                ' are set.
                PictureEditorTests.Press(Of frmGPSAdd)("OK", Sub(d)
                                                                 Dim g = CType(d, frmGPSAdd)
                                                                 g.numIDODeg.Value = 35 : g.numIDOMin.Value = 41 : g.numIDOSec.Value = 0
                                                                 g.numKEIDODeg.Value = 139
                                                             End Sub)
                TestSupport.Ui(Sub()
                                   ci.SSTab1.SelectedIndex = 1
                                   ci.btnAddGPSData.PerformClick()
                               End Sub)
                ' The second open reads the minute box as the dialog shows it, and OK then writes
                ' without a change.
                PictureEditorTests.Press(Of frmGPSAdd)("OK", Sub(d) minute = CType(d, frmGPSAdd).numIDOMin.Value)
                TestSupport.Ui(Sub() ci.btnAddGPSData.PerformClick())
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' The minute shown on reopening is 41, and the text written afterwards still reads 41
            ' minutes 0.00 seconds.
            Assert.Equal(41D, minute)
            Dim info = New String(ChrW(0), 300)
            TestSupport.Ui(Sub() cDrawPicture.GetGPSIDOKEIDO(path, info))
            Assert.Contains("35度41分0.00秒", info)
        End Sub

        ' OK writes the number a box shows: 分 typed 5 and left, then 7 typed over it, writes 7.
        <Fact>
        Public Sub NumberTypedLastIsWhatOKWrites()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim path = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(1))
            Try
                PictureEditorTests.Press(Of frmGPSAdd)("OK", Sub(d)
                                                                 Dim g = CType(d, frmGPSAdd)
                                                                 g.numIDODeg.Value = 35 : g.numKEIDODeg.Value = 139
                                                                 ' The editable text of numIDOMin is the TextBox
                                                                 ' child of the NumericUpDown.
                                                                 Dim box = g.numIDOMin.Controls.OfType(Of TextBox)().First()
                                                                 box.Text = "4" : box.Text = "5"
                                                                 ' OnLostFocus is protected, so it is called by
                                                                 ' reflection to commit 5 as if focus had left the
                                                                 ' box.
                                                                 GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
                                                                 ' 7 is typed over 5 without leaving the box; OK must
                                                                 ' still write 7, giving 35度7分.
                                                                 box.Text = "7"
                                                             End Sub)
                TestSupport.Ui(Sub()
                                   ci.SSTab1.SelectedIndex = 1
                                   ci.btnAddGPSData.PerformClick()
                               End Sub)
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Dim info = New String(ChrW(0), 300)
            TestSupport.Ui(Sub() cDrawPicture.GetGPSIDOKEIDO(path, info))
            Assert.Contains("35度7分", info)
        End Sub

    End Class

    ''' <summary>An image correction made in the editor, undone, made again and kept.</summary>
    Public Class CommentInfoCorrectionTests
        Inherits AlbumTestClass


        <Fact>
        Public Sub BrightnessIsUndoneAndOtherwiseWrittenOnClose()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim before As Color
            Try
                ' before is the pixel at (120, 90) of the editor's working bitmap, read through
                ' PictureEditorTests.Pixels before any correction.
                before = PictureEditorTests.Pixels(TestSupport.Ui(Function() ci.hBitmap)).GetPixel(120, 90)
                ' The first NumericUpDown of the correction dialog is set to 20 before OK is
                ' pressed.
                PictureEditorTests.Press(Of frmArrange)("OK", Sub(d) d.Controls.OfType(Of NumericUpDown)().First().Value = 20)
                TestSupport.Ui(Sub() ci.明るさコントラストガンマ補正ToolStripButton4.PerformClick())
                Dim brighter = PictureEditorTests.Pixels(TestSupport.Ui(Function() ci.hBitmap)).GetPixel(120, 90)
                ' The green channel must rise by more than 20.
                Assert.True(brighter.G > before.G + 20, before.ToString & " " & brighter.ToString)
                TestSupport.Ui(Sub() ci.アンドゥToolStripButton4.PerformClick())
                ' Undo must restore the exact original ARGB. Redo then reapplies the correction,
                ' which Close writes to the album's file.
                Assert.Equal(before.ToArgb(), PictureEditorTests.Pixels(TestSupport.Ui(Function() ci.hBitmap)).GetPixel(120, 90).ToArgb())
                TestSupport.Ui(Sub() ci.リドゥToolStripButton4.PerformClick())
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Dim path = TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath & cPublicVar.PicArray(1))
            ' The album's copy, decoded from memory, keeps the brighter pixel.
            Using b As New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
                Assert.True(b.GetPixel(120, 90).G > before.G + 20)
            End Using
        End Sub

    End Class

    ''' <summary>A dimension, a survey pole and a lead line placed on the photo by clicks.</summary>
    Public Class CommentInfoMeasureTests
        Inherits AlbumTestClass


        ''' <summary>
        ''' A press and release at the same point in PicView, with the left button unless another is
        ''' given.
        ''' </summary>
        Private Shared Sub Click(ByVal ci As CommentInfo, ByVal x As Integer, ByVal y As Integer, Optional ByVal b As MouseButtons = MouseButtons.Left)
            PictureEditorTests.Mouse(ci.PicView, "MouseDown", x, y, b)
            PictureEditorTests.Mouse(ci.PicView, "MouseUp", x, y, b)
        End Sub

        <Fact>
        Public Sub DimensionPoleAndLeadAreKeptForThePhoto()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' dimension: two points, right click, then the height of the line; its value asked for
                PictureEditorTests.Press(Of frmMeasureDraw)("OK", Sub(d) CType(d, frmMeasureDraw).chkDrawMeasure.Checked = True)
                PictureEditorTests.Press(Of frmMeasureValue)("OK", Sub(d) CType(d, frmMeasureValue).GridValue.Rows(0).Cells(1).Value = "2.5")
                TestSupport.Ui(Sub() ci.寸法作図ToolStripButton5.PerformClick())
                ' Points (200, 400) and (600, 400) are 400 pixels apart. The right click ends the
                ' line, and (400, 340) sets its height 60 pixels above.
                Click(ci, 200, 400)
                Click(ci, 600, 400)
                Click(ci, 600, 400, MouseButtons.Right)
                Click(ci, 400, 340)
                Assert.Equal(1, TestSupport.Ui(Function() mMeasureObject.MeasureNum(0)))
                ' Point(0) as text starts with the typed value, 2.5.
                Assert.StartsWith("2.5", TestSupport.Ui(Function() CStr(mMeasureObject.colMeasure(0)("1").Point(0))))
                ' survey pole: its two ends
                PictureEditorTests.Press(Of frmPoleSelect)("OK")
                TestSupport.Ui(Sub() ci.測量ポールToolStripButton5.PerformClick())
                ' The pole's ends are at (300, 100) and (300, 500), 400 pixels apart vertically.
                Click(ci, 300, 100)
                Click(ci, 300, 500)
                Assert.Equal(1, TestSupport.Ui(Function() mPoleObject.PoleNum(0)))
                ' lead line: tip, start and direction of its text
                PictureEditorTests.Press(Of frmLeadSetting)("OK")
                TestSupport.Ui(Sub() ci.引き出し線ToolStripButton5.PerformClick())
                ' The tip is at (700, 200), the start at (800, 120), and the text runs towards
                ' (900, 120).
                Click(ci, 700, 200)
                Click(ci, 800, 120)
                Click(ci, 900, 120)
                Assert.Equal(1, TestSupport.Ui(Function() mLeadObject.LeadNum(0)))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' After Close, each of the three kinds counts one object for photo 1.
            Assert.Equal({1, 1, 1}, TestSupport.Ui(Function() {cAlbumObjectArray.MeasureArray(0, 1), cAlbumObjectArray.PoleArray(0, 1), cAlbumObjectArray.LeadArray(0, 1)}))
        End Sub

        ' A slanted text without its leader (文字入力(傾斜文字対応), the line hidden) is a label of one
        ' point and its text: it stays with the photo when the editor closes.
        <Fact>
        Public Sub TextOnlyLabelIsKeptForThePhoto()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' The text is set in the dialog's answer, and a single click places the label.
                PictureEditorTests.Press(Of frmLeadStringSetting)("OK", Sub(d) CType(d, frmLeadStringSetting).txtText.Text = "斜め文字")
                TestSupport.Ui(Sub() ci.文字入力ToolStripButton5.PerformClick())
                Click(ci, 300, 200)
                Assert.Equal(1, TestSupport.Ui(Function() mLeadObject.LeadNum(0)))
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Assert.Equal(1, TestSupport.Ui(Function() cAlbumObjectArray.LeadArray(0, 1)))
            ' The album's copy of the label keeps the typed text.
            Assert.Equal("斜め文字", TestSupport.Ui(Function() CType(cAlbumObjectDraw.m_colLead(0)("1"), cLead).strText))
        End Sub

    End Class

    ''' <summary>An electronic blackboard added to the photo from the editor (frmBKBoardSetting).</summary>
    Public Class CommentInfoBlackboardTests
        Inherits AlbumTestClass


        <Fact>
        Public Sub BlackboardAddedInTheEditorIsThePhotosClipPicture()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Dim index As Integer
            Try
                AlbumTest.Responders("frmBKBoardSetting") = CommentInfoTest.Once(Sub(f)
                                                                             Dim d = CType(f, frmBKBoardSetting)
                                                                             ' btnBKAdd adds a blackboard and btnOK closes the
                                                                             ' dialog with it.
                                                                             d.btnBKAdd.PerformClick()
                                                                             d.btnOK.PerformClick()
                                                                         End Sub)
                TestSupport.Ui(Sub() ci.電子黒板ToolStripButton1.PerformClick())
                ' GetBKBoardClipPicNum returns a count above 0 once the board is on the photo.
                Assert.True(TestSupport.Ui(Function() mBKBoard.GetBKBoardClipPicNum(index)) > 0)
            Finally
                AlbumTest.Responders.Remove("frmBKBoardSetting")
                CommentInfoTest.Close(ci, shown)
            End Try
            Assert.Equal(1, TestSupport.Ui(Function() cAlbumObjectArray.ClipPicArray(0, 1)))
            ' Photo 1's first clip picture in the album carries the blackboard object.
            Assert.NotNull(TestSupport.Ui(Function() cAlbumObjectDraw.m_colClipPic(0)("1").m_cBKBoard))
        End Sub

    End Class

    ''' <summary>Rotate and trim an album photo in the editor.</summary>
    Public Class CommentInfoRotateTrimTests
        Inherits AlbumTestClass


        <Fact>
        Public Sub Right90IsWrittenToTheAlbumPhotoOnClose()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' mnuR90Rotate turns the 160x120 photo a quarter turn, and Close writes it, so the
                ' album's file becomes 120x160.
                TestSupport.Ui(Sub() ci.mnuR90Rotate.PerformClick())
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            Assert.Equal(New Size(120, 160), CommentInfoTest.AlbumPictureSize(1))
        End Sub

        <Fact>
        Public Sub RectangleTrimKeepsTheMarkedQuarter()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            Try
                ' m_PicRect gives the photo's corners in PicView pixels.
                Dim r = TestSupport.Ui(Function() cPublicVar.m_PicRect)
                TestSupport.Ui(Sub() ci.範囲設定ToolStripButton1.PerformClick())
                ' The range runs from the photo's top-left corner to its centre, half its width
                ' and half its height.
                PictureEditorTests.Mouse(ci.PicView, "MouseDown", r.intLeft, r.intTop)
                PictureEditorTests.Mouse(ci.PicView, "MouseMove", (r.intLeft + r.intRight) \ 2, (r.intTop + r.intBottom) \ 2)
                PictureEditorTests.Mouse(ci.PicView, "MouseUp", (r.intLeft + r.intRight) \ 2, (r.intTop + r.intBottom) \ 2)
                TestSupport.Ui(Sub() ci.mnuTrim.PerformClick())
            Finally
                CommentInfoTest.Close(ci, shown)
            End Try
            ' 160x120 halved is 80x60; the ±2 allows for rounding between view and photo pixels.
            Dim size = CommentInfoTest.AlbumPictureSize(1)
            Assert.InRange(size.Width, 78, 82)
            Assert.InRange(size.Height, 58, 62)
        End Sub

    End Class

    ''' <summary>印刷 of the help window on the measurement tools (frmWhatisMeasure, from
    ''' CommentInfo's menu) previews its sample picture alone and gives the album back.</summary>
    Public Class WhatisMeasurePrintTests
        Inherits AlbumTestClass

        <Fact>
        Public Sub SamplePictureIsPreviewedAloneAndTheAlbumIsKept()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            ' The empty responder leaves the help window open for the test to drive.
            AlbumTest.Responders("frmWhatisMeasure") = Sub(d)
                                                       End Sub
            ' A fingerprint of the album, made of its photo names, page count and
            ' cDrawPicture.mstrPath, compared before and after printing.
            Dim album = Function() TestSupport.Ui(Function() String.Join("|", cPublicVar.PicArray) & "/" & cPublicVar.m_TotalpageNum & "/" & cDrawPicture.mstrPath)
            Dim before = album()
            Dim w As frmWhatisMeasure = Nothing, wShown As Task = Nothing
            Try
                ' BlackboardTests.ShowModal opens the help window from the editor's menu and
                ' returns the task running its modal display.
                wShown = BlackboardTests.ShowModal(Sub() ci.mnuWhatsMeasure.PerformClick(), Function() My.MyProject.Forms.frmWhatisMeasure)
                w = TestSupport.Ui(Function() My.MyProject.Forms.frmWhatisMeasure)
                ' the sample picture drawn by the test (the program's own is a blank placeholder), in a
                ' colour that no photo of the album has
                TestSupport.Ui(Sub()
                                   ' A 300x200 picture filled with OutputTest.Green replaces the
                                   ' window's picture, so any green on the preview can only come
                                   ' from it.
                                   Dim b As New Bitmap(300, 200)
                                   Using g = Graphics.FromImage(b)
                                       g.Clear(OutputTest.Green)
                                   End Using
                                   w.Pic.Image = b
                               End Sub)
                ' The print settings dialog is answered with OK before 印刷 opens it.
                OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnOK)
                TestSupport.Ui(Sub() w.btnPrint.PerformClick())
                AlbumTest.WaitIdle()
                Dim preview = TestSupport.Ui(Function() cPrinterSetting.PrintPreviewForm)
                Assert.True(TestSupport.Ui(Function() preview.Visible))
                ' The preview shows exactly one page.
                Assert.Equal("1/1", TestSupport.Ui(Function() preview.txtPageNum.Text))
                ' XlsxReport1 is drawn into a bitmap of its own size so its colours can be
                ' counted.
                Using b = TestSupport.Ui(Function()
                                             Dim c = preview.XlsxReport1
                                             Dim r As New Bitmap(c.Width, c.Height)
                                             c.DrawToBitmap(r, New Rectangle(0, 0, c.Width, c.Height))
                                             Return r
                                         End Function)
                    ' More than 30% of the preview must be the sample's green.
                    Assert.True(OutputTest.Share(b, OutputTest.Green) > 0.3)
                End Using
                ' The album is unchanged, and no TempWork folder is left in its temp data folder.
                Assert.Equal(before, album())
                Assert.False(IO.Directory.Exists(TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath) & "/TempWork"))
            Finally
                ' The preview is closed only if it was shown, then the help window, then the
                ' editor: the reverse of the order they were opened.
                TestSupport.Ui(Sub() If cPublicVar.FlagPrintPreviewFormShown Then cPrinterSetting.PrintPreviewForm.Close())
                If wShown IsNot Nothing Then
                    TestSupport.Ui(Sub() w.btnClose.PerformClick())
                    Assert.True(wShown.Wait(20000), "frmWhatisMeasure did not close")
                End If
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

        <Fact>
        Public Sub CancellingTheSampleGivesTheAlbumItsPrintSettingsBack()
            Dim main As Thumbnail = Nothing, shown As Task = Nothing
            Dim ci = CommentInfoTest.OpenOnNewAlbum(main, shown)
            AlbumTest.Responders("frmWhatisMeasure") = Sub(d)
                                                       End Sub
            ' A fingerprint of the four print settings the sample print could alter.
            Dim settings = Function() TestSupport.Ui(Function() cPrinterSetting.m_FlagPrintFolderSelect & "/" & cPrinterSetting.m_PrintLayoutType & "/" & cPrinterSetting.m_FlagShowCover & "/" & String.Join("|", cPublicVar.m_GroupTabOutPut))
            TestSupport.Ui(Sub()
                               ' Non-default values are set first: folder selection on, double
                               ' print, cover shown, and only tab 1 marked for output.
                               cPrinterSetting.m_FlagPrintFolderSelect = True
                               cPrinterSetting.m_PrintLayoutType = cPrinterSetting.PrintType.DoublePrint
                               cPrinterSetting.m_FlagShowCover = True
                               ' m_GroupTabOutPut gets one entry per album tab, True only at index
                               ' 1.
                               cPublicVar.m_GroupTabOutPut = Enumerable.Range(0, cAlbumMultiShow.m_AlbumTabNum).Select(Function(i) i = 1).ToArray()
                           End Sub)
            Dim before = settings()
            Dim w As frmWhatisMeasure = Nothing, wShown As Task = Nothing
            Try
                wShown = BlackboardTests.ShowModal(Sub() ci.mnuWhatsMeasure.PerformClick(), Function() My.MyProject.Forms.frmWhatisMeasure)
                w = TestSupport.Ui(Function() My.MyProject.Forms.frmWhatisMeasure)
                ' A small blank 30x20 picture is enough, since the print is cancelled.
                TestSupport.Ui(Sub() w.Pic.Image = New Bitmap(30, 20))
                ' The print settings dialog is answered with Cancel.
                OutputTest.PressOK(Of frmPrintSetting)(Function(f) f.btnCancel)
                TestSupport.Ui(Sub() w.btnPrint.PerformClick())
                ' After the cancel, all four settings read as they were set above.
                Assert.Equal(before, settings())
            Finally
                If wShown IsNot Nothing Then
                    TestSupport.Ui(Sub() w.btnClose.PerformClick())
                    Assert.True(wShown.Wait(20000), "frmWhatisMeasure did not close")
                End If
                CommentInfoTest.Close(ci, shown)
            End Try
        End Sub

    End Class

End Namespace
