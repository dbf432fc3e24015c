''' <summary>
''' Shows the instrument's serial number and firmware version, as the "sn" and "ver" replies
''' left them.
''' </summary>
Public Class VersionForm
    Public serialNumberString As String = ""
    Public versionString As String = ""

    Private Sub VersionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SerialNumber.Text = serialNumberString
        Version.Text = versionString
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.Close()
    End Sub
End Class
