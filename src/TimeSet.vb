''' <summary>
''' Dialog for entering a time, seeded from Main.timeToDisplay when it loads. OK and Cancel set
''' DialogResult before closing, so a caller using ShowDialog reads the user's choice from the
''' return value.
''' </summary>
Public Class TimeSet
    Dim Painted As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub TimeSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            DateTimePicker1.Text = Main.timeToDisplay
            ' The caller's title decides the format. A title containing "Log" gives a narrower
            ' HH:mm picker, and any other title includes seconds.
            If Me.Text.IndexOf("Log") <> -1 Then
                Me.Label1.Text = "HH:MM"
                Me.DateTimePicker1.CustomFormat = "HH:mm"
                Me.DateTimePicker1.Width = 75
            Else
                Me.Label1.Text = "HH:MM:SS"
                Me.DateTimePicker1.CustomFormat = "HH:mm:ss"
                Me.DateTimePicker1.Width = 90
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
