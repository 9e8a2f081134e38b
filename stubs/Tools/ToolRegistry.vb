' Part of the stand-in programs of stubs/Tools (ZipCompress.exe, Sky-eye2.exe, Mapget Pro.exe): their
' install step. "/register" writes where the program is (HKEY_CURRENT_USER\<key>, string value
' InstallPath = its folder with a trailing separator), which is where the album program looks for it
' (cRegisterAlbum.GetOtherApplicationInstalledPath with the keys of cDrawPicture.ExternalApps.vb and
' mGPSThumbNail.vb). Used by each program's Main.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Friend Module ToolRegistry

    ''' <summary>Writes the install key; returns the exit code.</summary>
    Friend Function Register(subKey As String) As Integer
        Try
            Dim folder As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
            If Not folder.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then folder &= IO.Path.DirectorySeparatorChar
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(subKey)
                key.SetValue("InstallPath", folder, RegistryValueKind.String)
            End Using
            Console.WriteLine("HKEY_CURRENT_USER\" & subKey & " InstallPath=" & folder)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>True when the only argument is /register (or -register).</summary>
    Friend Function IsRegister(args As String()) As Boolean
        Return args.Length = 1 AndAlso (String.Equals(args(0), "/register", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(args(0), "-register", StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Records the arguments a program was started with: one per line in "&lt;program&gt;.args.txt" beside
    ''' it (the last start), and one tab-separated line per start in "&lt;program&gt;.log".
    ''' </summary>
    Friend Sub RecordArguments(args As String())
        Dim exe As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim baseName As String = IO.Path.Combine(IO.Path.GetDirectoryName(exe), IO.Path.GetFileNameWithoutExtension(exe))
        IO.File.WriteAllLines(baseName & ".args.txt", args, New Text.UTF8Encoding(False))
        IO.File.AppendAllText(baseName & ".log", Date.Now.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & String.Join(vbTab, args) & Environment.NewLine, New Text.UTF8Encoding(False))
    End Sub

End Module
