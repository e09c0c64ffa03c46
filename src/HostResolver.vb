Option Strict Off
Imports System.Threading
Public Class HostResolver
    Private Host_To_Resolve As String = ""

    Public Sub New(ByVal p As String)
        On Error Resume Next

        If InStr(p, ":") > 0 Then
            Dim st As Integer = 1
            For j As Integer = 0 To p.Length - 1
                If IsNumeric(p(j)) Then st = j + 1 : Exit For
            Next

            p = Mid(p, st, InStr(p, ":") - st)
        End If

        Host_To_Resolve = p.Trim(" ")
    End Sub
    ''' <summary>
    ''' The outcome is handed back only through the calling thread's Name, and the closing loop of 1
    ''' ms sleeps keeps that thread alive for at least five seconds.
    ''' </summary>
    Public Sub DoResolve()
        On Error Resume Next
        Dim IP As New System.Net.IPHostEntry

        If Host_To_Resolve.Length > 2 Then
            IP = System.Net.Dns.GetHostByAddress(Host_To_Resolve)
        Else
            Thread.CurrentThread.Name = ""
        End If

        If IsNothing(IP) OrElse IsNothing(IP.HostName) Then
            ' Under Resume Next, a failed lookup leaves its message in Err.Description, which is
            ' used in place of the fixed text.
            If Err.Description = "" Then
                Thread.CurrentThread.Name = "Ошибка распознования"
            Else
                Thread.CurrentThread.Name = Err.Description
            End If
        Else
            If IP.HostName <> "" Then Thread.CurrentThread.Name = IP.HostName
            If IP.HostName = "" Then Thread.CurrentThread.Name = "Нет соответствий"
        End If

        For i As Integer = 0 To 4999
            Thread.Sleep(1)
        Next
    End Sub

End Class
