''' <summary>
''' Shows the run's log lines as Logs writes them. The run enables Close when it ends.
''' </summary>
Public Class frmProgress

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
