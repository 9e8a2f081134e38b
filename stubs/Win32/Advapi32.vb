' Stands in for advapi32.dll's registry functions as the program calls them (RegOpenKeyEx,
' RegQueryInfoKey, RegEnumValue, RegCloseKey), over Microsoft.Win32.Registry (under Mono the
' registry kept in ~/.mono/registry). Keys opened here get handles of the GDI stand-in table.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Text

Namespace FreePhotomasterPro.NET

    Public NotInheritable Class Advapi32

        Private Sub New()
        End Sub

        Private Class KeyObject
            Inherits GdiObject
            Public Key As RegistryKey
            Public Overrides Sub Free()
                If Key IsNot Nothing Then Key.Dispose()
                Key = Nothing
            End Sub
        End Class

        Private Shared Function KeyOf(ByVal hKey As Integer) As RegistryKey
            Select Case hKey
                Case &H80000000 : Return Registry.ClassesRoot
                Case &H80000001 : Return Registry.CurrentUser
                Case &H80000002 : Return Registry.LocalMachine
                Case &H80000003 : Return Registry.Users
                Case &H80000005 : Return Registry.CurrentConfig
            End Select
            Dim k As KeyObject = TryCast(GdiHandles.Get(hKey), KeyObject)
            Return If(k Is Nothing, Nothing, k.Key)
        End Function

        ''' <summary>RegOpenKeyExA: 0 (ERROR_SUCCESS) with the key's handle, 2 when it does not exist.</summary>
        Public Shared Function RegOpenKeyExA(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
            Dim root As RegistryKey = KeyOf(hKey)
            If root Is Nothing Then Return 6
            Try
                Dim k As RegistryKey = root.OpenSubKey(If(lpSubKey, ""), (samDesired And &H20006) <> 0)
                If k Is Nothing Then Return 2
                phkResult = GdiHandles.Add(New KeyObject With {.Key = k})
                Return 0
            Catch
                ' Any exception becomes 5 (ERROR_ACCESS_DENIED), not only a denied access;
                ' advapi32 returns the specific error code instead.
                Return 5
            End Try
        End Function

        Public Shared Function RegCloseKey(ByVal hKey As Integer) As Integer
            ' A predefined root such as &H80000001 is not in the handle table, so closing it
            ' returns 6 here, while advapi32 returns 0 (ERROR_SUCCESS) for a predefined key.
            Dim k As KeyObject = TryCast(GdiHandles.Get(hKey), KeyObject)
            If k Is Nothing Then Return 6
            k.Free()
            GdiHandles.Remove(hKey)
            Return 0
        End Function

        ''' <summary>Writes an Integer where a pointer handle (PointerOfInteger) or a native address points.</summary>
        Private Shared Sub Put(ByVal target As Integer, ByVal value As Integer)
            If target = 0 Then Return
            Dim m As GdiMemory = TryCast(GdiHandles.Get(target), GdiMemory)
            If m IsNot Nothing Then m.Write(0, BitConverter.GetBytes(value), 0, 4)
        End Sub

        ''' <summary>RegQueryInfoKeyA: the counts and longest lengths go where the pointer arguments point.</summary>
        Public Shared Function RegQueryInfoKeyA(ByVal hKey As Integer, ByVal lpClass As String, ByVal lpcbClass As Integer, ByVal lpReserved As Integer, ByVal lpcSubKeys As Integer, ByVal lpcbMaxSubKeyLen As Integer, ByVal lpcbMaxClassLen As Integer, ByVal lpcValues As Integer, ByVal lpcbMaxValueNameLen As Integer, ByVal lpcbMaxValueLen As Integer, ByVal lpcbSecurityDescriptor As Integer, ByVal lpftLastWriteTime As Integer) As Integer
            ' lpClass, lpcbClass, lpcbMaxClassLen, lpcbSecurityDescriptor and lpftLastWriteTime
            ' are never written here, unlike advapi32, which fills each of them that is not null,
            ' so callers must not rely on what they hold after this call.
            Dim k As RegistryKey = KeyOf(hKey)
            If k Is Nothing Then Return 6
            Dim enc As Encoding = TiffStructure.AnsiEncoding
            Put(lpcSubKeys, k.SubKeyCount)
            Put(lpcValues, k.ValueCount)
            Put(lpcbMaxSubKeyLen, If(k.SubKeyCount = 0, 0, k.GetSubKeyNames().Max(Function(n) enc.GetByteCount(n))))
            Put(lpcbMaxValueNameLen, If(k.ValueCount = 0, 0, k.GetValueNames().Max(Function(n) enc.GetByteCount(n))))
            Put(lpcbMaxValueLen, If(k.ValueCount = 0, 0, k.GetValueNames().Max(Function(n) ValueBytes(k.GetValue(n)).Length)))
            Return 0
        End Function

        Private Shared Function ValueBytes(ByVal v As Object) As Byte()
            If v Is Nothing Then Return New Byte() {}
            If TypeOf v Is Byte() Then Return CType(v, Byte())
            If TypeOf v Is Integer Then Return BitConverter.GetBytes(CInt(v))
            If TypeOf v Is Long Then Return BitConverter.GetBytes(CLng(v))
            If TypeOf v Is String() Then Return TiffStructure.AnsiEncoding.GetBytes(String.Join(ChrW(0), CType(v, String())) & ChrW(0) & ChrW(0))
            Return TiffStructure.AnsiEncoding.GetBytes(CStr(v) & ChrW(0))
        End Function

        ''' <summary>RegEnumValueA: the name (into the String buffer), type and data (into the byte array from its first element) of the value at dwIndex. 259 when there are no more.</summary>
        Public Shared Function RegEnumValueA(ByVal hKey As Integer, ByVal dwIndex As Integer, ByRef lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
            Dim k As RegistryKey = KeyOf(hKey)
            If k Is Nothing Then Return 6
            Dim names() As String = k.GetValueNames()
            If dwIndex < 0 OrElse dwIndex >= names.Length Then Return 259
            Dim name As String = names(dwIndex)
            Dim enc As Encoding = TiffStructure.AnsiEncoding
            If enc.GetByteCount(name) >= lpcbValueName Then Return 234
            Dim size As Integer = If(lpValueName Is Nothing, name.Length + 1, lpValueName.Length)
            lpValueName = If(name.Length >= size, name.Substring(0, size), name & New String(ChrW(0), size - name.Length))
            lpcbValueName = enc.GetByteCount(name)
            Dim v As Object = k.GetValue(name, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames)
            Select Case k.GetValueKind(name)
                Case RegistryValueKind.String : lpType = 1
                Case RegistryValueKind.ExpandString : lpType = 2
                Case RegistryValueKind.Binary : lpType = 3
                Case RegistryValueKind.DWord : lpType = 4
                Case RegistryValueKind.MultiString : lpType = 7
                Case RegistryValueKind.QWord : lpType = 11
                Case Else : lpType = 0
            End Select
            Dim data() As Byte = ValueBytes(v)
            If data.Length > lpcbData Then
                lpcbData = data.Length
                Return 234
            End If
            RefArray.Write(lpData, data, data.Length)
            lpcbData = data.Length
            Return 0
        End Function

    End Class

End Namespace
