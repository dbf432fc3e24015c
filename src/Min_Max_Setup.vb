''' <summary>
''' The tap-water limits window. The "p" branch adds a label and a Max and a Min box per tap-water
''' parameter; OK carries each box into the hidden NewMantaSetup label of the same name, whose
''' limits colour the tap-water readings.
''' </summary>
Public Class Min_Max_Setup
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        For Each ctl As Control In NewMantaSetup.Controls
            If (ctl.Name.StartsWith("TextBoxTapWaterMax") Or ctl.Name.StartsWith("TextBoxTapWaterMin")) And Me.Controls.ContainsKey(ctl.Name) Then
                ctl.Text = Me.Controls(ctl.Name).Text
            End If
        Next
        ' Closing disposes the window with its rows; the next "p" fills a new one.
        Me.Close()
    End Sub
End Class
