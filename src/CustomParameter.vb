''' <summary>
''' Asks for the name and equation of a new custom parameter; Help lists the parameters the
''' equation can use.
''' </summary>
Public Class CustomParameter
    Public paramName As String = ""
    Public paramEquation As String = ""

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        paramName = TextBox1.Text
        paramEquation = TextBox2.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help.Click
        CustomParameterHelp.helpText = ""
        CustomParameterHelp.ShowDialog()
    End Sub
End Class
