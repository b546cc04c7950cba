' Stand-in for the GP3EZ host program that gp3ui talks to over TCP. It listens on 127.0.0.1 at the
' port given as its first argument (333 when none), answers the version query ":0", sends each
' line typed on its standard input to the connected program as one message, and prints each
' message it receives on a line of its own. After "!bye" or a closed link it waits for the next
' connection.
Module gp3ez
    Const Version As String = "1"
    Dim link As NetworkStream

    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, Integer.Parse(args(0)), 333)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        Dim typed As New Thread(AddressOf SendTyped)
        Dim buf(255) As Byte
        Dim n As Integer
        Dim msg As String

        listener.Start()
        typed.IsBackground = True
        typed.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                link = client.GetStream()
                Try
                    Do
                        n = link.Read(buf, 0, buf.Length)
                        If n <= 0 Then Exit Do
                        msg = Encoding.ASCII.GetString(buf, 0, n)
                        Console.WriteLine(msg)
                        If msg = ":0" Then Send(":" & Version)
                    Loop Until msg = "!bye"
                Catch ex As IOException
                    ' the link was reset; wait for the next one
                End Try
                link = Nothing
            End Using
        Loop
    End Sub

    ' Each typed line goes out in one write, since gp3ui takes each read as one whole message.
    Sub SendTyped()
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Send(line)
            line = Console.ReadLine()
        Loop
    End Sub

    Sub Send(ByVal s As String)
        Dim stream As NetworkStream = link
        Dim data As Byte() = Encoding.ASCII.GetBytes(s)
        Try
            If stream IsNot Nothing Then stream.Write(data, 0, data.Length)
        Catch ex As Exception
            ' the link went away while the line was sent; the line is dropped
        End Try
    End Sub
End Module
