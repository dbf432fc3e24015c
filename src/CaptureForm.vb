''' <summary>
''' Turns capture on, to a file chosen here, or off. While capture is on, Main appends every
''' received line to that file (WriteToCaptureFile).
''' </summary>
Public Class CaptureForm

    Private Sub CaptureForm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Main.captureIsOn Then
            Label1.Text = "Capturing to " & Main.captureFileName
        Else
            Label1.Text = "Capture is off."
        End If
    End Sub

    Private Sub CaptureOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Main.captureFileName = SaveFileDialog1.FileName
            Main.captureIsOn = True
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub CaptureOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Main.captureIsOn = False
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
