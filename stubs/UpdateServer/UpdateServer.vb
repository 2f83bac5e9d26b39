' Stand-in for the update server (updates.example and www.updates.example), reached through
' http_proxy: SoftwareDate.php?code=N answers "name,date,version,file" from products.txt beside it
' (code,name,date,version,file a line), empty for an unknown code; /downloads<file> serves the
' stand-in installer given on the command line. Usage: UpdateServer.exe <port> <installer.exe>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module UpdateServer

    Sub Main(args As String())
        Dim products As New Dictionary(Of String, String())
        For Each line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "products.txt"))
            If line.Trim() <> "" Then products(line.Split(","c)(0)) = line.Split(","c)
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                ' A proxied request line carries the whole URL: keep the path and query only.
                Dim request As String = reader.ReadLine()
                If request Is Nothing Then Continue Do
                Dim target As String = request.Split(" "c)(1)
                If target.StartsWith("http://") Then target = target.Substring(target.IndexOf("/"c, 7))
                Do While reader.ReadLine() <> ""
                Loop
                Dim status As String = "200 OK"
                Dim body As Byte() = {}
                If target.StartsWith("/scripts/SoftwareDate.php?code=") Then
                    Dim product As String() = Nothing
                    If products.TryGetValue(target.Substring(target.IndexOf("="c) + 1), product) Then
                        body = Encoding.ASCII.GetBytes(String.Join(",", product, 1, 4))
                    End If
                ElseIf products.Values.Any(Function(p) "/downloads" & p(4) = target) Then
                    body = File.ReadAllBytes(args(1))
                Else
                    status = "404 Not Found"
                End If
                Dim header = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(header, 0, header.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

End Module
