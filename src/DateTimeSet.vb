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
            ' OK tells the caller to read the my fields, which hold the box text exactly as typed.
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

        ' Row 0 of Main.ListView2 must hold month/day/year as its text and hour:minute:second in
        ' its second column; fewer parts throw IndexOutOfRangeException, which nothing here
        ' catches.
        Dim DT() As String = Main.ListView2.Items.Item(0).Text.Split("/")
        Dim TM() As String = Main.ListView2.Items.Item(0).SubItems(1).Text.Split(":")
        Month.Text = DT(0)
        Day.Text = DT(1)
        Year.Text = DT(2)
        Hour.Text = TM(0)
        Minute.Text = TM(1)
        Second.Text = TM(2)

    End Sub

    ''' <summary>
    ''' Yes rather than OK marks the PC clock as source; every part comes from one Now reading,
    ''' unpadded, e.g. 7 not 07.
    ''' </summary>
    Private Sub Sync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sync.Click
        Dim X As DateTime = Now
        Day.Text = X.Day.ToString
        Month.Text = X.Month.ToString
        Year.Text = X.Year.ToString
        Hour.Text = X.Hour.ToString
        Minute.Text = X.Minute.ToString
        Second.Text = X.Second.ToString
        myYear = X.Year.ToString
        myMonth = X.Month.ToString
        MyDay = X.Day.ToString
        MyHour = X.Hour.ToString
        MyMinute = X.Minute.ToString
        MySecond = X.Second.ToString
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
End Class
