' Stand-in for the Windows API Code Pack shell assembly (Microsoft.WindowsAPICodePack.Shell.dll). The
' program imports its namespaces in many files (Microsoft.WindowsAPICodePack.Shell, .Dialogs,
' .Shell.PropertySystem, .Taskbar) but calls none of their members; only ShellObject is named (in a
' comment of Thumbnail.AddressCombo.vb's imports). The namespace therefore holds just that type, with no members.
Option Strict Off
Option Explicit On

Namespace Microsoft.WindowsAPICodePack.Shell

    ''' <summary>An item of the shell namespace (no member is used by the program).</summary>
    Public MustInherit Class ShellObject
    End Class

End Namespace
