''' <summary>
''' When HideTimer ticks, the form clears TCP_Actions, stops the timer and hides itself. When shown,
''' its TopMost state follows the shared FRMsTopMost setting.
''' </summary>
Public Class ERRfrm

    Private Sub HideTimer_Tick(sender As Object, e As EventArgs) Handles HideTimer.Tick
        On Error Resume Next : TCP_Actions = "" : HideTimer.Enabled = False : Me.Hide()
    End Sub

    Private Sub ERRfrm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.TopMost = FRMsTopMost
    End Sub
End Class
