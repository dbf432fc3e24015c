Public Class CustomParameterHelp
    Public helpText As String

    Private Painted As Boolean = False

    Private Sub CustomParameterHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Help text left as Nothing also equals "" here, so callers that set no text get the
        ' parameter names from SensorInfo's first column, with spaces turned into underscores.
        If helpText = "" Then
            TextBox1.Text = "Available parameters are: " & vbCrLf
            For i = 0 To SensorInfo.ListView1.Items.Count - 1
                TextBox1.Text &= SensorInfo.ListView1.Items(i).SubItems(0).Text.Replace(" ", "_")
                TextBox1.Text &= vbCrLf
            Next
        Else
            TextBox1.Text = helpText
        End If

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Hides instead of closing, so the form instance is kept for reuse. The result ends a
        ' ShowDialog opened from another dialog; under Mono, Hide alone leaves that dialog disabled.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
