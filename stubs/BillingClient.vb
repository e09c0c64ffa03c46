' Stand-in for the billing server's client component (Srv), which on Windows comes with the
' network's billing server. It reads the accounts from the text file that the environment variable
' BILLING_ACCOUNTS names, one a line: login||password||balance||block code||traffic||message
' Error codes: 1 wrong login or password, 2 the accounts file can't be read.
Public Class BillingClient
    Public ErrorCode As Integer
    Private User As String, Password As String, Opened As Boolean, LoggedOn As Boolean
    Private Account() As String = {"", "", "0", "0", "0", ""}, ShownMessage As String = ""

    Public Sub OpenConnection(ByVal Kind As Integer, ByVal Address As String, ByVal Name As String, ByVal Domain As String, ByVal Pass As String, ByVal Flags As Integer)
        User = Name : Password = Pass : Opened = True
    End Sub

    Public Sub dologon()
        If Opened Then LoggedOn = ReadAccount()
    End Sub

    ' Reads the file again, so that an edit shows at the next refresh.
    Public Sub processdata()
        If LoggedOn Then ReadAccount()
    End Sub

    Private Function ReadAccount() As Boolean
        Try
            For Each Line As String In IO.File.ReadAllLines(Environ("BILLING_ACCOUNTS"))
                Dim Fields() As String = Split(Line, "||")
                If Fields.Length >= 6 AndAlso Fields(0) = User AndAlso Fields(1) = Password Then
                    Account = Fields : ErrorCode = 0
                    Return True
                End If
            Next
            ErrorCode = 1
        Catch
            ErrorCode = 2
        End Try
        Return False
    End Function

    Public Function isopen() As Boolean
        Return LoggedOn
    End Function

    Public Function Ballance() As Double
        Return Val(Account(2))
    End Function

    Public Function BlockState() As Integer
        Return CInt(Val(Account(3)))
    End Function

    Public Function BillTraffic0() As Double
        Return Val(Account(4))
    End Function

    ' True once for each new non-empty message; its dates are the accounts file's time.
    Public Function GetMessagePopup(ByRef Text As String, ByRef StartDate As Date, ByRef StopDate As Date) As Boolean
        If Account(5) = "" Or Account(5) = ShownMessage Then Return False
        ShownMessage = Account(5) : Text = ShownMessage
        StartDate = IO.File.GetLastWriteTime(Environ("BILLING_ACCOUNTS")) : StopDate = StartDate
        Return True
    End Function

    Public Sub dologoff()
        LoggedOn = False
    End Sub

    Public Sub CloseConnection(ByVal Wait As Boolean)
        Opened = False : LoggedOn = False
    End Sub
End Class
