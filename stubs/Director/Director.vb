' Stand-in for the TI speed Director server: listens on port 2477 of the address given as its
' argument (this machine's loopback when none is given), prints every message an agent sends,
' answers PING with PONG, and sends each line typed on its input to the agent, adding "//"
' (a typed \n becomes a line break, as NET_STAT's rows need).
Imports System.Net
Imports System.Net.Sockets

Module Director
    Private Agent As NetworkStream

    Sub Main(ByVal Args() As String)
        Dim Listener As New TcpListener(If(Args.Length > 0, IPAddress.Parse(Args(0)), IPAddress.Loopback), 2477)
        Listener.Start()
        Console.WriteLine("Director stand-in listening on " & Listener.LocalEndpoint.ToString())
        Dim Acceptor As New Threading.Thread(
            Sub()
                Do
                    Dim Client As TcpClient = Listener.AcceptTcpClient()
                    Console.WriteLine("Agent connected: " & Client.Client.RemoteEndPoint.ToString())
                    Agent = Client.GetStream()
                    Dim Reader As New Threading.Thread(AddressOf Receive)
                    Reader.IsBackground = True
                    Reader.Start(Agent)
                Loop
            End Sub)
        Acceptor.IsBackground = True
        Acceptor.Start()
        Dim Line As String = Console.ReadLine()
        Do Until Line Is Nothing
            If Agent Is Nothing Then Console.WriteLine("No agent connected") Else Send(Agent, Line.Replace("\n", vbCrLf) & "//")
            Line = Console.ReadLine()
        Loop
    End Sub

    Private Sub Receive(ByVal Stream As Object)
        Dim Input As New IO.StreamReader(CType(Stream, NetworkStream), Text.Encoding.UTF8), Buffer(4095) As Char, Rest As String = ""
        Try
            Do
                Dim Count As Integer = Input.Read(Buffer, 0, Buffer.Length)
                If Count <= 0 Then Exit Do
                Dim Messages() As String = Split(Rest & New String(Buffer, 0, Count), "//")
                For i As Integer = 0 To Messages.Length - 2
                    Console.WriteLine("< " & Messages(i))
                    If Messages(i) = "PING" Then Send(Stream, "PONG//")
                Next
                Rest = Messages(Messages.Length - 1)
            Loop
        Catch ex As IO.IOException
        End Try
        If Agent Is Stream Then Agent = Nothing
        Console.WriteLine("Agent disconnected")
    End Sub

    Private Sub Send(ByVal Stream As NetworkStream, ByVal Message As String)
        Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(Message)
        SyncLock Stream
            Stream.Write(Bytes, 0, Bytes.Length)
        End SyncLock
    End Sub
End Module
