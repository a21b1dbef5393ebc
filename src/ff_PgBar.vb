''' <summary>
''' Connects handlers to pgbPercentage's Click event and BackgroundWorker1's DoWork event; both
''' handler bodies are empty, so neither event does anything here.
''' </summary>
Public Class ff_PgBar
    Private Sub pgbPercentage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgbPercentage.Click

    End Sub


    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

    End Sub
End Class
