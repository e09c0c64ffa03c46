Namespace My
    Partial Friend Class MyApplication
        ' The polling loops keep On Error Resume Next, which under Mono also swallows the abort
        ' that ends background threads at exit; End stops them once the main form has closed.
        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            End
        End Sub
    End Class
End Namespace
