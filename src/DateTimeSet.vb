''' <summary>
''' Edits a date and time as six text fields. Load fills them from the first row of Main.ListView2,
''' reading its first column as month/day/year and its second as hour:minute:second. The OK button
''' copies the fields into the public strings and closes with OK. Sync fills both fields and strings
''' from the local clock and closes with Yes, while the two cancel buttons close with Cancel.
''' </summary>
Public Class DateTimeSet

    Private Painted As Boolean = False
    Public myYear As String
    Public myMonth As String
    Public MyDay As String
    Public MyHour As String
    Public MyMinute As String
    Public MySecond As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            myYear = Year.Text
            myMonth = Month.Text
            MyDay = Day.Text
            MyHour = Hour.Text
            MyMinute = Minute.Text
            MySecond = Second.Text
            ' The strings hold the text as typed, with no parsing or range check.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.TRACEONLY)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click, Button3.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.TRACEONLY)
        End Try

    End Sub

    Private Sub DateTimeSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each split must give at least three parts, or the indexing below throws.
        Dim dateParts() As String = Main.ListView2.Items.Item(0).Text.Split("/")
        Dim timeParts() As String = Main.ListView2.Items.Item(0).SubItems(1).Text.Split(":")
        Month.Text = dateParts(0)
        Day.Text = dateParts(1)
        Year.Text = dateParts(2)
        Hour.Text = timeParts(0)
        Minute.Text = timeParts(1)
        Second.Text = timeParts(2)

    End Sub

    Private Sub Sync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sync.Click
        ' Clock parts are not zero-padded, so minute 5 becomes "5", not "05".
        Dim currentTime As DateTime = Now
        Day.Text = currentTime.Day.ToString
        Month.Text = currentTime.Month.ToString
        Year.Text = currentTime.Year.ToString
        Hour.Text = currentTime.Hour.ToString
        Minute.Text = currentTime.Minute.ToString
        Second.Text = currentTime.Second.ToString
        myYear = currentTime.Year.ToString
        myMonth = currentTime.Month.ToString
        MyDay = currentTime.Day.ToString
        MyHour = currentTime.Hour.ToString
        MyMinute = currentTime.Minute.ToString
        MySecond = currentTime.Second.ToString
        ' Yes rather than OK tells the caller the values came from the clock.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
End Class
