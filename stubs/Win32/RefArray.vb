' Stands in for what a native DLL does with an array passed as its first element by reference
' (Polygon(hdc, pts(0), n), AdjustGamma(..., n, aPoint(0), ...)): it reads n elements from that
' address. A managed stand-in receives only a reference to the first element, so this reads the
' elements that follow it in the same array (a small IL method, made once per element type).
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Reflection.Emit

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class RefArray

        Public Delegate Sub CopyFromRef(Of T)(ByRef first As T, ByVal dest() As T, ByVal count As Integer)
        Public Delegate Sub CopyToRef(Of T)(ByRef first As T, ByVal src() As T, ByVal count As Integer)

        Private Shared ReadOnly readers As New Dictionary(Of Type, [Delegate])
        Private Shared ReadOnly writers As New Dictionary(Of Type, [Delegate])

        Private Sub New()
        End Sub

        Private Shared Function Emit(Of T)(ByVal toRef As Boolean) As [Delegate]
            Dim tt As Type = GetType(T)
            Dim dm As New DynamicMethod(If(toRef, "CopyToRef", "CopyFromRef"), Nothing,
                                        New Type() {tt.MakeByRefType(), tt.MakeArrayType(), GetType(Integer)},
                                        GetType(RefArray).Module, True)
            Dim il As ILGenerator = dm.GetILGenerator()
            Dim i As LocalBuilder = il.DeclareLocal(GetType(Integer))
            Dim lblLoop As Label = il.DefineLabel()
            Dim lblCheck As Label = il.DefineLabel()
            il.Emit(OpCodes.Ldc_I4_0)
            il.Emit(OpCodes.Stloc, i)
            il.Emit(OpCodes.Br, lblCheck)
            il.MarkLabel(lblLoop)
            If toRef Then
                ' first[i] = src[i]
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Ldloc, i)
                il.Emit(OpCodes.Conv_I)
                il.Emit(OpCodes.Sizeof, tt)
                il.Emit(OpCodes.Mul)
                il.Emit(OpCodes.Add)
                il.Emit(OpCodes.Ldarg_1)
                il.Emit(OpCodes.Ldloc, i)
                il.Emit(OpCodes.Ldelem, tt)
                il.Emit(OpCodes.Stobj, tt)
            Else
                ' dest[i] = first[i]
                il.Emit(OpCodes.Ldarg_1)
                il.Emit(OpCodes.Ldloc, i)
                il.Emit(OpCodes.Ldelema, tt)
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Ldloc, i)
                il.Emit(OpCodes.Conv_I)
                il.Emit(OpCodes.Sizeof, tt)
                il.Emit(OpCodes.Mul)
                il.Emit(OpCodes.Add)
                il.Emit(OpCodes.Ldobj, tt)
                il.Emit(OpCodes.Stobj, tt)
            End If
            il.Emit(OpCodes.Ldloc, i)
            il.Emit(OpCodes.Ldc_I4_1)
            il.Emit(OpCodes.Add)
            il.Emit(OpCodes.Stloc, i)
            il.MarkLabel(lblCheck)
            il.Emit(OpCodes.Ldloc, i)
            il.Emit(OpCodes.Ldarg_2)
            il.Emit(OpCodes.Blt, lblLoop)
            il.Emit(OpCodes.Ret)
            If toRef Then Return dm.CreateDelegate(GetType(CopyToRef(Of T)))
            Return dm.CreateDelegate(GetType(CopyFromRef(Of T)))
        End Function

        ''' <summary>The count elements that start at first (an element of an array, passed ByRef).</summary>
        Public Shared Function Read(Of T)(ByRef first As T, ByVal count As Integer) As T()
            If count <= 0 Then Return New T() {}
            Dim d As [Delegate] = Nothing
            SyncLock readers
                If Not readers.TryGetValue(GetType(T), d) Then
                    d = Emit(Of T)(False)
                    readers(GetType(T)) = d
                End If
            End SyncLock
            Dim result(count - 1) As T
            CType(d, CopyFromRef(Of T))(first, result, count)
            Return result
        End Function

        ''' <summary>Writes values into the elements that start at first.</summary>
        Public Shared Sub Write(Of T)(ByRef first As T, ByVal values() As T, ByVal count As Integer)
            If count <= 0 OrElse values Is Nothing Then Return
            Dim d As [Delegate] = Nothing
            SyncLock writers
                If Not writers.TryGetValue(GetType(T), d) Then
                    d = Emit(Of T)(True)
                    writers(GetType(T)) = d
                End If
            End SyncLock
            CType(d, CopyToRef(Of T))(first, values, Math.Min(count, values.Length))
        End Sub

        Private Delegate Function AddressFn(Of T)(ByRef first As T) As IntPtr
        Private Shared ReadOnly addressers As New Dictionary(Of Type, [Delegate])

        ''' <summary>
        ''' The native address of a variable or array element passed ByRef. Valid while the caller
        ''' keeps it (the caller's frame holds the array, so Mono's garbage collector leaves it in place).
        ''' </summary>
        Public Shared Function Address(Of T)(ByRef first As T) As IntPtr
            Dim d As [Delegate] = Nothing
            SyncLock addressers
                If Not addressers.TryGetValue(GetType(T), d) Then
                    Dim dm As New DynamicMethod("AddressOfRef", GetType(IntPtr), New Type() {GetType(T).MakeByRefType()}, GetType(RefArray).Module, True)
                    Dim il As ILGenerator = dm.GetILGenerator()
                    il.Emit(OpCodes.Ldarg_0)
                    il.Emit(OpCodes.Conv_U)
                    il.Emit(OpCodes.Ret)
                    d = dm.CreateDelegate(GetType(AddressFn(Of T)))
                    addressers(GetType(T)) = d
                End If
            End SyncLock
            Return CType(d, AddressFn(Of T))(first)
        End Function

    End Class

End Namespace
