' A plain stand-in for the base unit (親機), a device these machines lack: not the device.
' It listens on 127.0.0.1 (port from the first argument, 50000 if none), one client at a time,
' prints the body of each STX..ETX frame it receives and answers it with STX "OK" ETX, and sends
' each line typed on its standard input to the client as the frame STX line ETX.
Module BaseUnit
    Private Client As NetworkStream

    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 50000)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("BaseUnit stand-in on 127.0.0.1:" & port)
        Dim typing As New Thread(AddressOf SendTypedLines)
        typing.IsBackground = True
        typing.Start()
        Do
            Using tcp As TcpClient = listener.AcceptTcpClient()
                Client = tcp.GetStream()
                ReceiveFrames(Client)
                Client = Nothing
            End Using
        Loop
    End Sub

    ' 0xFF and every byte outside STX..ETX are dropped.
    Private Sub ReceiveFrames(ByVal stream As NetworkStream)
        Dim body As New List(Of Byte)
        Dim inFrame As Boolean = False
        Try
            Dim b As Integer = stream.ReadByte()
            Do While b >= 0
                If b = 2 Then
                    body.Clear()
                    inFrame = True
                ElseIf b = 3 And inFrame Then
                    Console.WriteLine(Encoding.Default.GetString(body.ToArray()))
                    Send("OK")
                    inFrame = False
                ElseIf inFrame And b <> &HFF Then
                    body.Add(CByte(b))
                End If
                b = stream.ReadByte()
            Loop
        Catch ex As IOException
        End Try
    End Sub

    Private Sub SendTypedLines()
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Send(line)
            line = Console.ReadLine()
        Loop
    End Sub

    Private Sub Send(ByVal body As String)
        Dim frame As Byte() = Encoding.Default.GetBytes(ChrW(2) & body & ChrW(3))
        Dim stream As NetworkStream = Client
        If stream Is Nothing Then Exit Sub
        Try
            SyncLock stream
                stream.Write(frame, 0, frame.Length)
            End SyncLock
        Catch ex As IOException
        End Try
    End Sub
End Module
