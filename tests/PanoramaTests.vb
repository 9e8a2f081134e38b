Option Strict Off
Option Explicit On

Imports System.Reflection

Namespace FreePhotomasterPro.NET

    ''' <summary>The panorama of two photos (frmMakePanorama → frmPanoramaSave).</summary>
    Public Class PanoramaTests

        ' A 200 x 100 photo: colour a left of x = 100, colour b from there.
        Private Shared Function Photo(ByVal path As String, ByVal a As Color, ByVal b As Color) As String
            Using bmp As New Bitmap(200, 100)
                Using g = Graphics.FromImage(bmp)
                    g.Clear(a)
                    g.FillRectangle(New SolidBrush(b), 100, 0, 100, 100)
                End Using
                bmp.Save(path, Imaging.ImageFormat.Jpeg)
            End Using
            Return path
        End Function

        Private Shared Function Near(ByVal c As Color, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Boolean
            Return Math.Abs(c.R - r) <= 40 AndAlso Math.Abs(c.G - g) <= 40 AndAlso Math.Abs(c.B - b) <= 40
        End Function

        ''' <summary>Clicks a joining point given in picture pixels on view 1 or 2, placed where the
        ''' form shows that pixel (its own GetPicX/GetPicY).</summary>
        Private Shared Sub ClickPoint(ByVal f As frmMakePanorama, ByVal view As Integer, ByVal x As Single, ByVal y As Single)
            Dim t = GetType(frmMakePanorama)
            Dim kind = [Enum].ToObject(t.GetNestedType("EnumPicViewKind", BindingFlags.NonPublic Or BindingFlags.Public), view)
            Dim vx = Ui(Function() CSng(t.GetMethod("GetPicX", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {x, kind})))
            Dim vy = Ui(Function() CSng(t.GetMethod("GetPicY", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {y, kind})))
            Dim pic As Control = If(view = 1, f.PicView1, f.PicView2)
            PictureEditorTests.Mouse(pic, "MouseDown", CInt(vx), CInt(vy))
            PictureEditorTests.Mouse(pic, "MouseUp", CInt(vx), CInt(vy))
        End Sub

        ' The first photo comes from the thumbnail pane, the second through the form's 開く; the
        ' joining line is x = 150 on the first and x = 50 on the second, so the second is laid 100
        ' pixels to the right: 300 x 100, red | lime | blue. The trial version refuses to save it.
        <Fact>
        Public Sub TwoPhotosAreJoinedAtTheirPointsAndTheTrialDoesNotSave()
            Dim dir = TestSupport.NewFolder("pano")
            Dim one = Photo(IO.Path.Combine(dir, "1.jpg"), Color.Red, Color.Lime)
            Dim two = Photo(IO.Path.Combine(TestSupport.NewFolder("pano2"), "2.jpg"), Color.Lime, Color.Blue)
            Dim main = PictureEditorTests.ShowFolder(dir)
            PictureEditorTests.ClickThumbnail(main, 0)
            Ui(Sub() main.btnMakePanorama.PerformClick())
            Pump(800)
            Dim f = Ui(Function() My.MyProject.Forms.frmMakePanorama)
            Try
                BlackboardTests.AnswerFileDialog(two)
                Ui(Sub() f.開くToolStripButton1.PerformClick())
                TestSupport.Answer = Nothing
                Ui(Sub() f.btnNext1.PerformClick())
                Pump(300)
                ClickPoint(f, 1, 150, 20)
                ClickPoint(f, 1, 150, 80)
                ClickPoint(f, 2, 50, 20)
                ClickPoint(f, 2, 50, 80)
                Dim joined As Bitmap = Nothing
                TestSupport.Answer = Function(d)
                                         If TypeOf d Is frmPanoramaSave AndAlso DirectCast(d, frmPanoramaSave).GethBitmap() <> 0 AndAlso joined Is Nothing Then
                                             joined = PictureEditorTests.Pixels(DirectCast(d, frmPanoramaSave).GethBitmap())
                                             d.BeginInvoke(New MethodInvoker(Sub()
                                                                                 DirectCast(d, frmPanoramaSave).btnThisFolderSave.PerformClick()
                                                                                 d.Close()
                                                                             End Sub))
                                             Return True
                                         End If
                                         Return False
                                     End Function
                Ui(Sub() f.btnPanoramaSave.PerformClick())
                Assert.NotNull(joined)
                Assert.Equal(New Size(300, 100), joined.Size)
                Assert.True(Near(joined.GetPixel(20, 50), 255, 0, 0))
                Assert.True(Near(joined.GetPixel(170, 50), 0, 255, 0))
                Assert.True(Near(joined.GetPixel(280, 50), 0, 0, 255))
                Assert.Contains(TestSupport.Answered, Function(a) a.StartsWith("フリー版フォトマスターII Pro"))
                Assert.Equal({"1.jpg"}, IO.Directory.GetFiles(dir).Select(Function(p) IO.Path.GetFileName(p)).ToArray())
            Finally
                TestSupport.Answer = Nothing
                Ui(Sub() f.Close())
            End Try
        End Sub

        ' Three photos, all selected in the thumbnail pane: the first pair is joined with 次へ (btnNext2) as above, then the third comes
        ' into view 2. The backup of the merged panorama in the form's OrgFolder is the 300 x 100
        ' panorama (red | lime | blue), not the third photo (white | black) that is loaded next.
        <Fact>
        Public Sub WhenThreePhotosAreJoinedTheBackupIsTheMergedPanorama()
            Dim dir = TestSupport.NewFolder("pano")
            Photo(IO.Path.Combine(dir, "1.jpg"), Color.Red, Color.Lime)
            Photo(IO.Path.Combine(dir, "2.jpg"), Color.Lime, Color.Blue)
            Photo(IO.Path.Combine(dir, "3.jpg"), Color.White, Color.Black)
            Dim main = PictureEditorTests.ShowFolder(dir)
            Ui(Sub() main.btnAllSelect.PerformClick())
            Ui(Sub() main.btnMakePanorama.PerformClick())
            Pump(800)
            Dim f = Ui(Function() My.MyProject.Forms.frmMakePanorama)
            Try
                Ui(Sub() f.btnNext1.PerformClick())
                Pump(300)
                ClickPoint(f, 1, 150, 20)
                ClickPoint(f, 1, 150, 80)
                ClickPoint(f, 2, 50, 20)
                ClickPoint(f, 2, 50, 80)
                Assert.True(Ui(Function() f.btnNext2.Enabled))
                Ui(Sub() f.btnNext2.PerformClick())
                Pump(300)
                Dim org = CStr(GetType(frmMakePanorama).GetField("OrgFolderName", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                Dim backup = f.emstrParentFolderPath & org & frmMakePanorama.PanoramaThisShowFileName
                Assert.True(IO.File.Exists(backup), String.Join(" ", IO.Directory.GetFiles(f.emstrParentFolderPath, "*", IO.SearchOption.AllDirectories)) & " | " & String.Join(",", TestSupport.Answered))
                Using b As New Bitmap(backup)
                    Assert.Equal(New Size(300, 100), b.Size)
                    Assert.True(Near(b.GetPixel(20, 50), 255, 0, 0))
                    Assert.True(Near(b.GetPixel(280, 50), 0, 0, 255))
                End Using
            Finally
                TestSupport.Answer = Nothing
                Ui(Sub() f.Close())
                Ui(Sub() main.btnAllReset.PerformClick())
                Pump(2000)
            End Try
        End Sub

        ' Both photos are joined on the line from (150, 20) to (190, 80), which meets the top and
        ' right edges: the second photo (all blue) is laid over the first in the corner right of
        ' the line, and the first (red | lime) stays on the rest.
        <Fact>
        Public Sub ALineMeetingTheTopAndRightEdgesLaysTheTopRightCornerOver()
            Dim dir = TestSupport.NewFolder("pano")
            Photo(IO.Path.Combine(dir, "1.jpg"), Color.Red, Color.Lime)
            Photo(IO.Path.Combine(dir, "2.jpg"), Color.Blue, Color.Blue)
            Dim main = PictureEditorTests.ShowFolder(dir)
            Ui(Sub() main.btnAllSelect.PerformClick())
            Ui(Sub() main.btnMakePanorama.PerformClick())
            Pump(800)
            Dim f = Ui(Function() My.MyProject.Forms.frmMakePanorama)
            Try
                Ui(Sub() f.btnNext1.PerformClick())
                Pump(300)
                For Each v In {1, 2}
                    ClickPoint(f, v, 150, 20)
                    ClickPoint(f, v, 190, 80)
                Next
                Dim joined As Bitmap = Nothing
                TestSupport.Answer = Function(d)
                                         If TypeOf d Is frmPanoramaSave AndAlso DirectCast(d, frmPanoramaSave).GethBitmap() <> 0 AndAlso joined Is Nothing Then
                                             joined = PictureEditorTests.Pixels(DirectCast(d, frmPanoramaSave).GethBitmap())
                                             d.BeginInvoke(New MethodInvoker(Sub() d.Close()))
                                             Return True
                                         End If
                                         Return False
                                     End Function
                Ui(Sub() f.btnPanoramaSave.PerformClick())
                Assert.NotNull(joined)
                Assert.True(Near(joined.GetPixel(190, 10), 0, 0, 255))
                Assert.True(Near(joined.GetPixel(170, 60), 0, 255, 0))
            Finally
                TestSupport.Answer = Nothing
                Ui(Sub() f.Close())
                Ui(Sub() main.btnAllReset.PerformClick())
                Pump(2000)
            End Try
        End Sub

        ' The file-size box of the save dialog takes digits and '.', and drops letters, those from
        ' "a" to "i" too.
        <Fact>
        Public Sub TheFileSizeBoxTakesDigitsAndDropsLetters()
            Dim d = Ui(Function() New frmPanoramaSave())
            Try
                Dim dropped = Function(c As Char) Ui(Function()
                                                         Dim e As New KeyPressEventArgs(c)
                                                         GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d.txtSaveFileSize0, New Object() {e})
                                                         Return e.Handled
                                                     End Function)
                Assert.False(dropped("5"c))
                Assert.False(dropped("."c))
                Assert.True(dropped("a"c))
                Assert.True(dropped("i"c))
                Assert.True(dropped("z"c))
            Finally
                Ui(Sub() d.Dispose())
            End Try
        End Sub

    End Class

End Namespace
