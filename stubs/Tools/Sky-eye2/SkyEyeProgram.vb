' Stand-in for the external map viewer Sky-eye2.exe, which the album program starts to show the GPS
' positions of photos (cDrawPicture.ExternalApps.vb BootSky_Eye: "Photomaster", the map kind, the folder, the
' file names). There is no map viewer here: it records the arguments it got (Sky-eye2.args.txt and
' Sky-eye2.log beside it). Its file version (2.3.0.0) is what BootSky_Eye reads. "/register" is its
' install step.
Option Strict Off
Option Explicit On

Friend Module SkyEyeProgram

    Friend Const RegistryKeyName As String = "Software\LanraRen\Sky-eye2(画像ビューア)"

    Function Main(args As String()) As Integer
        If ToolRegistry.IsRegister(args) Then Return ToolRegistry.Register(RegistryKeyName)
        ToolRegistry.RecordArguments(args)
        Return 0
    End Function

End Module
