Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.Windows.Forms

' The program's state lives in modules and default form instances: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
' ... and always in the same order, by name, so that a run can be repeated.
<Assembly: TestCollectionOrderer("FreePhotomasterPro.NET.ByName", "Tests")>
<Assembly: TestCaseOrderer("FreePhotomasterPro.NET.ByName", "Tests")>

Namespace FreePhotomasterPro.NET

    ''' <summary>
    ''' What the tests share: one UI thread with a message loop on which all program code runs,
    ''' answering the message boxes and dialogs that pop up, fresh folders, and starting the main
    ''' window the way the program does (behind the trial check).
    ''' </summary>
    Public Module TestSupport

        Private uiThread As Thread
        Private uiHost As Form
        Private ReadOnly ready As New ManualResetEvent(False)

        ''' <summary>Texts of the message boxes answered so far (title and text).</summary>
        Public ReadOnly Answered As New List(Of String)

        ''' <summary>Answers the next dialogs: returns True when it has closed the form.</summary>
        Public Answer As Func(Of Form, Boolean)

        ''' <summary>Runs the action on the UI thread and waits for it; its exception comes back here.</summary>
        Public Sub Ui(ByVal action As Action)
            EnsureUiThread()
            Dim err As Exception = Nothing
            uiHost.Invoke(New MethodInvoker(Sub()
                                                 Try
                                                     action()
                                                 Catch ex As Exception
                                                     err = ex
                                                 End Try
                                             End Sub))
            If err IsNot Nothing Then Throw New Exception(err.Message, err)
        End Sub

        Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
            Dim result As T
            Ui(Sub() result = f())
            Return result
        End Function

        Private Sub EnsureUiThread()
            If uiThread IsNot Nothing Then Return
            Dim failed As Exception = Nothing
            uiThread = New Thread(Sub()
                                      Try
                                          uiHost = New Form() With {.ShowInTaskbar = False, .Opacity = 0}
                                          uiHost.CreateControl()
                                          Dim h = uiHost.Handle
                                      Catch ex As Exception
                                          ' no display: the tests fail at once instead of waiting for ever
                                          failed = ex
                                          ready.Set()
                                          Return
                                      End Try
                                      Dim t As New System.Windows.Forms.Timer() With {.Interval = 100}
                                      AddHandler t.Tick, AddressOf AnswerDialogs
                                      t.Start()
                                      ready.Set()
                                      ' Application.Exit (the program's error handler, the start's checks) ends the
                                      ' loop: it runs again, so the tests go on (and fail) instead of waiting for ever.
                                      Do
                                          Application.Run()
                                      Loop
                                  End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
            ready.WaitOne()
            If failed IsNot Nothing Then Throw New Exception(failed.Message, failed)
        End Sub

        ' Closes message boxes (OK / Yes by default) and, through Answer, the program's own dialogs.
        Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If f Is uiHost OrElse Not f.Visible Then Continue For
                If Answer IsNot Nothing AndAlso Answer(f) Then Continue For
                If f.Name = "frmExceptionDialog" Then
                    ' The program's error dialog (Thumbnail.ErrorHandle): recorded with its details and closed.
                    Answered.Add(f.Text & ": " & String.Join(" ", f.Controls.OfType(Of TextBox)().Select(Function(c) c.Text)))
                    f.Close()
                ElseIf f.GetType().Name = "MessageBoxForm" Then
                    ' Mono's message box draws its text itself: the text is in its field msgbox_text
                    Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(f)
                    Answered.Add(f.Text & ": " & CStr(text) & " " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                    Dim b = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.DialogResult = DialogResult.OK OrElse x.DialogResult = DialogResult.Yes)
                    If b IsNot Nothing Then b.PerformClick() Else f.Close()
                End If
            Next
        End Sub

        ''' <summary>Lets the UI thread work for a while (timers, paints, posted messages).</summary>
        Public Sub Pump(Optional ByVal ms As Integer = 200)
            Dim until = Date.Now.AddMilliseconds(ms)
            Ui(Sub()
                   Do While Date.Now < until
                       Application.DoEvents()
                       Thread.Sleep(10)
                   Loop
               End Sub)
        End Sub

        ''' <summary>A new empty folder under the system temp folder.</summary>
        Public Function NewFolder(Optional ByVal name As String = "t") As String
            Dim p = IO.Path.Combine(IO.Path.GetTempPath(), "albumtest-" & name & "-" & Guid.NewGuid().ToString("N").Substring(0, 8))
            IO.Directory.CreateDirectory(p)
            Return p
        End Function

        ''' <summary>
        ''' Points the program's settings (ApplicationData, which Mono takes from XDG_CONFIG_HOME at each
        ''' call) at a new empty folder, for the windows started after it; returns the folder the program
        ''' keeps its settings files in (…/PhotomasterPro/SettingPro).
        ''' </summary>
        Public Function FreshSettings() As String
            Dim p = NewFolder("config")
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", p)
            Return IO.Path.Combine(p, "PhotomasterPro", "SettingPro")
        End Function

        ''' <summary>A picture file drawn by the test: a colour field with a darker square at its top left.</summary>
        Public Function MakePicture(ByVal path As String, ByVal w As Integer, ByVal h As Integer, ByVal color As Drawing.Color) As String
            Using b As New Drawing.Bitmap(w, h)
                Using g = Drawing.Graphics.FromImage(b)
                    g.Clear(color)
                    g.FillRectangle(Drawing.Brushes.Black, 0, 0, w \ 4, h \ 4)
                End Using
                Dim fmt = Drawing.Imaging.ImageFormat.Jpeg
                Select Case IO.Path.GetExtension(path).ToLower
                    Case ".bmp" : fmt = Drawing.Imaging.ImageFormat.Bmp
                    Case ".png" : fmt = Drawing.Imaging.ImageFormat.Png
                    Case ".tif", ".tiff" : fmt = Drawing.Imaging.ImageFormat.Tiff
                    Case ".gif" : fmt = Drawing.Imaging.ImageFormat.Gif
                End Select
                b.Save(path, fmt)
            End Using
            Return path
        End Function

        ''' <summary>
        ''' Starts the main window the way the program does: the password window continues as trial,
        ''' the trial notice is confirmed, and Thumbnail opens and loads.
        ''' </summary>
        Public Function StartMainWindow() As Thumbnail
            ' Looked at on the UI thread, without creating the default instance (m_Thumbnail is its field):
            ' a form created on the test thread is not the one the program shows.
            If Ui(Function() My.MyProject.Forms.m_Thumbnail IsNot Nothing AndAlso Not My.MyProject.Forms.m_Thumbnail.IsDisposed AndAlso My.MyProject.Forms.m_Thumbnail.Visible) Then
                Return Ui(Function() My.MyProject.Forms.Thumbnail)
            End If
            Ui(Sub()
                   My.MyProject.Forms.frmPassword.Show()
                   My.MyProject.Forms.frmPassword.btnTrial.PerformClick()
               End Sub)
            Pump(300)
            Ui(Sub() My.MyProject.Forms.Limit.btnOK.PerformClick())
            Dim until = Date.Now.AddSeconds(60)
            Do Until Ui(Function() My.MyProject.Forms.Thumbnail.Visible) OrElse Date.Now > until
                Pump(200)
            Loop
            ' the rest of the start is posted from Shown (Thumbnail_Shown): until it has run, menus do nothing
            Do Until Ui(Function() My.MyProject.Forms.Thumbnail.FlagFormShown) OrElse Date.Now > until
                Pump(100)
            Loop
            Pump(300)
            WaitUntilDrawn()
            Return Ui(Function() My.MyProject.Forms.Thumbnail)
        End Function

        ''' <summary>Waits until the album pane has been drawn and no album is being read or saved (the main
        ''' window's menus ignore clicks meanwhile).</summary>
        Public Sub WaitUntilDrawn()
            Dim until = Date.Now.AddSeconds(20)
            Do While Ui(Function() cAlbumLayout.m_FlagDraw OrElse cPublicVar.m_FlagAlbumSaveOrOpenBusy) AndAlso Date.Now < until
                Pump(100)
            Loop
        End Sub

        ''' <summary>Starts the main window and chooses folder dir in its folder tree as a click there does;
        ''' returns when its thumbnails are shown.</summary>
        Public Function ShowFolderThumbnails(ByVal dir As String) As Thumbnail
            Dim main = StartMainWindow()
            dir = dir.TrimEnd(IO.Path.DirectorySeparatorChar)
            Ui(Sub() main.Tv1.SelectedNode = FindFolderNode(main.Tv1, main.Tv1.Nodes, dir))
            Dim until = Date.Now.AddSeconds(20)
            Do Until Ui(Function() cDrawPicture.mstrPath = dir & IO.Path.DirectorySeparatorChar AndAlso main.intFileKen > 0) OrElse Date.Now > until
                Pump(200)
            Loop
            WaitUntilDrawn()
            Return main
        End Function

        ''' <summary>The node of folder dir in the folder tree, opening the folders on the way down (on the UI thread).</summary>
        Public Function FindFolderNode(ByVal tree As TV, ByVal nodes As TreeNodeCollection, ByVal dir As String) As TreeNode
            For Each n As TreeNode In nodes
                Dim p = If(TryCast(n.Tag, cShItem)?.Path, "")
                If p.TrimEnd("/"c) = dir Then Return n
                ' the virtual folders (desktop, computer) and the real folders on the way down
                If n.Level = 0 OrElse Not p.StartsWith("/") OrElse p = "/" OrElse dir.StartsWith(p.TrimEnd("/"c) & "/") Then
                    n.Expand()
                    tree.RefreshParentNode(n)   ' folders made since it was opened
                    Dim r = FindFolderNode(tree, n.Nodes, dir)
                    If r IsNot Nothing Then Return r
                End If
            Next
            Return Nothing
        End Function

    End Module

    ''' <summary>Orders the test classes and the tests in a class by name.</summary>
    Public Class ByName
        Implements ITestCollectionOrderer, Sdk.ITestCaseOrderer

        Public Function OrderTestCollections(ByVal collections As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
            Return collections.OrderBy(Function(c) c.DisplayName, StringComparer.Ordinal)
        End Function

        Public Function OrderTestCases(Of TTestCase As Abstractions.ITestCase)(ByVal testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements Sdk.ITestCaseOrderer.OrderTestCases
            Return testCases.OrderBy(Function(c) c.DisplayName, StringComparer.Ordinal)
        End Function
    End Class

End Namespace
