' Stand-in for the shell windows interop assembly (Interop.SHDocVw.dll): the open Explorer windows
' that mFileSave.ExplorerAndGroupInfo.vb ExploreOpenWithOverWriteFolderPath looks through (ShellWindows, the
' InternetExplorer window object with LocationURL, HWND, Quit, Document). This machine has no
' Windows shell, so no Explorer window is ever open: the list is empty.
Option Strict Off
Option Explicit On

Namespace SHDocVw

    ''' <summary>An Explorer or browser window.</summary>
    Public Interface InternetExplorer
        ReadOnly Property LocationURL As String
        ReadOnly Property HWND As Integer
        ReadOnly Property Document As Object
        Sub Quit()
    End Interface

    ''' <summary>The open shell windows.</summary>
    Public Interface ShellWindows
        ReadOnly Property Count As Integer
        Function Item(Optional index As Object = Nothing) As Object
    End Interface

    ''' <summary>The list of open shell windows (none here).</summary>
    Public Class ShellWindowsClass
        Implements ShellWindows

        Public ReadOnly Property Count As Integer Implements ShellWindows.Count
            Get
                Return 0
            End Get
        End Property

        Public Function Item(Optional index As Object = Nothing) As Object Implements ShellWindows.Item
            Return Nothing
        End Function
    End Class

End Namespace
