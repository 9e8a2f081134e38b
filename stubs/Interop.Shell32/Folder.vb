' Stand-in for the shell automation interop assembly (Interop.Shell32.dll): the type Shell32.Folder
' that cAlbum1.PaperSizeAndFit.vb GetShell32NameSpace returns, with the members used on it (ParseName, GetDetailsOf,
' Items). The program makes such a folder through the "Shell.Application" COM class, which does not
' exist on this machine; nothing here creates one.
Option Strict Off
Option Explicit On

Namespace Shell32

    ''' <summary>A shell folder.</summary>
    Public Interface Folder
        ''' <summary>The item of the folder with that name.</summary>
        Function ParseName(bName As String) As FolderItem
        ''' <summary>A detail column (name, size, type, date …) of an item.</summary>
        Function GetDetailsOf(vItem As Object, iColumn As Integer) As String
        ''' <summary>The folder's items.</summary>
        Function Items() As FolderItems
    End Interface

    ''' <summary>An item of a shell folder.</summary>
    Public Interface FolderItem
        ReadOnly Property Name As String
        ReadOnly Property Path As String
    End Interface

    ''' <summary>The items of a shell folder.</summary>
    Public Interface FolderItems
        ReadOnly Property Count As Integer
        Function Item(Optional index As Object = Nothing) As FolderItem
    End Interface

End Namespace
