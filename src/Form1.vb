''' <summary>
''' The Sensor Photo window: shows what the webcam sees, and its Close button saves that picture
''' to the Sensor Pic sheet of the unit's checkout workbook, over any earlier photo.
''' </summary>
Public Class Form1
    Dim camera As New WebCam.Camera

    Private Sub Form1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Visible Then FrameTimer_Tick(sender, e)
        FrameTimer.Enabled = Visible
    End Sub

    Private Sub FrameTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameTimer.Tick
        Dim old As Image = PictureBox1.Image
        PictureBox1.Image = camera.GrabFrame()
        If old IsNot Nothing Then old.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim xlApp As New Microsoft.Office.Interop.Excel.Application
        Dim misValue As Object = System.Reflection.Missing.Value
        FrameTimer.Stop()
        Try
            Dim picFile As String = NewMantaSetup.SetupFileDir & NewMantaSetup.TextBox2.Text & "_pic.png"
            PictureBox1.Image.Save(picFile, System.Drawing.Imaging.ImageFormat.Png)
            Dim xlWorkBook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Open(NewMantaSetup.SetupFileDir & NewMantaSetup.SetupFileName)
            ' Placed like the sheet's screenshots: at 50,50, two thirds of the picture's size.
            xlWorkBook.Sheets("Sensor Pic").Shapes.AddPicture(picFile, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoCTrue, 50, 50, PictureBox1.Image.Width * 2 / 3, PictureBox1.Image.Height * 2 / 3)
            xlWorkBook.Close(True, misValue, misValue)
            xlApp.Quit()
        Catch ex As Exception
            Main.HandleError("Form1.Button1_Click", ex, Main.LOGASEXC)
        End Try
        Me.Close()
    End Sub
End Class
