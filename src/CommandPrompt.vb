''' <summary>
''' Sends a typed command to the instrument; Main lists each reply line in ListBox2, newest first,
''' while this window shows.
''' </summary>
Public Class CommandPrompt

    Private Sub Send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Send.Click
        Main.SendSerialData(TextBox1.Text)
        TextBox1.Text = ""
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
