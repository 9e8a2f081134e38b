Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    Public Module mNetworkHostName
        ''' <summary>
        ''' True for the path of a network host itself (\\host or \\host\, no share), which the
        ''' folder tree shows as a node but which has no directory to list.
        ''' </summary>
        Public Function IsNetworkHostNameDrive(ByVal PathName As String) As Boolean
            If String.IsNullOrEmpty(PathName) Then Return False
            Dim p As String = PathName.Replace("/"c, "\"c)
            If Not p.StartsWith("\\") OrElse p.Length < 3 Then Return False
            Dim rest As String = p.Substring(2).TrimEnd("\"c)
            If rest.Length = 0 OrElse rest.StartsWith("?") OrElse rest.StartsWith(".") Then Return False
            Return rest.IndexOf("\"c) = -1
        End Function
    End Module
End Namespace
