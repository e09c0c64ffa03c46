Imports System.Net.Sockets
Imports System.Security.Cryptography

Module Core
    Public GoConnect As Boolean, ConState As Boolean
    Public ShowBallon As Boolean
    Public PlayIMG As Image, StopIMG As Image
    Public Pass As String = "", Login As String = "", SrvIP As String = "", TIsD_IP As String = ""
    Public TCP_Stack_Input As String, TCP_Stack_Output As String
    Public serv As New Net.Sockets.TcpClient
    Public ConfPath As String = Environ("allusersprofile") & "\TI speed Director\", IamStart As Boolean = True
    Public FRMsTopMost As Boolean = False, FrmVisible As Boolean = True, TickCount As Integer = 30
    Public MyCashName As String = "Руб.", ResetCost As Integer = 0, CARDS_MINUS As Boolean = False
    Public UseWebCards As Boolean = False, ResetConnection As Boolean, ConnectTime As Date
    Public Ballance As Double = 0.0, State As Integer = 0, BlockCode As Integer = 0
    Public MsgTXT As String = "", MsgDate As Date = Now, MY_NAME As String = ""
    Public TCP_Actions As String = "", CurSPD_Rx As String = "0", CurSPD_Tx As String = "0"
    Public DefAgentBalTextColor As Color = Color.DarkRed, DefAgentBalTextColor2 As Color = Color.Green
    Public DefAgentSpeedTextColor As Color = Color.FromArgb(64, 64, 64)
    Public DefAgentSpeedTextColor2 As Color = Color.DarkGreen
    Public HideSpeed As Boolean = False

    Public ErrMsg As String = "", ErrMsgTime As Date = Nothing
    Public PingCounter As Integer = 0, PingStatus As Boolean = False, PongCounter As Integer = 0
    Public DisableConnectConfig As Boolean = False
    Public Traffic As Double = 0.0, AlwaysInAutorun As Boolean = False
    Public Srv As New BillingClient

    ''' <summary>
    ''' Maps a billing server error code to a Russian message for the user. Codes 1 and 2 have fixed
    ''' texts, and any other code gets a generic text with the number appended, so code 7 ends in "№
    ''' 7".
    ''' </summary>
    Public Function ErrCodes(ByVal Code As Integer) As String
        Select Case Code
            Case 1 : Return "Неверный логин или пароль!"
            Case 2 : Return "Нет данных от сервера биллинга!"
            Case Else : Return "Ошибка сервера биллинга № " & Code
        End Select
    End Function

    ''' <summary>
    ''' Writes one line to TIagent.conf with "||" between the fields: server IP, login, password, X,
    ''' Y, topmost flag, visible flag. ReadCFG reads the fields back by the same positions, so the
    ''' two must change together. The password is encrypted with DPAPI in CurrentUser scope, so only
    ''' the same Windows user can decrypt it. Any error is skipped silently.
    ''' </summary>
    Public Sub SaveCFG(Optional ByVal DefFrmPos As Boolean = False)
        On Error Resume Next
        FileOpen(1, ConfPath & "TIagent.conf", OpenMode.Output)
        Dim FormPosX As Integer = -32000, FormPosY As Integer = -32000, FrmVis As Boolean = True
        FormPosX = Form1.Left : FormPosY = Form1.Top : FrmVis = Form1.Visible
        ' Places the form near the bottom-right corner, allowing 200 by 100 pixels plus a 5-pixel
        ' margin. A 1920x1040 working area gives X 1715 and Y 935.
        If DefFrmPos Then FormPosX = My.Computer.Screen.WorkingArea.Width - 200 - 5 : FormPosY = My.Computer.Screen.WorkingArea.Height - 100 - 5
        PrintLine(1, SrvIP & "||" & Login & "||" & Convert.ToBase64String(ProtectedData.Protect(Text.Encoding.UTF8.GetBytes(Pass), Nothing, DataProtectionScope.CurrentUser)) & "||" & CStr(FormPosX) & "||" & CStr(FormPosY) & "||" & CStr(FRMsTopMost) & "||" & CStr(FrmVis) & "||")
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Reads the whole file into a buffer sized by LOF and splits it on "||". The trailing
    ''' separator written by SaveCFG adds one extra empty field. Because of On Error Resume Next, a
    ''' missing file or too few fields leaves the affected globals unchanged.
    ''' </summary>
    Public Sub ReadCFG()
        On Error Resume Next
        FileOpen(1, ConfPath & "TIagent.conf", OpenMode.Binary)
        Dim ConfText As String = New String(vbNullChar, CInt(LOF(1))), ConfFields() As String
        FileGet(1, ConfText)
        FileClose(1)
        ConfFields = Split(ConfText, "||")
        ' When DisableConnectConfig is set, the current SrvIP, Login and Pass are kept and only
        ' the window settings are loaded.
        If DisableConnectConfig = False Then SrvIP = ConfFields(0) : Login = ConfFields(1) : Pass = ConfFields(2)
        ' Replaces the Base64 text stored into Pass just above with the decrypted password. If
        ' decryption fails, for example under another Windows user, the error is skipped and Pass
        ' keeps the Base64 text.
        If DisableConnectConfig = False Then Pass = Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(ConfFields(2)), Nothing, DataProtectionScope.CurrentUser))
        ' A stored X of -100 or less, such as the -32000 default in SaveCFG, leaves the form where
        ' it is.
        If CInt(ConfFields(3)) > -100 Then Form1.Left = ConfFields(3) : Form1.Top = ConfFields(4)
        ' The "True"/"False" strings written by CStr are converted back to Boolean implicitly.
        FRMsTopMost = ConfFields(5) : FrmVisible = ConfFields(6)
    End Sub
    ''' <summary>
    ''' Creates LinkName.lnk in FolderPath through the late-bound WScript.Shell COM object, using
    ''' the executable's first icon. It returns False on any exception instead of throwing.
    ''' </summary>
    Function CreateShortcut(ByVal FolderPath As String, ByVal EXE_Path As String, ByVal WorkingDir As String, ByVal LinkName As String, ByVal Arguments As String) As Boolean
        Try
            Dim objShell As Object = CreateObject("WScript.Shell"), objlink As Object
            objlink = objShell.CreateShortcut(FolderPath & "\" & LinkName & ".lnk")
            objlink.TargetPath = EXE_Path
            objlink.Arguments = Arguments
            objlink.WorkingDirectory = WorkingDir
            objlink.IconLocation = EXE_Path & ", 0"
            objlink.Save()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Opens the URL by starting iexplore.exe from the Program Files folder directly, with
    ''' UseShellExecute off, so that file must exist. Failures are shown in a message box.
    ''' </summary>
    Public Sub GoToURL(ByVal URL As String)
        Try
            Dim myprocess As System.Diagnostics.Process, Explorer As String
            Explorer = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Internet Explorer\iexplore.exe"
            Dim startinfo As New System.Diagnostics.ProcessStartInfo(Explorer, URL)
            startinfo.UseShellExecute = False
            startinfo.WindowStyle = ProcessWindowStyle.Hidden
            myprocess = System.Diagnostics.Process.Start(startinfo)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Module
