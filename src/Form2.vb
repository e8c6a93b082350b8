Public Class Form2

    ''' <summary>
    ''' The page and its pictures are in the browser cache: Timer_bing on Form3 picks the picture up.
    ''' </summary>
    Private Sub WB_Bing_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WB_Bing.DocumentCompleted
        Try
            b_bing = True
            Form3.Timer_bing.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

End Class
