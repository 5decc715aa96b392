' Stand-in for the licence, billing and sign-in server behind FormGomi.UrlRoot, which is not rebuilt.
' It listens on 127.0.0.1, on the port given as its first argument (8099 when none is given), and
' always refuses: Check.aspx answers with the "unauthorized" marker, every other page without the
' success marker. It never answers "paid" and hands out no code. Requests reach it directly or
' through it as the http_proxy, so it reads the request line itself instead of matching a host.
Imports System.Net
Imports System.Net.Sockets

Public Module LicenceServer
    Public Const Unauthorized As String = "#*45jg8gg87663hgj6g*#"

    Sub Main(args As String())
        Dim listener As TcpListener = Start(If(args.Length > 0, CInt(args(0)), 8099))
        Console.WriteLine("Licence stand-in refusing on " & listener.LocalEndpoint.ToString())
        Serve(listener)
    End Sub

    Public Function Start(port As Integer) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Return listener
    End Function

    Public Sub Serve(listener As TcpListener)
        While True
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream)
                Dim target As String = reader.ReadLine().Split(" "c)(1)
                While reader.ReadLine() <> ""
                End While
                Dim answer As String = If(target.Split("?"c)(0).EndsWith("/Check.aspx", StringComparison.OrdinalIgnoreCase), Unauthorized, "refused")
                Dim response As Byte() = Text.Encoding.UTF8.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain" & vbCrLf &
                                                                     "Content-Length: " & answer.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & answer)
                stream.Write(response, 0, response.Length)
            End Using
        End While
    End Sub
End Module
