' Stands in for kernel32.dll as the program calls it: memory moves
' between the program's buffers and the memory the stand-ins hand out (DIB sections, pointer
' handles), ANSI string length and copy, file find (FindFirstFile / FindNextFile over System.IO),
' plain file handles (CreateFile, ReadFile, WriteFile), waitable timers, the Windows folder, and
' the module / WOW64 queries (answered for a 64-bit process that is not under WOW64).
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Namespace FreePhotomasterPro.NET

    ''' <summary>
    ''' Routes kernel32 calls through the GdiHandles table. Files, file finds and timers are kept
    ''' there under Integer handles. The memory and string calls read and write GdiMemory handles or
    ''' native addresses. The module and WOW64 queries answer with fixed values.
    ''' </summary>
    Public NotInheritable Class Kernel32

        Private Sub New()
        End Sub

        Private Class TimerObject
            Inherits GdiObject
            Public Due As DateTime = DateTime.MaxValue
        End Class

        Private Class FileObject
            Inherits GdiObject
            Public Stream As FileStream
            Public Overrides Sub Free()
                If Stream IsNot Nothing Then Stream.Dispose()
                Stream = Nothing
            End Sub
        End Class

        Private Class FindObject
            Inherits GdiObject
            Public Entries As List(Of String)
            Public Position As Integer
        End Class

        '==================================================================== memory

        ''' <summary>RtlMoveMemory into memory a handle names (a DIB section's bits, a pointer handle) from a native address.</summary>
        Public Shared Sub CopyMemory(ByVal Destination As Integer, ByVal Source As IntPtr, ByVal Length As Integer)
            If Length <= 0 Then Return
            Dim dest As GdiMemory = TryCast(GdiHandles.Get(Destination), GdiMemory)
            Dim srcMem As GdiMemory = TryCast(GdiHandles.Get(GdiHandles.LowBits(Source)), GdiMemory)
            Dim data() As Byte
            If srcMem IsNot Nothing Then
                data = srcMem.Read(0, Length)
            ElseIf Source.ToInt64 = GdiHandles.LowBits(Source) Then
                data = NativeAddress.ReadBytes(GdiHandles.LowBits(Source), Length)
            Else
                data = New Byte(Length - 1) {}
                Marshal.Copy(Source, data, 0, Length)
            End If
            If data Is Nothing Then Return
            If dest IsNot Nothing Then
                dest.Write(0, data, 0, Length)
            Else
                Dim p As IntPtr = NativeAddress.Recover(Destination, Length, NativeAddress.Kind.Memory)
                If p <> IntPtr.Zero Then Marshal.Copy(data, 0, p, Length)
            End If
        End Sub

        ''' <summary>Reads the bytes at a source that is a memory handle or a native address kept as an Integer.</summary>
        Public Shared Function ReadFrom(ByVal source As Integer, ByVal length As Integer) As Byte()
            Dim mem As GdiMemory = TryCast(GdiHandles.Get(source), GdiMemory)
            If mem IsNot Nothing Then Return mem.Read(0, length)
            Return NativeAddress.ReadBytes(source, length)
        End Function

        ''' <summary>RtlMoveMemory into a structure from memory (a handle or a native address kept as an Integer).</summary>
        Public Shared Sub MoveToStructure(Of T)(ByRef Destination As T, ByVal Source As Integer, ByVal Length As Integer)
            Dim size As Integer = Marshal.SizeOf(GetType(T))
            Dim data() As Byte = ReadFrom(Source, Math.Min(Length, size))
            If data Is Nothing Then Return
            Dim p As IntPtr = Marshal.AllocHGlobal(size)
            Try
                Marshal.Copy(New Byte(size - 1) {}, 0, p, size)
                Marshal.Copy(data, 0, p, data.Length)
                Destination = CType(Marshal.PtrToStructure(p, GetType(T)), T)
            Finally
                Marshal.FreeHGlobal(p)
            End Try
        End Sub

        ''' <summary>RtlMoveMemory of the first Length bytes of a structure into an Integer (BLENDFUNCTION to its packed form).</summary>
        Public Shared Sub MoveFromStructure(Of T)(ByRef Destination As Integer, ByRef Source As T, ByVal Length As Integer)
            Dim size As Integer = Marshal.SizeOf(GetType(T))
            Dim p As IntPtr = Marshal.AllocHGlobal(Math.Max(size, 4))
            Try
                Marshal.Copy(New Byte(Math.Max(size, 4) - 1) {}, 0, p, Math.Max(size, 4))
                Marshal.StructureToPtr(Source, p, False)
                Dim data(3) As Byte
                Marshal.Copy(p, data, 0, Math.Min(4, Math.Min(Length, size)))
                Destination = BitConverter.ToInt32(data, 0)
            Finally
                Marshal.FreeHGlobal(p)
            End Try
        End Sub

        ''' <summary>RtlMoveMemory into an Integer from memory a handle names (or a native address).</summary>
        Public Shared Sub MoveMemoryInt(ByRef Destination As Integer, ByVal Source As Integer, ByVal Length As Integer)
            Dim data() As Byte = ReadFrom(Source, Math.Min(4, Length))
            If data Is Nothing Then Return
            Dim b(3) As Byte
            Array.Copy(BitConverter.GetBytes(Destination), b, 4)
            Array.Copy(data, b, Math.Min(data.Length, 4))
            Destination = BitConverter.ToInt32(b, 0)
        End Sub

        ''' <summary>RtlMoveMemory between two variables (or arrays, from their first element): the low Length bytes.</summary>
        Public Shared Sub MoveBetween(Of TD, TS)(ByRef Destination As TD, ByRef Source As TS, ByVal Length As Integer)
            If Length <= 0 Then Return
            Dim src As IntPtr = RefArray.Address(Source)
            Dim dst As IntPtr = RefArray.Address(Destination)
            Dim data(Length - 1) As Byte
            Marshal.Copy(src, data, 0, Length)
            Marshal.Copy(data, 0, dst, Length)
        End Sub

        ''' <summary>RtlMoveMemory from bytes (an array, from its first element) into a String buffer (ANSI).</summary>
        Public Shared Sub MoveMemoryStr(ByRef pDest As String, ByRef pSource As Byte, ByVal dwLength As Integer)
            If dwLength <= 0 Then Return
            Dim bytes() As Byte = RefArray.Read(pSource, dwLength)
            Dim text As String = TiffStructure.AnsiEncoding.GetString(bytes)
            Dim n As Integer = If(pDest Is Nothing, text.Length, pDest.Length)
            pDest = If(text.Length >= n, text.Substring(0, n), text & New String(ChrW(0), n - text.Length))
        End Sub

        '==================================================================== ANSI strings

        ''' <summary>Length in bytes of zero-ended ANSI text at a memory handle / native address.</summary>
        Public Shared Function lstrlenA(ByVal lpString As Integer) As Integer
            Dim n As Integer = 0
            Do
                Dim chunk() As Byte = ReadFrom(lpString, n + 256)
                If chunk Is Nothing Then Return n
                Dim z As Integer = Array.IndexOf(chunk, CByte(0))
                If z >= 0 Then Return z
                n += 256
                ' In this stub the scan gives up after 1 MB without a zero and returns that count,
                ' while the real lstrlenA scans on to the zero byte.
                If n > 1048576 Then Return n
            Loop
        End Function

        Public Shared Function lstrlenA(ByVal lpString As String) As Integer
            If lpString Is Nothing Then Return 0
            Dim z As Integer = lpString.IndexOf(ChrW(0))
            Return TiffStructure.AnsiEncoding.GetByteCount(If(z >= 0, lpString.Substring(0, z), lpString))
        End Function

        ''' <summary>Length of zero-ended ANSI text in a byte array (from its first element).</summary>
        Public Shared Function lstrlenA(ByRef lpString As Byte) As Integer
            Dim n As Integer = 0
            Do
                Dim chunk() As Byte = RefArray.Read(lpString, n + 64)
                Dim z As Integer = Array.IndexOf(chunk, CByte(0), n)
                If z >= 0 Then Return z
                n += 64
                ' In this stub the scan gives up after 64 KB without a zero, unlike the real
                ' lstrlenA, which scans on to the zero byte.
                If n > 65536 Then Return n
            Loop
        End Function

        ''' <summary>lstrcpyA into a String buffer from zero-ended ANSI text at a memory handle / native address.</summary>
        Public Shared Function lstrcpyA(ByRef lpString1 As String, ByVal lpString2 As IntPtr) As Integer
            Dim h As Integer = GdiHandles.LowBits(lpString2)
            Dim n As Integer = lstrlenA(h)
            Dim data() As Byte = ReadFrom(h, n)
            If data Is Nothing Then Return 0
            Dim text As String = TiffStructure.AnsiEncoding.GetString(data, 0, n)
            Dim size As Integer = If(lpString1 Is Nothing, text.Length + 1, lpString1.Length)
            text &= ChrW(0)
            ' The copy is cut to the buffer String's length, and the result is the source's low 32
            ' bits, where the real lstrcpyA returns the destination pointer.
            lpString1 = If(text.Length >= size, text.Substring(0, size), text & New String(ChrW(0), size - text.Length))
            Return h
        End Function

        '==================================================================== files

        ''' <summary>CreateFileA: GENERIC_READ &amp;H80000000 / GENERIC_WRITE &amp;H40000000; CREATE_NEW 1, CREATE_ALWAYS 2, OPEN_EXISTING 3, OPEN_ALWAYS 4, TRUNCATE_EXISTING 5. -1 on failure.</summary>
        Public Shared Function CreateFileA(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
            Try
                Dim mode As FileMode
                Select Case dwCreationDisposition
                    Case 1 : mode = FileMode.CreateNew
                    Case 2 : mode = FileMode.Create
                    Case 4 : mode = FileMode.OpenOrCreate
                    Case 5 : mode = FileMode.Truncate
                    ' An unknown disposition opens an existing file here, where the real
                    ' CreateFileA fails with an invalid parameter. The security, flags and
                    ' template arguments are ignored.
                    Case Else : mode = FileMode.Open
                End Select
                Dim access As FileAccess = 0
                If (dwDesiredAccess And &H80000000) <> 0 Then access = access Or FileAccess.Read
                If (dwDesiredAccess And &H40000000) <> 0 Then access = access Or FileAccess.Write
                ' With no access bits the file opens for reading here, while the real CreateFileA
                ' opens it for queries only.
                If access = 0 Then access = FileAccess.Read
                Dim share As FileShare = CType(dwShareMode And 7, FileShare)
                Dim fs As New FileStream(lpFileName, mode, access, share)
                Return GdiHandles.Add(New FileObject With {.Stream = fs})
            Catch
                Return -1
            End Try
        End Function

        Public Shared Function ReadFile(ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
            Dim f As FileObject = TryCast(GdiHandles.Get(hFile), FileObject)
            If f Is Nothing OrElse f.Stream Is Nothing Then Return 0
            Try
                Dim buf(Math.Max(0, nNumberOfBytesToRead) - 1) As Byte
                Dim n As Integer = f.Stream.Read(buf, 0, buf.Length)
                RefArray.Write(lpBuffer, buf, n)
                lpNumberOfBytesRead = n
                Return 1
            Catch
                Return 0
            End Try
        End Function

        Public Shared Function WriteFile(ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Integer
            Dim f As FileObject = TryCast(GdiHandles.Get(hFile), FileObject)
            If f Is Nothing OrElse f.Stream Is Nothing Then Return 0
            Try
                Dim buf() As Byte = RefArray.Read(lpBuffer, nNumberOfBytesToWrite)
                f.Stream.Write(buf, 0, buf.Length)
                lpNumberOfBytesWritten = buf.Length
                Return 1
            Catch
                Return 0
            End Try
        End Function

        Public Shared Function FlushFileBuffers(ByVal hFile As Integer) As Integer
            Dim f As FileObject = TryCast(GdiHandles.Get(hFile), FileObject)
            If f Is Nothing OrElse f.Stream Is Nothing Then Return 0
            f.Stream.Flush(True)
            Return 1
        End Function

        ''' <summary>CloseHandle for files, timers and find handles of this table.</summary>
        Public Shared Function CloseHandle(ByVal hObject As Integer) As Integer
            Dim o As GdiObject = GdiHandles.Get(hObject)
            If o Is Nothing OrElse TypeOf o Is GdiDC OrElse TypeOf o Is GdiBitmap Then Return 0
            o.Free()
            GdiHandles.Remove(hObject)
            Return 1
        End Function

        ''' <summary>
        ''' GetWindowsDirectoryA: the folder that stands for the Windows folder here, the
        ''' system's own when it has one (Environment.SpecialFolder.Windows), else "Windows" in the
        ''' common application data folder (made when missing). Returns the path's length.
        ''' </summary>
        Public Shared Function GetWindowsDirectoryA(ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
            If String.IsNullOrEmpty(path) OrElse Not Directory.Exists(path) Then
                ' On a system without a Windows folder this gives a made-up folder, unlike the
                ' real call, which always names the system's own.
                path = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Windows")
                Try
                    Directory.CreateDirectory(path)
                Catch
                End Try
            End If
            Dim size As Integer = If(lpBuffer Is Nothing, nSize, Math.Min(nSize, lpBuffer.Length))
            If path.Length + 1 > size Then Return path.Length + 1
            lpBuffer = path & New String(ChrW(0), Math.Max(0, If(lpBuffer Is Nothing, 0, lpBuffer.Length) - path.Length))
            Return path.Length
        End Function

        '==================================================================== file find

        ''' <summary>FindFirstFileA over a folder and a * / ? pattern; fills the WIN32_FIND_DATA fields. -1 when nothing matches.</summary>
        Public Shared Function FindFirstFileA(ByVal lpFileName As String, ByRef data As Object) As Integer
            Try
                Dim folder As String = Path.GetDirectoryName(lpFileName)
                Dim pattern As String = Path.GetFileName(lpFileName)
                If String.IsNullOrEmpty(folder) Then folder = "."
                If Not Directory.Exists(folder) Then Return -1
                Dim rx As New Regex("^" & Regex.Escape(If(pattern = "*.*", "*", pattern)).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
                Dim list As New List(Of String)
                If rx.IsMatch(".") Then list.Add(Path.Combine(folder, "."))
                If rx.IsMatch("..") Then list.Add(Path.Combine(folder, ".."))
                For Each e As String In Directory.GetFileSystemEntries(folder)
                    If rx.IsMatch(Path.GetFileName(e)) Then list.Add(e)
                Next
                If list.Count = 0 Then Return -1
                Dim f As New FindObject With {.Entries = list, .Position = 0}
                Fill(data, list(0))
                f.Position = 1
                Return GdiHandles.Add(f)
            Catch
                Return -1
            End Try
        End Function

        Public Shared Function FindNextFileA(ByVal hFindFile As Integer, ByRef data As Object) As Integer
            Dim f As FindObject = TryCast(GdiHandles.Get(hFindFile), FindObject)
            If f Is Nothing OrElse f.Position >= f.Entries.Count Then Return 0
            Fill(data, f.Entries(f.Position))
            f.Position += 1
            Return 1
        End Function

        Public Shared Function FindClose(ByVal hFindFile As Integer) As Integer
            If Not TypeOf GdiHandles.Get(hFindFile) Is FindObject Then Return 0
            GdiHandles.Remove(hFindFile)
            Return 1
        End Function

        Private Shared Sub Fill(ByVal data As ValueType, ByVal path As String)
            Dim name As String = IO.Path.GetFileName(path)
            If path.EndsWith(IO.Path.DirectorySeparatorChar & "..") Then name = ".."
            If path.EndsWith(IO.Path.DirectorySeparatorChar & ".") Then name = "."
            Dim isDir As Boolean = Directory.Exists(path)
            Dim attr As Integer = If(isDir, &H10, &H20)
            ' In this stub the hidden flag comes only from a name that starts with a dot, not from
            ' the file's own attributes as in the real FindFirstFileA.
            If name.StartsWith(".") AndAlso name <> "." AndAlso name <> ".." Then attr = attr Or 2
            Dim size As Long = 0
            Dim t As DateTime
            Try
                If isDir Then
                    t = Directory.GetLastWriteTime(path)
                Else
                    Dim fi As New FileInfo(path)
                    size = fi.Length
                    t = fi.LastWriteTime
                    If fi.IsReadOnly Then attr = attr Or 1
                End If
            Catch
            End Try
            ListViews.SetField(data, "dwFileAttributes", attr)
            ListViews.SetField(data, "nFileSizeHigh", CInt(size >> 32))
            ListViews.SetField(data, "nFileSizeLow", CInt((size << 32) >> 32))
            ListViews.SetField(data, "cFileName", name)
            ' No short 8.3 name is given here, unlike the real function, which fills it when the
            ' long name needs one.
            ListViews.SetField(data, "cAlternate", "")
            Dim ft As Long = t.ToFileTime()
            ' All three times get the last write time in this stub, unlike the real function,
            ' which gives creation and last access times of their own.
            For Each field As String In New String() {"ftCreationTime", "ftLastAccessTime", "ftLastWriteTime"}
                Dim fi As Reflection.FieldInfo = data.GetType().GetField(field)
                If fi Is Nothing Then Continue For
                Dim boxed As ValueType = CType(fi.GetValue(data), ValueType)
                ListViews.SetField(boxed, "dwLowDateTime", CInt((ft << 32) >> 32))
                ListViews.SetField(boxed, "dwHighDateTime", CInt(ft >> 32))
                fi.SetValue(data, boxed)
            Next
        End Sub

        '==================================================================== timers

        Public Shared Function CreateWaitableTimerA(ByVal lpTimerAttributes As Integer, ByVal bManualReset As Integer, ByVal lpTimerName As String) As Integer
            ' Manual reset and the name are ignored, so a named timer is not shared here as it is
            ' with the real CreateWaitableTimerA.
            Return GdiHandles.Add(New TimerObject)
        End Function

        ''' <summary>SetWaitableTimer: a due time in 100 ns units, negative for relative to now, else an absolute file time.</summary>
        Public Shared Function SetWaitableTimer(ByVal hTimer As Integer, ByVal dwLowDateTime As Integer, ByVal dwHighDateTime As Integer, ByVal lPeriod As Integer, ByVal pfnCompletionRoutine As Integer, ByVal lpArgToCompletionRoutine As Integer, ByVal fResume As Integer) As Integer
            Dim t As TimerObject = TryCast(GdiHandles.Get(hTimer), TimerObject)
            If t Is Nothing Then Return 0
            Dim due As Long = (CLng(dwHighDateTime) << 32) Or (CLng(dwLowDateTime) And &HFFFFFFFFL)
            If due < 0 Then
                t.Due = DateTime.Now.AddTicks(-due)
            Else
                Try
                    t.Due = DateTime.FromFileTime(due)
                Catch
                    t.Due = DateTime.Now
                End Try
            End If
            ' The period and completion routine are ignored, so a timer here comes due once and
            ' never calls back, unlike a periodic real timer.
            Return 1
        End Function

        Friend Shared Function Signalled(ByVal hTimer As Integer) As Boolean
            Dim t As TimerObject = TryCast(GdiHandles.Get(hTimer), TimerObject)
            ' The timer stays signalled once it is due, while a real auto-reset timer turns
            ' unsignalled when a wait on it is satisfied.
            Return t IsNot Nothing AndAlso DateTime.Now >= t.Due
        End Function

        '==================================================================== modules

        ''' <summary>No native modules are loaded here: Zero.</summary>
        Public Shared Function GetModuleHandleA(ByVal lpModuleName As String) As IntPtr
            ' Zero for every name here, even Nothing, for which the real GetModuleHandleA gives
            ' the process's own module.
            Return IntPtr.Zero
        End Function

        Public Shared Function GetProcAddress(ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr
            ' Zero for every name and module, so every lookup fails here.
            Return IntPtr.Zero
        End Function

        Public Shared Function IsWow64Process(ByVal hProcess As IntPtr, ByRef Wow64Process As Boolean) As Boolean
            ' False for any process handle in this stub, with success reported even for a handle
            ' that names no process.
            Wow64Process = False
            Return True
        End Function

    End Class

End Namespace
