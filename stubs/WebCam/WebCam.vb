' Stands in for the PC's webcam, the capture device whose picture the checkout sheet's Sensor
' Photo window shows. There is no camera here, so every frame it hands out is blank: one even
' grey of the capture size.
Option Strict On
Imports System.Drawing

Namespace WebCam
    Public Class Camera
        Public ReadOnly Property FrameSize As New Size(640, 480)

        ''' <summary>What the camera sees now, as a new bitmap the caller owns.</summary>
        Public Function GrabFrame() As Bitmap
            Dim frame As New Bitmap(FrameSize.Width, FrameSize.Height)
            Using g As Graphics = Graphics.FromImage(frame)
                g.Clear(Color.Gray)
            End Using
            Return frame
        End Function
    End Class
End Namespace
