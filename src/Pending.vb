' Placeholders so the program builds; each issue replaces its own entries with the real window.
Public Class CalibrateSubForm
    Inherits System.Windows.Forms.Form
    Public successfulYet As Boolean
    Public Sub SetTextBox(ByVal text As String)
    End Sub
    Public Sub SetButtons(ByVal line As String)
    End Sub
    Public Sub AddValueToGraph(ByVal value As Single)
    End Sub
End Class

Public Class SetBP
    Inherits System.Windows.Forms.Form
    Public bpExpected As Boolean
    Public BPTextBox As New TextBox
    Public Sub SetBPTextBox(ByVal text As String)
    End Sub
End Class

Public Class DebugScrolling
    Inherits System.Windows.Forms.Form
    Public Sub UpdateText(ByVal text As String)
    End Sub
End Class

Public Class AppendOverwrite
    Inherits System.Windows.Forms.Form
End Class

Public Class VersionForm
    Inherits System.Windows.Forms.Form
    Public serialNumberString As String
    Public versionString As String
End Class

Public Class CustomParameter
    Inherits System.Windows.Forms.Form
    Public paramName As String
    Public paramEquation As String
End Class

Public Class ViewFile
    Inherits System.Windows.Forms.Form
    Public Sub FillListView(ByVal text As String)
    End Sub
End Class

Public Class DelCustomParameter
    Inherits System.Windows.Forms.Form
    Public paramName As String
End Class

Public Class CommandPrompt
    Inherits System.Windows.Forms.Form
    Public ListBox2 As New ListBox
End Class

Public Class AnnotateForm
    Inherits System.Windows.Forms.Form
    Public annotation As String
End Class

Public Class CaptureForm
    Inherits System.Windows.Forms.Form
End Class

Public Class AboutBox1
    Inherits System.Windows.Forms.Form
End Class

Partial Public Class Main
    Function ProceedWithLoggingChange() As Boolean
        Return True
    End Function
    Sub Calibrate_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Sub showFileForm()
    End Sub
    Public Sub SensorInfoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Sub WriteToCaptureFile(ByVal line As String)
    End Sub
    Sub InitCalibrateMenu()
    End Sub
    Sub AddToCalibrateMenu(ByVal line As String)
    End Sub
End Class
