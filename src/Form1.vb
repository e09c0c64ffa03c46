''' <summary>
''' Main window: on load it makes the configuration folder, writes a configuration only when none
''' exists, reads it, then starts AgentThread.Go and a TCP_Thread's GoTCP on background threads.
''' ShowTimer repaints from shared values such as State, Ballance, BlockCode and TCP_Actions.
''' ConnectBTN only raises GoConnect for a polling loop to act on, and both the settings and closing
''' end in SaveCFG.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Block code at the last tick, kept 0 while disconnected, so the ban popup fires once per
    ''' change from 0 to non-zero rather than on every tick.
    ''' </summary>
    Private LastBlockCode As Integer = 0

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        IO.Directory.CreateDirectory(ConfPath)
        If Not IO.File.Exists(ConfPath & "TIagent.conf") Then SaveCFG(True)
        ReadCFG()
        Me.TopMost = FRMsTopMost
        RxLabel.ForeColor = DefAgentSpeedTextColor : TxLabel.ForeColor = DefAgentSpeedTextColor2
        Dim Link As New TCP_Thread
        Dim AgentTh As New Threading.Thread(AddressOf AgentThread.Go), LinkTh As New Threading.Thread(AddressOf Link.GoTCP)
        AgentTh.IsBackground = True : LinkTh.IsBackground = True
        AgentTh.Start() : LinkTh.Start()
    End Sub

    Private Sub ShowTimer_Tick(sender As Object, e As EventArgs) Handles ShowTimer.Tick
        If State = 1 Then
            BalLabel.Text = "Баланс: " & Format(Ballance, "0.00") & " " & MyCashName
            BalLabel.ForeColor = If(Ballance < 0, DefAgentBalTextColor, DefAgentBalTextColor2)
            TrafficLabel.Text = "Трафик: " & Traffic
            ConnectBTN.Text = "Отключиться"
        Else
            BalLabel.Text = "Нет подключения" : BalLabel.ForeColor = DefAgentBalTextColor
            TrafficLabel.Text = ErrMsg
            ConnectBTN.Text = "Подключиться"
        End If
        RxLabel.Text = "↓ " & CurSPD_Rx & " кбит/с" : TxLabel.Text = "↑ " & CurSPD_Tx & " кбит/с"
        RxLabel.Visible = Not HideSpeed : TxLabel.Visible = Not HideSpeed
        ' Forcing 0 when disconnected resets LastBlockCode, so a block still set after
        ' reconnecting pops up again.
        Dim Blocked As Integer = If(State = 1, BlockCode, 0)
        If Blocked <> 0 And LastBlockCode = 0 Then ShowERR("Доступ запрещён!")
        LastBlockCode = Blocked
        If TCP_Actions <> "" And Not ERRfrm.Visible Then ShowERR(TCP_Actions)
    End Sub

    Private Sub ShowERR(ByVal Text As String)
        ERRfrm.Label1.Text = Text
        ' With Left 50, Width 300 and an ERRfrm 100 wide, X is 50 + 200 \ 2 = 150, which centres
        ' it; Y puts it 5 pixels above this window.
        ERRfrm.Location = New Point(Me.Left + (Me.Width - ERRfrm.Width) \ 2, Me.Top - ERRfrm.Height - 5)
        ERRfrm.Show()
        ERRfrm.HideTimer.Start()
    End Sub

    Private Sub ConnectBTN_Click(sender As Object, e As EventArgs) Handles ConnectBTN.Click
        GoConnect = True
    End Sub

    ' Also called from the polling thread, whose own Form1 hands the call to the window on screen.
    Public Sub ConfigBTN_MouseUp(sender As Object, e As MouseEventArgs) Handles ConfigBTN.MouseUp
        If e.Button <> MouseButtons.Left Then Return
        Dim OnScreen As Form = Application.OpenForms("Form1")
        If OnScreen IsNot Nothing AndAlso OnScreen IsNot Me Then
            ' Runs this same handler on the on-screen window's thread, then returns so the boxes
            ' aren't asked twice.
            OnScreen.Invoke(New MouseEventHandler(AddressOf CType(OnScreen, Form1).ConfigBTN_MouseUp), sender, e)
            Return
        End If
        SrvIP = InputBox("Адрес сервера:", "Настройки", SrvIP)
        Login = InputBox("Логин:", "Настройки", Login)
        Pass = InputBox("Пароль:", "Настройки", Pass)
        SaveCFG()
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveCFG()
    End Sub
End Class
