''' <summary>
''' Shows in a dialog list which parameters are tied to which sensors, built from comma-separated
''' text. Callers empty the pair table and the list with InitParamTable and InitInfoList, add lines
''' with AddToParamSensorTable, then call AddToInfoList, which merges that table with Main.params
''' and Main.sensors into ListView1 rows. The private fields hold AddToInfoList's working state
''' across its three passes and are reset at its start. The Up and Down buttons move the selected
''' row, and OK and Cancel close the form with a matching DialogResult.
''' </summary>
Public Class SensorInfo
    Private Painted As Boolean
    ''' <summary>
    ''' Flat list of name,sensor pairs, each value followed by a comma, so "Temp,S1,Flow,S2," splits
    ''' into the names at even indices and their sensors at the odd index after each.
    ''' </summary>
    Public paramSensorTable As String
    Private localParams() As String
    ''' <summary>
    ''' Names already shown, each followed by a comma, so a later pass can avoid adding the same
    ''' name twice.
    ''' </summary>
    Private paramsPutIn As String = ""
    Private paramPutIn As Boolean = False
    Private match As String = ""
    Private firstLoad As Boolean = True
    Private paramsIndex As Integer = 0
    Private i As Integer = 0
    'In the edit parameters list, there is only one instance of this table of parameters.  It is the one that elements are added to, and removed from.
    'Each time that parameters are changed in the GUI, the SendCommand methods sets them by writing this table and sending it out to the controller.

    Public Sub RedrawGraphs()

        ' Updates the list view and repaints every child control of the form.
        Dim ctrl As Windows.Forms.Control
        For Each ctrl In Me.Controls
            ListView1.Update()
            ctrl.Refresh()
        Next

    End Sub
    Public Sub InitParamTable()

        paramSensorTable = ""


    End Sub
    Public Sub InitInfoList()

        ListView1.Items.Clear()

    End Sub
    ''' <summary>
    ''' A line with a comma is split on Main.DATADELIMITER and keeps fields 0 and 2. Any other line
    ''' is split on spaces and keeps its first two words, so "Temp S1" appends "Temp,S1,". Errors
    ''' are logged and the table is left as it was before the failing append.
    ''' </summary>
    Public Sub AddToParamSensorTable(ByVal infoToAdd As String)

        Try
            Dim sensorDATA(), words() As String
            If InStr(infoToAdd, ",") Then

                sensorDATA = infoToAdd.Split(Main.DATADELIMITER)
                paramSensorTable += sensorDATA(0) + "," + sensorDATA(2) + ","

            Else

                words = infoToAdd.Split(" ")
                paramSensorTable += words(0) + "," + words(1) + ","

            End If
            Exit Sub

        Catch ex As Exception

            Main.HandleError(ex.Message, ex, Main.LOGASEVENT)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Pass one walks Main.params and adds checked rows for parameters found in the table. Pass two
    ''' walks Main.sensors and adds unchecked rows for sensors not yet listed. Pass three adds any
    ''' table name still missing, with "none" as its sensor.
    ''' </summary>
    Public Sub AddToInfoList()

        Try

            Dim params() As String   'these are the paramters that we are trying to put into the displayed list.
            Try

                params = paramSensorTable.Split(",")

            Catch

                MessageBox.Show("Local Params is empty, try connecting again.")
                Exit Sub

            End Try


            ' These fields are reset here because an earlier call leaves its final values in them.
            paramsPutIn = ""
            paramPutIn = False
            match = ""
            paramsIndex = 0
            localParams = paramSensorTable.Split(",")
            ' Main.params must hold an entry containing ">" to end the loop. Running past the end
            ' of the array raises an exception, which is handled in the Catch below.
            While Main.params(paramsIndex).IndexOf(">") = -1
                Dim paramFields() As String
                i = 0
                paramFields = Main.params(paramsIndex).Split(",")
                ' The parameter name is the first field of each Main.params entry.
                paramFields(0) = paramFields(0).Trim()
                match = ""
                While i < localParams.Length
                    ' Trims the table entries in place, so the later passes compare trimmed names
                    ' for every entry reached here.
                    localParams(i) = localParams(i).Trim()
                    ' Table names may contain spaces where the parameter names use underscores, so
                    ' "Flow rate" in the table matches "Flow_rate".
                    If paramFields(0) = localParams(i).Replace(" ", "_") Then
                        match = (localParams(i) & "," & localParams(i + 1))
                        'Parameter(0) is a sensor serial number, apparently.  Don't need that.  we need the second one.
                        Exit While
                    End If
                    i = i + 2
                End While

                ' match holds "name,sensor". The sensor part is compared against field 0 of each
                ' sensor record.
                If match.Length > 0 Then

                    Dim paramSensors() As String
                    i = 1
                    paramPutIn = False
                    ' Scanning starts at index 1, so Main.sensors(0) is never read, and stops at
                    ' the first entry containing ">".
                    While Main.sensors(i).IndexOf(">") = -1    'Main.sensors(i) is a comma delimeted list of sensor info
                        paramSensors = Main.sensors(i).Split(",")
                        If paramSensors(0) = match.Substring(match.IndexOf(",") + 1) Then    'happens once, for each paramSensor record found.

                            paramsPutIn += match.Substring(0, match.IndexOf(",")) + ","
                            'did add to parameters that we have put in the list, so far.
                            Dim newItem As ListViewItem = New ListViewItem({match.Substring(0, match.IndexOf(",")), paramSensors(0), paramSensors(4), paramSensors(6), paramSensors(5), paramSensors(1)})

                            newItem.Checked = True
                            ListView1.Items.Add(newItem)
                            paramPutIn = True
                        End If
                        i += 1
                    End While
                End If

                ' The parameter was found in the table, but no sensor record carries its sensor,
                ' so it is shown with "none".
                If Not paramPutIn And match.IndexOf(",") > 0 Then
                    paramsPutIn += match.Substring(0, match.IndexOf(",")) + ","
                    'did add to parameters that we have put in the list, so far.
                    Dim newItem As ListViewItem = New ListViewItem({match.Substring(0, match.IndexOf(",")), "none"})
                    newItem.Checked = True
                    ListView1.Items.Add(newItem)
                End If
                If Not paramPutIn And match.IndexOf(",") <= 0 Then
                    paramsPutIn += ""
                End If
                paramsIndex += 1
            End While

            ' Pass two lists sensors from Main.sensors, again starting at index 1.
            paramsIndex = 1
            While (Main.sensors(paramsIndex).IndexOf(">") = -1)
                Dim paramSensors() As String
                Dim newItem As ListViewItem
                paramSensors = Main.sensors(paramsIndex).Split(",")
                i = 0
                paramPutIn = False
                While i < localParams.Length
                    If i = localParams.Length Then
                        paramPutIn = True
                        If paramsPutIn.IndexOf(localParams(i)) = -1 Then
                            paramsPutIn += localParams(i) & ","
                            newItem = New ListViewItem({localParams(i), paramSensors(0), paramSensors(4), paramSensors(6), paramSensors(5), paramSensors(1)})
                            ListView1.Items.Add(newItem)
                            Exit While
                        End If
                    ElseIf paramSensors(0) = localParams(i + 1) Then
                        paramPutIn = True
                        ' Commas are added around both strings so only whole names match, and
                        ' "Temp" is not found inside "Temp2,".
                        If ("," & paramsPutIn).IndexOf("," & localParams(i) & ",") = -1 Then
                            paramsPutIn += localParams(i) & ","
                            newItem = New ListViewItem({localParams(i), paramSensors(0), paramSensors(4), paramSensors(6), paramSensors(5), paramSensors(1)})
                            ListView1.Items.Add(newItem)
                            Exit While
                        End If
                    End If
                    i = i + 2
                End While
                ' No table pair names this sensor, so it gets a row with a blank name.
                If Not paramPutIn Then
                    newItem = New ListViewItem({"", paramSensors(0), paramSensors(4), paramSensors(6), paramSensors(5), paramSensors(1)})
                    ListView1.Items.Add(newItem)
                End If
                paramsIndex = paramsIndex + 1
            End While
            ' Whole names are compared, each listed name being followed by a comma.
            For i = 0 To localParams.Length - 1 Step 2 'did they put in missing paramaters?
                If ("," & paramsPutIn).IndexOf("," & localParams(i) & ",") = -1 Then
                    paramsPutIn += localParams(i) + ","
                    Dim newItem As ListViewItem = New ListViewItem({localParams(i), "none"})
                    ListView1.Items.Add(newItem)
                End If
            Next

        Catch ex As Exception
            Main.HandleError(ex.Message, ex, Main.TRACEONLY)
            If Main.commandsToExecute.IndexOf("|") <> -1 Then
                Main.SendSerialData(Main.commandsToExecute.Substring(0, Main.commandsToExecute.IndexOf("|")))
            Else
                Main.SendSerialData(Main.commandsToExecute)
            End If
            ListView1.Items.Clear()
            paramSensorTable = ""
            Exit Sub
        End Try
    End Sub

    Private Sub SensorInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' The form gets a fixed size each time Load runs.
            Me.Width = 700
            Me.Height = 400
            ' The guard doubles the column widths only once per instance, even if Load is raised
            ' again.
            If firstLoad Then
                ListView1.Columns(0).Width = ListView1.Columns(0).Width * 2
                ListView1.Columns(1).Width = ListView1.Columns(1).Width * 2
                ListView1.Columns(2).Width = ListView1.Columns(2).Width * 2
                ListView1.Columns(3).Width = ListView1.Columns(3).Width * 2
                ListView1.Columns(4).Width = ListView1.Columns(4).Width * 2
                ListView1.Columns(5).Width = ListView1.Columns(5).Width * 2
                firstLoad = False

            End If

        Catch ex As Exception
            Main.HandleError(ex.Message, ex, Main.LOGASEVENT)
            Main.SendSerialData("p")
            ListView1.Items.Clear()
            paramSensorTable = ""
            Exit Sub
        End Try
    End Sub
    Private Sub OKbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKbutton.Click
        Try

            ' Setting DialogResult before closing lets a caller of ShowDialog see that the user
            ' chose OK.
            Me.DialogResult = DialogResult.OK
            Close()

        Catch ex As Exception

            MsgBox(ex.Message)
            Exit Sub

        End Try
    End Sub


    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanButton.Click
        Try

            ' The caller sees Cancel as the dialog result.
            Me.DialogResult = DialogResult.Cancel
            Close()

        Catch ex As Exception

            MsgBox(ex.Message)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected row one place up by removing it and inserting it at index minus one. The
    ''' top row stays where it is.
    ''' </summary>
    Private Sub Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Up.Click
        Try

            For Each locationSelectedIN As Integer In ListView1.SelectedIndices  'there is only one selected.
                Dim itemselected As ListViewItem = ListView1.Items(locationSelectedIN)
                If locationSelectedIN > 0 Then
                    ListView1.Items.Remove(itemselected)
                    ListView1.Items.Insert(locationSelectedIN - 1, itemselected)
                    For i As Integer = locationSelectedIN - 1 To ListView1.Items.Count - 1

                        itemselected = ListView1.Items(i)

                    Next
                    ListView1.Update()
                    ' The row is selected again after the move, and focus returns to the list so
                    ' the selection is shown.
                    ListView1.Items(locationSelectedIN - 1).Selected = True
                End If
                ListView1.Focus()
            Next


        Catch ex As Exception

            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected row one place down. The last row is left as it is, since it has no row
    ''' below.
    ''' </summary>
    Private Sub Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Down.Click
        Try

            For Each locationSelectedIN As Integer In ListView1.SelectedIndices  'there is only one selected.
                Dim itemselected As ListViewItem = ListView1.Items(locationSelectedIN)
                If locationSelectedIN <> ListView1.Items.Count - 1 Then
                    ListView1.Items.Remove(itemselected)
                    ' After removal the list is one shorter, so inserting at index plus one puts
                    ' the row just below its former neighbour.
                    ListView1.Items.Insert(locationSelectedIN + 1, itemselected)
                    For i As Integer = locationSelectedIN To ListView1.Items.Count - 1

                        itemselected = ListView1.Items(i)

                    Next
                    ListView1.Update()
                    ListView1.Items(locationSelectedIN + 1).Selected = True
                End If
                ListView1.Focus()
            Next


        Catch ex As Exception

            Main.HandleError(Me.Name, ex, Main.LOGASEVENT)
            Exit Sub

        End Try
    End Sub
End Class
