' Stand-in for the shell interop class ShellDll of the folder-tree library that the program uses
' unqualified in its namespace (Thumbnail.FolderSearch/AddAlbumFile/CatalogTable/ViewMenus.vb, cAlbum1.vb, cAlbum1.FolderAndPicSelection.vb, cDrawPicture.ExifAndTreeView.vb,
' mListViewCompare.vb, frmThumbNailRename.FormLoad.vb): IShellFolder / IEnumIDList over the shell namespace
' of ShellPidl.vb, SHGetDesktopFolder, SHGetFileInfo (display name, type name, attributes, icon index)
' and the flags and structure they take. Written from those callers.
' Icons: this machine has no shell icons, so a request for an icon handle (SHGFI_ICON) gives none
' (hIcon 0, result 0); the callers then draw no icon.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports ShellTree
Imports SFGAO = FreePhotomasterPro.NET.ShellDll.SFGAO

Namespace FreePhotomasterPro.NET

    Public Class ShellDll

        Public Const S_OK As Integer = 0
        Public Const S_FALSE As Integer = 1
        Public Const E_FAIL As Integer = &H80004005
        Public Const E_INVALIDARG As Integer = &H80070057

        Public Shared ReadOnly IID_IShellFolder As New Guid("000214E6-0000-0000-C000-000000000046")

        Public Const SHGFI_ICON As Integer = &H100
        Public Const SHGFI_DISPLAYNAME As Integer = &H200
        Public Const SHGFI_TYPENAME As Integer = &H400
        Public Const SHGFI_ATTRIBUTES As Integer = &H800
        Public Const SHGFI_SYSICONINDEX As Integer = &H4000
        Public Const SHGFI_LARGEICON As Integer = &H0
        Public Const SHGFI_SMALLICON As Integer = &H1
        Public Const SHGFI_PIDL As Integer = &H8
        Public Const SHGFI_USEFILEATTRIBUTES As Integer = &H10

        ''' <summary>Attribute flags of shell items.</summary>
        <Flags>
        Public Enum SFGAO As Integer
            CANCOPY = &H1
            CANMOVE = &H2
            CANLINK = &H4
            STORAGE = &H8
            CANRENAME = &H10
            CANDELETE = &H20
            HASPROPSHEET = &H40
            DROPTARGET = &H100
            ISSLOW = &H4000
            LINK = &H10000
            SHARE = &H20000
            [READONLY] = &H40000
            HIDDEN = &H80000
            STREAM = &H400000
            REMOVABLE = &H2000000
            FILESYSANCESTOR = &H10000000
            FOLDER = &H20000000
            FILESYSTEM = &H40000000
            HASSUBFOLDER = &H80000000
        End Enum

        ''' <summary>What EnumObjects lists.</summary>
        <Flags>
        Public Enum SHCONTF As Integer
            FOLDERS = &H20
            NONFOLDERS = &H40
            INCLUDEHIDDEN = &H80
        End Enum

        ''' <summary>What SHGetFileInfo fills in.</summary>
        <Flags>
        Public Enum SHGFI As Integer
            LARGEICON = &H0
            SMALLICON = &H1
            OPENICON = &H2
            SHELLICONSIZE = &H4
            PIDL = &H8
            USEFILEATTRIBUTES = &H10
            ICON = &H100
            DISPLAYNAME = &H200
            TYPENAME = &H400
            ATTRIBUTES = &H800
            SYSICONINDEX = &H4000
        End Enum

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
        Public Structure SHFILEINFO
            Public hIcon As IntPtr
            Public iIcon As Integer
            Public dwAttributes As Integer
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
            Public szDisplayName As String
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
            Public szTypeName As String
        End Structure

        Public Shared ReadOnly cbFileInfo As Integer = Marshal.SizeOf(GetType(SHFILEINFO))

        ''' <summary>A folder of the shell namespace.</summary>
        Public Interface IShellFolder
            ''' <summary>The folder pidl (relative to this folder) names, in ppv.</summary>
            Function BindToObject(pidl As IntPtr, pbc As IntPtr, ByRef riid As Guid, ByRef ppv As IShellFolder) As Integer
            ''' <summary>Lists the folder's items (folders and/or files, hidden ones or not).</summary>
            Function EnumObjects(hwndOwner As Integer, grfFlags As SHCONTF, ByRef ppenumIDList As IEnumIDList) As Integer
            ''' <summary>The attributes the items (relative PIDLs) share, masked by rgfInOut.</summary>
            Function GetAttributesOf(cidl As Integer, apidl As IntPtr(), ByRef rgfInOut As SFGAO) As Integer
            ''' <summary>Order of two items of this folder in the low 16 bits: negative, 0 or positive.</summary>
            Function CompareIDs(lParam As IntPtr, pidl1 As IntPtr, pidl2 As IntPtr) As Integer
        End Interface

        ''' <summary>The items of a folder, one relative PIDL at a time.</summary>
        Public Interface IEnumIDList
            ''' <summary>S_OK with the next item's new PIDL in rgelt, S_FALSE when there is none left.</summary>
            Function GetNext(celt As Integer, ByRef rgelt As IntPtr, ByRef pceltFetched As Integer) As Integer
            Function Skip(celt As Integer) As Integer
            Function Reset() As Integer
        End Interface

        ''' <summary>The desktop folder, the root of the namespace.</summary>
        Public Shared Function SHGetDesktopFolder(ByRef ppshf As IShellFolder) As Integer
            ppshf = New ShellFolder(New List(Of PidlItem))
            Return S_OK
        End Function

        ''' <summary>Information about a fully qualified PIDL (SHGFI_PIDL).</summary>
        Public Shared Function SHGetFileInfo(pidl As IntPtr, dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, cbFileInfo As Integer, uFlags As Integer) As IntPtr
            If (uFlags And SHGFI_PIDL) = 0 Then
                ' The caller passed a path string's address: not possible here.
                Return IntPtr.Zero
            End If
            Return FileInfo(ShellPidl.ToItems(pidl), Nothing, dwFileAttributes, psfi, uFlags)
        End Function

        ''' <summary>Information about a file or folder path.</summary>
        Public Shared Function SHGetFileInfo(pszPath As String, dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, cbFileInfo As Integer, uFlags As Integer) As IntPtr
            If String.IsNullOrEmpty(pszPath) Then Return IntPtr.Zero
            Dim exists As Boolean = File.Exists(pszPath) OrElse Directory.Exists(pszPath)
            If Not exists AndAlso (uFlags And SHGFI_USEFILEATTRIBUTES) = 0 Then Return IntPtr.Zero
            Dim items As List(Of PidlItem) = ShellPidl.ItemsOfPath(pszPath)
            Return FileInfo(items, pszPath, dwFileAttributes, psfi, uFlags)
        End Function

        Private Shared Function FileInfo(items As List(Of PidlItem), path As String, fileAttributes As Integer, ByRef psfi As SHFILEINFO, uFlags As Integer) As IntPtr
            Dim isFolder As Boolean
            Dim name As String
            If items IsNot Nothing Then
                isFolder = ShellPidl.IsFolder(items)
                name = ShellPidl.DisplayNameOfItems(items)
                If path Is Nothing Then path = ShellPidl.PathOfItems(items)
            Else
                isFolder = (fileAttributes And &H10) <> 0 OrElse Directory.Exists(path)
                name = IO.Path.GetFileName(path.TrimEnd(IO.Path.DirectorySeparatorChar))
            End If
            If items IsNot Nothing AndAlso items.Count > 0 AndAlso items(items.Count - 1).Kind = PidlKind.FileSystem Then
                ' A path that no longer exists gives nothing: empty names, as the fixed-size buffers come back.
                If psfi.szDisplayName Is Nothing Then psfi.szDisplayName = String.Empty
                If psfi.szTypeName Is Nothing Then psfi.szTypeName = String.Empty
                If path = String.Empty OrElse Not (File.Exists(path) OrElse Directory.Exists(path)) Then Return IntPtr.Zero
            End If

            If (uFlags And SHGFI_DISPLAYNAME) <> 0 Then psfi.szDisplayName = name
            If (uFlags And SHGFI_TYPENAME) <> 0 Then psfi.szTypeName = TypeName(items, path, isFolder)
            If (uFlags And SHGFI_ATTRIBUTES) <> 0 Then psfi.dwAttributes = CInt(ShellFolder.AttributesOf(items, path))
            psfi.iIcon = IconIndex(items, path, isFolder)
            ' shell32 would put a new icon handle in hIcon and return nonzero; here the call
            ' returns 0 and so looks failed, though the names, attributes and iIcon above are
            ' already filled in.
            If (uFlags And SHGFI_ICON) <> 0 Then
                ' No shell icons here: no handle is given.
                psfi.hIcon = IntPtr.Zero
                Return IntPtr.Zero
            End If
            ' Every other request returns 1, even with SHGFI_SYSICONINDEX, where shell32 returns
            ' the system image list handle, so this value is no image list.
            Return New IntPtr(1)
        End Function

        Private Shared Function TypeName(items As List(Of PidlItem), path As String, isFolder As Boolean) As String
            If items IsNot Nothing AndAlso items.Count > 0 Then
                Select Case items(items.Count - 1).Kind
                    Case PidlKind.MyComputer : Return "システム フォルダー"
                    Case PidlKind.RecycleBin : Return "システム フォルダー"
                    Case PidlKind.Drive : Return "ローカル ディスク"
                End Select
            End If
            If isFolder Then Return "ファイル フォルダー"
            Dim ext As String = IO.Path.GetExtension(path)
            If ext = String.Empty Then Return "ファイル"
            ' The type name comes from the extension alone, so photo.jpg gives "JPG ファイル", where
            ' shell32 gives the name registered for the type.
            Return ext.Substring(1).ToUpperInvariant & " ファイル"
        End Function

        ''' <summary>An index that is the same for items that look the same (folder, drive, one per file type).</summary>
        Private Shared Function IconIndex(items As List(Of PidlItem), path As String, isFolder As Boolean) As Integer
            If items IsNot Nothing AndAlso items.Count = 0 Then Return 34
            If items IsNot Nothing Then
                Select Case items(items.Count - 1).Kind
                    Case PidlKind.MyComputer : Return 15
                    Case PidlKind.MyDocuments : Return 1
                    Case PidlKind.RecycleBin : Return 31
                    Case PidlKind.Drive : Return 8
                End Select
            End If
            If isFolder Then Return 3
            Dim ext As String = IO.Path.GetExtension(path).ToLowerInvariant
            If ext = String.Empty Then Return 0
            ' shell32 gives an index into the system image list; here it is 100 plus the low 16
            ' bits of the extension's string hash, which indexes no list and need not be the same
            ' between runs.
            Return 100 + (ext.GetHashCode() And &HFFFF)
        End Function
    End Class

End Namespace

Namespace ShellTree

    ''' <summary>A folder of the namespace, known by its items from the desktop.</summary>
    Public Class ShellFolder
        Implements Global.FreePhotomasterPro.NET.ShellDll.IShellFolder

        Private ReadOnly _Items As List(Of PidlItem)

        Public Sub New(items As List(Of PidlItem))
            _Items = items
        End Sub

        Public ReadOnly Property Items As List(Of PidlItem)
            Get
                Return _Items
            End Get
        End Property

        Public Function BindToObject(pidl As IntPtr, pbc As IntPtr, ByRef riid As Guid, ByRef ppv As Global.FreePhotomasterPro.NET.ShellDll.IShellFolder) As Integer _
            Implements Global.FreePhotomasterPro.NET.ShellDll.IShellFolder.BindToObject
            ' riid and pbc are not read; any interface asked for gets this stub's ShellFolder.
            Dim all As New List(Of PidlItem)(_Items)
            all.AddRange(ShellPidl.ToItems(pidl))
            If Not ShellPidl.IsFolder(all) Then
                ppv = Nothing
                Return Global.FreePhotomasterPro.NET.ShellDll.E_FAIL
            End If
            ppv = New ShellFolder(all)
            Return Global.FreePhotomasterPro.NET.ShellDll.S_OK
        End Function

        Public Function EnumObjects(hwndOwner As Integer, grfFlags As Global.FreePhotomasterPro.NET.ShellDll.SHCONTF, ByRef ppenumIDList As Global.FreePhotomasterPro.NET.ShellDll.IEnumIDList) As Integer _
            Implements Global.FreePhotomasterPro.NET.ShellDll.IShellFolder.EnumObjects
            Dim f As Integer = CInt(grfFlags)
            Dim list As List(Of PidlItem) = ShellPidl.Children(_Items, (f And &H20) <> 0, (f And &H40) <> 0, (f And &H80) <> 0)
            ppenumIDList = New EnumIDList(list)
            Return Global.FreePhotomasterPro.NET.ShellDll.S_OK
        End Function

        Public Function GetAttributesOf(cidl As Integer, apidl As IntPtr(), ByRef rgfInOut As Global.FreePhotomasterPro.NET.ShellDll.SFGAO) As Integer _
            Implements Global.FreePhotomasterPro.NET.ShellDll.IShellFolder.GetAttributesOf
            If apidl Is Nothing Then Return Global.FreePhotomasterPro.NET.ShellDll.E_INVALIDARG
            Dim common As Integer = -1
            For i As Integer = 0 To Math.Min(cidl, apidl.Length) - 1
                Dim all As New List(Of PidlItem)(_Items)
                all.AddRange(ShellPidl.ToItems(apidl(i)))
                common = common And CInt(AttributesOf(all, Nothing))
            Next
            rgfInOut = CType(CInt(rgfInOut) And common, Global.FreePhotomasterPro.NET.ShellDll.SFGAO)
            Return Global.FreePhotomasterPro.NET.ShellDll.S_OK
        End Function

        Public Function CompareIDs(lParam As IntPtr, pidl1 As IntPtr, pidl2 As IntPtr) As Integer _
            Implements Global.FreePhotomasterPro.NET.ShellDll.IShellFolder.CompareIDs
            ' lParam, which for the shell picks the column and flags, is ignored: folders sort
            ' before files, then names in CompareLogical order, so "2.jpg" comes before "10.jpg".
            Dim a As New List(Of PidlItem)(_Items), b As New List(Of PidlItem)(_Items)
            a.AddRange(ShellPidl.ToItems(pidl1))
            b.AddRange(ShellPidl.ToItems(pidl2))
            Dim fa As Boolean = ShellPidl.IsFolder(a), fb As Boolean = ShellPidl.IsFolder(b)
            Dim r As Integer
            If fa <> fb Then
                r = If(fa, -1, 1)
            Else
                r = Math.Sign(ShellPidl.CompareLogical(ShellPidl.DisplayNameOfItems(a), ShellPidl.DisplayNameOfItems(b)))
            End If
            ' The order goes in the low word of a success code.
            Return r And &HFFFF
        End Function

        ''' <summary>The attributes of an item given by its items from the desktop (or by its path).</summary>
        Public Shared Function AttributesOf(items As List(Of PidlItem), path As String) As Global.FreePhotomasterPro.NET.ShellDll.SFGAO
            ' LINK, SHARE, REMOVABLE, ISSLOW and STORAGE are never set, so a .lnk shortcut is not
            ' marked LINK as the shell marks it.
            Dim a As Integer = 0
            If items IsNot Nothing AndAlso path Is Nothing Then path = ShellPidl.PathOfItems(items)
            Dim isFolder As Boolean = If(items IsNot Nothing, ShellPidl.IsFolder(items), Directory.Exists(path))
            If isFolder Then
                a = a Or SFGAO.FOLDER
                If items Is Nothing OrElse ShellPidl.HasSubFolders(items) Then a = a Or SFGAO.HASSUBFOLDER
            Else
                a = a Or SFGAO.STREAM
            End If
            If Not String.IsNullOrEmpty(path) Then
                a = a Or SFGAO.FILESYSTEM Or SFGAO.CANCOPY Or SFGAO.CANMOVE Or SFGAO.CANLINK Or SFGAO.CANRENAME Or SFGAO.CANDELETE
                If isFolder Then a = a Or SFGAO.FILESYSANCESTOR Or SFGAO.DROPTARGET
                Try
                    Dim fa As FileAttributes = File.GetAttributes(path)
                    If (fa And FileAttributes.ReadOnly) = FileAttributes.ReadOnly AndAlso Not isFolder Then a = a Or SFGAO.[READONLY]
                    ' A leading dot also counts as hidden here; the Windows shell goes only by the
                    ' Hidden attribute.
                    If (fa And FileAttributes.Hidden) = FileAttributes.Hidden OrElse IO.Path.GetFileName(path).StartsWith(".") Then a = a Or SFGAO.HIDDEN
                Catch
                End Try
            End If
            Return CType(a, Global.FreePhotomasterPro.NET.ShellDll.SFGAO)
        End Function
    End Class

    ''' <summary>The items of a folder, handed out one new relative PIDL at a time.</summary>
    Public Class EnumIDList
        Implements Global.FreePhotomasterPro.NET.ShellDll.IEnumIDList

        Private ReadOnly _List As List(Of PidlItem)
        Private _Index As Integer

        Public Sub New(list As List(Of PidlItem))
            _List = list
        End Sub

        Public Function GetNext(celt As Integer, ByRef rgelt As IntPtr, ByRef pceltFetched As Integer) As Integer _
            Implements Global.FreePhotomasterPro.NET.ShellDll.IEnumIDList.GetNext
            If _Index >= _List.Count Then
                rgelt = IntPtr.Zero
                pceltFetched = 0
                Return Global.FreePhotomasterPro.NET.ShellDll.S_FALSE
            End If
            ' celt is not read: each call hands out at most one item.
            rgelt = ShellPidl.FromItems(New PidlItem() {_List(_Index)})
            _Index += 1
            pceltFetched = 1
            Return Global.FreePhotomasterPro.NET.ShellDll.S_OK
        End Function

        Public Function Skip(celt As Integer) As Integer Implements Global.FreePhotomasterPro.NET.ShellDll.IEnumIDList.Skip
            _Index = Math.Min(_List.Count, _Index + Math.Max(0, celt))
            Return If(_Index < _List.Count, Global.FreePhotomasterPro.NET.ShellDll.S_OK, Global.FreePhotomasterPro.NET.ShellDll.S_FALSE)
        End Function

        Public Function Reset() As Integer Implements Global.FreePhotomasterPro.NET.ShellDll.IEnumIDList.Reset
            _Index = 0
            Return Global.FreePhotomasterPro.NET.ShellDll.S_OK
        End Function
    End Class

End Namespace
