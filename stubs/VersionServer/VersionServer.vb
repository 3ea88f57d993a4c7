' Stand-in for the maker's web server (www.branedex.example), which serves the list of released
' versions that Main_Load checks and which can't be had here. It serves the file below a given
' folder at the request's URL path (a proxied request line carries the full URL), or 404, bound to
' 127.0.0.1 only. The program reaches it through http_proxy.
' Usage: VersionServer.exe FOLDER PORT
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module VersionServer
    Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Console.WriteLine("VersionServer on 127.0.0.1:" & args(1) & " serving " & args(0))
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Try
                    Dim reader As New StreamReader(stream, Encoding.ASCII)
                    Dim target = reader.ReadLine().Split(" "c)(1)
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim urlPath = If(target.StartsWith("/"), target, New Uri(target).AbsolutePath)
                    Dim file = Path.Combine(args(0), Uri.UnescapeDataString(urlPath).TrimStart("/"c))
                    Dim status = "200 OK"
                    Dim body As Byte()
                    If IO.File.Exists(file) Then
                        body = IO.File.ReadAllBytes(file)
                    Else
                        status = "404 Not Found"
                        body = Encoding.ASCII.GetBytes("Not Found")
                    End If
                    Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: text/plain" & vbCrLf &
                                                       "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    stream.Write(body, 0, body.Length)
                    Console.WriteLine(status & " " & target)
                Catch ex As Exception
                    Console.WriteLine("request failed: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub
End Module
