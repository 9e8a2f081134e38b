' Keeps the window class name that Windows Explorer folder windows register under.
Imports FreePhotomasterPro.NET
Imports Microsoft.WindowsAPICodePack.Shell

Namespace FreePhotomasterPro.NET
Friend Module mExplorer
    Private Const emExplorerClassName As String = "CabinetWClass"
End Module
End Namespace
