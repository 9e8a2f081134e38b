' Stand-in for the Windows shell namespace (shell32's item ID lists and IShellFolder) that the
' program's folder tree, thumbnail list and PIDL helpers walk. It is laid over System.IO:
'   デスクトップ (Desktop: this machine's desktop folder)
'     PC (My Computer) ─ the drives (on Linux the root "/")
'     ドキュメント (Documents: this user's documents folder)
'     ごみ箱 (Recycle Bin: a virtual folder with no file-system path)
'     the folders and files of the desktop folder
' A PIDL is real memory holding an item ID list (USHORT cb, one kind byte, the item's name in
' UTF-16; a 0 cb ends the list), so the program can copy, join, count and free it as it does with
' the shell's (Marshal.FreeCoTaskMem). The program keeps PIDLs in Integer variables; on 64-bit Linux
' the memory is therefore taken below 2 GB (mmap MAP_32BIT) with the header glibc's free() expects of
' a block it mapped itself, so that FreeCoTaskMem releases it.
' The Win32 and album*.dll stand-ins (SHGetSpecialFolderLocation, SHGetPathFromIDList,
' SHBrowseForFolder, GetItemIdListFromPath, IsEqualItemID) make and read PIDLs through ShellTree.ShellPidl.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace ShellTree

    ''' <summary>The kind byte of an item ID.</summary>
    Public Enum PidlKind As Byte
        MyComputer = 1
        MyDocuments = 2
        RecycleBin = 3
        ''' <summary>A drive; the name is its root path ("C:\" or "/").</summary>
        Drive = 4
        ''' <summary>A file or folder; the name is its file name.</summary>
        FileSystem = 5
    End Enum

    ''' <summary>One item of an item ID list.</summary>
    Public Structure PidlItem
        Public Kind As PidlKind
        Public Name As String

        Public Sub New(kind As PidlKind, name As String)
            Me.Kind = kind
            Me.Name = If(name, String.Empty)
        End Sub
    End Structure

    ''' <summary>Item ID lists (PIDLs) over this machine's folders.</summary>
    Public NotInheritable Class ShellPidl
        Private Sub New()
        End Sub

        ' CSIDL values the program and the Win32 stand-ins ask for.
        Public Const CSIDL_DESKTOP As Integer = &H0
        Public Const CSIDL_PERSONAL As Integer = &H5
        Public Const CSIDL_MYPICTURES As Integer = &H27
        Public Const CSIDL_BITBUCKET As Integer = &HA
        Public Const CSIDL_DESKTOPDIRECTORY As Integer = &H10
        Public Const CSIDL_DRIVES As Integer = &H11
        Public Const CSIDL_PROFILE As Integer = &H28

        Public Const DesktopName As String = "デスクトップ"
        Public Const MyComputerName As String = "PC"
        Public Const MyDocumentsName As String = "ドキュメント"
        Public Const RecycleBinName As String = "ごみ箱"

        Private Shared ReadOnly IsUnix As Boolean = (Environment.OSVersion.Platform = PlatformID.Unix OrElse Environment.OSVersion.Platform = PlatformID.MacOSX)

        <DllImport("libc", EntryPoint:="mmap", SetLastError:=True)>
        Private Shared Function mmap(addr As IntPtr, length As UIntPtr, prot As Integer, flags As Integer, fd As Integer, offset As IntPtr) As IntPtr
        End Function

        Private Const PROT_READ_WRITE As Integer = 3
        Private Const MAP_PRIVATE_ANONYMOUS As Integer = &H22
        Private Const MAP_32BIT As Integer = &H40
        Private Const PageSize As Long = 4096

        ''' <summary>
        ''' Memory for a PIDL of size bytes, zeroed, that Marshal.FreeCoTaskMem releases and whose address
        ''' fits an Integer.
        ''' </summary>
        Public Shared Function Alloc(size As Integer) As IntPtr
            If Not IsUnix Then
                Dim p As IntPtr = Marshal.AllocCoTaskMem(Math.Max(size, 2))
                For i As Integer = 0 To Math.Max(size, 2) - 1
                    Marshal.WriteByte(p, i, 0)
                Next
                Return p
            End If
            ' A block glibc's free() takes for one it mapped: prev_size 0 and size|IS_MMAPPED in front.
            Dim total As Long = ((size + 16 + PageSize - 1) \ PageSize) * PageSize
            Dim block As IntPtr = mmap(IntPtr.Zero, New UIntPtr(CULng(total)), PROT_READ_WRITE, MAP_PRIVATE_ANONYMOUS Or MAP_32BIT, -1, IntPtr.Zero)
            If block = New IntPtr(-1) OrElse block = IntPtr.Zero Then Throw New OutOfMemoryException("PIDL")
            Marshal.WriteInt64(block, 0, 0L)
            Marshal.WriteInt64(block, 8, total Or 2L)
            Return block + 16
        End Function

        ''' <summary>Releases a PIDL (as Marshal.FreeCoTaskMem does).</summary>
        Public Shared Sub Free(pidl As IntPtr)
            If pidl <> IntPtr.Zero Then Marshal.FreeCoTaskMem(pidl)
        End Sub

        ''' <summary>Writes an item list into a new PIDL.</summary>
        Public Shared Function FromItems(items As IList(Of PidlItem)) As IntPtr
            Dim bytes As New List(Of Byte)
            For Each it As PidlItem In items
                Dim name As Byte() = Encoding.Unicode.GetBytes(it.Name)
                Dim cb As Integer = 2 + 1 + name.Length
                bytes.Add(CByte(cb And &HFF))
                bytes.Add(CByte((cb >> 8) And &HFF))
                bytes.Add(CByte(it.Kind))
                bytes.AddRange(name)
            Next
            bytes.Add(0) : bytes.Add(0)
            Dim p As IntPtr = Alloc(bytes.Count)
            Marshal.Copy(bytes.ToArray, 0, p, bytes.Count)
            Return p
        End Function

        ''' <summary>Reads a PIDL's items; IntPtr.Zero is the empty list (the desktop).</summary>
        Public Shared Function ToItems(pidl As IntPtr) As List(Of PidlItem)
            Dim items As New List(Of PidlItem)
            If pidl = IntPtr.Zero Then Return items
            Dim offset As Integer = 0
            Do
                Dim cb As Integer = Marshal.ReadInt16(pidl, offset) And &HFFFF
                If cb = 0 Then Exit Do
                If cb < 3 Then Exit Do
                Dim kind As Byte = Marshal.ReadByte(pidl, offset + 2)
                Dim name(cb - 4) As Byte
                If cb > 3 Then Marshal.Copy(pidl + offset + 3, name, 0, cb - 3)
                items.Add(New PidlItem(CType(kind, PidlKind), If(cb > 3, Encoding.Unicode.GetString(name, 0, cb - 3), String.Empty)))
                offset += cb
                If items.Count > 4096 Then Exit Do
            Loop
            Return items
        End Function

        Public Shared Function Clone(pidl As IntPtr) As IntPtr
            Return FromItems(ToItems(pidl))
        End Function

        ''' <summary>A new PIDL: pidl1's items followed by pidl2's.</summary>
        Public Shared Function Concat(pidl1 As IntPtr, pidl2 As IntPtr) As IntPtr
            Dim items As List(Of PidlItem) = ToItems(pidl1)
            items.AddRange(ToItems(pidl2))
            Return FromItems(items)
        End Function

        Public Shared Function Count(pidl As IntPtr) As Integer
            Return ToItems(pidl).Count
        End Function

        ''' <summary>One new single-item PIDL per item.</summary>
        Public Shared Function Decompose(pidl As IntPtr) As IntPtr()
            Dim items As List(Of PidlItem) = ToItems(pidl)
            Dim result(items.Count - 1) As IntPtr
            For i As Integer = 0 To items.Count - 1
                result(i) = FromItems(New PidlItem() {items(i)})
            Next
            Return result
        End Function

        ''' <summary>A new PIDL of all but the last item; lastItem gets a new PIDL of the last item (Zero when empty).</summary>
        Public Shared Function TrimLast(pidl As IntPtr, ByRef lastItem As IntPtr) As IntPtr
            Dim items As List(Of PidlItem) = ToItems(pidl)
            If items.Count = 0 Then
                lastItem = IntPtr.Zero
                Return FromItems(items)
            End If
            lastItem = FromItems(New PidlItem() {items(items.Count - 1)})
            items.RemoveAt(items.Count - 1)
            Return FromItems(items)
        End Function

        ''' <summary>A new PIDL of the last item (the relative PIDL).</summary>
        Public Shared Function Last(pidl As IntPtr) As IntPtr
            Dim items As List(Of PidlItem) = ToItems(pidl)
            If items.Count = 0 Then Return FromItems(items)
            Return FromItems(New PidlItem() {items(items.Count - 1)})
        End Function

        Public Shared Function IsEqual(pidl1 As IntPtr, pidl2 As IntPtr) As Boolean
            Dim a As List(Of PidlItem) = ToItems(pidl1), b As List(Of PidlItem) = ToItems(pidl2)
            If a.Count <> b.Count Then Return False
            For i As Integer = 0 To a.Count - 1
                If a(i).Kind <> b(i).Kind Then Return False
                If Not String.Equals(a(i).Name, b(i).Name, If(IsUnix, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) Then Return False
            Next
            Return True
        End Function

        ' ---- special folders and paths -------------------------------------------------------

        ''' <summary>This machine's desktop folder.</summary>
        Public Shared Function DesktopDirectory() As String
            Dim d As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            If String.IsNullOrEmpty(d) Then d = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Desktop")
            Return d
        End Function

        ''' <summary>This user's documents folder.</summary>
        Public Shared Function DocumentsDirectory() As String
            Dim d As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            If String.IsNullOrEmpty(d) Then d = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
            Return d
        End Function

        ''' <summary>The drives My Computer shows: the ready drives, on Linux the root.</summary>
        Public Shared Function DriveRoots() As List(Of String)
            Dim list As New List(Of String)
            If IsUnix Then
                list.Add("/")
            Else
                For Each d As DriveInfo In DriveInfo.GetDrives
                    Try
                        If d.IsReady Then list.Add(d.RootDirectory.FullName)
                    Catch
                    End Try
                Next
            End If
            Return list
        End Function

        ''' <summary>
        ''' The PIDL of a special folder (CSIDL): Desktop, My Computer, Documents, Recycle Bin, or the PIDL of
        ''' the folder that Environment gives for the others. Zero when there is none.
        ''' </summary>
        Public Shared Function Special(csidl As Integer) As IntPtr
            Select Case csidl And &HFF
                Case CSIDL_DESKTOP : Return FromItems(New PidlItem() {})
                Case CSIDL_DRIVES : Return FromItems(New PidlItem() {New PidlItem(PidlKind.MyComputer, "")})
                Case CSIDL_PERSONAL : Return FromItems(New PidlItem() {New PidlItem(PidlKind.MyDocuments, "")})
                Case CSIDL_BITBUCKET : Return FromItems(New PidlItem() {New PidlItem(PidlKind.RecycleBin, "")})
                Case CSIDL_DESKTOPDIRECTORY : Return FromPath(DesktopDirectory())
                Case CSIDL_PROFILE : Return FromPath(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile))
                Case CSIDL_MYPICTURES : Return FromPath(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
            End Select
            Return IntPtr.Zero
        End Function

        ''' <summary>
        ''' The fully qualified PIDL of a file-system path: under the desktop when the path is in the desktop
        ''' folder, under Documents when it is in the documents folder, otherwise under My Computer and its
        ''' drive. Zero for an empty path or one that does not exist.
        ''' </summary>
        Public Shared Function FromPath(path As String) As IntPtr
            Dim items As List(Of PidlItem) = ItemsOfPath(path)
            If items Is Nothing Then Return IntPtr.Zero
            Return FromItems(items)
        End Function

        Public Shared Function ItemsOfPath(path As String) As List(Of PidlItem)
            If String.IsNullOrEmpty(path) Then Return Nothing
            Dim full As String
            Try
                full = IO.Path.GetFullPath(path)
            Catch
                Return Nothing
            End Try
            If Not (Directory.Exists(full) OrElse File.Exists(full)) Then Return Nothing
            Dim cmp As StringComparison = If(IsUnix, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)

            Dim bases As New List(Of KeyValuePair(Of String, List(Of PidlItem)))
            bases.Add(New KeyValuePair(Of String, List(Of PidlItem))(DesktopDirectory(), New List(Of PidlItem)))
            bases.Add(New KeyValuePair(Of String, List(Of PidlItem))(DocumentsDirectory(), New List(Of PidlItem) From {New PidlItem(PidlKind.MyDocuments, "")}))
            For Each root As String In DriveRoots()
                bases.Add(New KeyValuePair(Of String, List(Of PidlItem))(root, New List(Of PidlItem) From {New PidlItem(PidlKind.MyComputer, ""), New PidlItem(PidlKind.Drive, root)}))
            Next
            For Each b As KeyValuePair(Of String, List(Of PidlItem)) In bases
                If String.IsNullOrEmpty(b.Key) Then Continue For
                Dim basePath As String = TrimSeparator(b.Key)
                Dim f As String = TrimSeparator(full)
                If String.Equals(f, basePath, cmp) Then Return New List(Of PidlItem)(b.Value)
                Dim prefix As String = basePath & If(basePath.EndsWith(IO.Path.DirectorySeparatorChar.ToString), "", IO.Path.DirectorySeparatorChar.ToString)
                If f.StartsWith(prefix, cmp) Then
                    ' The desktop and documents folders only when they are real folders.
                    If b.Value.Count <= 1 AndAlso Not Directory.Exists(basePath) Then Continue For
                    Dim result As New List(Of PidlItem)(b.Value)
                    For Each part As String In f.Substring(prefix.Length).Split(New Char() {IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar}, StringSplitOptions.RemoveEmptyEntries)
                        result.Add(New PidlItem(PidlKind.FileSystem, part))
                    Next
                    Return result
                End If
            Next
            Return Nothing
        End Function

        Private Shared Function TrimSeparator(p As String) As String
            If p.Length > 1 AndAlso (p.EndsWith(IO.Path.DirectorySeparatorChar.ToString) OrElse p.EndsWith(IO.Path.AltDirectorySeparatorChar.ToString)) Then
                ' Keep "C:\" and "/" whole.
                If Not (p.Length = 3 AndAlso p(1) = ":"c) Then Return p.Substring(0, p.Length - 1)
            End If
            Return p
        End Function

        ''' <summary>The file-system path of a fully qualified PIDL; empty for a virtual folder (My Computer, Recycle Bin).</summary>
        Public Shared Function GetPath(pidl As IntPtr) As String
            Return PathOfItems(ToItems(pidl))
        End Function

        Public Shared Function PathOfItems(items As IList(Of PidlItem)) As String
            Dim p As String = DesktopDirectory()
            For Each it As PidlItem In items
                Select Case it.Kind
                    Case PidlKind.MyComputer, PidlKind.RecycleBin : p = String.Empty
                    Case PidlKind.MyDocuments : p = DocumentsDirectory()
                    Case PidlKind.Drive : p = it.Name
                    Case PidlKind.FileSystem
                        If p = String.Empty Then Return String.Empty
                        p = Path.Combine(p, it.Name)
                End Select
            Next
            Return p
        End Function

        ''' <summary>The display name of a fully qualified PIDL's last item (the desktop's for the empty list).</summary>
        Public Shared Function GetDisplayName(pidl As IntPtr) As String
            Return DisplayNameOfItems(ToItems(pidl))
        End Function

        Public Shared Function DisplayNameOfItems(items As IList(Of PidlItem)) As String
            If items.Count = 0 Then Return DesktopName
            Dim it As PidlItem = items(items.Count - 1)
            Select Case it.Kind
                Case PidlKind.MyComputer : Return MyComputerName
                Case PidlKind.MyDocuments : Return MyDocumentsName
                Case PidlKind.RecycleBin : Return RecycleBinName
                Case PidlKind.Drive : Return DriveDisplayName(it.Name)
                Case Else : Return it.Name
            End Select
        End Function

        ''' <summary>"ローカル ディスク (C:)" on Windows; the root path itself ("/") elsewhere.</summary>
        Public Shared Function DriveDisplayName(root As String) As String
            If root.Length >= 2 AndAlso root(1) = ":"c Then
                Dim label As String = String.Empty
                Try
                    label = New DriveInfo(root).VolumeLabel
                Catch
                End Try
                If String.IsNullOrEmpty(label) Then label = "ローカル ディスク"
                Return label & " (" & root.Substring(0, 2) & ")"
            End If
            Return root
        End Function

        ''' <summary>Whether the items name a folder (a virtual folder, a drive or a directory).</summary>
        Public Shared Function IsFolder(items As IList(Of PidlItem)) As Boolean
            If items.Count = 0 Then Return True
            Select Case items(items.Count - 1).Kind
                Case PidlKind.MyComputer, PidlKind.MyDocuments, PidlKind.RecycleBin, PidlKind.Drive : Return True
                Case Else
                    Dim p As String = PathOfItems(items)
                    Return p <> String.Empty AndAlso Directory.Exists(p)
            End Select
        End Function

        ''' <summary>
        ''' The children of a folder, each as one item: folders first (when folders), then files (when
        ''' nonFolders); hidden ones (a leading dot, or the hidden attribute) only when includeHidden.
        ''' </summary>
        Public Shared Function Children(folder As IList(Of PidlItem), folders As Boolean, nonFolders As Boolean, includeHidden As Boolean) As List(Of PidlItem)
            Dim result As New List(Of PidlItem)
            Dim lastKind As PidlKind = If(folder.Count = 0, CType(0, PidlKind), folder(folder.Count - 1).Kind)
            If folder.Count = 0 AndAlso folders Then
                result.Add(New PidlItem(PidlKind.MyComputer, ""))
                If Directory.Exists(DocumentsDirectory()) Then result.Add(New PidlItem(PidlKind.MyDocuments, ""))
                result.Add(New PidlItem(PidlKind.RecycleBin, ""))
            End If
            If folder.Count > 0 AndAlso lastKind = PidlKind.MyComputer Then
                If folders Then
                    For Each root As String In DriveRoots()
                        result.Add(New PidlItem(PidlKind.Drive, root))
                    Next
                End If
                Return result
            End If
            If lastKind = PidlKind.RecycleBin Then Return result
            Dim dir As String = PathOfItems(folder)
            If dir = String.Empty OrElse Not Directory.Exists(dir) Then Return result
            Try
                If folders Then
                    Dim names As New List(Of String)
                    For Each d As String In Directory.GetDirectories(dir)
                        If includeHidden OrElse Not IsHidden(d) Then names.Add(Path.GetFileName(d))
                    Next
                    names.Sort(AddressOf CompareLogical)
                    For Each n As String In names
                        result.Add(New PidlItem(PidlKind.FileSystem, n))
                    Next
                End If
                If nonFolders Then
                    Dim names As New List(Of String)
                    For Each f As String In Directory.GetFiles(dir)
                        If includeHidden OrElse Not IsHidden(f) Then names.Add(Path.GetFileName(f))
                    Next
                    names.Sort(AddressOf CompareLogical)
                    For Each n As String In names
                        result.Add(New PidlItem(PidlKind.FileSystem, n))
                    Next
                End If
            Catch
                ' A folder that cannot be read shows as empty.
            End Try
            Return result
        End Function

        Private Shared Function IsHidden(path As String) As Boolean
            Dim name As String = IO.Path.GetFileName(path)
            If name.StartsWith(".") Then Return True
            Try
                Return (File.GetAttributes(path) And FileAttributes.Hidden) = FileAttributes.Hidden
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Whether a folder has at least one (not hidden) subfolder.</summary>
        Public Shared Function HasSubFolders(folder As IList(Of PidlItem)) As Boolean
            If folder.Count = 0 Then Return True
            Select Case folder(folder.Count - 1).Kind
                Case PidlKind.MyComputer : Return True
                Case PidlKind.RecycleBin : Return False
            End Select
            Dim dir As String = PathOfItems(folder)
            If dir = String.Empty Then Return False
            Try
                For Each d As String In Directory.EnumerateDirectories(dir)
                    If Not IsHidden(d) Then Return True
                Next
            Catch
            End Try
            Return False
        End Function

        ''' <summary>Compares names as the file explorer sorts them: digit runs by value, case ignored.</summary>
        Public Shared Function CompareLogical(a As String, b As String) As Integer
            Dim i As Integer = 0, j As Integer = 0
            Do While i < a.Length AndAlso j < b.Length
                If Char.IsDigit(a(i)) AndAlso Char.IsDigit(b(j)) Then
                    Dim si As Integer = i, sj As Integer = j
                    Do While i < a.Length AndAlso Char.IsDigit(a(i))
                        i += 1
                    Loop
                    Do While j < b.Length AndAlso Char.IsDigit(b(j))
                        j += 1
                    Loop
                    Dim na As String = a.Substring(si, i - si).TrimStart("0"c), nb As String = b.Substring(sj, j - sj).TrimStart("0"c)
                    If na.Length <> nb.Length Then Return na.Length.CompareTo(nb.Length)
                    Dim c As Integer = String.CompareOrdinal(na, nb)
                    If c <> 0 Then Return c
                Else
                    Dim c As Integer = String.Compare(a(i).ToString, b(j).ToString, StringComparison.CurrentCultureIgnoreCase)
                    If c <> 0 Then Return c
                    i += 1 : j += 1
                End If
            Loop
            Return (a.Length - i).CompareTo(b.Length - j)
        End Function

        ''' <summary>"デスクトップ\PC\..." : the display names from the desktop down, joined by separator.</summary>
        Public Shared Function VirtualPath(items As IList(Of PidlItem), separator As String) As String
            Dim sb As New StringBuilder(DesktopName)
            Dim part As New List(Of PidlItem)
            For Each it As PidlItem In items
                part.Add(it)
                sb.Append(separator)
                If it.Kind = PidlKind.Drive AndAlso it.Name.Length = 3 AndAlso it.Name(1) = ":"c Then
                    ' Drives appear as "C:" (as the program's GetPIDLNames writes them).
                    sb.Append(it.Name.Substring(0, 2))
                Else
                    sb.Append(DisplayNameOfItems(part))
                End If
            Next
            Return sb.ToString
        End Function
    End Class

End Namespace
