' Drives a queue of device commands kept as one pipe-separated string in commandsToExecute. Each
' call takes the head command (the text before the first "|"), lowercases it, and matches it
' against a chain of prefix, substring and exact tests. The matching branch parses the reply
' passed in, or the shared ReceivedString, and updates forms, menus and state fields. When a
' branch accepts the reply it removes the head; the closing step then sends whatever is now at the
' head, so a head that was not removed is sent again. A "ver" reply replaces the queue with the
' startup sequence, and the "scroll -on" reply empties it and marks the device initialized.
Imports System.IO
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Threading

Partial Public Class Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Called with the text received since the last command went out. It reads and updates controls
    ''' on this form and on other forms, so it must run on the thread that owns them. Its only
    ''' output is the change to commandsToExecute and the next SendSerialData call.
    ''' </summary>
    Private Sub ExecuteAsyncCommands(ByVal responseFromLastCommand As String)
        ' Declared outside the Try so the outer Catch can resend the head command after any
        ' unhandled failure.
        Dim commandInQueue As String = ""
        Dim firstLineFields() As String
        Dim firstLine As String = ""
        Try
            ' With an empty queue nothing is parsed and nothing is sent, so the call does nothing.
            If commandsToExecute.Length > 0 Then
                ' The head is the text before the first "|". For "sn|dir|p" it is "sn"; a queue
                ' with no "|" is a single command.
                If commandsToExecute.IndexOf("|") <> -1 Then
                    commandInQueue = commandsToExecute.Substring(0, commandsToExecute.IndexOf("|"))
                Else
                    commandInQueue = commandsToExecute
                End If
                ' Only the queue text is lowercased, so every test below is case-insensitive on
                ' the command but case-sensitive on the reply.
                commandInQueue = commandInQueue.ToLower

                'Look for the reply
                firstLine = ""
                ' Only the first CR-terminated line is split. With no CR yet, firstLine stays empty and
                ' the split yields a single empty element. The branches that require two or four
                ' fields therefore keep their command queued until a complete first line arrives.
                If responseFromLastCommand.Length > 0 And responseFromLastCommand.IndexOf(Chr(13)) <> -1 Then
                    ' For a reply of "a,b" + CR + "rest", firstLine is "a,b", which then splits
                    ' into two fields.
                    firstLine = responseFromLastCommand.Substring(0, responseFromLastCommand.IndexOf(Chr(13)))
                End If
                ' Field counts are checked further on: "dir" and "log" need exactly two, "p -l"
                ' needs exactly four, and "si" looks in field 0 for "Sensor Info:".
                firstLineFields = firstLine.Split(DATADELIMITER)

                ' Line feeds are removed after firstLine was cut, so the later Split on CR gives
                ' lines without a stray LF at their start.
                responseFromLastCommand = responseFromLastCommand.Replace(Chr(10), "")  'to clean up buffer where Manta sends alot of crap to port sometimes

                ' Branch order matters. "circ", "date", "time" and "sn" are prefix tests, while
                ' "bp", "delcustom" and "custom" match anywhere in the command. "delcustom" must
                ' be tested before "custom", because "custom" is also a substring of it.
                If commandInQueue.IndexOf("circ") = 0 Then
                    'not sure how to handle this problem.
                    Try
                        ' Only the command text decides the new state. "circ -on" contains "on"
                        ' and shows ON; "circ -off" has no "on" and shows OFF. A reply containing
                        ' "ERR" leaves the label and circulatorIsOn unchanged.
                        If responseFromLastCommand.IndexOf("ERR") = -1 Then
                            If commandInQueue.IndexOf("on") <> -1 Then
                                TurnCirculatorOn.Text = "Circulator is ON"
                                circulatorIsOn = True
                            Else
                                TurnCirculatorOn.Text = "Circulator is OFF"
                                circulatorIsOn = False
                            End If
                        End If
                        ' The head is removed whether or not the reply held "ERR", so a failed
                        ' circulator command is not retried.
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("circ", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.IndexOf("date") = 0 Then
                    '////////////// GET DATE
                    Try
                        ' The date reply is not parsed; the head is simply removed so the queue
                        ' moves on.
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("date", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.IndexOf("time") = 0 Then
                    '////////////// GET TIME
                    Try
                        ' As with "date", the time reply is not parsed and only the head is
                        ' removed.
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("time", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.IndexOf("sn") = 0 Then
                    '////////////// GET SN
                    Try
                        ' Clearing the shared buffer means later branches that read ReceivedString
                        ' do not see this serial-number reply.
                        ReceivedString = "" 'need to do this?
                        ' Each Trim strips the given character from both ends, one step after
                        ' another: whitespace first, then "S", "N" and "=". For "SN=12345678" the
                        ' result is "12345678".
                        responseFromLastCommand = responseFromLastCommand.Trim()
                        responseFromLastCommand = responseFromLastCommand.Trim("S")
                        responseFromLastCommand = responseFromLastCommand.Trim("N")
                        responseFromLastCommand = responseFromLastCommand.Trim("=")
                        ' Fewer than 8 characters left makes Substring throw. The catch below only
                        ' traces it, the head stays queued, and "sn" is sent again by the closing
                        ' step.
                        Dim sndevice = responseFromLastCommand.Substring(0, 8)
                        ' The same eight characters are handed to the version form and to two
                        ' members of NewMantaSetup.
                        VersionForm.serialNumberString = sndevice
                        NewMantaSetup.TextBox11.Text = sndevice
                        NewMantaSetup.mantaBatch = sndevice
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("sn", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue = "ver" Then
                    '////////////// GET Version Number
                    Try
                        ReceivedString = "" 'need to do this?
                        ' The version number is read from the characters that follow the first "V"
                        ' in the reply.
                        If responseFromLastCommand.IndexOf("V") <> -1 Then
                            ' ver holds four characters and verS five. For "V7.001", ver is "7.00"
                            ' and verS is "7.001". If fewer characters follow, Substring throws to
                            ' the outer "ver" catch and "ver" stays queued.
                            Dim ver = responseFromLastCommand.Substring(responseFromLastCommand.IndexOf("V") + "V".Length, 4)
                            Dim verS As String = responseFromLastCommand.Substring(responseFromLastCommand.IndexOf("V") + "V".Length, 5)
                            Try
                                ' Both flags are reset before the comparisons, so each version
                                ' reply sets them from scratch.
                                circStatusIsPresent = True
                                canLogInSeconds = False
                                'this assumes that this method is only called after startup.
                                VersionForm.versionString = verS
                                NewMantaSetup.TextBox10.Text = verS
                                ' Convert.ToDecimal uses the current culture. "7.00" sets
                                ' canLogInSeconds; "2.10" clears circStatusIsPresent; "5.50" shows
                                ' the compatibility message; "6.50" and "6.95" change nothing
                                ' more.
                                If Convert.ToDecimal(ver) > 6.95 Then
                                    canLogInSeconds = True
                                ElseIf Convert.ToDecimal(ver) < 2.2 Then
                                    circStatusIsPresent = False
                                ElseIf Convert.ToDecimal(ver) < 6 Then
                                    CustomMessageBox.Line1 = "Software not fully compatible - "
                                    CustomMessageBox.Line2 = "Calibration not supported in this version."
                                    CustomMessageBox.autoClose = False
                                    CustomMessageBox.Show()
                                End If
                            Catch ex As Exception
                                ' Reached only when the first conversion throws. The text is
                                ' retried with a comma as decimal separator, and commaForDecimal
                                ' is set whether or not the retry works. On this path
                                ' canLogInSeconds stays False and the compatibility message is not
                                ' shown.
                                Try
                                    If Convert.ToDecimal(ver.Replace(".", ",")) < 2.2 Then
                                        circStatusIsPresent = False
                                    Else
                                        circStatusIsPresent = True
                                    End If
                                    commaForDecimal = True
                                Catch exc As Exception
                                    HandleError(exc.Message, exc, TRACEONLY)
                                    commaForDecimal = True
                                    circStatusIsPresent = True
                                End Try
                            End Try
                            '................ vagary of firmware before version 2.1.7....no real problem.
                            initTimeoutTimer.Stop()
                            ' The full reply is kept in versionReply, not only the parsed number.
                            versionReply = responseFromLastCommand
                            Dim noIntervalItemMatched As Boolean = True
                            ' The whole queue is overwritten and "ver" is not removed, so anything
                            ' queued after it is dropped. The closing step then sends "scroll
                            ' -off" first. With ScrollInterval 5 the last command is "scroll -on
                            ' -t 5", whose handler ends the sequence.
                            commandsToExecute = "scroll -off|log -echooff|gui -on|sn|dir|p -l|si|p|bp|hdr|scroll -on -t " + savedSettings.ScrollInterval.ToString

                            Dim item As ToolStripMenuItem
                            ' Items are checked by a substring test on their text, and every other
                            ' item is unchecked, so the menu reflects only the saved interval.
                            For Each item In ScrollIntervalToolStripMenuItem.DropDown.Items
                                If item.Text.IndexOf(savedSettings.ScrollInterval.ToString) <> -1 Then
                                    item.Checked = True
                                    noIntervalItemMatched = False
                                Else
                                    item.Checked = False
                                End If
                            Next

                            ' When no preset item matched, the custom entry is checked and shows
                            ' the value; an interval of 7 reads "7 seconds".
                            If noIntervalItemMatched Then
                                ScrollIntervalCustom.Checked = True
                                CustomScroll.Text = savedSettings.ScrollInterval.ToString + " seconds"
                            End If
                        Else
                            ' With no "V" and usingBT = 0, the Return skips the closing send, so
                            ' nothing goes out on this call. Otherwise control falls through and
                            ' "ver", still at the head, is sent again.
                            If usingBT = 0 Then
                                'this isn't a problem if using NetCF Bluetooth stack.
                                Return
                            End If
                        End If

                    Catch ex As Exception
                        HandleError("ver", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue = "hdr" Then
                    Try
                        ' This branch parses the shared ReceivedString rather than the reply
                        ' passed in.
                        Dim workstring As String = ReceivedString
                        Dim OneLine As String = ""
                        Dim headerFields() As String
                        Dim index As Integer = 0

                        ' The list views are reset before any header text is read, so a failed
                        ' parse still leaves them initialized.
                        InitMainListViews()

                        ' Everything up to and including the first CR is dropped. The header is
                        ' taken from the second line onward.
                        workstring = workstring.Trim()
                        If workstring.IndexOf(Chr(13)) <> -1 Then
                            workstring = workstring.Substring(workstring.IndexOf(Chr(13)) + 1)
                            If (workstring.IndexOf(Chr(13)) <> -1) Then
                                OneLine = workstring.Substring(0, workstring.IndexOf(Chr(13)))
                                workstring = workstring.Substring(workstring.IndexOf(Chr(13)) + 1)
                                ListView1.Clear()
                                ' Header fields are split on a plain comma, not on DATADELIMITER.
                                headerFields = OneLine.Split(",")
                                'Filter out lines when the manta doesn't respond correctly - minor bug in firmware
                                While headerFields.Length < 3 And workstring.Length > 5
                                    ' Each pass drops one more line until a line has at least
                                    ' three fields or 5 characters or fewer remain. If no CR is
                                    ' left, IndexOf returns -1 and Substring throws, and the catch
                                    ' keeps "hdr" queued.
                                    OneLine = workstring.Substring(0, workstring.IndexOf(Chr(13)))
                                    workstring = workstring.Substring(workstring.IndexOf(Chr(13)) + 1)
                                    headerFields = OneLine.Split(",")
                                End While
                                If headerFields.Length > 2 Then
                                    ' headerLine is rebuilt as each cleaned name followed by a
                                    ' comma. Fields "Date", "Time", "Temp_deg_C" give
                                    ' "Date,Time,Temp deg C," and set temperatureColumnIndex to 2.
                                    headerLine = ""
                                    For index = 0 To headerFields.Length - 1
                                        Dim ch1 As New ColumnHeader
                                        Dim ch2 As New ColumnHeader
                                        'realize we are getting the gui information early.
                                        headerFields(index) = headerFields(index).Trim()
                                        ch1.Text = headerFields(index)
                                        ch1.Text = ch1.Text.Replace("_", " ")
                                        ch2.Text = headerFields(index)
                                        ch2.Text = ch1.Text.Replace("_", " ")
                                        ' temperatureColumnIndex ends up as the last header column whose text
                                        ' contains "emp".
                                        If ch1.Text.Contains("emp") Then
                                            temperatureColumnIndex = index
                                        End If

                                        headerLine = headerLine + ch1.Text + ","
                                        ' Columns go into both views in the same order, so index i
                                        ' names the same field in each. The widths set next depend
                                        ' on that.
                                        ListView2.Columns.Add(ch2)
                                        ListView2.Columns(index).Width = 60
                                        ListView1.Columns.Add(ch1)
                                        ListView1.Columns(index).Width = 60
                                    Next
                                    ' A blank trailing column is added to each view after the
                                    ' header columns.
                                    ListView2.Columns.Add(" ", 60, HorizontalAlignment.Center)
                                    ListView1.Columns.Add(" ", 60, HorizontalAlignment.Center)
                                    ' Resizing starts at index 2, so the first two columns keep
                                    ' width 60. Later columns fit their header text but are never
                                    ' narrower than 60, and ListView2 copies each width so the two
                                    ' views line up.
                                    For index = 2 To ListView1.Columns.Count - 1
                                        ListView1.Columns(index).AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
                                        If ListView1.Columns(index).Width < 60 Then
                                            ListView1.Columns(index).Width = 60
                                        End If
                                        ListView2.Columns(index).Width = ListView1.Columns(index).Width
                                    Next
                                End If
                            End If
                        End If
                        ' headerFields is assigned only when the text held a CR. Without one it is
                        ' Nothing here, the NullReferenceException is caught below and "hdr" stays
                        ' queued. A header with fewer than three fields also keeps "hdr" queued.
                        If headerFields.Length > 2 Then
                            ' The head is removed only once a header of three or more fields has
                            ' been parsed.
                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        End If
                    Catch ex As NullReferenceException
                        ' The Null case is reported under its own tag; in both cases "hdr" stays
                        ' queued and is resent.
                        HandleError("hdr - Null", ex, TRACEONLY)
                    Catch ex As Exception
                        HandleError("hdr", ex, TRACEONLY)
                    End Try

                ElseIf commandInQueue = "gui -on" Then
                    Try
                        ' The head stays queued, and is resent, until a reply containing "on"
                        ' arrives.
                        If responseFromLastCommand.IndexOf("on") <> -1 Then
                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        End If
                    Catch ex As Exception
                        HandleError("gui", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue = "dir" Then
                    'If received should retrieve to populate into array/list box visible to user
                    Try
                        ' A reply that carries "#DATA" is dropped without touching the file lists,
                        ' and "dir" is still removed below.
                        If responseFromLastCommand.IndexOf("#DATA") <> -1 Then
                            responseFromLastCommand = ""
                        Else
                            ' Nothing is rebuilt when the listing equals the last one processed or
                            ' has 7 characters or fewer. lastdir is set before the lists are
                            ' filled and cleared again if filling throws, so the resent "dir"
                            ' fills them.
                            If (String.Compare(responseFromLastCommand, lastdir) <> 0) And (responseFromLastCommand.Length > 7) Then
                                lastdir = responseFromLastCommand
                                ' Both lists are emptied before they are refilled. If the reply
                                ' starts with "*" or the first line does not split into exactly
                                ' two fields, they stay empty.
                                FileForm.InitFileList()
                                NewMantaLog.InitExistingFileList()
                                ' A reply starting with "*" only advances the progress bar.
                                If responseFromLastCommand.StartsWith("*") Then
                                    UpdateToolStripProgressBar()
                                Else
                                    If (firstLineFields.Length = 2) Then
                                        Dim files() As String
                                        ' LF was stripped earlier, so each CR-separated piece is
                                        ' one listing line.
                                        files = responseFromLastCommand.Split(Convert.ToChar(13))
                                        Dim lineIndex As Integer = 0
                                        ' Lines are taken until the first one containing "*", and
                                        ' lines mentioning "CAL.LOG" are skipped. With no "*" line
                                        ' the index runs past the array and throws; the catch
                                        ' clears lastdir and "dir" stays queued.
                                        Do While files(lineIndex).IndexOf("*") = -1
                                            If files(lineIndex).IndexOf("CAL.LOG") = -1 Then
                                                FileForm.AddToFileList(files(lineIndex))
                                                NewMantaLog.AddToExistingFileList(files(lineIndex))
                                            End If
                                            lineIndex = lineIndex + 1
                                        Loop
                                        ' Reselecting and redrawing happen only after every file
                                        ' line has been added.
                                        FileForm.ReselectFiles()
                                        FileForm.RedrawGraphs()
                                        NewMantaLog.RedrawGraphs()
                                        UpdateToolStripProgressBar()
                                    End If
                                End If
                            End If
                        End If
                        ' Every path through the Try reaches here, so "dir" is removed whatever
                        ' the listing held, unless something threw.
                        responseFromLastCommand = ""
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        lastdir = ""
                        HandleError("dir", ex, TRACEONLY)
                    End Try

                ElseIf commandInQueue = "si" Then
                    Try
                        ' A reply starting with "*" only advances the progress bar and removes
                        ' "si". A reply that is neither this nor a sensor listing leaves "si"
                        ' queued, so it is resent.
                        If responseFromLastCommand.StartsWith("*") Then
                            UpdateToolStripProgressBar()
                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        ElseIf (firstLineFields(0).IndexOf("Sensor Info:") <> -1) And (responseFromLastCommand.IndexOf(">") <> -1) Then
                            'only work w/ the serial string if it contains something; hopefully that avoids an ambiguous end/data issue.
                            sensors = responseFromLastCommand.Split(Chr(13))
                            ' hasDepthSensor is only ever set here, never cleared, so it stays
                            ' True once seen.
                            If responseFromLastCommand.IndexOf("DPTH") <> -1 Then
                                hasDepthSensor = True
                            End If
                            Dim gridRow As Integer = 1
                            Dim gridSide As Integer = 0

                            ' The debug menu is rebuilt from scratch on each sensor listing.
                            DebugScrollMenuItem.DropDownItems.Clear()

                            ' Both boxes show "N/A" unless an ORP line below replaces TextBox12;
                            ' TextBox17 is only reset here.
                            NewMantaSetup.TextBox12.Text = "N/A"
                            NewMantaSetup.TextBox17.Text = "N/A"

                            gridRow = 2 ' To skip the depth (if there is a depth - if there is no depth, it will end up getting skipped anyway)
                            For Each sensor As String In sensors
                                ' Lines containing "ensor", ">", "PH" or "COND" are skipped, which
                                ' drops the title and prompt lines as well as any pH and
                                ' conductivity lines.
                                If Not (sensor.IndexOf("ensor") <> -1 Or sensor.IndexOf(">") <> -1 Or sensor.IndexOf("PH") <> -1 Or sensor.IndexOf("COND") <> -1) Then

                                    Dim sensorFields As String() = sensor.Split(",")
                                    ' Fields 0, 1 and 5 are read below, so lines with fewer than
                                    ' six comma fields are ignored.
                                    If sensorFields.Length >= 6 Then
                                        ' An ORP line only fills TextBox12 and subBatch; it gets
                                        ' no menu item and no grid cell.
                                        If sensor.Contains("ORP") Then
                                            NewMantaSetup.TextBox12.Text = sensorFields(1)
                                            NewMantaSetup.TextBox12.Tag = sensorFields(5)
                                            NewMantaSetup.subBatch = sensorFields(1)
                                        Else
                                            'This works - you can hover over and set parameters.
                                            DropDownItem1 = New ToolStripMenuItem
                                            ' The item name joins fields 0 and 1 and the text
                                            ' joins fields 0 and 5. Clicks go to
                                            ' DebugScrollMenuItem_Click.
                                            DropDownItem1.Name = sensorFields(0) + "_" + sensorFields(1) + "_ToolStripMenuItem"
                                            DropDownItem1.Text = sensorFields(0) + " " + sensorFields(5)
                                            AddHandler DropDownItem1.Click, AddressOf DebugScrollMenuItem_Click
                                            DebugScrollMenuItem.DropDownItems.Add(DropDownItem1)
                                            ' params holds the lines of an earlier "p" reply. Grid
                                            ' cells are built only when it has more than one
                                            ' entry, and tapWaterSetupReady is set so the next "p"
                                            ' reply builds its tap-water controls.
                                            If params.Length > 1 Then
                                                tapWaterSetupReady = True
                                                For Each parameter As String In params
                                                    ' The first parameter whose sensor name appears in
                                                    ' field 0 gets one label and one box; the Exit For
                                                    ' below stops the search, so each sensor line adds
                                                    ' at most one pair.
                                                    If sensorFields(0).Contains(NewMantaSetup.findSensorParam(parameter)) Then
                                                        'do the comparison.

                                                        TextBoxLabelToAdd = New Label 'create new Label for TextBox
                                                        ' Control names come from field 0, so two sensor
                                                        ' lines with the same field 0 give controls with the
                                                        ' same names.
                                                        TextBoxLabelToAdd.Name = "TBLbl" + sensorFields(0)
                                                        TextBoxLabelToAdd.Width = 90

                                                        TextBoxLabelToAdd.Text = sensorFields(0)
                                                        ' Cells fill a two-column grid. gridRow is the row
                                                        ' and gridSide the side (0 left, 1 right), with rows
                                                        ' 26 pixels apart below Button12. Labels go in col2
                                                        ' or col3 and boxes in col1 or col4. Starting at row
                                                        ' 2 with Button12.Top = 100, the first row is at y =
                                                        ' 152.
                                                        If gridSide = 0 Then
                                                            TextBoxLabelToAdd.Location = New Point(NewMantaSetup.col2, NewMantaSetup.Button12.Top + (26 * gridRow))
                                                        Else
                                                            TextBoxLabelToAdd.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Button12.Top + (26 * gridRow))
                                                        End If
                                                        NewMantaSetup.Controls.Add(TextBoxLabelToAdd) 'add new Label to List

                                                        TextBoxToAdd = New TextBox 'create new TextBox
                                                        TextBoxToAdd.ReadOnly = False
                                                        TextBoxToAdd.Name = "TextBoxParam" + sensorFields(0)
                                                        ' The box starts with the stored field value for
                                                        ' this parameter and carries field 5 in its Tag.
                                                        TextBoxToAdd.Text = NewMantaSetup.fieldValues(NewMantaSetup.findFieldRow(parameter)) 'apply the equivalent label name to the new Label
                                                        TextBoxToAdd.Tag = sensorFields(5)
                                                        TextBoxToAdd.Visible = True
                                                        If gridSide = 0 Then 'determines whether on left or right side
                                                            TextBoxToAdd.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                        Else 'gridSide=1
                                                            TextBoxToAdd.Location = New Point(NewMantaSetup.col4, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            'position to right of first column
                                                        End If
                                                        NewMantaSetup.Controls.Add(TextBoxToAdd) 'add new TextBox to List


                                                        ' Side 0 moves to side 1 on the same row; side 1
                                                        ' moves to side 0 on the next row. Cells therefore
                                                        ' fill as row 2 left, row 2 right, row 3 left, and
                                                        ' so on.
                                                        If (gridSide = 0) Then
                                                            gridSide = 1 'toggle between right and left column
                                                        Else
                                                            gridRow = gridRow + 1
                                                            gridSide = 0
                                                        End If

                                                        ' A DO sensor takes two more cells, heat number then
                                                        ' cap number, each advancing the grid the same way.
                                                        ' If its box sits at row 2 left, heat goes to row 2
                                                        ' right, cap to row 3 left, and the next sensor to
                                                        ' row 3 right.
                                                        If NewMantaSetup.findSensorParam(sensorFields(0)) = "DO" Then  'Create text boxes for heat# and cap#
                                                            NewMantaSetup.LblDOHeatNo.Width = 90
                                                            NewMantaSetup.LblDOHeatNo.Visible = True
                                                            NewMantaSetup.LblDOHeatNo.Text = sensorFields(0) + " Heat No."

                                                            If (gridSide = 0) Then 'new row
                                                                NewMantaSetup.LblDOHeatNo.Location = New Point(NewMantaSetup.col2, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            Else 'gridSide=1
                                                                NewMantaSetup.LblDOHeatNo.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            End If


                                                            ' Heat and cap values come from fieldValues indexed
                                                            ' by the FieldNames members, not by findFieldRow.
                                                            NewMantaSetup.DOHeatNo.Text = NewMantaSetup.fieldValues(NewMantaSetup.FieldNames.DOHeatNo) 'apply the equivalent label name to the new Label
                                                            NewMantaSetup.DOHeatNo.Tag = sensorFields(5)
                                                            NewMantaSetup.DOHeatNo.Visible = True
                                                            If (gridSide = 0) Then
                                                                NewMantaSetup.DOHeatNo.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            Else
                                                                NewMantaSetup.DOHeatNo.Location = New Point(NewMantaSetup.col4, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            End If

                                                            'toggle between right and left column
                                                            If (gridSide = 0) Then
                                                                gridSide = 1
                                                            Else
                                                                gridRow = gridRow + 1
                                                                gridSide = 0
                                                            End If


                                                            NewMantaSetup.LblDOCapNo.Width = 90
                                                            NewMantaSetup.LblDOCapNo.Visible = True
                                                            NewMantaSetup.LblDOCapNo.Text = sensorFields(0) + " Cap No."

                                                            If (gridSide = 0) Then 'new row
                                                                NewMantaSetup.LblDOCapNo.Location = New Point(NewMantaSetup.col2, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            Else
                                                                NewMantaSetup.LblDOCapNo.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            End If


                                                            NewMantaSetup.DOCapNo.Text = NewMantaSetup.fieldValues(NewMantaSetup.FieldNames.DOCapNo) 'apply the equivalent label name to the new Label
                                                            NewMantaSetup.DOCapNo.Tag = sensorFields(5)
                                                            NewMantaSetup.DOCapNo.Visible = True
                                                            If (gridSide = 0) Then 'new row
                                                                NewMantaSetup.DOCapNo.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            Else
                                                                NewMantaSetup.DOCapNo.Location = New Point(NewMantaSetup.col4, NewMantaSetup.Button12.Top + (26 * gridRow)) 'position beneath Button10
                                                            End If

                                                            'toggle between right and left column
                                                            If (gridSide = 0) Then
                                                                gridSide = 1
                                                            Else
                                                                gridRow = gridRow + 1
                                                                gridSide = 0
                                                            End If
                                                        End If
                                                        ' Leaving the parameter loop keeps a sensor from
                                                        ' matching a second parameter and taking another
                                                        ' grid cell.
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            ' A half-filled last row counts as used. Label6, Label11 and Label12
                            ' then sit 20 pixels below the next row; with Button12.Top = 100 and
                            ' gridRow = 4 that is y = 224.
                            If (gridSide = 1) Then 'new row
                                gridRow = gridRow + 1
                            End If
                            NewMantaSetup.Label6.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Button12.Top + 20 + (26 * gridRow)) 'position beneath Button10
                            NewMantaSetup.Label11.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Button12.Top + 20 + (26 * gridRow)) 'position beneath Button10
                            NewMantaSetup.Label12.Location = New Point(NewMantaSetup.col4, NewMantaSetup.Button12.Top + 20 + (26 * gridRow)) 'position beneath Button10

                            gridRow = gridRow + 1

                            ' The progress bar advances only after the whole sensor listing is
                            ' laid out.
                            UpdateToolStripProgressBar()

                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        End If
                    Catch ex As Exception
                        HandleError("si", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.IndexOf("bp") <> -1 Then
                    ' bp is declared outside the Try but is used only inside it.
                    Dim bp As String = ""
                    Try
                        ' indexOfNewline is a shared field set outside this method. An error reply
                        ' keeps the text from that index to the end, and other replies keep the
                        ' text before it. An index past the end throws, and "bp" stays queued.
                        If ReceivedString.Contains("#ERROR") Then
                            bp = ReceivedString.Substring(indexOfNewline)
                            'allows spaces in error message
                        Else
                            bp = ReceivedString.Substring(0, indexOfNewline)
                        End If
                        ' The value reaches SetBP only while it is waiting for one, and the flag
                        ' is cleared so a later reply cannot overwrite it.
                        If SetBP.bpExpected Then
                            SetBP.SetBPTextBox(bp)
                            SetBP.bpExpected = False
                        End If
                        ' TextBox3 is set to the fixed number 740 on each reply, whatever the
                        ' reply held.
                        NewMantaSetup.TextBox3.Text = 740
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("bp", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.IndexOf("delcustom") <> -1 Then
                    Try
                        ' Success is judged only by the reply's opening text. Either way the form
                        ' flag is cleared and the head is removed, so a failed delete is not
                        ' retried.
                        If responseFromLastCommand.StartsWith("Param deleted") Then
                            MessageBox.Show("Parameter deleted.", "Success")
                        Else
                            MessageBox.Show("Parameter not deleted.  Check the name and try again.", "Error")
                        End If

                        customParamFormShowing = False
                        Me.Refresh()

                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("delcustom", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.IndexOf("custom") <> -1 Then
                    Try
                        ' As with delcustom, the message depends only on the opening text and the
                        ' head is removed in both cases.
                        If responseFromLastCommand.StartsWith("Param created") Then
                            MessageBox.Show("Parameter created.  You can use it in scrolling or logging.", "Success")
                        Else
                            MessageBox.Show("Parameter not created.  Check the name and equation and try again.", "Error")
                        End If

                        customParamFormShowing = False
                        Me.Refresh()


                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("custom", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue = "p" Then
                    Try
                        ' A reply starting with "*" only advances the progress bar and removes
                        ' "p", and params keeps its earlier value.
                        If responseFromLastCommand.StartsWith("*") Then
                            UpdateToolStripProgressBar()
                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        Else
                            ' params is a shared field, and the "si" branch reads it on its next
                            ' reply to build grid cells.
                            params = responseFromLastCommand.Split(Chr(13))
                            Dim index As Integer = 0
                            Dim Param As String = ""
                            ' ctr counts the tap-water rows actually built, starting at 1.
                            ' paramsIdx gives name suffixes starting at 2, and the removal passes
                            ' below advance it, so it is set back to 2 afterwards.
                            Dim ctr As Integer = 1
                            Dim paramsIdx As Integer = 2
                            ' Counts every line before the prompt; it is reduced by one after the
                            ' loop.
                            numberOfSensorParams = 0
                            ' Graphs and the sensor info list are reset before any line is added.
                            ' SensorInfo.ListView1, which is searched further down, is filled by
                            ' this call.
                            Graphs.InitGraphs()
                            SensorInfo.InitInfoList()
                            SensorInfo.AddToInfoList()
                            ' Every generated tap-water control has a name containing
                            ' "TextBoxTapWater", so this one test removes labels and boxes alike,
                            ' but only from NewMantaSetup. Disposing takes each control out of the
                            ' collection, so the first pass walks a copy of it; the second, identical
                            ' pass then finds none left.
                            For Each ctl As Control In NewMantaSetup.Controls.Cast(Of Control)().ToArray()
                                If ctl.Name.Contains("TextBoxTapWater") Then
                                    ctl.Text = ""
                                    ctl.Name = "blah" & paramsIdx
                                    ctl.Hide()
                                    ctl.Dispose()
                                    paramsIdx = paramsIdx + 1
                                End If
                            Next
                            paramsIdx = 2
                            For Each ctl As Control In NewMantaSetup.Controls
                                If ctl.Name.Contains("TextBoxTapWater") Then
                                    ctl.Text = ""
                                    ctl.Name = "blah" & paramsIdx
                                    ctl.Hide()
                                    ctl.Dispose()
                                    paramsIdx = paramsIdx + 1
                                End If
                            Next

                            ' Lines are read until one contains the ">" prompt. With no such line
                            ' the index runs past the array and throws; the catch keeps "p"
                            ' queued, and any controls already added stay on the forms.
                            Do While params(index).IndexOf(">") = -1
                                Param = params(index)
                                If InStr(params(index), ",") <> 0 Then
                                    ' Replacing "_" with " " keeps the length, so the comma index
                                    ' from the original line still applies. "Temp_deg_C,x" gives
                                    ' Param "Temp deg C".
                                    Param = params(index).Replace("_", " ").Substring(0, params(index).IndexOf(","))
                                End If
                                Graphs.SetUpGraph(index, Param, 10)
                                numberOfSensorParams = numberOfSensorParams + 1

                                'reset minimum and maximum values
                                paramMin = -1000
                                ' -1000 marks "no value". SetMinMax may replace both values, and
                                ' the text boxes below show "N/A" while paramMax is still -1000,
                                ' for the minimum as well.
                                paramMax = -1000

                                ' Only lines whose text contains one of these unit or sensor
                                ' substrings get tap-water controls. Both paths advance paramsIdx,
                                ' so the suffix follows the line position plus 2.
                                If Not (params(index).Contains("deg_C") Or params(index).Contains("pH_units") Or params(index).Contains("uS") Or params(index).Contains("%Sat") Or
                                  params(index).Contains("Orp_mV") Or params(index).Contains("Depth_m") Or params(index).Contains("Cl_mg") Or params(index).Contains("NH4_mg") Or
                                  params(index).Contains("NH3gas") Or params(index).Contains("pH_mV") Or params(index).Contains("Na_mg") Or params(index).Contains("Br_mg") Or
                                  params(index).Contains("Ca_mg") Or params(index).Contains("Chl_ug") Or params(index).Contains("bg") Or params(index).Contains("Rhod") Or
                                  params(index).Contains("CDOM") Or params(index).Contains("Fluor") Or params(index).Contains("RefF") Or params(index).Contains("TRYP") Or
                                  params(index).Contains("OB") Or params(index).Contains("EOSIN") Or params(index).Contains("PTSA") Or params(index).Contains("Vent") Or
                                  params(index).Contains("TDG") Or params(index).Contains("NTU")) Then
                                    paramsIdx = paramsIdx + 1
                                    index = index + 1
                                Else
                                    ' Controls are built only after an earlier "si" reply set
                                    ' tapWaterSetupReady; otherwise the line is counted but
                                    ' nothing is drawn and ctr does not advance.
                                    If tapWaterSetupReady Then
                                        'look to see if there are initial values for the parameteters.
                                        SetMinMax(Param)

                                        ' Rows are 30 pixels apart below Label6. With Label6.Top =
                                        ' 224 and ctr = 1, this label sits at y = 254.
                                        Dim newlabel As New Label
                                        newlabel.Name = "TextBoxTapWaterLbl" & paramsIdx
                                        newlabel.Text = Param
                                        newlabel.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Label6.Top + (30 * ctr))
                                        newlabel.Width = 100
                                        newlabel.Visible = True
                                        NewMantaSetup.Controls.Add(newlabel)

                                        ' The same label text is repeated on Min_Max_Setup, where
                                        ' rows start at y = 40 + 30 * ctr.
                                        newlabel = New Label
                                        newlabel.Name = "TextBoxTapWaterLbl" & paramsIdx
                                        newlabel.Text = Param
                                        newlabel.Width = 100
                                        newlabel.Visible = True
                                        newlabel.Location = New Point(40, 40 + (30 * ctr))
                                        Min_Max_Setup.Controls.Add(newlabel)

                                        ' This read-only box, named with the "TextBoxTapWater"
                                        ' prefix, is what the removal passes above clear on the
                                        ' next "p" reply. Setting it 3 pixels higher lines its
                                        ' text up with the label.
                                        Dim minMax As New TextBox
                                        minMax.Name = "TextBoxTapWater" & paramsIdx
                                        minMax.Text = ""
                                        minMax.ReadOnly = True
                                        minMax.Tag = Param
                                        minMax.Location = New Point(NewMantaSetup.col2, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                                        NewMantaSetup.Controls.Add(minMax)


                                        ' Max and min boxes on Min_Max_Setup sit at x = 150 and x
                                        ' = 333 and carry Param in their Tag.
                                        minMax = New TextBox
                                        minMax.Name = "TextBoxTapWaterMax" & paramsIdx
                                        If (paramMax <> -1000) Then
                                            minMax.Text = paramMax
                                        Else
                                            minMax.Text = "N/A"
                                        End If
                                        minMax.Tag = Param
                                        minMax.Location = New Point(150, 30 + (30 * ctr))
                                        Min_Max_Setup.Controls.Add(minMax)

                                        minMax = New TextBox
                                        minMax.Name = "TextBoxTapWaterMin" & paramsIdx
                                        If (paramMax <> -1000) Then
                                            minMax.Text = paramMin
                                        Else
                                            minMax.Text = "N/A"
                                        End If
                                        minMax.Tag = Param
                                        minMax.Location = New Point(333, 30 + (30 * ctr))
                                        Min_Max_Setup.Controls.Add(minMax)


                                        ' Hidden labels on NewMantaSetup hold the same max and min
                                        ' text beside the visible controls.
                                        newlabel = New Label
                                        newlabel.Name = "TextBoxTapWaterMax" & paramsIdx
                                        If (paramMax <> -1000) Then
                                            newlabel.Text = paramMax
                                        Else
                                            newlabel.Text = "N/A"
                                        End If
                                        newlabel.Tag = Param
                                        newlabel.Visible = False
                                        newlabel.Location = New Point(333, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                                        NewMantaSetup.Controls.Add(newlabel)

                                        newlabel = New Label
                                        newlabel.Name = "TextBoxTapWaterMin" & paramsIdx
                                        If (paramMax <> -1000) Then
                                            newlabel.Text = paramMin
                                        Else
                                            newlabel.Text = "N/A"
                                        End If
                                        newlabel.Tag = Param
                                        newlabel.Visible = False
                                        newlabel.Location = New Point(453, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                                        NewMantaSetup.Controls.Add(newlabel)

                                        Dim Bdver As String = ""
                                        Dim Bdser As String = ""
                                        Dim BdUni As String = ""

                                        ' The first info row whose text equals Param and has at
                                        ' least six sub-items supplies serial (5), version (3) and
                                        ' the Tag value (4). With no match all three stay empty.
                                        For Each Lvi As ListViewItem In SensorInfo.ListView1.Items
                                            If Lvi.Text = Param And Lvi.SubItems.Count >= 6 Then
                                                Bdser = Lvi.SubItems(5).Text
                                                Bdver = Lvi.SubItems(3).Text
                                                BdUni = Lvi.SubItems(4).Text
                                                Exit For
                                            End If
                                        Next
                                        newlabel = New Label
                                        newlabel.Name = "TextBoxTapWaterBdVer" & paramsIdx
                                        newlabel.Text = Bdver
                                        newlabel.Tag = BdUni
                                        newlabel.Visible = True
                                        newlabel.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                                        NewMantaSetup.Controls.Add(newlabel)

                                        ' The serial label is added only when a serial was found.
                                        ' Its name uses Param up to the first space, so "Temp deg
                                        ' C" gives "TextBoxTapWaterBdSerTemp".
                                        If Bdser.Length > 0 Then
                                            newlabel = New Label
                                            If (Param.Contains(" ")) Then
                                                newlabel.Name = "TextBoxTapWaterBdSer" + Param.Substring(0, Param.IndexOf(" "))
                                            Else
                                                newlabel.Name = "TextBoxTapWaterBdSer" + Param
                                            End If
                                            newlabel.Text = Bdser
                                            newlabel.Tag = BdUni
                                            newlabel.Visible = True
                                            newlabel.Location = New Point(NewMantaSetup.col4, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                                            NewMantaSetup.Controls.Add(newlabel)
                                        End If
                                        ctr = ctr + 1
                                    End If
                                    paramsIdx = paramsIdx + 1
                                    index = index + 1
                                End If
                            Loop
                            ' The count is reduced by one and never drops below zero.
                            If numberOfSensorParams > 0 Then
                                numberOfSensorParams = numberOfSensorParams - 1
                            End If

                            ' Fixed buttons and boxes are stacked below the generated rows in
                            ' 30-pixel steps of ctr. With two rows built, ctr is 3 and Button3
                            ' sits at Label6.Top - 3 + 90.
                            NewMantaSetup.Button3.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                            NewMantaSetup.Button5.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Button3.Top)
                            ctr = ctr + 1
                            NewMantaSetup.Button8.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                            NewMantaSetup.Button9.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Button8.Top)
                            ctr = ctr + 1
                            NewMantaSetup.TextBox16.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                            NewMantaSetup.Label5.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Label6.Top + (30 * ctr))
                            NewMantaSetup.Label22.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Label6.Top + (30 * ctr))
                            NewMantaSetup.TextBox19.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                            ctr = ctr + 1
                            NewMantaSetup.Label17.Visible = False
                            NewMantaSetup.TextBox13.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                            NewMantaSetup.TextBox13.Width = NewMantaSetup.colwidth * 4 + 30
                            ' Advancing ctr by three leaves extra room below the widened TextBox13
                            ' before the last pair of buttons.
                            ctr = ctr + 3
                            NewMantaSetup.Button11.Location = New Point(NewMantaSetup.col1, NewMantaSetup.Label6.Top - 3 + (30 * ctr))
                            NewMantaSetup.Button10.Location = New Point(NewMantaSetup.col3, NewMantaSetup.Button11.Top)
                            SensorInfo.RedrawGraphs()


                            NewMantaSetup.Refresh()
                            ' setRLs runs only after every generated control is on the form.
                            NewMantaSetup.setRLs()
                            If tapWaterSetupReady Then
                                ' The handler is called directly with Nothing arguments to rerun
                                ' its logic once the tap-water controls exist.
                                NewMantaSetup.TextBox2_TextChanged(Nothing, Nothing)
                            End If

                            UpdateToolStripProgressBar()
                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        End If
                    Catch ex As Exception
                        HandleError("p", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.StartsWith("writeparameters") Then
                    Try

                        ' Any "E" anywhere in ReceivedString counts as failure and is shown. The
                        ' head is removed either way, so a failed write is not retried.
                        If Not (ReceivedString.IndexOf("E") = -1) Then
                            HandleError("writeparameters", New Exception("Changing Parameters failed"), SHOWMSG)
                        End If

                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("writeparameters", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.StartsWith("wconfig") Then
                    Try
                        ' A missing "OK" is shown as a failure, but the head is still removed.
                        If (ReceivedString.IndexOf("OK") = -1) Then
                            HandleError("wconfig", New Exception("Writing flash failed."), SHOWMSG)
                        End If
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    Catch ex As Exception
                        HandleError("wconfig", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue = "p -l" Then
                    Try
                        ' The first line must split into exactly four fields, otherwise "p -l"
                        ' stays queued. The lines are read into the local paramLines, so this reply
                        ' leaves the params field that "si" reads unchanged.
                        If firstLineFields.Length = 4 Then
                            ' The calibrate menu and the parameter table are reset before any line
                            ' is added.
                            InitCalibrateMenu()
                            SensorInfo.InitParamTable()

                            ' The reply is split on CR into lines, which LF removal left clean.
                            Dim paramLines() As String = responseFromLastCommand.Split(Convert.ToChar(13))
                            Dim index As Integer = 0

                            ' Lines are added until the ">" prompt. With no prompt the index
                            ' overruns and throws; the catch traces it and "p -l" stays queued.
                            Do While paramLines(index).IndexOf(">") = -1
                                paramLines(index) = paramLines(index).Replace("_", " ")
                                SensorInfo.AddToParamSensorTable(paramLines(index))

                                AddToCalibrateMenu(paramLines(index))
                                index = index + 1
                            Loop
                            ' Trim removes commas from both ends of the table text built by
                            ' AddToParamSensorTable.
                            SensorInfo.paramSensorTable = SensorInfo.paramSensorTable.Trim(",")

                            UpdateToolStripProgressBar()

                            Do While paramLines(index).IndexOf(">") = -1
                                index = index + 1
                            Loop
                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        End If


                    Catch ex As Exception
                        HandleError("p -l", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.StartsWith("log") Then
                    Try
                        ' Nothing is parsed and "log" stays queued until the first line splits
                        ' into exactly two fields.
                        If firstLineFields.Length = 2 Then
                            UpdateToolStripProgressBar()

                            Dim statusWords() As String
                            ' The reply is split on commas. The second part is then split on
                            ' double quotes to find the file name and on spaces to find the
                            ' interval words.
                            statusWords = responseFromLastCommand.Split(","c)

                            ' quotedParts(1) is the text between the first pair of double quotes,
                            ' so a second field without quotes throws and "log" stays queued.
                            Dim quotedParts() As String = statusWords(1).Split(Chr(&H22))
                            Dim secondFieldWords() As String = statusWords(1).Split(" ")

                            logFileName = quotedParts(1)
                            NewMantaSetup.TextBox4.Text = logFileName
                            If statusWords(0).IndexOf("on") <> -1 Then
                                loggingIsOn = True
                                ' The logging label is in French only when the UI culture is
                                ' exactly "fr-FR"; every other culture gets English.
                                If Thread.CurrentThread.CurrentUICulture.Name = "fr-FR" Then
                                    Logging.Text = "Enreg. Scuba est ON"
                                Else
                                    Logging.Text = "Scuba Logging is ON"
                                End If
                            Else
                                loggingIsOn = False
                                If Thread.CurrentThread.CurrentUICulture.Name = "fr-FR" Then
                                    Logging.Text = "Enreg. Scuba est OFF"
                                Else
                                    Logging.Text = "Scuba Logging is OFF"
                                End If
                            End If
                            ' The fifth space-separated word of the second field is the interval
                            ' and the sixth its unit, where "sec" selects seconds.
                            loggingInterval = secondFieldWords(4)

                            If secondFieldWords(5) = "sec" Then
                                LoggingSetup.LogIntervalIsSeconds = True
                            Else
                                LoggingSetup.LogIntervalIsSeconds = False
                            End If

                            ToolStripStatusLabel4.Text = "| Log Interval: "
                            ' A word that is not a number, or is above 65535, throws and keeps
                            ' "log" queued.
                            Dim logIntervalInteger As UInt16 = Convert.ToUInt16(loggingInterval)
                            If LoggingSetup.LogIntervalIsSeconds Then
                                ToolStripStatusLabel4.Text += logIntervalInteger.ToString + " sec"
                            Else
                                ' Minute intervals are shown as hours and minutes: 90 gives "1 hr
                                ' 30 min", 45 gives "45 min"; a seconds interval of 30 gives "30
                                ' sec".
                                If logIntervalInteger >= 60 Then
                                    ToolStripStatusLabel4.Text += (logIntervalInteger \ 60).ToString + " hr "
                                End If
                                ToolStripStatusLabel4.Text += (logIntervalInteger Mod 60).ToString + " min"
                            End If
                            If commandsToExecute.IndexOf("|") <> -1 Then
                                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            Else
                                commandsToExecute = ""
                            End If
                        End If

                    Catch ex As Exception
                        HandleError("log", ex, TRACEONLY)
                    End Try
                ElseIf commandInQueue.StartsWith("scroll -on") Then
                    ' A reply containing "Scr" empties the whole queue, so the closing step sends
                    ' nothing and the startup sequence ends. Without it, "scroll -on" is resent.
                    If Not (ReceivedString.IndexOf("Scr") = -1) Then
                        commandsToExecute = ""

                        ' Initialization is marked complete and the progress bar is filled before
                        ' the form is repainted.
                        mantaInitialized = True
                        ToolStripProgressBar1.Value = ToolStripProgressBar1.Maximum
                        ' Sleep blocks the calling thread for half a second before the repaint is
                        ' requested.
                        Thread.Sleep(500)
                        Me.Invalidate()

                    End If
                ElseIf commandInQueue = "scroll -off" Then
                    ' "scroll -off" stays queued and is resent until the ">" prompt is seen in
                    ' ReceivedString.
                    If Not (ReceivedString.IndexOf(">") = -1) Then
                        ReceivedString = ""
                        If commandsToExecute.IndexOf("|") <> -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""
                        End If
                    End If
                ElseIf commandInQueue = "p -del -all" Then
                    ' The reply is discarded and the head removed without any check.
                    ReceivedString = ""
                    If commandsToExecute.IndexOf("|") <> -1 Then
                        commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                    Else
                        commandsToExecute = ""
                    End If
                ElseIf commandInQueue.StartsWith("delete") Then
                    ' A reply containing "ERR" is shown, and the queue is replaced by "dir", which
                    ' is sent at once. The removal below then empties the queue, so the closing
                    ' step sends nothing more.
                    If Not (ReceivedString.IndexOf("uccess") = -1) Then
                        ReceivedString = ""
                    ElseIf Not (ReceivedString.IndexOf("ERR") = -1) Then
                        HandleError("File Manager", New Exception("failed: " + ReceivedString), SHOWMSG)
                        ' Overwriting the queue drops any commands that were waiting behind the
                        ' delete.
                        commandsToExecute = "dir"
                        SendSerialData(commandsToExecute)
                    Else
                        ReceivedString = ""
                    End If
                    ' "delete" is removed on every path: success, "ERR" or anything else.
                    If commandsToExecute.IndexOf("|") <> -1 Then
                        commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                    Else
                        commandsToExecute = ""
                    End If
                End If



                ' Sends the new head. A branch that did not remove its command, or a command that
                ' matched no branch, is sent again here. An empty queue sends nothing.
                If commandsToExecute.IndexOf("|") <> -1 Then
                    SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                Else
                    If commandsToExecute.Length > 0 Then
                        SendSerialData(commandsToExecute)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure not caught by a branch is logged as an event, and the head extracted at
            ' the start is sent again without changing the queue.
            HandleError(ex.Message, ex, LOGASEVENT)
            SendSerialData(commandInQueue)
        End Try
    End Sub

End Class
