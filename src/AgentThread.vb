''' <summary>
''' A background loop polls a server once a second, connecting or disconnecting when the GoConnect
''' flag is set and logging on and processing data about every 30 ticks. While connected, it copies
''' balance, block state and traffic into shared fields. Server popup messages are shown in a modal
''' dialog on a separate thread.
''' </summary>
Public Class AgentThread
    Public Shared Sub Go()
        ' Errors are skipped, so one failed call never ends polling.
        On Error Resume Next
        Dim StartMsg As Date, StopMsg As Date
        Do While True
            If GoConnect = True Then ConnectToServer()
            If TickCount >= 30 Then
                Srv.dologon()
                Srv.processdata()
                TickCount = 0
            End If
            If Srv.isopen() = True Then
                State = 1
            Else
                State = 0
            End If
            If State = 1 Then
                Ballance = Srv.Ballance()
                BlockCode = Srv.BlockState()
                Traffic = Srv.BillTraffic0()
                If Srv.GetMessagePopup(MsgTXT, StartMsg, StopMsg) = True Then
                    MsgDate = StartMsg
                    ' A separate thread keeps ShowDialog from blocking the polling loop.
                    Dim SThread As New Threading.Thread(AddressOf ShowMessage)
                    SThread.Start()
                Else
                    MsgTXT = ""
                End If
            End If
            Threading.Thread.Sleep(1000)
            TickCount = TickCount + 1
        Loop
    End Sub

    Public Shared Sub ShowMessage()
        On Error Resume Next
        Msg.MsgText.Text = MsgTXT
        Msg.DateLabel.Text = MsgDate
        Msg.ShowDialog()
    End Sub

    Public Shared Sub ConnectToServer()
        Try
            ' The flag is cleared first, so each request runs once even if it fails.
            GoConnect = False
            If State = 0 Then
                ' An address of seven characters or fewer opens the configuration instead of
                ' connecting.
                If SrvIP.Length > 7 Then
                    Srv.OpenConnection(7, SrvIP, Login, "", Pass, 0)
                    Srv.dologon()
                    Dim ERR1 As Object
                    ERR1 = Srv.ErrorCode
                    If ERR1 > 0 Then
                        MsgBox(ErrCodes(ERR1), MsgBoxStyle.Exclamation)
                    End If
                Else
                    Form1.ConfigBTN_MouseUp(Form1, New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 0, 0, 0, 0))
                    Return
                End If
            Else
                Srv.dologoff()
                Srv.CloseConnection(False)
            End If
        Catch ex As Exception
            ' Failures are stored with their time rather than shown.
            ErrMsg = ex.Message
            ErrMsgTime = Now()
        End Try


    End Sub


End Class
