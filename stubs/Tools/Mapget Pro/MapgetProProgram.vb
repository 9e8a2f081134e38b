' Stand-in for the external map program Mapget Pro.exe, which the album program starts with its GPS
' photos (mGPSThumbNail.vb BootMapgetPro: "Photomaster", "GPS" or "ALL", the folder). There is no map
' program here: it records the arguments it got ("Mapget Pro.args.txt" and "Mapget Pro.log" beside it).
' "/register" is its install step.
Option Strict Off
Option Explicit On

Friend Module MapgetProProgram

    Friend Const RegistryKeyName As String = "Software\Civil Works\Mapget Pro"

    Function Main(args As String()) As Integer
        If ToolRegistry.IsRegister(args) Then Return ToolRegistry.Register(RegistryKeyName)
        ToolRegistry.RecordArguments(args)
        Return 0
    End Function

End Module
