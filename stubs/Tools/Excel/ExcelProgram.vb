' Stand-in for an installed Microsoft Excel 2016 (excel.exe). The album program only reads its file
' version (16.0.0.0) to choose between .xlsx and .xls (cAlbum1.AddAtEnd.vb GetExcelVersion, which finds the
' program through App Paths\excel.exe); nothing starts it. "/register" is its install step: it writes
' its own path as the default value of HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\App
' Paths\excel.exe, where GetExcelVersion looks first.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Friend Module ExcelProgram

    Friend Const RegistryKeyName As String = "Software\Microsoft\Windows\CurrentVersion\App Paths\excel.exe"

    Function Main(args As String()) As Integer
        If Not ToolRegistry.IsRegister(args) Then Return 0
        Dim exe As String = Reflection.Assembly.GetExecutingAssembly().Location
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryKeyName)
            key.SetValue(String.Empty, exe, RegistryValueKind.String)
        End Using
        Console.WriteLine("HKEY_CURRENT_USER\" & RegistryKeyName & " (default)=" & exe)
        Return 0
    End Function

End Module
