Option Strict Off
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's start (the Windows Forms application framework, StartupObject My.MyApplication):
    ''' a second start and a start after a start that did not finish are stopped; otherwise the splash
    ''' (frmSplash) is the first window, it shows frmPassword, which unlocks or continues as trial
    ''' (Limit) and then shows the main window Thumbnail. The program ends when its last window closes.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Function OnStartup(ByVal eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            ' フォトマスター二重起動チェック
            If Global.FreePhotomasterPro.NET.cDrawPicture.PrevInstance() Then
                Return False
            End If
            ' 前回の起動が完了していない場合は警告して起動を停止する（次回は起動できる）
            If Global.FreePhotomasterPro.NET.cDrawPicture.ReadLastBootKeyAndReturnSuccessOrNot() = False Then
                Global.FreePhotomasterPro.NET.cDrawPicture.DeleteLastBootKeyValue()
                Return False
            End If
            Return MyBase.OnStartup(eventArgs)
        End Function

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.My.MyProject.Forms.frmSplash
        End Sub

    End Class

End Namespace
