Imports RestSharp

Public Class frmFeedBack

    ''' <summary>
    ''' Sends the e-mail and the suggestion to the vendor's server, as the program's other
    ''' requests do, then closes the window.
    ''' </summary>
    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        Dim client As New RestClient
        Dim request As New RestRequest(FormMain.theRootURL + "register.asmx/FeedBack", Method.POST)
        request.AddParameter("email", Trim(tbxMail.Text))
        request.AddParameter("suggestion", Trim(tbxSuggestion.Text))
        client.Timeout = 150000
        client.Execute(request)
        Me.Close()
    End Sub

End Class
