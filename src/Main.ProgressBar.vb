' Advances the status-strip progress bar one step per call while mantaInitialized is False.
Option Strict Off
Option Explicit On
Partial Public Class Main
	Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar

    Private Sub UpdateToolStripProgressBar()
        If mantaInitialized = False Then
            ' Stops at Maximum because setting Value above it throws ArgumentOutOfRangeException.
            If ToolStripProgressBar1.Value < ToolStripProgressBar1.Maximum Then
                ToolStripProgressBar1.Value += 1
            End If
        End If
    End Sub
End Class
