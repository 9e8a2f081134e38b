Option Strict Off
Option Explicit On

Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET

    ''' <summary>
    ''' What the tests of the outside programs and the network share: the program's downloads go through a
    ''' web proxy on the loopback address (WebRequest.DefaultWebProxy), which answers with the test's texts
    ''' or refuses, so no test reaches the addresses the code names; the stand-in programs of stubs/Tools
    ''' (registered by install-tools.sh) record their arguments beside them.
    ''' </summary>
    Friend NotInheritable Class OutsideProgramTest

        ''' <summary>The program's downloads fail as without a network: the proxy's port is closed.</summary>
        Friend Shared Sub NoNetwork()
            Dim l As New TcpListener(IPAddress.Loopback, 0)
            l.Start()
            Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        End Sub

        ''' <summary>
        ''' The program's downloads are answered by a proxy on the loopback address: a request whose address
        ''' ends in a key of <paramref name="texts"/> gets that text (Shift-JIS, as the program reads it), any
        ''' other gets 404. <paramref name="asked"/> gets the addresses asked for; Dispose ends it.
        ''' </summary>
        Friend Shared Function Serve(ByVal texts As Dictionary(Of String, String), ByRef asked As List(Of String)) As IDisposable
            Dim l As New TcpListener(IPAddress.Loopback, 0)
            l.Start()
            Dim list As New List(Of String)
            asked = list
            Dim t As New Threading.Thread(Sub()
                                              Try
                                                  Do
                                                      Using c = l.AcceptTcpClient(), s = c.GetStream()
                                                          Dim r As New IO.StreamReader(s, Text.Encoding.ASCII)
                                                          Dim first = r.ReadLine()
                                                          Do While r.ReadLine() <> ""
                                                          Loop
                                                          Dim url = first.Split(" "c)(1)
                                                          SyncLock list
                                                              list.Add(url)
                                                          End SyncLock
                                                          Dim key = texts.Keys.FirstOrDefault(Function(k) url.EndsWith(k))
                                                          Dim body = If(key Is Nothing, New Byte() {}, Text.Encoding.GetEncoding("shift_jis").GetBytes(texts(key)))
                                                          Dim head = Text.Encoding.ASCII.GetBytes(If(key Is Nothing, "HTTP/1.0 404 Not Found", "HTTP/1.0 200 OK") & vbCrLf &
                                                                     "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                                                          s.Write(head, 0, head.Length)
                                                          s.Write(body, 0, body.Length)
                                                      End Using
                                                  Loop
                                              Catch
                                                  ' the listener was stopped
                                              End Try
                                          End Sub) With {.IsBackground = True}
            t.Start()
            WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port)
            Return New DisposableListener(l)
        End Function

        ''' <summary>
        ''' The program's downloads are answered by the stand-in for the maker's server (stubs/Tools/DownloadServer,
        ''' built by install-tools.sh) with its own texts, started on a free port of the loopback address; Dispose ends it.
        ''' </summary>
        Friend Shared Function ServeStandIn() As IDisposable
            Dim exe = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Tools", "DownloadServer", "bin", "Debug", "net48", "DownloadServer.exe"))
            Assert.True(IO.File.Exists(exe), "DownloadServer.exe is not built: run stubs/Tools/install-tools.sh")
            NoNetwork()
            Dim port = CType(WebRequest.DefaultWebProxy, WebProxy).Address.Port
            Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & exe & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim until = Date.Now.AddSeconds(30)
            Do
                Try
                    Using c As New TcpClient("127.0.0.1", port)
                    End Using
                    Exit Do
                Catch ex As SocketException When Date.Now < until
                    Threading.Thread.Sleep(200)
                End Try
            Loop
            Return New DisposableProcess(p)
        End Function

        ''' <summary>
        ''' Answers the program's dialogs of the given types by the action (run after the answering tick); any
        ''' other modal dialog of the program is closed and its type added to <paramref name="others"/> (message
        ''' boxes are left to TestSupport's answer, which records their texts).
        ''' </summary>
        Friend Shared Sub Answer(ByVal responders As Dictionary(Of Type, Action(Of Form)), Optional ByVal others As List(Of String) = Nothing)
            TestSupport.Answer = Function(f As Form)
                                     Dim a As Action(Of Form) = Nothing
                                     If responders.TryGetValue(f.GetType(), a) Then
                                         responders.Remove(f.GetType())
                                         f.BeginInvoke(New MethodInvoker(Sub() a(f)))
                                         Return True
                                     End If
                                     If Not f.Modal OrElse f.GetType().Name = "MessageBoxForm" OrElse f.Name = "frmExceptionDialog" Then Return False
                                     If others IsNot Nothing Then others.Add(f.GetType().Name)
                                     f.Close()
                                     Return True
                                 End Function
        End Sub

        ''' <summary>The message boxes answered from now on are those after this count.</summary>
        Friend Shared Function MessagesSince(ByVal count As Integer) As String
            Return String.Join(vbLf, TestSupport.Answered.Skip(count))
        End Function

        ''' <summary>A JPEG drawn by the test; with <paramref name="gps"/> it carries a GPS position in its EXIF
        ''' (written by the program's EXIF routine, as the GPS dialog does).</summary>
        Friend Shared Function Photo(ByVal dir As String, ByVal name As String, ByVal gps As Boolean) As String
            Dim p = IO.Path.Combine(dir, name)
            If Not gps Then Return TestSupport.MakePicture(p, 64, 48, Drawing.Color.Olive)
            Dim src = TestSupport.MakePicture(IO.Path.Combine(dir, "src-" & name), 64, 48, Drawing.Color.Teal)
            Dim d As cPublicVar.GPSDATA
            d.version1 = 2 : d.version2 = 2
            d.piLatRef = Asc("N") : d.LatDegnum = 35 : d.LatDegdenom = 1 : d.LatMinnum = 30 : d.LatMindenom = 1 : d.LatSecdenom = 1000
            d.piLonRef = Asc("E") : d.LonDegnum = 139 : d.LonDegdenom = 1 : d.LonMinnum = 45 : d.LonMindenom = 1 : d.LonSecdenom = 1000
            d.Altitudedenom = 1 : d.ImageDirectiondenom = 100
            Assert.Equal(1, TestSupport.Ui(Function() cDrawPicture.AddExifGPS(src, p, d)))
            IO.File.Delete(src)
            Return p
        End Function

        ''' <summary>The arguments file of a stand-in program (stubs/Tools), found where the program looks for it;
        ''' emptied before the test.</summary>
        Friend Shared Function ArgsFile(ByVal subKey As String, ByVal exeName As String) As String
            Dim exe = TestSupport.Ui(Function() cRegisterAlbum.GetOtherApplicationInstalledPath(subKey, exeName))
            Assert.False(exe = "", exeName & " is not registered: run stubs/Tools/install-tools.sh")
            Dim f = IO.Path.ChangeExtension(exe, ".args.txt")
            If IO.File.Exists(f) Then IO.File.Delete(f)
            Return f
        End Function

        ''' <summary>The arguments the stand-in got (it runs in a process of its own), or Nothing after the wait.</summary>
        Friend Shared Function ArgsOf(ByVal f As String, Optional ByVal seconds As Integer = 30) As String()
            Dim until = Date.Now.AddSeconds(seconds)
            Do Until IO.File.Exists(f) OrElse Date.Now > until
                TestSupport.Pump(200)
            Loop
            TestSupport.Pump(300)
            Return If(IO.File.Exists(f), IO.File.ReadAllLines(f), Nothing)
        End Function

    End Class

    ''' <summary>The shooting positions of the photos shown on the map viewer (Sky-eye2.exe).</summary>
    Public Class SkyEyeTests
        Inherits AlbumTestClass

        Private Const SkyEyeKey As String = "Software\LanraRen\Sky-eye2(画像ビューア)"

        Public Sub New()
            OutsideProgramTest.NoNetwork()
        End Sub

        ' one folder for the class: a folder made after the tree first showed its parent is not found again
        Private Shared ReadOnly dir As String = MakeFolder()

        Private Shared Function MakeFolder() As String
            Dim d = TestSupport.NewFolder("skyeye")
            OutsideProgramTest.Photo(d, "a-gps.jpg", True)
            OutsideProgramTest.Photo(d, "b-plain.jpg", False)
            Return d
        End Function

        Private Sub ShowOnMap()
            Dim main = TestSupport.ShowFolderThumbnails(dir)
            Assert.Equal(dir & IO.Path.DirectorySeparatorChar, TestSupport.Ui(Function() cDrawPicture.mstrPath))
            OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmDisplaySelect), Sub(f)
                                                Dim d = CType(f, frmDisplaySelect)
                                                d.OptGoogleMap.Checked = True
                                                d.OptThumbnailPic.Checked = True
                                                d.OptAllPic.Checked = True
                                                d.btnOK.PerformClick()
                                            End Sub}})
            TestSupport.Ui(Sub() main.撮影位置の表示ToolStripButton1.PerformClick())
        End Sub

        <Fact>
        Public Sub ViewerGetsTheFolderAndThePhotosWithAPosition()
            Dim args = OutsideProgramTest.ArgsFile(SkyEyeKey, "Sky-eye2.exe")
            Dim asked As List(Of String) = Nothing
            ' the viewer's version check is answered with the installed version (2.3.0.0 reads as 2.00)
            Using web = OutsideProgramTest.Serve(New Dictionary(Of String, String) From {{"skyeye.txt", "2.00"}}, asked)
                ShowOnMap()
                Assert.Equal({"Photomaster", "Google_Map", dir & IO.Path.DirectorySeparatorChar, "a-gps.jpg"}, OutsideProgramTest.ArgsOf(args))
            End Using
            Assert.Contains(asked, Function(u) u.EndsWith("skyeye.txt"))
        End Sub

        <Fact>
        Public Sub WithoutTheVersionCheckTheViewerIsNotStarted()
            Dim args = OutsideProgramTest.ArgsFile(SkyEyeKey, "Sky-eye2.exe")
            Dim seen = TestSupport.Answered.Count
            ShowOnMap()
            Assert.Null(OutsideProgramTest.ArgsOf(args, 5))
            Assert.Contains("フリー版フォトマスターII Pro", OutsideProgramTest.MessagesSince(seen))
        End Sub

        <Fact>
        Public Sub ViewerGetsTheAlbumsPhotosWithAPosition()
            Dim args = OutsideProgramTest.ArgsFile(SkyEyeKey, "Sky-eye2.exe")
            Dim main = AlbumTest.Start()
            AlbumTest.AddFiles(main, {IO.Path.Combine(dir, "a-gps.jpg"), IO.Path.Combine(dir, "b-plain.jpg")})
            AlbumTest.Responders("frmDisplaySelect") = Sub(f)
                                                          CType(f, frmDisplaySelect).OptGoogleEarth.Checked = True
                                                          CType(f, frmDisplaySelect).OptAllPic.Checked = True
                                                          CType(f, frmDisplaySelect).btnOK.PerformClick()
                                                      End Sub
            Dim asked As List(Of String) = Nothing
            Using web = OutsideProgramTest.Serve(New Dictionary(Of String, String) From {{"skyeye.txt", "2.00"}}, asked)
                ' アルバム欄の「撮影位置の表示」
                TestSupport.Ui(Sub() main.mnuAlbumDisplay.PerformClick())
                ' the album's copies of the photos (numbered names) in the shown group's folder
                Assert.Equal({"Photomaster", "Google_Earth", TestSupport.Ui(Function() cPublicVar.m_AlbumTempDataFolderPath), "00001a-gps.jpg"}, OutsideProgramTest.ArgsOf(args))
            End Using
        End Sub

    End Class

    ''' <summary>The shooting-position map made by Mapget Pro from the chosen photos.</summary>
    Public Class MapgetProTests
        Inherits AlbumTestClass

        Private Const MapgetKey As String = "Software\Civil Works\Mapget Pro"

        Public Sub New()
            OutsideProgramTest.NoNetwork()
        End Sub

        <Fact>
        Public Sub SelectedThumbnailsAreListedAndMapgetProGetsTheFolder()
            Dim dir = TestSupport.NewFolder("mapget")
            Dim a = OutsideProgramTest.Photo(dir, "a-gps.jpg", True)
            Dim b = OutsideProgramTest.Photo(dir, "b-plain.jpg", False)
            Dim args = OutsideProgramTest.ArgsFile(MapgetKey, "Mapget Pro.exe")
            Dim main = TestSupport.ShowFolderThumbnails(dir)
            TestSupport.Ui(Sub() main.btnAllSelect_Click(main.btnAllSelect, EventArgs.Empty))
            Dim counted As String = Nothing
            OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmMakeGPSThumbNail), Sub(f)
                                                   Dim d = CType(f, frmMakeGPSThumbNail)
                                                   d.OptTarget1.Checked = True
                                                   d.OptOnlyGPSPic.Checked = True
                                                   d.btnOK.PerformClick()
                                               End Sub},
                {GetType(frmMakeBootGPSThumbNail), Sub(f)
                                                       counted = CType(f, frmMakeBootGPSThumbNail).lblMessage.Text
                                                       CType(f, frmMakeBootGPSThumbNail).btnOK.PerformClick()
                                                   End Sub}})
            Try
                TestSupport.Ui(Sub() main.撮影位置図の自動作成ToolStripMenuItem.PerformClick())
                Assert.Equal({"Photomaster", "GPS", dir & IO.Path.DirectorySeparatorChar}, OutsideProgramTest.ArgsOf(args))
            Finally
                TestSupport.Ui(Sub() main.WindowState = FormWindowState.Normal)
            End Try
            Assert.Contains("GPS情報のある写真 1枚（全 2枚中）", counted)
            Dim list = IO.File.ReadAllLines(IO.Path.Combine(dir, mGPSThumbNail.m_PhotoMasterThumbNailSelectedPicFileNameTxtFileName), Text.Encoding.GetEncoding("shift_jis"))
            Assert.Equal({"2", a, "###############", b, "###############"}, list)
        End Sub

        <Fact>
        Public Sub ShownGroupIsHandedOverWithAllItsPhotosCounted()
            Dim dir = TestSupport.NewFolder("mapget-album")
            Dim a = OutsideProgramTest.Photo(dir, "a-gps.jpg", True)
            Dim b = OutsideProgramTest.Photo(dir, "b-plain.jpg", False)
            Dim args = OutsideProgramTest.ArgsFile(MapgetKey, "Mapget Pro.exe")
            Dim main = AlbumTest.Start()
            AlbumTest.AddFiles(main, {a, b})
            Dim counted As String = Nothing
            AlbumTest.Responders("frmMakeGPSThumbNail") = Sub(f)
                                                             CType(f, frmMakeGPSThumbNail).OptTarget1.Checked = True
                                                             CType(f, frmMakeGPSThumbNail).OptAllPic.Checked = True
                                                             CType(f, frmMakeGPSThumbNail).btnOK.PerformClick()
                                                         End Sub
            AlbumTest.Responders("frmMakeBootGPSThumbNail") = Sub(f)
                                                                 counted = CType(f, frmMakeBootGPSThumbNail).lblMessage.Text
                                                                 CType(f, frmMakeBootGPSThumbNail).btnOK.PerformClick()
                                                             End Sub
            Try
                TestSupport.Ui(Sub() main.アルバム撮影位置図の自動作成ToolStripMenuItem.PerformClick())
                Assert.Equal({"Photomaster", "ALL", TestSupport.Ui(Function() cAlbumMultiShow.GetAlbumTempDataFolderPath(0))}, OutsideProgramTest.ArgsOf(args))
            Finally
                TestSupport.Ui(Sub() main.WindowState = FormWindowState.Normal)
            End Try
            Assert.Contains("写真 2枚（うちGPS情報のある写真 1枚）", counted)
        End Sub

    End Class

    ''' <summary>The check for a new version (UpdateInfoFile.txt) and the notices.</summary>
    Public Class UpdateCheckTests
        Implements IDisposable

        Public Sub New()
            OutsideProgramTest.NoNetwork()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            TestSupport.Answer = Nothing
            OutsideProgramTest.NoNetwork()
        End Sub

        Private Shared Function AppDataFile(ByVal name As String) As String
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PhotomasterPro", name)
        End Function

        <Fact>
        Public Sub DownloadedNewerVersionIsAnnouncedAndItsFileRemoved()
            Dim main = TestSupport.StartMainWindow()
            Dim shown As String = Nothing
            OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmUpDateInfo), Sub(f)
                                             Dim d = CType(f, frmUpDateInfo)
                                             shown = d.lblMessage.Text & vbLf & d.txtUpDateInfo.Text
                                             d.btnLater.PerformClick()
                                         End Sub}})
            Dim asked As List(Of String) = Nothing
            Using web = OutsideProgramTest.Serve(New Dictionary(Of String, String) From {
                                                   {"photomaster2prof.txt", "3.07.00" & vbCrLf & "・写真の読み込みを速くしました。"}}, asked)
                TestSupport.Ui(Sub() main.最新バージョンをチェックするToolStripMenuItem.PerformClick())
            End Using
            Assert.NotNull(shown)
            Assert.Contains("3.07.00", shown)
            Assert.Contains("・写真の読み込みを速くしました。", shown)
            Assert.False(IO.File.Exists(AppDataFile("UpdateInfoFile.txt")))
        End Sub

        <Fact>
        Public Sub FailedDownloadAnnouncesNothingFromAnOldFile()
            Dim main = TestSupport.StartMainWindow()
            ' a file left from an earlier download that announced a newer version
            IO.File.WriteAllText(AppDataFile("UpdateInfoFile.txt"), "9.99.99" & vbCrLf & "old", Text.Encoding.GetEncoding("shift_jis"))
            Dim opened As New List(Of String)
            OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)), opened)
            Dim seen = TestSupport.Answered.Count
            TestSupport.Ui(Sub() main.最新バージョンをチェックするToolStripMenuItem.PerformClick())
            TestSupport.Pump(500)
            Assert.Empty(opened)
            ' the failed check says so in one warning, and announces nothing of the old file
            Assert.Equal(1, TestSupport.Answered.Count - seen)
            Assert.DoesNotContain("9.99.99", OutsideProgramTest.MessagesSince(seen))
            ' the failed download took the old file with it: nothing is left to announce at a later start
            Assert.False(IO.File.Exists(AppDataFile("UpdateInfoFile.txt")))
        End Sub

        <Fact>
        Public Sub NoticeOfTheServerIsShownAtTheStartUntilReadAndFromTheMenu()
            Dim shown As String = Nothing
            Using web = OutsideProgramTest.ServeStandIn()
                Dim running = TestSupport.Ui(Function() My.MyProject.Forms.m_Thumbnail)
                If running IsNot Nothing AndAlso Not running.IsDisposed Then ExitAndRestartTests.CloseMainWindow(running)
                ' a start shows the unread notice with 既読, which marks it read: the next start does not show it
                Dim start = Function() As Thumbnail
                                Dim m = TestSupport.StartMainWindow()
                                ' until the start has ended (ThumbnailShown: the server's update notice last)
                                Do While TestSupport.Ui(Function() Environment.StackTrace.Contains("ThumbnailShown"))
                                    TestSupport.Pump(100)
                                Loop
                                Return m
                            End Function
                Dim read As Boolean = False
                OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)) From {
                    {GetType(frmPhotomasterInfo), Sub(f)
                                                      read = CType(f, frmPhotomasterInfo).btnAlreadyRead.Enabled
                                                      CType(f, frmPhotomasterInfo).btnAlreadyRead.PerformClick()
                                                  End Sub}})
                ExitAndRestartTests.CloseMainWindow(start())
                Assert.True(read)
                Dim opened As New List(Of String)
                OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)), opened)
                Dim main = start()
                Assert.DoesNotContain("frmPhotomasterInfo", opened)
                ' the menu shows it all the same, without 既読
                OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)) From {
                    {GetType(frmPhotomasterInfo), Sub(f)
                                                      Dim d = CType(f, frmPhotomasterInfo)
                                                      shown = d.lblTitle.Text & vbLf & d.lblStart.Text & vbLf & d.txtContents.Text & vbLf & d.btnAlreadyRead.Enabled
                                                      d.btnClose.PerformClick()
                                                  End Sub}})
                TestSupport.Ui(Sub() main.フリー版PhotomasterProに関するお知らせToolStripMenuItem.PerformClick())
            End Using
            Assert.Equal("ダウンロードサーバーの代役からのお知らせ" & vbLf & "2024/01/01" & vbLf &
                         "このお知らせは、メーカーのダウンロードサーバーの代役（stubs/Tools/DownloadServer）が返しています。" & vbCrLf &
                         "既読にすると、次の起動からは表示されません。" & vbLf & "False", shown)
        End Sub

        <Fact>
        Public Sub WithoutTheNoticeDownloadThereIsNoNotice()
            Dim main = TestSupport.StartMainWindow()
            ' a notice downloaded earlier, in its period
            IO.File.WriteAllText(AppDataFile("PhotomasterInfo.txt"), "1.タイトル" & vbCrLf & "古いお知らせ" & vbCrLf & "2.提供日(開始)" & vbCrLf & "2000/01/01" & vbCrLf &
                                 "3.提供日(終了)" & vbCrLf & "2999/12/31" & vbCrLf, Text.Encoding.GetEncoding("shift_jis"))
            Dim opened As New List(Of String)
            OutsideProgramTest.Answer(New Dictionary(Of Type, Action(Of Form)), opened)
            Dim seen = TestSupport.Answered.Count
            TestSupport.Ui(Sub() main.フリー版PhotomasterProに関するお知らせToolStripMenuItem.PerformClick())
            Assert.Empty(opened)
            Assert.Contains("お知らせはありません", OutsideProgramTest.MessagesSince(seen))
        End Sub

    End Class

    ''' <summary>Ends the stand-in server of OutsideProgramTest.ServeStandIn at the end of a Using block.</summary>
    Friend NotInheritable Class DisposableProcess
        Implements IDisposable
        Private ReadOnly p As Diagnostics.Process
        Friend Sub New(ByVal p As Diagnostics.Process)
            Me.p = p
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            p.Kill()
            p.Dispose()
        End Sub
    End Class

    ''' <summary>Stops the loopback proxy of OutsideProgramTest.Serve at the end of a Using block.</summary>
    Friend NotInheritable Class DisposableListener
        Implements IDisposable
        Private ReadOnly l As TcpListener
        Friend Sub New(ByVal l As TcpListener)
            Me.l = l
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            l.Stop()
        End Sub
    End Class

End Namespace
