''' <summary>
''' Asks for the text saved with a snapshot. OK and Cancel answer ShowDialog.
''' </summary>
Public Class AnnotateForm

    Public ReadOnly Property annotation() As String
        Get
            Return TextBox1.Text
        End Get
    End Property
End Class
