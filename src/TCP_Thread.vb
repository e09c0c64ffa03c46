Imports System.Threading
Imports System.Net.Sockets
Imports System.Runtime.CompilerServices
Public Class TCP_Thread
    Public NetStatText As String = ""
    Public Sub New()

    End Sub

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Sub GoTCP()
        On Error Resume Next
        Do
            If Not serv.Connected And State > 0 Then
                If ResetConnection Then ResetConnection = False
                Dim ConToIP As String = ""

                If TIsD_IP.Length < 8 Then
                    ConToIP = SrvIP
                Else
                    ConToIP = TIsD_IP ' alt IP
                End If

                serv.Close()
                ' Cleared so the check after Connect can tell whether Parse or Connect raised an
                ' error that Resume Next swallowed.
                Err.Description = ""
                serv = New TcpClient
                serv.Connect(New System.Net.IPEndPoint(System.Net.IPAddress.Parse(ConToIP), 2477))
                If Err.Description = "" Then
                    Dim TCP As New TCP(serv.GetStream)
                    ConnectTime = Now()
                    Dim f As New System.IO.FileInfo(Application.ExecutablePath)
                    ' Queues the first message: traffic and balance joined by "||", then the
                    ' version and the executable's write time, each field ended by "//".
                    TCP_Stack_Output = "FULL_DATA=" & Traffic & "||" & Ballance & "//MY_VER=" & My.Application.Info.Version.ToString & "//MY_DATE=" & f.LastWriteTime & "//"
                End If
            Else
                If TCP_Stack_Input <> "" Then
                    ' For "PONG//MSG=hi//" the buffer is cut before the last "//" to
                    ' "PONG//MSG=hi" and split into two commands; any text after the last "//" is
                    ' lost when the buffer is cleared.
                    If Mid(TCP_Stack_Input, TCP_Stack_Input.Length - 2) <> "//" Then TCP_Stack_Input = Mid(TCP_Stack_Input, 1, InStrRev(TCP_Stack_Input, "//") - 1)
                    Dim FinalSplit() As String = Split(TCP_Stack_Input, "//")
                    For Each el As String In FinalSplit
                        ExecCommand(el)
                    Next
                    TCP_Stack_Input = ""
                End If
            End If
            If ResetConnection Then
                ResetConnection = False
                serv.Close()
                serv = Nothing
            Else
                ConState = serv.Connected
                ' ResetCost counts 10 ms passes and stops at 1111.
                If ResetCost < 1111 Then ResetCost += 1
                Thread.Sleep(10)
            End If
        Loop
    End Sub

    Public Function ExecCommand(ByVal Com As String) As String
        On Error Resume Next

        ' Splits "NAME=value": for "spd=2560||1280" SplAt is 3, giving the name "SPD" and the
        ' value "2560||1280"; with no "=", or one at the start, the whole string is the name and
        ' the value is empty.
        Dim SplAt As Integer = InStr(Com, "=") - 1

        If SplAt <= 0 Then SplAt = Com.Length
        Dim CommandName As String = Mid(Com, 1, SplAt).ToUpper
        Dim CommandValue As String = Mid(Com, CommandName.Length + 2)

        Select Case CommandName
            Case "PONG"
                PingStatus = True
                Exit Function
            Case "REF"
                Srv.dologon()
                Srv.processdata()
                Exit Function
            Case "DATES"
                Dim sp() As String = Split(CommandValue, "||")
                TCP_Actions = sp(0) & " - " & sp(1)
                Exit Function
            Case "UPD"
                MsgBox("Необходимо немедленно обновить TI speed Agent!" & vbCrLf & "Страничка загрузки откроется после нажатия ОК.", MsgBoxStyle.Information)
                GoToURL("http://" & CommandValue)
                Exit Function
            Case "SPD"
                Dim sp() As String = Split(CommandValue, "||")
                ' Integer division by 128, so 2560 becomes 20.
                CurSPD_Rx = CLng(sp(0)) \ 128
                CurSPD_Tx = CLng(sp(1)) \ 128
                Exit Function
            Case "CASH_NAME"
                ' An empty name falls back to a fixed default, and a trailing period is added when
                ' missing.
                If CommandValue = "" Then CommandValue = "Руб."
                If Right(CommandValue, 1) <> "." Then CommandValue &= "."
                MyCashName = CommandValue
                Exit Function
            Case "CARD_BALANCE"
                ' Fields 0 and 3 are shown to the user, while fields 1 and 2 are sent back in
                ' ADD_CASH2 with the typed amount; an empty reply cancels.
                Dim pr() As String = Split(CommandValue, "||")
                Dim MS As String = "Остаток на карте " & pr(0) & " " & pr(3) & "." & vbCrLf & "Сколько перевести на счёт?"
                If CARDS_MINUS Then MS &= vbCrLf & vbCrLf & "(вы можете перевести деньги со счёта на карту, указав отрицательное число)"
                Dim r As String = InputBox(MS)
                If r = "" Then Return ""
                If Not IsNumeric(r) Then
                    MsgBox("Неверное число!", MsgBoxStyle.Exclamation)
                    Return ""
                End If

                TCP_Stack_Output = "ADD_CASH2=" & pr(1) & "||" & pr(2) & "||" & r & "//"
                TickCount = 28
                Exit Function
            Case "MSG"
                MsgBox(CommandValue, MsgBoxStyle.Information)
                Exit Function
            Case "NET_STAT"
                NetStatText = CommandValue
                Dim t As New Thread(AddressOf showNetStatFrame)
                ' The text goes in as the thread argument, so clearing NetStatText 111 ms later
                ' doesn't reach the dialog, which runs modally without blocking this loop.
                t.Start(NetStatText)
                Thread.Sleep(111)
                NetStatText = ""
                Exit Function
            Case "HIDE_SPEED"
                HideSpeed = True
                Exit Function
            Case "CARDS_MINUS"
                CARDS_MINUS = True
                Exit Function
            Case "USE_WEB_CARDS"
                UseWebCards = True
        End Select
    End Function

    ''' <summary>
    ''' Passes the text to USRLog through its Tag before showing it modally.
    ''' </summary>
    Sub showNetStatFrame(ByVal StatText As Object)
        USRLog.Tag = StatText
        USRLog.ShowDialog()
    End Sub

End Class
