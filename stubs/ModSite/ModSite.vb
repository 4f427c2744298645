' Stand-in for the mod's download site (http://www.modfiles.example/): a small HTTP server on
' 127.0.0.1 that the installer reaches as its proxy (http_proxy). It serves the files of a folder
' laid out by path, and 404 for what that folder does not hold.
' Usage: mono ModSite.exe <folder> <port>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module ModSite
    Dim root As String

    Sub Main(ByVal args As String())
        root = Path.GetFullPath(args(0))
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(1)))
        listener.Start()
        Console.WriteLine("serving " & root & " on 127.0.0.1:" & args(1))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(Sub() Serve(client))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                Do
                    Dim header As String = reader.ReadLine()
                    If String.IsNullOrEmpty(header) Then Exit Do
                Loop
                If requestLine Is Nothing Then Exit Sub
                ' "GET http://host/path HTTP/1.1" through a proxy, "GET /path HTTP/1.1" when asked directly
                Dim target As String = requestLine.Split(" "c)(1)
                If target.StartsWith("http://") Then target = New Uri(target).AbsolutePath
                Dim file As String = Path.GetFullPath(Path.Combine(root, Uri.UnescapeDataString(target).TrimStart("/"c)))
                Dim body As Byte()
                Dim status As String
                If file.StartsWith(root) AndAlso IO.File.Exists(file) Then
                    status = "200 OK"
                    body = IO.File.ReadAllBytes(file)
                Else
                    status = "404 Not Found"
                    body = Encoding.ASCII.GetBytes("Not Found")
                End If
                Console.WriteLine(requestLine & " -> " & status)
                Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf &
                    "Content-Type: application/octet-stream" & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf &
                    "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
End Module
