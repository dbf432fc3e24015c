''' <summary>
''' Lets the user choose between two formats with a pair of radio buttons, which record the choice
''' in the public DegDec flag (True for RadioButton2, False for RadioButton1), and closes on
''' Button1.
''' </summary>
Public Class GPSForm
    Private Painted As Boolean
    ''' <summary>
    ''' Starts False and changes only when a radio button becomes checked.
    ''' </summary>
    Public DegDec As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub GPSForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ' Unchecking the partner raises its CheckedChanged, which exits without acting because
            ' its Checked is now False.
            RadioButton2.Checked = False
            DegDec = False
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            RadioButton1.Checked = False
            DegDec = True
        End If
    End Sub

End Class
