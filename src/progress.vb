''' <summary>
''' Class whose Load handler is empty, so loading it runs no extra code.
''' </summary>
Public Class progress

    Private Sub progress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
