Imports System.Threading

' Runs the agent in this process as My.Application does (Form1 as the main form, in a message loop
' on its own thread), with its configuration and the billing stand-in's accounts in a folder of its own.
Module Agent
    Public Main As TI_speed_Agent.Form1
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "TIagentTests" & Process.GetCurrentProcess().Id)
    Public ReadOnly Accounts As String = IO.Path.Combine(Folder, "accounts.txt")
    Public UI As Thread

    Sub Start()
        If Main IsNot Nothing Then Return
        ' The polling loops swallow Mono's abort of background threads at exit (see My/ApplicationEvents.vb).
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Environment.Exit(Environment.ExitCode)
        ConfPath = Folder & "\TI speed Director\"
        Environment.SetEnvironmentVariable("BILLING_ACCOUNTS", Accounts)
        IO.Directory.CreateDirectory(ConfPath)
        IO.File.WriteAllText(ConfPath & "TIagent.conf", "127.0.0.1||ivanov||1234||50||60||True||True||")
        IO.File.WriteAllText(Accounts, "ivanov||1234||150.5||0||2048||")
        UI = New Thread(Sub()
                            Dim Form1 As TI_speed_Agent.Form1 = TI_speed_Agent.My.MyProject.Forms.Form1
                            AddHandler Form1.Shown, Sub() Main = Form1
                            Application.Run(Form1)
                        End Sub)
        UI.IsBackground = True
        UI.Start()
        WaitFor(Function() Main IsNot Nothing)
    End Sub

    Function OnUI(Of T)(F As Func(Of T)) As T
        Return Main.Invoke(F)
    End Function

    ' SaveCFG runs on the window's thread, so the file is read there: under Mono, a read at the
    ' moment SaveCFG opens it makes that save fail.
    Function Conf() As String
        Return OnUI(Function() IO.File.ReadAllText(ConfPath & "TIagent.conf"))
    End Function

    Sub WaitFor(Condition As Func(Of Boolean), Optional Seconds As Integer = 10)
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        Do
            Try
                If Condition() Then Return
            Catch ' not there yet, or changed by another thread
            End Try
            Assert.True(Now < Deadline, "timed out")
            Thread.Sleep(50)
        Loop
    End Sub

    ' Under Mono, Invoke on a form whose window is not made yet makes it on the calling thread.
    Private Function Shown(F As Form) As Boolean
        Return F.Visible AndAlso F.IsHandleCreated
    End Function

    Function OpenForm(Name As String) As Form
        Dim Found As Form = Nothing
        WaitFor(Function()
                    Found = Application.OpenForms(Name)
                    Return Shown(Found)
                End Function)
        Return Found
    End Function

    Private LastBox As Form
    ' Waits for a message or input box, types Answer into it, presses its default button and
    ' returns its text.
    Function Reply(Optional Answer As String = Nothing) As String
        Dim Box As Form = Nothing
        WaitFor(Function()
                    Box = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(F) F IsNot LastBox AndAlso Shown(F) AndAlso F.GetType.Assembly IsNot Main.GetType.Assembly)
                    Return Box IsNot Nothing
                End Function)
        LastBox = Box
        Return Box.Invoke(Function()
                              Dim Text As String = Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Box)
                              For Each C As Control In Box.Controls
                                  If TypeOf C Is TextBox Then C.Text = Answer Else Text &= vbLf & C.Text
                              Next
                              Box.AcceptButton.PerformClick()
                              Return Text
                          End Function)
    End Function

    ' Logs ivanov on with these values: balance||block code||traffic||message
    Sub Logon(Values As String)
        IO.File.WriteAllText(Accounts, "ivanov||1234||" & Values)
        Login = "ivanov" : Pass = "1234"
        If State = 0 Then GoConnect = True
        WaitFor(Function() State = 1)
        Call New TI_speed_Agent.TCP_Thread().ExecCommand("REF")
    End Sub
End Module

' The tests are one session of the program, from its start to its exit, so they run in name order.
Public Class ByName
    Implements Sdk.ITestCaseOrderer
    Public Function OrderTestCases(Of T As Abstractions.ITestCase)(Cases As IEnumerable(Of T)) As IEnumerable(Of T) Implements Sdk.ITestCaseOrderer.OrderTestCases
        Return Cases.OrderBy(Function(C) C.TestMethod.Method.Name)
    End Function
End Class
