''' <summary>
''' Shows a list of files, one row per file, and lets the user act on the selected rows: choose one
''' as the snapshot location, create a new one, delete, view or empty files. Callers fill the list
''' by calling InitFileList and then AddToFileList for each entry. The first column of a row is used
''' as a file path. Choosing or creating a file writes to the shared Main.savedSettings and then
''' closes the form. Errors are logged through Main.HandleError rather than rethrown.
''' </summary>
Public Class SSFileForm
    Dim Painted As Boolean
    Public currentFileNo As Integer 'number of current file
    Public numberOfFiles As Integer 'number of files to be listed
    Public alreadyShowing As Boolean = False   'is form already showing?

    'Redraws each control on form.
    Public Sub RedrawGraphs()
        Dim Con As Control
        ' ListView1.Update runs once for each control, so pending list changes are painted before
        ' each control repaints.
        For Each Con In Me.Controls
            Me.ListView1.Update()
            Con.Refresh()
        Next
    End Sub

    Public Sub InitFileList()
        ' Update paints the emptied list at once, so old rows do not stay visible while new
        ' entries are added.
        Me.ListView1.Items.Clear()
        Me.ListView1.Update()
    End Sub

    Public Sub AddToFileList(ByVal itemToAdd As ListViewItem)

        Try
            Try
                ' A clone is added because a ListViewItem can belong to only one ListView; adding
                ' the caller's own item would throw if it is already in another list. A failed add
                ' is tried once more, and a second failure is logged.
                Dim newLV As ListViewItem = itemToAdd.Clone
                Me.ListView1.Items.Add(newLV)
            Catch ex1 As Exception
                Dim newLV As ListViewItem = itemToAdd.Clone()
                Me.ListView1.Items.Add(newLV)
            End Try
        Catch ex As Exception
            Main.HandleError(ex.Message, ex, Main.LOGASEVENT)
        End Try

    End Sub

    Public Sub AddToFileList(ByVal filedetailsToAdd As String)
        Try
            Try
                ' Only the first two fields become the row's columns. For example, fields A, B and
                ' C show as A and B. An entry with fewer than two fields throws on fileDetails(1).
                Dim fileDetails() As String = filedetailsToAdd.Split(Main.DATADELIMITER)

                Dim lvi As New ListViewItem(New String() {fileDetails(0), fileDetails(1)})

                Me.ListView1.Items.Add(lvi)
            Catch ex As Exception
                ' A bad entry is logged, and "dir" is sent over the serial link. The whole list is
                ' then emptied, so rows added before the bad entry are not kept.
                Main.HandleError(ex.Message, ex, Main.LOGASEVENT)
                Main.SendSerialData("dir")
                Me.ListView1.Items.Clear()

            End Try
        Finally

        End Try
    End Sub

    Private Sub CreateNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim result As DialogResult

            Me.SaveFileDialog1.Filter = "CSV Files (*.csv)|*.csv|All files (*.*)|*.*"
            Me.SaveFileDialog1.FilterIndex = 0
            If (Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' A full path is split at its last directory separator. For example,
                ' "C:\Data\run1.csv" gives the export folder "C:\Data". A bare name is placed under
                ' \My Documents.
                If (Me.SaveFileDialog1.FileName.LastIndexOf(System.IO.Path.DirectorySeparatorChar) <> -1) Then
                    ' The full chosen path becomes the snapshot location, and everything before
                    ' the last separator becomes the export folder.
                    Main.savedSettings.SnapshotFileLocation = Me.SaveFileDialog1.FileName
                    Main.savedSettings.exportFolderLocation = Me.SaveFileDialog1.FileName.Substring(0, Me.SaveFileDialog1.FileName.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
                Else
                    Main.savedSettings.SnapshotFileLocation = "\My Documents\" & Me.SaveFileDialog1.FileName
                    Main.savedSettings.exportFolderLocation = "\My Documents"
                End If
                If System.IO.File.Exists(Me.SaveFileDialog1.FileName) Then
                    Dim rect As Rectangle = Screen.PrimaryScreen.Bounds
                    ' The prompt is placed relative to the screen center. On a 1920x1080 screen,
                    ' Left is 860 and Top is 640.
                    AppendOverwrite.Left = CInt(rect.Width / 2 - 100)
                    AppendOverwrite.Top = CInt(rect.Height / 2 + 100)
                    If AppendOverwrite.ShowDialog = Windows.Forms.DialogResult.Yes Then

                        ' Loop rule: answering Yes here deletes the file. Answering No reopens
                        ' AppendOverwrite. A No there ends the loop and keeps the file, while a
                        ' Yes there asks again.
                        result = Windows.Forms.DialogResult.No
                        While (result = Windows.Forms.DialogResult.No)
                            result = MessageBox.Show("Delete file and start over with same filename?", "Overwrite file?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                            If result = Windows.Forms.DialogResult.No Then
                                If AppendOverwrite.ShowDialog = Windows.Forms.DialogResult.No Then
                                    Exit While
                                End If
                            End If
                        End While
                        If result = Windows.Forms.DialogResult.Yes Then
                            System.IO.File.Delete(Me.SaveFileDialog1.FileName)
                        End If
                    End If

                End If
                ' The form closes after any OK in the save dialog, because the settings were
                ' already written above.
                Me.Close()

            End If
        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
        End Try

    End Sub

    Private Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            Dim i As Integer
            Dim j As Integer
            Dim lv As ListViewItem
            i = 0
            'check to see if this is really what the user wants to do.
            If (MessageBox.Show("Are you Sure?", "Confirm File Delete.", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If

            'remove all selected files from the list
            For Each j In Me.ListView1.SelectedIndices
                lv = ListView1.Items(j)
                i = i + 1

                System.IO.File.Delete(lv.Text)
            Next
            Me.ListView1.Focus()
            Me.Close()
        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
        End Try
    End Sub


    Private Sub Empty_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim i As Integer

            Dim lv As ListViewItem

            For Each i In Me.ListView1.SelectedIndices
                lv = ListView1.Items(i)
                ' "empty" plus the row's path is sent over serial. The second column is set to "0"
                ' locally without waiting for any reply.
                Main.SendSerialData("empty " & lv.Text)
                lv.SubItems(1).Text = "0"
                ListView1.Update()
            Next
            Me.ListView1.Focus()
            Exit Sub

        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
        End Try
    End Sub


    Private Sub SelectToUse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        If (Me.ListView1.SelectedIndices.Count <> 0) Then
            ' With several rows selected, only the first selected row's path is used.
            Main.savedSettings.SnapshotFileLocation = Me.ListView1.Items(Me.ListView1.SelectedIndices.Item(0)).SubItems(0).Text
            Me.Close()
        Else
            MessageBox.Show("No Location Selected")
        End If

    End Sub

    Private Sub ViewLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim j As Integer
        Dim reader As System.IO.StreamReader
        Dim fileName As String
        Dim fileStringContents As String
        Dim lv As ListViewItem

        ' One ViewFile window serves every selected row, so each pass refills and reshows it and
        ' the last row's file is what stays displayed.
        Dim viewFile As New ViewFile

        Try
            fileStringContents = ""
            For Each j In Me.ListView1.SelectedIndices
                lv = Me.ListView1.Items(j)
                fileName = lv.Text
                If fileName.Length > 0 Then
                    reader = New System.IO.StreamReader(fileName)
                    fileStringContents = reader.ReadToEnd
                    ' Removing LF leaves CR alone as the line break, so the CR search below finds
                    ' the end of the first line. For example, "#DATA\r\n1,2\r\n" becomes
                    ' "#DATA\r1,2\r", and the cut leaves "1,2\r".
                    fileStringContents = fileStringContents.Replace(vbLf, "")
                    reader.Close()

                End If

                viewFile.Visible = True

                If fileName.IndexOf("\") <> -1 Then
                    ' The title is the part after the last backslash. For example,
                    ' "C:\Data\run1.csv" shows as "run1.csv".
                    viewFile.Text = fileName.Substring(fileName.LastIndexOf("\") + 1)
                Else
                    viewFile.Text = fileName
                End If

                ' If "#DATA" appears anywhere in the text, the first line is dropped, wherever the
                ' marker sits.
                If fileStringContents.IndexOf("#DATA") <> -1 Then
                    fileStringContents = fileStringContents.Substring(fileStringContents.IndexOf(ControlChars.Cr) + 1)
                End If

                viewFile.FillListView(fileStringContents)

                viewFile.Show()

            Next

        Catch ex As Exception
            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
        End Try
    End Sub


    Private Sub SSFileForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Close()
    End Sub
End Class
