' Tests the single-picture viewer and the EXIF window, both opened from the main window on a
' folder of generated pictures. Each test builds a folder, opens the window, presses its buttons
' through Ui on the UI thread, and checks the shown file name, the files on disk and the program's
' shared counters. The forms are default instances that live on from one test to the next, so each
' ImageView test ends in Dispose, which closes the viewer and resets Answer.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace FreePhotomasterPro.NET

    ''' <summary>View one image: ImageView opened from the main window on the selected thumbnail.</summary>
    Public Class ImageViewTests
        Implements IDisposable

        ' As the thumbnail's double click does (Thumbnail.ThumbView.vb:229): ImageView.Show() on the selected picture.
        Private Function OpenViewer(ByVal dir As String) As ImageView
            FolderToolTestHelpers.ShowFolder(dir)
            ' Pump(300) gives the UI thread time to load and show the picture before the test
            ' reads the viewer.
            Ui(Sub() My.MyProject.Forms.ImageView.Show())
            Pump(300)
            Return Ui(Function() My.MyProject.Forms.ImageView)
        End Function

        Private Function Shown(ByVal v As ImageView) As String
            ' Only the file name is kept, so the tests compare bare names such as "a.jpg" whatever
            ' the temp folder is.
            Return Path.GetFileName(Ui(Function() v.GetstrFilePath()))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' a turn left unsaved by a failed test asks on closing: not saved
            FolderToolTestHelpers.Press(Of frmImageViewSaveComfirm)(Function(c) c.btnNoSave)
            ' The field m_ImageView is read instead of ImageView, so no new default instance is
            ' created just to close it.
            Ui(Sub() If My.MyProject.Forms.m_ImageView IsNot Nothing AndAlso Not My.MyProject.Forms.m_ImageView.IsDisposed Then My.MyProject.Forms.m_ImageView.Close())
            Pump(200)
            ' With Answer cleared, AnswerDialogs falls back to closing message boxes with OK or
            ' Yes for the next test.
            Answer = Nothing
        End Sub

        <Fact>
        Public Sub StepsThroughTheFolderAndTheMainWindowFollows()
            Dim dir = FolderToolTestHelpers.FolderWith("a.jpg", "b.jpg", "c.jpg")
            Dim v = OpenViewer(dir)
            Assert.Equal("a.jpg", Shown(v))
            Ui(Sub() v.btnForward.PerformClick())
            Assert.Equal("b.jpg", Shown(v))
            ' The value is 1 after one step from a.jpg, the first of three files; in the
            ' failed-save test it stays 0 on a.jpg.
            Assert.Equal(1, Ui(Function() cPublicVar.PicNumStorage(1)))
            Ui(Sub() v.btnLast.PerformClick())
            Ui(Sub() v.btnForward.PerformClick())   ' past the last: stays
            Assert.Equal("c.jpg", Shown(v))
            Ui(Sub() v.btnFirst.PerformClick())
            Ui(Sub() v.btnBack.PerformClick())      ' before the first: stays
            Assert.Equal("a.jpg", Shown(v))
        End Sub

        <Fact>
        Public Sub TurnedPictureIsSavedOnLeavingOnlyWhenAsked()
            Dim dir = FolderToolTestHelpers.FolderWith("a.jpg", "b.jpg")
            Dim v = OpenViewer(dir)
            Ui(Sub() v.mnuRight90Rotate.PerformClick())     ' the view only
            ' Cancel keeps the viewer on the turned a.jpg, and nothing is written: the file is
            ' still 80×60.
            FolderToolTestHelpers.Press(Of frmImageViewSaveComfirm)(Function(c) c.btnCancel)
            Ui(Sub() v.btnForward.PerformClick())
            Assert.Equal("a.jpg", Shown(v))
            ' Image.FromFile keeps the file open until the image is disposed, so the Using block
            ' lets a later save replace it.
            Using a = Image.FromFile(Path.Combine(dir, "a.jpg"))
                Assert.Equal(New Size(80, 60), a.Size)
            End Using
            FolderToolTestHelpers.Press(Of frmImageViewSaveComfirm)(Function(c) c.btnSave)
            Ui(Sub() v.btnForward.PerformClick())
            Assert.Equal("b.jpg", Shown(v))
            Using a = Image.FromFile(Path.Combine(dir, "a.jpg"))
                ' A 90° turn swaps width and height, so the saved file reads 60×80.
                Assert.Equal(New Size(60, 80), a.Size)
            End Using
        End Sub

        ''' <summary>保存 in the prompt while the shown file is gone saves nothing: the viewer stays on the turned picture.</summary>
        <Fact>
        Public Sub TurnedPictureStaysWhenItsSaveFails()
            Dim dir = FolderToolTestHelpers.FolderWith("a.jpg", "b.jpg")
            Dim v = OpenViewer(dir)
            Ui(Sub() v.mnuRight90Rotate.PerformClick())
            ' With a.jpg deleted, the save that Save asks for has no file to write.
            File.Delete(Path.Combine(dir, "a.jpg"))
            FolderToolTestHelpers.Press(Of frmImageViewSaveComfirm)(Function(c) c.btnSave)
            Ui(Sub() v.btnForward.PerformClick())       ' ファイルが存在しません
            Assert.Equal("a.jpg", Shown(v))
            ' The stored number stays at 0, the place of a.jpg, since the step forward did not
            ' happen.
            Assert.Equal(0, Ui(Function() cPublicVar.PicNumStorage(1)))
        End Sub

        <Fact>
        Public Sub EditMenuRotationOverwritesTheFile()
            Dim dir = FolderToolTestHelpers.FolderWith("a.jpg")
            Dim v = OpenViewer(dir)
            ' The edit menu's turn writes the file at once, with no prompt to answer first.
            Ui(Sub() v.mnuLeft90RotateEdit.PerformClick())
            Using a = Image.FromFile(Path.Combine(dir, "a.jpg"))
                Assert.Equal(New Size(60, 80), a.Size)
            End Using
        End Sub

        <Fact>
        Public Sub DeleteRemovesTheShownFileAndShowsTheNext()
            Dim dir = FolderToolTestHelpers.FolderWith("a.jpg", "b.jpg", "c.jpg")
            Dim v = OpenViewer(dir)
            Ui(Sub() v.btnForward.PerformClick())
            FolderToolTestHelpers.AnswerYes()
            Ui(Sub() v.mnuPicDelete.PerformClick())     ' 削除しますか？ → はい
            ' On failure the message lists every message and answered dialog, to show what the
            ' program said instead.
            Assert.True(Not File.Exists(Path.Combine(dir, "b.jpg")), String.Join(" | ", FolderToolTestHelpers.Messages) & " || " & String.Join(" | ", Answered))
            Assert.Equal({"a.jpg", "c.jpg"}, FolderToolTestHelpers.FileNames(dir))
            Assert.Equal("c.jpg", Shown(v))
            ' The main window's count drops from three files to two.
            Assert.Equal(2, Ui(Function() My.MyProject.Forms.Thumbnail.intFileKen))
        End Sub

    End Class

    ''' <summary>EXIF information of a thumbnail: サムネイルExif撮影情報表示 opens frmExifShow on the selected file.</summary>
    Public Class ExifShowTests

        <Fact>
        Public Sub ShowsTheSelectedFile()
            Dim dir = FolderToolTestHelpers.FolderWith("a.jpg", "b.jpg")
            ' The expected name b.jpg is the second of the two files, which matches the 1 given
            ' here.
            Dim main = FolderToolTestHelpers.ShowFolder(dir, 1)
            Dim f = FolderToolTestHelpers.Open(Sub() main.サムネイルExif撮影情報表示ToolStripMenuItem.PerformClick(), Function() My.MyProject.Forms.frmExifShow)
            Try
                Assert.Equal("b.jpg", Ui(Function() f.lblFileName.Text))
                ' Each row becomes "name=value", with an empty value when the row has no second
                ' column.
                Dim items = Ui(Function() f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "=" & If(i.SubItems.Count > 1, i.SubItems(1).Text, "")).ToList())
                Assert.NotEmpty(items)
                Assert.DoesNotContain(items, Function(i) i.Contains("ファイルが見つかりません"))
            Finally
                ' The window is closed in Finally, so a failed check does not leave it open for
                ' the next test.
                Ui(Sub() f.btnClose.PerformClick())
                FolderToolTestHelpers.WaitFor(Function() Not f.Visible)
            End Try
        End Sub

    End Class

End Namespace
