' The Director link over one stream. What arrives waits here until TCP_Thread.GoTCP has emptied
' TCP_Stack_Input (it empties it after running what it held, even when a command kept it in a
' dialog), then goes there as whole messages; TCP_Stack_Output is sent whenever it is set. A PING
' goes out every 5 seconds, and after three with neither a PONG (PingStatus) nor anything waiting
' to be run, ResetConnection is set. It ends when the stream closes.
Public Class TCP
    Private Stream As Net.Sockets.NetworkStream, Closed As Boolean, Waiting As String = ""

    Public Sub New(ByVal S As Net.Sockets.NetworkStream)
        Stream = S
        PingCounter = 0 : PongCounter = 0 : PingStatus = True
        Dim Reader As New Threading.Thread(AddressOf Receive), Writer As New Threading.Thread(AddressOf Exchange)
        Reader.IsBackground = True : Writer.IsBackground = True
        Reader.Start() : Writer.Start()
    End Sub

    Private Sub Receive()
        Dim Input As New IO.StreamReader(Stream, Text.Encoding.UTF8), Buffer(4095) As Char
        Try
            Do
                Dim Count As Integer = Input.Read(Buffer, 0, Buffer.Length)
                If Count <= 0 Then Exit Do
                SyncLock Me
                    Waiting &= New String(Buffer, 0, Count)
                End SyncLock
            Loop
        Catch
        End Try
        Closed = True
        Stream.Close()
    End Sub

    Private Sub Exchange()
        Try
            Do Until Closed
                SyncLock Me
                    Dim Last As Integer = Waiting.LastIndexOf("//")
                    If TCP_Stack_Input = "" And Last >= 0 Then TCP_Stack_Input = Waiting.Substring(0, Last + 2) : Waiting = Waiting.Substring(Last + 2)
                End SyncLock
                Write(Threading.Interlocked.Exchange(TCP_Stack_Output, Nothing))
                PingCounter += 1
                If PingCounter >= 500 Then
                    PingCounter = 0
                    If PingStatus Or Waiting <> "" Then PongCounter = 0 Else PongCounter += 1
                    If PongCounter >= 3 Then ResetConnection = True : Exit Do
                    PingStatus = False
                    Write("PING//")
                End If
                Threading.Thread.Sleep(10)
            Loop
        Catch
        End Try
    End Sub

    Private Sub Write(ByVal Message As String)
        If Message = "" Then Return
        Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(Message)
        Stream.Write(Bytes, 0, Bytes.Length)
    End Sub
End Class
