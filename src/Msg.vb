''' <summary>
''' Message dialog: the OK button sets DialogResult to OK and closes it, and the cancel handler does
''' the same with Cancel. When the dialog is shown, AppActivate brings the window titled "Сообщение"
''' to the foreground.
''' </summary>
Public Class Msg
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Msg_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.TopMost = Me.TopMost
    End Sub

    Private Sub Msg_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        AppActivate("Сообщение") : Me.TopMost = Me.TopMost
    End Sub
End Class
