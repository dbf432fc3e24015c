''' <summary>
''' A dialog for choosing a log file: the user either picks an existing entry from ListView1 or
''' types a new name, and the dialog closes with OK and the name in chosenFile, or with Cancel. The
''' list is filled from outside by calling InitExistingFileList and then one of the
''' AddToExistingFileList overloads for each entry. The string overload splits delimited
''' name-and-size text. Creating a new file checks the name, adds a dated row, and sends a serial
''' command built from that name.
''' </summary>
Public Class NewMantaLog
    Private Painted As Boolean
    ''' <summary>
    ''' Set only on the two OK paths, just before the dialog closes; Cancel leaves any earlier value
    ''' unchanged.
    ''' </summary>
    Public chosenFile As String


    Public Sub RedrawGraphs()
        Dim ctl As Control
        For Each ctl In Me.Controls
            ' This runs once for each control on the form, so the list view gets updated
            ' repeatedly along with every Refresh.
            ListView1.Update()
            ctl.Refresh()
        Next
    End Sub

    Public Sub InitExistingFileList()
        ListView1.Items.Clear()
        ListView1.Update()
    End Sub

    Public Sub AddToExistingFileList(ByVal itemToAdd As ListViewItem)
        Try

            Try
                ' Creates a new list view item from the
                ' list view item passed to the function.
                ' A clone is added because a ListViewItem can belong to only one ListView at a
                ' time.
                Dim lvi As ListViewItem = itemToAdd.Clone
                ListView1.Items.Add(lvi)


            Catch ex As Exception
                ' The catch block tries the same clone-and-add again; if that also throws, the
                ' outer catch logs the error.
                Dim itemClone As ListViewItem = itemToAdd.Clone
                ListView1.Items.Add(itemClone)
            End Try

        Catch ex As Exception
            Main.HandleError(ex.Message, ex, Main.LOGASEVENT)
        Finally

        End Try


    End Sub

    Public Sub AddToExistingFileList(ByVal filedetailsToAdd As String)
        Try
            ' Char() delimiters - parameter(s) are delimiting characters.
            ' Method returns file name and size as a string array of 2 elements           
            Dim separateFiledetails() As String

            ' Text with no delimiter gives a one-element array, so reading index 1 throws and
            ' control goes to the catch. Fields after the second are ignored.
            separateFiledetails = filedetailsToAdd.Split(Main.DATADELIMITER)


            Dim fileItem As ListViewItem
            Dim filedetailsArray(1) As String

            filedetailsArray(0) = separateFiledetails(0) ' filename
            filedetailsArray(1) = separateFiledetails(1) ' size


            fileItem = New ListViewItem(filedetailsArray)
            ListView1.Items.Add(fileItem)


        Catch ex As Exception
            Main.HandleError(ex.Message, ex, Main.LOGASEVENT)


            'purge the existing file list
            Main.SendSerialData("dir")
            ' Empties the whole list, including any entries that were added before the bad one.
            ListView1.Items.Clear()
        Finally

        End Try


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If String.IsNullOrEmpty(TextBox1.Text) Then Return
            ' The comparison ignores case, so names such as "MyCAL.LOG" are rejected as well.
            If TextBox1.Text.IndexOf("cal.log", 0, System.StringComparison.CurrentCultureIgnoreCase) <> -1 Then
                MessageBox.Show("This filename is reserved.")
                Return
            End If
            If TextBox1.Text = "cal.log" Then
                MessageBox.Show("This filename is reserved.")
                Return
            End If
            If TextBox1.Text.IndexOf(" ") <> -1 Then
                MessageBox.Show("Filenames cannot contain spaces.")
                Return
            End If
            ' EndsWith here is case-sensitive, so "run.LOG" becomes "run.LOG.log". The text box
            ' itself is changed, so the command below uses the extended name.
            If TextBox1.Text.EndsWith(".log") = False Then
                TextBox1.Text &= ".log"
            End If

            Dim newFileItem As ListViewItem
            Dim filedetailsArray(3) As String

            filedetailsArray(0) = TextBox1.Text

            filedetailsArray(1) = "0" ' size

            filedetailsArray(2) = "log"
            ' Produces month-day-year with no zero padding and only the last two digits of the
            ' year.
            Dim dateParts As String() = {Month(Now).ToString, "-", DateAndTime.Day(Now).ToString, "-", Year(Now).ToString.Substring(2)}
            filedetailsArray(3) = String.Concat(dateParts)

            newFileItem = New ListViewItem(filedetailsArray)


            ' De-select all of the items, in the event it's anything other than this new file
            ' This way when we change the selected file, we don't get a bunch of ugly erorrs.
            For count = 0 To ListView1.Items.Count - 1
                ' Clearing other selections first means the new row ends up as the only selected
                ' item.
                ListView1.Items.Item(count).Selected = False
            Next

            ListView1.Items.Add(newFileItem)
            chosenFile = newFileItem.Text
            ListView1.Update()
            newFileItem.Selected = True
            ListView1.Focus()

            ' For the name "run", commandsToExecute becomes "log -on -f run.log|wconfig". Only
            ' "log -on -f run.log" is sent here, and the part after the pipe stays stored on Main.
            Main.commandsToExecute = "log -on -f " & Me.TextBox1.Text & "|wconfig"
            Main.SendSerialData(Main.commandsToExecute.Substring(0, Main.commandsToExecute.IndexOf("|")))

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.TRACEONLY)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Try
            ' If nothing is selected, SelectedIndices(0) throws, the catch logs it, and the dialog
            ' stays open.
            chosenFile = ListView1.Items(ListView1.SelectedIndices(0)).Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.TRACEONLY)
        End Try


    End Sub

    Private Sub NewMantaLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the name box each time the form loads, so no earlier name is shown again.
        TextBox1.Text = ""
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.TRACEONLY)
        End Try
    End Sub
End Class
