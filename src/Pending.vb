' Placeholders so the program builds; each issue replaces its own entries with the real window.
Public Class Min_Max_Setup
    Inherits System.Windows.Forms.Form
End Class

Public Class AppendOverwrite
    Inherits System.Windows.Forms.Form
End Class

Public Class ViewFile
    Inherits System.Windows.Forms.Form
    Public Sub FillListView(ByVal text As String)
    End Sub
End Class

Public Class AnnotateForm
    Inherits System.Windows.Forms.Form
    Public annotation As String
End Class

Public Class Form1
    Inherits System.Windows.Forms.Form
End Class

Public Class CaptureForm
    Inherits System.Windows.Forms.Form
End Class

Partial Public Class Main
    Sub showFileForm()
    End Sub
    Sub WriteToCaptureFile(ByVal line As String)
    End Sub
End Class
