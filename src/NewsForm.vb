''' <summary>
''' Copies Form1's newsText into the News control once on load, and closes when CloseButton is
''' clicked.
''' </summary>
Public Class NewsForm

    Private Sub NewsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        News.Text = Form1.newsText
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
