''' <summary>
''' Shows the files a serially connected device reports and lets the user delete, empty, view or
''' export the selected ones, each action going out as a text command through Main.SendSerialData.
''' InitFileList clears the list, then AddToFileList adds one row per listing entry.
''' StartReceivingFiles puts the selected names, separated by spaces, into Main.stringOfFilesToGet
''' and sets the public counters that SetFileLabel shows. When exportAll is set, arriving rows are
''' preselected, and the first activation after the listing arrives selects all rows and exports
''' them, guarded by alreadyShowing.
''' </summary>
Public Class FileForm
  Private Painted As Boolean
  Public currentFileNo As Integer
  Public numberOfFiles As Integer
  Public bytesReceived As Integer
  Public exportAll As Boolean
  Public alreadyShowing As Boolean
  Private selectedFileNames As String = ""

  Public Sub RedrawGraphs()
    Try
      For Each ctl As Control In Me.Controls
        ' The list is updated on every pass, so it is redrawn once for each control on the form.
        ListView1.Update()
        ctl.Refresh()
      Next
    Catch ex As Exception
      Main.HandleError(ex.Message, ex, Main.TRACEONLY)
    End Try
  End Sub

  Public Sub InitFileList()
    ListView1.Items.Clear()
    ListView1.Update()
  End Sub

  Public Sub AddToFileList(ByVal itemToAdd As ListViewItem)
    Try
      Try
        ' A clone is added rather than the item itself, so the caller's item stays free to belong
        ' to another list.
        Dim tmpitem As ListViewItem = itemToAdd.Clone

        ListView1.Items.Add(tmpitem)
      Catch ex As Exception
        Dim tmpitem As ListViewItem = itemToAdd.Clone

        ListView1.Items.Add(tmpitem)
      End Try
    Catch ex As Exception
      Main.HandleError(ex.Message, ex, Main.LOGASEVENT)
    End Try
  End Sub

  Public Sub AddToFileList(ByVal filedetailsToAdd As String)
    Dim listArr As String()
    Dim lv As ListViewItem
    Try
      ' The first field becomes the row text and the second becomes the column that Empty_Click
      ' resets to "0". A line with fewer than two fields throws, and the handler then clears the
      ' list and sends "dir" to ask for a fresh listing.
      listArr = filedetailsToAdd.Split(Main.DATADELIMITER)
      lv = New ListViewItem(New String() {listArr(0), listArr(1)})

      If exportAll Then lv.Selected = True

      ListView1.Items.Add(lv)
    Catch ex As Exception
      Main.HandleError(ex.Message, ex, Main.LOGASEVENT)
      Main.SendSerialData("dir")
      ListView1.Items.Clear()
    Finally

    End Try
  End Sub

  Private Sub SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Try
      For index As Int32 = 0 To ListView1.Items.Count - 1

        ListView1.Items(index).Selected = True
      Next
      ListView1.Update()
      ListView1.Focus()
    Catch ex As Exception
      Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
    End Try
  End Sub

  Private Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
    Try
      Dim itemtodelete As ListViewItem
      Dim index As Integer
      Dim filesToDelete As Integer = 0
      If MessageBox.Show("Are you Sure?", "Confirm File Delete.", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel Then
        Exit Sub
      End If
      ' The commands are joined with "|" and only the first is sent here. For example, selecting a
      ' and b builds "delete a|delete b|dir" and sends "delete a" now. With nothing selected, only
      ' "dir" is sent.
      Main.commandsToExecute = ""
      For Each index In ListView1.SelectedIndices
        itemtodelete = ListView1.Items.Item(index)
        filesToDelete += 1
        Main.commandsToExecute &= "delete " & itemtodelete.Text & "|"
      Next
      ListView1.Focus()
      Main.commandsToExecute &= "dir"
      Main.SendSerialData(Main.commandsToExecute.Split("|"c)(0))

    Catch ex As Exception
      Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
    End Try
  End Sub

  Private Sub Empty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
    Try
      Dim itemtoEmpty As ListViewItem
      Dim index As Integer

      For Each index In ListView1.SelectedIndices
        itemtoEmpty = ListView1.Items.Item(index)
        ' One "empty" command goes out per selected row, and the second column is set to "0"
        ' locally without waiting for a reply.
        Main.SendSerialData(String.Concat("empty ", itemtoEmpty.Text))
        itemtoEmpty.SubItems(1).Text = "0"
        ListView1.Update()
      Next
      ListView1.Focus()
    Catch ex As Exception
      Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
    End Try
  End Sub

  Private Sub Export_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    ' View and export share StartReceivingFiles and differ only in this flag.
    Main.viewingFiles = False
    StartReceivingFiles()
  End Sub

  Private Sub View_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
    Main.viewingFiles = True
    StartReceivingFiles()
  End Sub

  Private Sub StartReceivingFiles()
    Try
      bytesReceived = 0
      Main.stringOfFilesToGet = ""
      For Each index As Integer In ListView1.SelectedIndices
        Main.stringOfFilesToGet &= ListView1.Items.Item(index).Text & " "
      Next
      ' An empty selection leaves the string empty, so receivingFiles is cleared and no command is
      ' sent.
      If Main.stringOfFilesToGet.Length > 0 Then
        Main.stringOfFilesToGet = Main.stringOfFilesToGet.Trim
        currentFileNo = 1
        numberOfFiles = 1
        ' The count is the number of space-separated names, so "a b c" gives 3; a single name
        ' keeps the default of 1.
        If Not Main.stringOfFilesToGet.IndexOf(" ") = -1 Then numberOfFiles = Main.stringOfFilesToGet.Split(" "c).Length
        Main.SendSerialData("getfile " & Main.stringOfFilesToGet)
        SetFileLabel()
        Main.receivingFiles = True
      Else
        Main.receivingFiles = False
        MessageBox.Show("No File Selected")
      End If
      ListView1.Focus()
    Catch ex As Exception
      Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
    End Try
  End Sub

  Public Sub SetFileLabel()
    Label1.Visible = True

    ' Once currentFileNo passes numberOfFiles, the label shows completion; for example, file 3 of
    ' 2 reads "Completed 2 of 2".
    If currentFileNo <= numberOfFiles Then
      Label1.Text = "File Status: Receiving " & currentFileNo & " of " & numberOfFiles & ", " & bytesReceived & " bytes"
    Else
      Label1.Text = "File Status: Completed " & numberOfFiles & " of " & numberOfFiles & ", " & bytesReceived & " bytes"
    End If
    Me.Refresh()
  End Sub

  Private Sub FileForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    Label1.Visible = False
    ' Activated fires every time the window regains focus. alreadyShowing makes the automatic
    ' select-and-export run only once, and only once the listing has arrived.
    If exportAll And Not alreadyShowing And ListView1.Items.Count > 0 Then
      alreadyShowing = True
      SelectAll_Click(sender, e)
      Export_Click(sender, e)
    End If
  End Sub

  Private Sub FileForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
    ' Disposing the form clears the shared transfer state, so a closed form leaves no transfer
    ' marked as running.
    Main.receivingFiles = False
    Main.stringOfFilesToGet = ""
  End Sub

  Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
    Me.Close()
  End Sub

  Public Sub ReselectFiles()
    Dim fileNames As String()
    Dim fileName As String
    Dim row As Integer

    Try
      ' Each comma-separated name selects every row whose text matches it exactly. Any error is
      ' swallowed so that the export check below still runs.
      fileNames = selectedFileNames.Split(","c)

      For Each fileName In fileNames
        For row = 0 To ListView1.Items.Count - 1
          If ListView1.Items.Item(row).Text = fileName Then
            ListView1.Items.Item(row).Selected = True
          End If
        Next
        ListView1.Update()
        ListView1.Focus()
      Next
    Catch

    End Try
    ' The listing comes after the window is activated (under Mono without a window manager,
    ' Activated does not come at all), so an automatic export starts here.
    FileForm_Activated(Me, EventArgs.Empty)
  End Sub


  Private Sub FileForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
  End Sub


End Class
