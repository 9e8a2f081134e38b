' Stand-in for the maker's download server, from which the album program fetches three texts through
' WebClient: the map viewer's newest version before it starts the viewer (cDrawPicture.ExternalApps.vb
' BootSky_Eye, .../freetool/skyeye/skyeye.txt), the update information (Thumbnail.KeyDown.vb
' UpDateInfoTextDownLoad, .../downloadfiles/photomaster2prof.txt) and the notices (Thumbnail.Members.vb
' DownLoadPhotomasterInfo, .../downloadfiles/photomaster2proinfo.txt). Their addresses reach no machine
' here, so this answers the program's requests as a web proxy on the loopback address does (the program's
' WebClient uses the proxy that http_proxy names): the path of the asked address, whatever its host, is a
' file under the served folder, sent as it is; a file it doesn't hold gets 404. Each request is written to
' the console. Usage: DownloadServer.exe [port [folder]] (port 8024, the folder "files" beside it).
Option Strict Off
Option Explicit On

Imports System.Net
Imports System.Net.Sockets

Friend Module DownloadServerProgram

    Function Main(args As String()) As Integer
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8024)
        Dim root As String = IO.Path.GetFullPath(If(args.Length > 1, args(1), IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "files")))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("serving " & root & " on http://127.0.0.1:" & port & "/")
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Answer(client, root))
        Loop
    End Function

    ''' <summary>Answers one request (GET, of a full address as a proxy gets it or of a path) and closes.</summary>
    Private Sub Answer(client As TcpClient, root As String)
        Try
            Using s As NetworkStream = client.GetStream()
                Dim r As New IO.StreamReader(s, Text.Encoding.ASCII)
                Dim first As String = r.ReadLine()
                Do While Not String.IsNullOrEmpty(r.ReadLine())
                Loop
                Dim parts() As String = If(first, "").Split(" "c)
                Dim target As String = If(parts.Length > 1, parts(1), "/")
                Dim path As String = If(target.StartsWith("/"), target, New Uri(target).AbsolutePath)
                Dim file As String = IO.Path.GetFullPath(IO.Path.Combine(root, Uri.UnescapeDataString(path).TrimStart("/"c)))
                Dim found As Boolean = file.StartsWith(root & IO.Path.DirectorySeparatorChar) AndAlso IO.File.Exists(file)
                Dim body() As Byte = If(found, IO.File.ReadAllBytes(file), Text.Encoding.ASCII.GetBytes("404 Not Found"))
                Dim head() As Byte = Text.Encoding.ASCII.GetBytes(If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                                                                 "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf &
                                                                 "Connection: close" & vbCrLf & vbCrLf)
                s.Write(head, 0, head.Length)
                If parts(0) <> "HEAD" Then s.Write(body, 0, body.Length)
                Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & first & " -> " & If(found, "200 " & file, "404"))
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

End Module
