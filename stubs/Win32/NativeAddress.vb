' Stands in for what a 32-bit Windows process has for free: native addresses that fit an Integer.
' Under Mono on 64-bit Linux the program keeps the values of Graphics.GetHdc, Bitmap.GetHbitmap and
' BitmapData.Scan0 in Integer variables (CInt / ToInt32 keep only the low 32 bits). The Win32 and
' album*.dll stand-ins find the full address again from this process's own memory map
' (/proc/self/maps): the writable mapping that holds an address with those low bits and, for a
' Graphics or an Image, the native object that GDI+ (libgdiplus) keeps there.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class NativeAddress

        Public Enum Kind
            Memory = 0
            GraphicsObject = 1
            ImageObject = 2
        End Enum

        Private Structure MapRegion
            Public Start As Long
            Public Finish As Long
            Public Writable As Boolean
            Public Name As String
        End Structure

        Private Sub New()
        End Sub

        Private Shared Function ReadRegions() As List(Of MapRegion)
            Dim list As New List(Of MapRegion)
            Try
                For Each line As String In File.ReadAllLines("/proc/self/maps")
                    Dim parts() As String = line.Split(New Char() {" "c}, 6, StringSplitOptions.RemoveEmptyEntries)
                    If parts.Length < 2 OrElse parts(1).Length < 2 OrElse parts(1)(0) <> "r"c Then Continue For
                    Dim range() As String = parts(0).Split("-"c)
                    Dim r As New MapRegion
                    r.Start = Convert.ToInt64(range(0), 16)
                    r.Finish = Convert.ToInt64(range(1), 16)
                    r.Writable = (parts(1)(1) = "w"c)
                    r.Name = If(parts.Length >= 6, parts(5).Trim, "")
                    If r.Name.StartsWith("[v") Then Continue For
                    list.Add(r)
                Next
            Catch
            End Try
            Return list
        End Function

        Private Shared Function Inside(ByVal regions As List(Of MapRegion), ByVal addr As Long, ByVal size As Long) As Boolean
            For Each r As MapRegion In regions
                If addr >= r.Start AndAlso addr + size <= r.Finish Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The full address whose low 32 bits are low, holding at least size readable bytes; Zero
        ''' when none fits. For GraphicsObject and ImageObject the native libgdiplus object found
        ''' there is checked as well.
        ''' </summary>
        Public Shared Function Recover(ByVal low As Integer, ByVal size As Long, ByVal what As Kind) As IntPtr
            If low = 0 Then Return IntPtr.Zero
            If IntPtr.Size = 4 Then Return New IntPtr(low)
            Dim lowBits As Long = CLng(low) And &HFFFFFFFFL
            Dim regions As List(Of MapRegion) = ReadRegions()
            If regions.Count = 0 Then Return New IntPtr(CLng(low))
            If size < 16 Then size = 16
            Dim best As Long = 0
            Dim bestScore As Integer = -1
            For Each r As MapRegion In regions
                If Not r.Writable Then Continue For
                For hi As Long = r.Start >> 32 To (r.Finish - 1) >> 32
                    Dim addr As Long = (hi << 32) Or lowBits
                    If addr < r.Start OrElse addr + size > r.Finish Then Continue For
                    Dim score As Integer = 1
                    If r.Name = "[heap]" Then
                        score = 3
                    ElseIf r.Name = "" Then
                        score = 2
                    End If
                    Select Case what
                        Case Kind.GraphicsObject
                            ' libgdiplus GpGraphics: backend (0 cairo, 1 metafile), then the cairo_t pointer
                            Dim backend As Integer = Marshal.ReadInt32(New IntPtr(addr))
                            Dim ct As Long = Marshal.ReadInt64(New IntPtr(addr + 8))
                            If (backend <> 0 AndAlso backend <> 1) OrElse Not Inside(regions, ct, 8) OrElse Not HdcOut(New IntPtr(addr)) Then score = -1
                        Case Kind.ImageObject
                            ' libgdiplus GpImage: type (1 bitmap, 2 metafile)
                            Dim type As Integer = Marshal.ReadInt32(New IntPtr(addr))
                            If type <> 1 AndAlso type <> 2 Then score = -1
                        Case Kind.Memory
                            ' a buffer from malloc carries its chunk size just before it: one that
                            ' holds the bytes asked for and ends inside the mapping is a strong sign
                            If addr - 8 >= r.Start Then
                                Dim chunk As Long = Marshal.ReadInt64(New IntPtr(addr - 8)) And Not 7L
                                If chunk >= size AndAlso addr - 16 + chunk <= r.Finish Then score += 4
                            End If
                    End Select
                    If score > bestScore Then
                        bestScore = score
                        best = addr
                    End If
                Next
            Next
            If bestScore < 0 Then Return IntPtr.Zero
            Return New IntPtr(best)
        End Function

        ''' <summary>Reads size bytes at a recovered address (Nothing when none is found).</summary>
        Public Shared Function ReadBytes(ByVal low As Integer, ByVal size As Integer) As Byte()
            Dim p As IntPtr = Recover(low, size, Kind.Memory)
            If p = IntPtr.Zero Then Return Nothing
            Dim data(size - 1) As Byte
            Marshal.Copy(p, data, 0, size)
            Return data
        End Function

        '---- native objects of System.Drawing (Mono: field nativeObject) ----

        Private Shared Function NativeField(ByVal t As Type) As FieldInfo
            For Each name As String In New String() {"nativeObject", "nativeGraphics", "nativeImage"}
                Dim f As FieldInfo = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function

        Public Shared Function NativeOf(ByVal o As Object) As IntPtr
            If o Is Nothing Then Return IntPtr.Zero
            Dim t As Type = If(TypeOf o Is Image, GetType(Image), o.GetType)
            Dim f As FieldInfo = NativeField(t)
            If f Is Nothing Then Return IntPtr.Zero
            Return CType(f.GetValue(o), IntPtr)
        End Function

        Private Shared imageOffset As Integer = -2

        ''' <summary>
        ''' Where libgdiplus keeps, inside a Graphics, the Image it draws on (found once by making a
        ''' Graphics over a known Bitmap); -1 when it can't be found.
        ''' </summary>
        Private Shared Function GraphicsImageOffset() As Integer
            If imageOffset <> -2 Then Return imageOffset
            imageOffset = -1
            Try
                Using b As New Bitmap(4, 4), g As Graphics = Graphics.FromImage(b)
                    Dim gp As IntPtr = NativeOf(g)
                    Dim ip As IntPtr = NativeOf(b)
                    If gp <> IntPtr.Zero AndAlso ip <> IntPtr.Zero Then
                        For off As Integer = 8 To 248 Step 8
                            If Marshal.ReadIntPtr(gp, off) = ip Then
                                imageOffset = off
                                Exit For
                            End If
                        Next
                    End If
                End Using
            Catch
            End Try
            Return imageOffset
        End Function

        ''' <summary>The native Image a Graphics (given by its hdc) draws on; Zero for a window.</summary>
        Public Shared Function ImageOfGraphics(ByVal hdc As IntPtr) As IntPtr
            Dim off As Integer = GraphicsImageOffset()
            If off < 0 OrElse hdc = IntPtr.Zero Then Return IntPtr.Zero
            Return Marshal.ReadIntPtr(hdc, off)
        End Function

        ''' <summary>The X11 drawable a Graphics (given by its hdc) draws on; 0 when none.</summary>
        Public Shared Function DrawableOfGraphics(ByVal hdc As IntPtr) As Long
            Dim off As Integer = GraphicsImageOffset()
            If off < 8 OrElse hdc = IntPtr.Zero Then Return 0
            Return Marshal.ReadInt64(hdc, off - 8)
        End Function

        Private Shared busyOffset As Integer = -2

        ''' <summary>Bytes at an address, read through /proc/self/mem: an address no longer
        ''' mapped gives Nothing instead of a fault.</summary>
        Private Shared Function SafeRead(ByVal p As IntPtr, ByVal size As Integer) As Byte()
            Try
                Using mem As New FileStream("/proc/self/mem", FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
                    mem.Position = p.ToInt64
                    Dim data(size - 1) As Byte
                    If mem.Read(data, 0, size) <> size Then Return Nothing
                    Return data
                End Using
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Where libgdiplus marks a Graphics busy while its hdc is out (from GetHdc to ReleaseHdc; a
        ''' busy Graphics can't be deleted): found once by a GetHdc on a Graphics over a known
        ''' Bitmap; -1 when it can't be found.
        ''' </summary>
        Private Shared Function GraphicsBusyOffset() As Integer
            If busyOffset <> -2 Then Return busyOffset
            busyOffset = -1
            Try
                Using b As New Bitmap(4, 4), g As Graphics = Graphics.FromImage(b)
                    Dim gp As IntPtr = NativeOf(g)
                    Dim idle() As Byte = SafeRead(gp, 512)
                    g.GetHdc()
                    Dim busy() As Byte = SafeRead(gp, 512)
                    g.ReleaseHdc()
                    Dim back() As Byte = SafeRead(gp, 512)
                    If idle IsNot Nothing AndAlso busy IsNot Nothing AndAlso back IsNot Nothing Then
                        For off As Integer = 0 To 508 Step 4
                            If BitConverter.ToInt32(idle, off) = 0 AndAlso BitConverter.ToInt32(busy, off) = 1 AndAlso BitConverter.ToInt32(back, off) = 0 Then
                                busyOffset = off
                                Exit For
                            End If
                        Next
                    End If
                End Using
            Catch
            End Try
            Return busyOffset
        End Function

        ''' <summary>
        ''' Whether a live Graphics at this address has its hdc out (GetHdc without ReleaseHdc yet):
        ''' only then may it be drawn on through that hdc. False for one released, deleted or not
        ''' there; True when this can't be told.
        ''' </summary>
        Public Shared Function HdcOut(ByVal hdc As IntPtr) As Boolean
            Dim off As Integer = GraphicsBusyOffset()
            If off < 0 Then Return True
            Dim b() As Byte = SafeRead(hdc + off, 4)
            Return b IsNot Nothing AndAlso BitConverter.ToInt32(b, 0) = 1
        End Function

        Private Shared bitmapCtor As ConstructorInfo

        ''' <summary>
        ''' A Bitmap over an existing native image, which it does not own: it is never finalized;
        ''' disposing it frees the native image.
        ''' </summary>
        Public Shared Function WrapImage(ByVal native As IntPtr) As Bitmap
            If native = IntPtr.Zero Then Return Nothing
            If bitmapCtor Is Nothing Then
                bitmapCtor = GetType(Bitmap).GetConstructor(BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {GetType(IntPtr)}, Nothing)
            End If
            If bitmapCtor Is Nothing Then Return Nothing
            Dim b As Bitmap = CType(bitmapCtor.Invoke(New Object() {native}), Bitmap)
            GC.SuppressFinalize(b)
            Return b
        End Function

    End Class

End Namespace
