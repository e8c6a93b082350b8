''' <summary>
''' Localizes the about window on load, title from Langue(14) and description from Langue(15); OK
''' closes it.
''' </summary>
Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Langue(14)
        Me.TextBoxDescription.Text = Langue(15)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
