''' <summary>
''' The instrument's calibration dialogue, fed by updateTextBox while calibrationFormShowing: its
''' "#TEXT" lines, one button per "#OPTION", and a plot of the "#DATA" value as it settles.
''' </summary>
Public Class CalibrateSubForm
    Public successfulYet As Boolean = False
    Friend values As New List(Of Single)

    ''' <summary>
    ''' "#TEXT1: " with text after it starts the text afresh; a bare "#TEXT1: ", as after "Done",
    ''' keeps what is shown. The "#TEXTn:" tag itself is not shown.
    ''' </summary>
    Public Sub SetTextBox(ByVal text As String)
        If text.StartsWith("#TEXT1") And text.Substring(text.IndexOf(":") + 1).Trim().Length > 0 Then
            TextBox1.Clear()
        End If
        If text.StartsWith("#TEXT") Then
            text = text.Substring(text.IndexOf(":") + 1).TrimStart()
        End If
        TextBox1.AppendText(text)
    End Sub

    ''' <summary>
    ''' The first line of the text holds the options, e.g. "#OPTION: OK,Quit" gives the buttons OK
    ''' and Quit in place of the earlier ones.
    ''' </summary>
    Public Sub SetButtons(ByVal line As String)
        line = line.Substring(line.IndexOf("#OPTION"))
        If line.IndexOf(Chr(13)) <> -1 Then
            line = line.Substring(0, line.IndexOf(Chr(13)))
        End If
        FlowLayoutPanel1.Controls.Clear()
        For Each optionText As String In line.Substring(line.IndexOf(":") + 1).Split(",")
            Dim optionButton As New Button
            optionButton.Text = optionText.Trim()
            AddHandler optionButton.Click, AddressOf OptionButton_Click
            FlowLayoutPanel1.Controls.Add(optionButton)
        Next
    End Sub

    ''' <summary>
    ''' The caption goes to the instrument; Main.SendSerialData maps it to the instrument's answer.
    ''' Quit (or Sortir) is sent as EXIT, which ends the dialogue, so the window closes.
    ''' </summary>
    Private Sub OptionButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim caption As String = DirectCast(sender, Button).Text
        Main.SendSerialData(caption)
        If caption.Contains("Quit") Or caption.Contains("Sort") Then
            Close()
        End If
    End Sub

    Public Sub AddValueToGraph(ByVal value As Single)
        values.Add(value)
        PlotBox.Invalidate()
    End Sub

    Private Sub PlotBox_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PlotBox.Paint
        If values.Count < 2 Then
            Exit Sub
        End If
        ' The values span the box's height; a flat run is drawn along the bottom edge.
        Dim minValue As Single = values.Min()
        Dim range As Single = values.Max() - minValue
        If range = 0 Then
            range = 1
        End If
        Dim points(values.Count - 1) As PointF
        For i As Integer = 0 To values.Count - 1
            points(i) = New PointF(i * (PlotBox.Width - 1) / (values.Count - 1), (PlotBox.Height - 1) * (1 - (values(i) - minValue) / range))
        Next
        e.Graphics.DrawLines(Pens.Black, points)
    End Sub

    ''' <summary>
    ''' Each calibration starts with an empty plot and no success yet.
    ''' </summary>
    Private Sub CalibrateSubForm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            successfulYet = False
            values.Clear()
        End If
    End Sub
End Class
