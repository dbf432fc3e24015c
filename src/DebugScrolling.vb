''' <summary>
''' Shows the instrument's replies while one sensor is debug-scrolled. Main keeps asking for
''' values while this window is visible and ends the sequence once it is closed.
''' </summary>
Public Class DebugScrolling

    Public Sub UpdateText(ByVal text As String)
        TextBox1.Text = text
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
