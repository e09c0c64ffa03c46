Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The tests share one running agent and build on each other's state, so ByName runs them in name
''' order, ending with J10, which closes the program.
''' </summary>
<TestCaseOrderer("TIspeedAgent.Tests.ByName", "TIspeedAgent.Tests")>
Public Class JobTests
    ''' <summary>
    ''' Shared, so one listener serves every test instance; it is started only in J07, so earlier
    ''' tests run with no Director to reach.
    ''' </summary>
    Private Shared Director As New TcpListener(IPAddress.Loopback, 2477)
    Private Shared Received As String = "", Answering As Boolean = True
    Private Shared Link As NetworkStream

    Sub New()
        Start()
    End Sub

    ' Takes the agent's next connection and reads it on a thread of its own, answering PING while Answering.
    Private Shared Sub Accept()
        ' Allows 40 seconds, not 10: with pings unanswered the agent sends PING at about 5, 10 and
        ' 15 seconds into a link and sets ResetConnection only at about 20, before reconnecting.
        WaitFor(Function() Director.Pending(), 40)
        Dim Stream As NetworkStream = Director.AcceptTcpClient().GetStream()
        Link = Stream : Received = ""
        Dim Reader As New Threading.Thread(Sub()
                                               Dim Buffer(4095) As Byte, Count As Integer = Stream.Read(Buffer, 0, Buffer.Length)
                                               Do While Count > 0
                                                   Dim Chunk As String = Text.Encoding.UTF8.GetString(Buffer, 0, Count)
                                                   Received &= Chunk
                                                   If Answering And Chunk.Contains("PING//") Then Send("PONG//")
                                                   Count = Stream.Read(Buffer, 0, Buffer.Length)
                                               Loop
                                           End Sub)
        Reader.IsBackground = True
        Reader.Start()
    End Sub

    ' Waits for a message from the agent that starts with Start, and returns it.
    Private Shared Function Expect(Start As String) As String
        WaitFor(Function() Received.Contains(Start), 10)
        Dim From As Integer = Received.IndexOf(Start)
        ' Returns from Start up to, not including, the next "//"; with
        ' "PING//FULL_DATA=2048||150.5//" and Start "FULL_DATA=" it gives "FULL_DATA=2048||150.5".
        Return Received.Substring(From, Received.IndexOf("//", From) - From)
    End Function

    Private Shared Sub Send(Message As String)
        Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(Message)
        Link.Write(Bytes, 0, Bytes.Length)
    End Sub

    <Fact> Sub J01_Start_ReadsTheConfigurationAndStartsBothLoops()
        ' Agent.Start's configuration has 50 and 60 after the password and then True, which the
        ' next two asserts expect as the location and TopMost.
        Assert.Equal({"127.0.0.1", "ivanov", "1234"}, {SrvIP, Login, Pass})
        Assert.Equal(New Point(50, 60), OnUI(Function() Main.Location))
        Assert.True(OnUI(Function() Main.TopMost))
        WaitFor(Function() TickCount < 30 And ResetCost > 0)
    End Sub

    <Fact> Sub J02_Settings_AreAskedForSavedAndReadBack()
        ' BeginInvoke lets the window's thread run the handler and its InputBoxes while this
        ' thread answers them with Reply; Invoke would block on the boxes it has to answer.
        Main.BeginInvoke(Sub() Main.ConfigBTN_MouseUp(Main.ConfigBTN, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
        Reply("127.0.0.1") : Reply("petrov") : Reply("4321")
        WaitFor(Function() Conf() Like "127.0.0.1||petrov||*||50||60||True||*")
        ' The password is expected in the file only in a form other than its plain text, yet
        ' ReadCFG must give it back.
        Assert.DoesNotContain("||4321||", Conf())
        Login = "" : Pass = ""
        ReadCFG()
        Assert.Equal({"petrov", "4321"}, {Login, Pass})
    End Sub

    <Fact> Sub J02b_ShortAddress_OpensTheSettingsOfTheWindowOnScreen()
        SrvIP = "1.2.3"
        GoConnect = True
        ' The three-part address is expected to lead, through ConfigBTN_MouseUp's forwarding, to
        ' the settings boxes on the window on screen, starting with the address.
        Assert.Contains("Адрес сервера", Reply("127.0.0.1"))
        Reply("ivanov") : Reply("1234")
        WaitFor(Function() Conf() Like "127.0.0.1||ivanov||*||50||60||*")
        Assert.Equal(0, State)
    End Sub

    <Fact> Sub J03_Connect_LogsOnAndASecondRequestLogsOff()
        Logon("150.5||0||2048||")
        Assert.Equal(150.5, Ballance)
        GoConnect = True
        WaitFor(Function() State = 0)
    End Sub

    <Fact> Sub J03b_ConnectErrors_ShowErrCodesTextOrKeepTheException()
        Pass = "0000"
        GoConnect = True
        Assert.Contains(ErrCodes(1), Reply())
        ' With no address the error is expected to stay in ErrMsg, which ShowTimer puts on
        ' TrafficLabel while State isn't 1.
        SrvIP = Nothing
        GoConnect = True
        WaitFor(Function() ErrMsg <> "" And OnUI(Function() Main.TrafficLabel.Text) = ErrMsg)
        SrvIP = "127.0.0.1"
        Assert.Equal(0, State)
    End Sub

    <Fact> Sub J04_Display_ShowsBalanceTrafficAndSpeed()
        Logon("150.5||0||2048||")
        WaitFor(Function() OnUI(Function() Main.BalLabel.Text) = "Баланс: " & Format(150.5, "0.00") & " Руб." And OnUI(Function() Main.TrafficLabel.Text) = "Трафик: 2048")
        Assert.Equal(DefAgentBalTextColor2, OnUI(Function() Main.BalLabel.ForeColor))
        Logon("-3||0||2048||")
        WaitFor(Function() OnUI(Function() Main.BalLabel.ForeColor) = DefAgentBalTextColor)
        CurSPD_Rx = "77"
        WaitFor(Function() OnUI(Function() Main.RxLabel.Text) = "↓ 77 кбит/с")
        Call New TI_speed_Agent.TCP_Thread().ExecCommand("HIDE_SPEED")
        WaitFor(Function() Not OnUI(Function() Main.RxLabel.Visible Or Main.TxLabel.Visible))
    End Sub

    <Fact> Sub J05_AdministratorsMessage_PopsUpOnce()
        Logon("150.5||0||2048||Работы в сети")
        Dim Message As TI_speed_Agent.Msg = OpenForm("Msg")
        Assert.Contains("Работы в сети", Message.Invoke(Function() Message.MsgText.Text)) ' Mono's TextBox once gave a wrapped word twice here
        Message.Invoke(Sub() Message.Close())
        ' A refresh rereads the same message, which GetMessagePopup no longer reports, so after
        ' 2.5 seconds no second Msg may be open.
        Call New TI_speed_Agent.TCP_Thread().ExecCommand("REF")
        Threading.Thread.Sleep(2500)
        Assert.Null(Application.OpenForms("Msg"))
    End Sub

    <Fact> Sub J06_ERRfrm_ShowsABlockAndTheDirectorsDatesForFiveSeconds()
        ' Block code 1 moves Blocked away from 0 at the next tick, so ShowERR shows the ban text.
        Logon("-3||1||2048||")
        Dim Red As TI_speed_Agent.ERRfrm = OpenForm("ERRfrm")
        Assert.Equal("Доступ запрещён!", OnUI(Function() Red.Label1.Text))
        WaitFor(Function() Not OnUI(Function() Red.Visible), 7)
        Call New TI_speed_Agent.TCP_Thread().ExecCommand("DATES=01.12.2026||31.12.2026")
        OpenForm("ERRfrm")
        Assert.Equal("01.12.2026 - 31.12.2026", OnUI(Function() Red.Label1.Text))
        ' Waits for TCP_Actions to empty too, or ShowTimer would show it again once ERRfrm hides.
        WaitFor(Function() TCP_Actions = "" And Not OnUI(Function() Red.Visible), 7)
    End Sub

    <Fact> Sub J07_DirectorLink_SendsFullDataAndPings()
        Logon("150.5||0||2048||")
        WaitFor(Function() Ballance = 150.5)
        Director.Start()
        Accept()
        ' FULL_DATA is expected to begin with the traffic, then the balance, both from the Logon
        ' above.
        Assert.StartsWith("FULL_DATA=2048||150.5", Expect("FULL_DATA="))
        ' SPD is split across two writes 100 ms apart; the agent's TCP keeps the first part until
        ' "//" arrives, then hands the message over whole.
        Send("SPD=1280||")
        Threading.Thread.Sleep(100)
        Send("256//")
        ' Both expected speeds are the sent values divided by 128: 1280 gives 10 and 256 gives 2.
        WaitFor(Function() CurSPD_Rx = "10" And CurSPD_Tx = "2")
        Expect("PING")
    End Sub

    <Fact> Sub J07b_DirectorLink_IsRemadeWhenPingsGoUnanswered()
        ' Answering is read for each chunk, so the old link's pings go unanswered until the agent
        ' drops it and connects again, which Accept takes as the new Link.
        Answering = False
        Accept()
        Answering = True
        Assert.StartsWith("FULL_DATA=", Expect("FULL_DATA="))
    End Sub

    <Fact> Sub J08_DirectorCommands_ChangeTheAgent()
        Send("CASH_NAME=грн//CARDS_MINUS//")
        WaitFor(Function() MyCashName = "грн." And CARDS_MINUS)
        Send("MSG=Привет//")
        Assert.Contains("Привет", Reply())
        Send("CARD_BALANCE=100||5||777||грн//")
        Assert.Contains("отрицательное число", Reply("25"))
        ' ADD_CASH2 carries the command's second and third fields with the typed amount: 5, 777
        ' and 25.
        Assert.Equal("ADD_CASH2=5||777||25", Expect("ADD_CASH2="))
    End Sub

    ' Run on the window's thread: under Mono a text box's caret on a thread other than the first
    ' one's sometimes crashes the process when its dialog closes.
    <Fact> Sub J08b_CardBalance_AnEmptyOrWrongAmountSendsNothing()
        Dim Commands As New TI_speed_Agent.TCP_Thread
        Main.BeginInvoke(Sub() Commands.ExecCommand("CARD_BALANCE=100||5||777||грн"))
        Assert.Contains("Остаток на карте 100 грн.", Reply(""))
        Main.BeginInvoke(Sub() Commands.ExecCommand("CARD_BALANCE=100||5||777||грн"))
        Reply("abc")
        Assert.Contains("Неверное число!", Reply())
        Threading.Thread.Sleep(200)
        Assert.DoesNotContain("ADD_CASH2=5||777||//", Received)
        Assert.DoesNotContain("ADD_CASH2=5||777||abc", Received)
    End Sub

    <Fact> Sub J09_NetStat_ListsTheRowsSortsThemAndNamesTheHosts()
        Send("NET_STAT=10.0.0.5:443||300||4000" & vbCrLf & "127.0.0.1:80||1000||200" & vbCrLf & "192.168.1.7:22||20||10//")
        Dim Log As TI_speed_Agent.USRLog = OpenForm("USRLog")
        Dim Column As Func(Of Integer, String) = Function(I) Log.Invoke(Function() String.Join(" ", Log.ListView1.Items.Cast(Of ListViewItem).Select(Function(R) R.SubItems(I).Text)))
        WaitFor(Function() Column(0) = "10.0.0.5:443 127.0.0.1:80 192.168.1.7:22")
        WaitFor(Function() Column(1).Contains(Dns.GetHostEntry(IPAddress.Loopback).HostName))
        ' Calls ListView's protected OnColumnClick by reflection, raising ColumnClick for column
        ' 2, the received counts, as a header click would.
        Dim Click As Action = Sub() Log.Invoke(Sub() GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Log.ListView1, {New ColumnClickEventArgs(2)}))
        Click()
        ' The expected order is by text, not number: "1000" before "20" before "300".
        Assert.Equal("1000 20 300", Column(2))
        Click()
        Assert.Equal("300 20 1000", Column(2))
        Log.Invoke(Sub() Log.Close())
    End Sub

    <Fact> Sub J10_Exit_SavesTheConfigurationAndEndsTheProgram()
        Main.Invoke(Sub() Main.Location = New Point(70, 80))
        Main.Invoke(Sub() Main.Close())
        Assert.True(UI.Join(5000))
        ' The new position is expected in the file, saved on closing.
        Assert.Contains("||70||80||", IO.File.ReadAllText(ConfPath & "TIagent.conf"))
    End Sub
End Class
