' Reads text arriving from the device over Bluetooth or the serial port and routes it according to
' what the program is doing at that moment. updateTextBox appends each read to the shared
' ReceivedString buffer. It then takes one of several paths: stepping through a "|"-separated
' command queue in commandsToExecute while log files are gathered for the setup workbook, saving
' downloaded files, passing replies to a pending command, or sending complete CR-terminated lines
' to whichever form is showing. Data rows go to the main list, the graphs' ring buffers, an
' optional capture file and, on request, an appended snapshot CSV. In the line-by-line path, text
' without a CR stays in the buffer until a later call completes it.
Imports System.IO.Ports
Imports System.IO
Imports InTheHand.Net
Imports InTheHand.Net.Ports
Imports InTheHand.Net.Sockets
Imports System.Threading
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts debug-scroll replies; each reply handled while an "easter" command heads the queue
    ''' adds one.
    ''' </summary>
    Dim debugStep As Integer
    ''' <summary>
    ''' Writer for the snapshot CSV. It is opened in append mode for a single snapshot and closed
    ''' before that snapshot's handling returns, including when the annotation dialog is cancelled.
    ''' </summary>
    Dim myWriter As StreamWriter
    ''' <summary>
    ''' Space-separated list of device file names to download. The text before the first space is
    ''' the file currently requested, and the whole string is used when it contains no space.
    ''' </summary>
    Public stringOfFilesToGet As String
    ''' <summary>
    ''' When True, each snapshot row waits for the annotation dialog, and the dialog's text fills
    ''' the annotation column.
    ''' </summary>
    Dim annotateSnapshot As Boolean
    ''' <summary>
    ''' Accumulates input across calls. Each call appends to it and the loop consumes it line by
    ''' line, so a reply split over several reads is handled once its CR has arrived.
    ''' </summary>
    Private ReceivedString As String
    ''' <summary>
    ''' Prefix written before the extra column names when a snapshot file is new or empty.
    ''' </summary>
    Dim headerLine As String
    ''' <summary>
    ''' Position of the first CR in ReceivedString, or 2 when the buffer starts with the "*&gt;"
    ''' prompt. The main loop uses it as the end of the current line and stops when it is -1.
    ''' </summary>
    Dim indexOfNewline As Integer
    ''' <summary>
    ''' Last row added to the main list, already rebuilt without the circulator status column.
    ''' </summary>
    Dim lastDataRow As String
    ''' <summary>
    ''' Compared with i - 1 while a data row is rebuilt, which is the position field i takes once
    ''' the status column has been removed.
    ''' </summary>
    Dim temperatureColumnIndex As Integer
    ''' <summary>
    ''' Reply text gathered for the current step of the setup command queue. It is kept across calls
    ''' until that step finishes and then cleared.
    ''' </summary>
    Public keepFilesStr As String

    ''' <summary>
    ''' Called when new input is available. Exactly one mode handles the input: serial-number setup,
    ''' setup log collection, file download, a pending queued command, or plain line routing.
    ''' Several of these return after the first line.
    ''' </summary>
    Sub updateTextBox()
        Try
            Dim gotGraphData As Boolean = False
            ' Both timers stop while input is handled. keepAliveTimer starts again at the end of
            ' the normal path, and after each debug-scroll reply, whose next step it sends.
            comTimeoutTimer.Stop()
            keepAliveTimer.Stop()
            clearScreenTimeout = False
            If usingBT Then
                ReceivedString += fromBT
            Else
                ReceivedString += mantaPort.ReadExisting

            End If
            ' Only the first CR is located here; the loop searches again after each line is
            ' removed.
            indexOfNewline = ReceivedString.IndexOf(Chr(13), 0)

            ' A leading "*>" prompt is treated as a two-character line (IndexOf gives 0, plus 2),
            ' so it is consumed even though no CR follows it.
            If ReceivedString.StartsWith("*>") Then
                indexOfNewline = ReceivedString.IndexOf("*>") + 2
            Else
                ' The device announcing ISP mode closes the main form.
                If ReceivedString.IndexOf("ISP mode...") <> -1 Then
                    Me.Close()
                End If

            End If
            ' While serial numbers are being set, input is not parsed here. The buffer keeps
            ' growing, the half-second timer is started if it is idle, and the method returns with
            ' both timers still stopped.
            If settingSNs Then
                If restartNextTime Then
                    Restart2_Click(Nothing, Nothing)

                End If
                If Not halfsecondTimer.Enabled Then halfsecondTimer.Start()
                Exit Sub
            End If

            ' Setup log collection: commandsToExecute is a "|"-separated queue whose head is the
            ' step in progress, and each finished step is cut from the front before the new head
            ' is sent. For example, "scroA|waitB|C" becomes "waitB|C" and sends "waitB", and on
            ' the next input it becomes "C" and sends "C".
            If gettingLogFilesForSetup Then
                ' Each call's chunk is added to the step's text, because ReceivedString is emptied
                ' at the end of this branch on every call.
                keepFilesStr = keepFilesStr + ReceivedString
                ' A "scro" step ends as soon as any ">" shows up in the latest chunk, and its
                ' reply text is thrown away.
                If commandsToExecute.StartsWith("scro") Then

                    If ReceivedString.IndexOf(">") <> -1 Then
                        keepFilesStr = ""
                        ReceivedString = ""
                        If Not commandsToExecute.IndexOf("|") = -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        Else
                            commandsToExecute = ""

                        End If
                        If commandsToExecute.Length > 0 Then
                            If Not commandsToExecute.IndexOf("|") = -1 Then
                                SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                            Else
                                SendSerialData(commandsToExecute)
                            End If

                        End If
                    End If

                ElseIf commandsToExecute.StartsWith("wait") Then

                    ' A "wait" step ends on the first input that follows it, whatever that input
                    ' contains, and the input is dropped.
                    keepFilesStr = ""
                    ReceivedString = ""
                    If Not commandsToExecute.IndexOf("|") = -1 Then
                        commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                    Else
                        commandsToExecute = ""

                    End If
                    If commandsToExecute.Length > 0 Then
                        If Not commandsToExecute.IndexOf("|") = -1 Then
                            SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                        Else
                            SendSerialData(commandsToExecute)

                        End If
                    End If

                ElseIf commandsToExecute.StartsWith("log") Then
                    ' A "log" step also ends on the next input. If its removal leaves another "|",
                    ' the head up to that "|" is sent; otherwise the remaining text, if any, is
                    ' sent.
                    keepFilesStr = ""
                    ReceivedString = ""
                    If Not commandsToExecute.IndexOf("|") = -1 Then
                        commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                        If Not commandsToExecute.IndexOf("|") = -1 Then
                            SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                        ElseIf commandsToExecute.Length > 0 Then
                            SendSerialData(commandsToExecute)
                        End If
                    Else
                        ' With no "|" left, the "log" step was the last entry, so collection ends
                        ' here, logging is shown as off, scrolling is turned back on and the
                        ' workbook's file name is reported.
                        gettingLogFilesForSetup = False
                        commandsToExecute = ""
                        loggingIsOn = False
                        Logging.Text = "Scuba Logging is OFF"

                        TurnOnScrolling()
                        MessageBox.Show("Excel file updated , you can find the file at " + NewMantaSetup.SetupFileName)

                    End If
                ElseIf ReceivedString.LastIndexOf(">") > 4 Then

                    ' A reply counts as complete only when a ">" appears past index 4, so a prompt
                    ' near the start is not taken as the end. Replies containing "od", with no
                    ' comma-separated record in the step's text, are dropped without advancing the queue.
                    If ReceivedString.Contains("od") AndAlso Not keepFilesStr.Contains(",") Then
                        keepFilesStr = ""
                        ReceivedString = ""
                        Exit Sub

                    Else
                        ' Any other head step lands here once its reply is complete. The gathered
                        ' text goes to the setup workbook before the queue advances.
                        HandleError("Got File for setup", New System.Exception("No Error"), TRACEONLY)

                        NewMantaSetup.AppendLogFiles(keepFilesStr)
                        keepFilesStr = ""

                        ' Same advance as in the branches above. An empty queue ends collection
                        ' and reports the workbook's directory plus file name.
                        If Not commandsToExecute.IndexOf("|") = -1 Then
                            commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
                            If Not commandsToExecute.IndexOf("|") = -1 Then
                                SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                            Else
                                If commandsToExecute.Length > 0 Then
                                    SendSerialData(commandsToExecute)
                                End If
                            End If
                        Else
                            gettingLogFilesForSetup = False
                            commandsToExecute = ""
                            TurnOnScrolling()
                            MessageBox.Show("Excel file updated , you can find the file at " + NewMantaSetup.SetupFileDir + NewMantaSetup.SetupFileName)

                        End If
                    End If
                End If

                ' Every setup-path call consumes the whole chunk, so none of it reaches the line
                ' loop below.
                ReceivedString = ""
                Exit Sub
            End If
            ' The Boolean is widened to -1 or 0 and ANDed with the length. The result equals the
            ' buffer length when a line end was found and zero otherwise, so the loop runs only
            ' while a line end is known and the buffer is not empty.
            While indexOfNewline > -1 And ReceivedString.Length
                HandleError(ReceivedString, New System.Exception("No Error"), TRACEONLY)
                ' Same pattern: it is nonzero only when the line end lies within the buffer and
                ' the buffer is not empty.
                If indexOfNewline <= ReceivedString.Length And ReceivedString.Length Then
                    Dim StringToWrite As String
                    ' The line is the text before the CR. Trim also removes the LF left at its
                    ' start by the previous CR LF pair.
                    StringToWrite = ReceivedString.Substring(0, indexOfNewline)
                    StringToWrite = StringToWrite.Trim
                    ' In file mode the buffer is not split into lines. A whole file accumulates
                    ' until the closing prompt, and each call returns after a single check.
                    If receivingFiles Then
                        Try
                            ' Reports the size of the pending file text to the file form's label.
                            FileForm.bytesReceived = ReceivedString.Length
                            ' A reply containing "Scroll " makes the next name from the list get
                            ' requested with "getfile". The buffer is emptied so that the file
                            ' text starts clean.
                            If ReceivedString.IndexOf("Scroll ") <> -1 Then

                                If stringOfFilesToGet.IndexOf(" ") <> -1 Then
                                    savedFileName = stringOfFilesToGet.Substring(0, stringOfFilesToGet.IndexOf(" "))
                                    commandsToExecute = "getfile " & stringOfFilesToGet.Substring(0, stringOfFilesToGet.IndexOf(" "))
                                ElseIf stringOfFilesToGet.Length > 0 Then
                                    savedFileName = stringOfFilesToGet

                                    commandsToExecute = "getfile " & stringOfFilesToGet
                                End If
                                ReceivedString = ""
                                SendSerialData(commandsToExecute)
                                ' currentFileNo advances both when a file is requested here and
                                ' when a file is saved below.
                                FileForm.currentFileNo += 1

                            ElseIf ReceivedString.LastIndexOf(">") > 4 Then
                                ' A ">" beyond index 4 means the prompt followed the file text, so
                                ' the buffer holds the complete file.
                                HandleError("Got File " & ReceivedString, New System.Exception("No Error"), TRACEONLY)
                                ' Whitespace, then ">" and "*" characters, then whitespace again
                                ' are stripped from both ends. For example, "data" followed by CR
                                ' LF and "*>" becomes "data" after the four trims.
                                ReceivedString = ReceivedString.Trim
                                ReceivedString = ReceivedString.Trim(">")
                                ReceivedString = ReceivedString.Trim("*")
                                ReceivedString = ReceivedString.Trim
                                ' While files are only being viewed, no save dialog is shown and
                                ' the text goes straight to WriteFile.
                                If Not viewingFiles Then


                                    SaveFileDialog1.Filter = "Fichiers CSV (*.csv)|*.csv|Tous fichiers (*.*)|*.*"
                                    If stringOfFilesToGet.IndexOf(" ") <> -1 Then
                                        savedFileName = stringOfFilesToGet.Substring(0, stringOfFilesToGet.IndexOf(" "))
                                    ElseIf stringOfFilesToGet.Length > 0 Then
                                        savedFileName = stringOfFilesToGet
                                    Else
                                        savedFileName = "default"
                                    End If
                                    ' A name with no ".csv" after its first character gets the
                                    ' extension added, e.g. "run1" becomes "run1.csv" while
                                    ' "run1.csv" is kept as is.
                                    If savedFileName.IndexOf(".csv") <= 0 Then
                                        SaveFileDialog1.FileName = savedFileName & ".csv"
                                    Else
                                        SaveFileDialog1.FileName = savedFileName
                                    End If
                                    SaveFileDialog1.FilterIndex = 0
                                    SaveFileDialog1.InitialDirectory = savedSettings.exportFolderLocation
                                    SaveFileDialog1.DefaultExt = ".csv"
                                    ' AddExtension is off because the name set above already
                                    ' carries the extension.
                                    SaveFileDialog1.AddExtension = False
                                    SaveFileDialog1.CheckFileExists = False
                                    SaveFileDialog1.OverwritePrompt = True

                                    ' Cancel abandons the download by clearing the list, the
                                    ' received text and file mode.
                                    If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                                        stringOfFilesToGet = ""
                                        ReceivedString = ""
                                        receivingFiles = False
                                        Exit Sub

                                    End If
                                    ' The chosen path is split: the part after the last separator
                                    ' becomes savedFileName, and the folder is kept as the next
                                    ' initial directory.
                                    If Not SaveFileDialog1.FileName.LastIndexOf(Path.DirectorySeparatorChar) = -1 Then
                                        savedFileName = SaveFileDialog1.FileName.Substring(SaveFileDialog1.FileName.LastIndexOf(Path.DirectorySeparatorChar) + 1)
                                    Else
                                        savedFileName = SaveFileDialog1.FileName
                                    End If

                                    savedSettings.exportFolderLocation = SaveFileDialog1.FileName.Substring(0, SaveFileDialog1.FileName.LastIndexOf(Path.DirectorySeparatorChar))
                                End If
                                ' The buffer is emptied after writing, so the next reply starts a
                                ' new file.
                                WriteFile(ReceivedString)
                                ReceivedString = ""
                                FileForm.currentFileNo += 1
                            Else
                                ' Once a file passes 30000 characters, keepAliveTimer is
                                ' re-enabled with a 5000 ms interval. clearedScreenBefore keeps
                                ' this to the first time it happens.
                                If FileForm.bytesReceived > 30000 And clearedScreenBefore = False Then
                                    clearedScreenBefore = True
                                    clearScreenTimeout = False
                                    keepAliveTimer.Enabled = False
                                    keepAliveTimer.Interval = 5000
                                    keepAliveTimer.Enabled = True
                                End If
                            End If
                            FileForm.SetFileLabel()

                            ' Returning here leaves any remaining text in the buffer for the next
                            ' call and skips the keepAliveTimer restart at the end of the method.
                            Exit Sub

                        Catch ex As Exception
                            ' A failure is only logged. Execution then falls through to the
                            ' display routing below with an empty StringToWrite.
                            HandleError(ex.Message, ex, TRACEONLY)
                            StringToWrite = ""
                        End Try
                    Else

                        ' With a command pending, the reply goes to that command's handler and the
                        ' method returns after this first line.
                        If commandsToExecute.Length > 0 Then
                            Try
                                ' Debug-scroll replies show the whole buffer, not just the current
                                ' line.
                                If commandsToExecute.StartsWith("easter") Then

                                    If DebugScrolling.Visible Then
                                        DebugScrolling.UpdateText(ReceivedString)
                                    End If
                                    gotResponseFromDebug = True
                                    ReceivedString = ""
                                    debugStep += 1
                                    keepAliveTimer.Start()

                                ElseIf Not ReceivedString.IndexOf(">"c) = -1 Then

                                    ' Any reply carrying ">" is passed whole to
                                    ' ExecuteAsyncCommands. This test comes before the "snapshot"
                                    ' and "ver" tests, so a reply containing ">" never reaches
                                    ' them.
                                    ExecuteAsyncCommands(ReceivedString)
                                    ReceivedString = ""

                                ElseIf commandsToExecute.StartsWith("snapshot") Then
                                    ' Snapshot: one reading is appended as a CSV row. foundHeader
                                    ' starts True and drops to False when the file is missing or
                                    ' empty, which makes the header be written first.
                                    Dim foundHeader As Boolean = True
                                    ' The request is cleared first, so with no snapshot location
                                    ' set, the reading is dropped and nothing is written.
                                    commandsToExecute = ""
                                    Dim FileName As String = savedSettings.SnapshotFileLocation
                                    Dim AllLines() As String

                                    If Not savedSettings.SnapshotFileLocation = Nothing Then
                                        If savedSettings.SnapshotFileLocation.Length > 0 Then

                                            If Not IO.File.Exists(FileName) Then
                                                foundHeader = False
                                            Else

                                                ' The lines are read only to learn whether the file
                                                ' has any.
                                                AllLines = IO.File.ReadAllLines(FileName)
                                                If AllLines.Length = 0 Then
                                                    foundHeader = False
                                                End If

                                            End If

                                            HandleError("Snapshot " + ReceivedString, New System.Exception("No Error"), TRACEONLY)
                                            Try
                                                ' True opens the file in append mode, creating it
                                                ' when it does not exist.
                                                myWriter = New StreamWriter(FileName, True)
                                            Catch ex As Exception
                                                CustomMessageBox.Line1 = "Access denied. Close the snapshot file if open."
                                                CustomMessageBox.Line2 = "Click OK to try again, or Cancel."
                                                CustomMessageBox.HelpText = "The file may be in use by another program.  Or your logon may not be authorized to write to this file."
                                                CustomMessageBox.autoClose = False
                                                ' Cancel abandons the snapshot; OK leaves "snapshot"
                                                ' queued.
                                                If CustomMessageBox.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                                                    commandsToExecute = ""
                                                Else
                                                    ' The next reading is taken as the snapshot.
                                                    commandsToExecute = "snapshot"
                                                End If
                                                ' Returns with the buffer as received, so the text
                                                ' stays there for the next call.
                                                Exit Sub
                                            End Try

                                            ' For a tagged reading, the first field still carries
                                            ' the seven-character "#DATA: " tag, which
                                            ' Substring(7) removes to give the date.
                                            If Not ReceivedString.IndexOf("#DATA: ") = -1 Then
                                                Dim dataFields() As String
                                                dataFields = StringToWrite.Split(DATADELIMITER)
                                                mantaDate = dataFields(0).Substring(7)
                                                mantaTime = dataFields(1)
                                                showDC = True
                                                ' Field 2 is the circulator status, and the row is
                                                ' rebuilt without it. For example, "#DATA: d,t,0,v1"
                                                ' becomes "d,t,v1" when DATADELIMITER is a comma.
                                                If circStatusIsPresent Then
                                                    StringToWrite = dataFields(0).Substring(7) & "," & dataFields(1)
                                                    Dim i As Int16
                                                    For i = 3 To dataFields.Length - 1
                                                        StringToWrite &= "," & dataFields(i)
                                                    Next
                                                    ReceivedString = StringToWrite
                                                End If

                                            End If

                                            ' Line breaks are removed so that the row and the
                                            ' columns appended after it stay on one line.
                                            ReceivedString = ReceivedString.Replace(vbLf, "")
                                            ReceivedString = ReceivedString.Replace(vbCr, "")
                                            ' A new or empty file gets headerLine followed by the
                                            ' extra column names before the first row.
                                            If Not foundHeader Then

                                                If gpsActive Then
                                                    ReceivedString = headerLine + "Annotation,UTC Time,Lat,Long" + vbNewLine + ReceivedString
                                                Else
                                                    ReceivedString = headerLine + "Annotation" + vbNewLine + ReceivedString
                                                End If

                                            End If
                                            ' Row layout: data, annotation (or empty), then UTC
                                            ' time, latitude and longitude when GPS is active.
                                            ' This matches the extra header columns added above,
                                            ' e.g. "d,t,v1,note,utc,lat,long". The data is
                                            ' written after the annotation is asked for, so
                                            ' Cancel drops the snapshot.
                                            If annotateSnapshot Then
                                                ' Cancel closes the writer without writing, so the
                                                ' file is left unchanged.
                                                If AnnotateForm.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                                                    ReceivedString = ""
                                                    commandsToExecute = ""
                                                    myWriter.Flush()
                                                    myWriter.Close()
                                                    Exit Sub

                                                Else
                                                    myWriter.Write(ReceivedString + ",")
                                                    myWriter.Write(AnnotateForm.annotation & ",")

                                                End If
                                            Else
                                                myWriter.Write(ReceivedString + ",")
                                                myWriter.Write(",")

                                            End If
                                            ' GPS values are copied from the GPS form's labels as
                                            ' they are displayed.
                                            If gpsActive Then
                                                myWriter.Write(GPSForm.UTCTimeLabel.Text & "," & GPSForm.LatitudeLabel.Text & "," & GPSForm.LongitudeLabel.Text)
                                            End If
                                            myWriter.Write(vbNewLine)
                                            ' The confirmation uses the non-modal Show with
                                            ' autoClose, unlike the modal access-denied dialog
                                            ' above.
                                            CustomMessageBox.autoClose = True
                                            CustomMessageBox.Line1 = "Snapshot taken successfully."
                                            CustomMessageBox.Line2 = " "
                                            CustomMessageBox.Show()
                                            myWriter.Flush()

                                            ' Closing after each snapshot releases the file
                                            ' between snapshots.
                                            myWriter.Close()
                                            ReceivedString = ""
                                            commandsToExecute = ""

                                        End If
                                    End If

                                ElseIf commandsToExecute.StartsWith("ver") Then
                                    ' A "ver" reply without ">" is logged and passed to
                                    ' ExecuteAsyncCommands.
                                    HandleError("Rx " + ReceivedString, New System.Exception("No Error"), TRACEONLY)
                                    ExecuteAsyncCommands(ReceivedString)
                                    ReceivedString = ""

                                ElseIf Not ReceivedString.IndexOf("?"c) = -1 And ReceivedString.IndexOf("#TEXT") = -1 Then
                                    ' A "?" reply without "#TEXT" is discarded, and the head of
                                    ' the queue is sent again without being removed. For example,
                                    ' with "A|B" queued, "A" is resent.
                                    HandleError("Throwing away " + ReceivedString, New System.Exception("No Error"), TRACEONLY)
                                    If Not commandsToExecute.IndexOf("|") = -1 Then
                                        SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))

                                    ElseIf commandsToExecute.Length > 0 Then
                                        SendSerialData(commandsToExecute)

                                    End If

                                End If
                                ' Any lines not cleared above stay in the buffer until the next
                                ' call.
                                Exit Sub
                            Catch ex As Exception
                                ' A failure is logged, and execution falls through to the display
                                ' routing below.
                                HandleError(ex.Message, ex, TRACEONLY)
                                StringToWrite = ""
                            End Try

                        End If

                    End If
                    ' Newest line at the top, trimmed like StringToWrite: the LF left over from
                    ' the previous CR LF would otherwise end the list's text. No other routing
                    ' happens while the prompt is showing.
                    If commandPromptShowing Then
                        ' Lines shown here are not passed to capture.
                        CommandPrompt.ListBox2.Items.Insert(0, Now.ToLongTimeString & ":  " & StringToWrite)

                    Else
                        ' Same discard-and-resend rule as for pending commands. When the queue is
                        ' empty, only the log entry is made.
                        If Not ReceivedString.IndexOf("?"c) = -1 And ReceivedString.IndexOf("#TEXT") = -1 Then
                            HandleError("Throwing away " + ReceivedString, New System.Exception("No Error"), TRACEONLY)
                            If Not commandsToExecute.IndexOf("|") = -1 Then
                                SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))

                            ElseIf commandsToExecute.Length > 0 Then
                                SendSerialData(commandsToExecute)
                            End If


                        ElseIf fileFormShowing Or newMantaLogFormShowing Then
                            ' "uccess" matches both capitalisations of "Success". Such replies,
                            ' and replies with neither keyword, are dropped. Emptying the buffer
                            ' also ends the loop, so later lines in the same chunk are discarded.
                            If Not ReceivedString.IndexOf("uccess") = -1 Then
                                ReceivedString = ""

                            ElseIf Not ReceivedString.IndexOf("ERR") = -1 Then
                                ' An "ERR" reply is shown to the user, and "dir" is placed in the
                                ' queue and sent.
                                HandleError("File Manager", New System.Exception("failed: " + ReceivedString), SHOWMSG)
                                commandsToExecute = "dir"
                                SendSerialData(commandsToExecute)
                            Else
                                ReceivedString = ""

                            End If

                        ElseIf bpFormShowing Then
                            ' bpExpected limits this to one reply per request, since it is cleared
                            ' after that reply.
                            If SetBP.bpExpected Then
                                If ReceivedString.Contains("#ERROR") Then

                                    ' For "#ERROR", the text from the CR onward is shown;
                                    ' otherwise the text before the CR is shown.
                                    SetBP.SetBPTextBox(ReceivedString.Substring(indexOfNewline))
                                Else
                                    SetBP.SetBPTextBox(ReceivedString.Substring(0, indexOfNewline))

                                End If
                                SetBP.bpExpected = False
                            End If
                        ElseIf calibrationFormShowing Then
                            ' The graph value is field 3 when a circulator status column is
                            ' present, otherwise field 2, which is 23.11 in the sample reading.
                            If Not StringToWrite.IndexOf("#DATA") = -1 Then  '#DATA: 0.05,0.08,23.11,-2.71
                                Dim dataFields() As String
                                dataFields = StringToWrite.Split(DATADELIMITER)
                                Try
                                    If circStatusIsPresent Then
                                        Try
                                            ' If the conversion throws, it is retried with dots
                                            ' turned into commas and commaForDecimal is set, e.g.
                                            ' "23.11" is tried again as "23,11".
                                            CalibrateSubForm.AddValueToGraph(Convert.ToSingle(dataFields(3)))
                                        Catch

                                            Try
                                                CalibrateSubForm.AddValueToGraph(Convert.ToSingle(dataFields(3).Replace(".", ",")))
                                                commaForDecimal = True

                                            Catch ex As Exception
                                                HandleError(ex.Message, ex, TRACEONLY)
                                                StringToWrite = ""

                                            End Try

                                        End Try
                                    Else
                                        Try
                                            ' Same two-step conversion, using field 2.
                                            CalibrateSubForm.AddValueToGraph(Convert.ToSingle(dataFields(2)))
                                        Catch
                                            Try
                                                CalibrateSubForm.AddValueToGraph(Convert.ToSingle(dataFields(2).Replace(".", ",")))
                                                commaForDecimal = True

                                            Catch ex As Exception
                                                HandleError(ex.Message, ex, TRACEONLY)
                                                StringToWrite = ""
                                            End Try

                                        End Try
                                    End If
                                Catch ex As Exception
                                    HandleError(ex.Message, ex, TRACEONLY)
                                    StringToWrite = ""
                                End Try

                            ElseIf Not StringToWrite.IndexOf("#ERROR") = -1 Then
                                Try
                                    ' An error ends calibration: the subform closes and the
                                    ' message is shown without its "#ERROR:" tag.
                                    CalibrateSubForm.Close()
                                    StringToWrite = StringToWrite.Replace("#ERROR:", "")
                                    MessageBox.Show(StringToWrite)
                                Catch ex As Exception
                                    HandleError(ex.Message, ex, TRACEONLY)
                                    StringToWrite = ""
                                End Try
                            ElseIf Not StringToWrite.IndexOf("#TEXT") = -1 Then
                                Try
                                    CalibrateSubForm.SetTextBox(StringToWrite & vbNewLine)
                                Catch ex As Exception
                                    HandleError(ex.Message, ex, TRACEONLY)
                                    StringToWrite = ""
                                End Try
                            ElseIf Not StringToWrite.IndexOf("#OPTION") = -1 Then
                                Try
                                    ' Receives the whole buffer rather than the trimmed line.
                                    CalibrateSubForm.SetButtons(ReceivedString)
                                Catch ex As Exception
                                    HandleError(ex.Message, ex, TRACEONLY)
                                    StringToWrite = ""
                                End Try
                            ElseIf Not StringToWrite.IndexOf("Done") = -1 Then
                                ' "Done" marks calibration as successful and then writes "#TEXT1:
                                ' " to the subform's text box.
                                CalibrateSubForm.SetTextBox(StringToWrite & vbNewLine)
                                CustomMessageBox.autoClose = True
                                CustomMessageBox.Line2 = ""
                                CalibrateSubForm.successfulYet = True
                                CalibrateSubForm.SetTextBox("#TEXT1: ")

                            ElseIf Not StringToWrite.IndexOf("Failed") = -1 Then
                                ' "Failed" adds the line to the subform and shows an auto-closing
                                ' failure message.
                                CalibrateSubForm.SetTextBox(StringToWrite & vbNewLine)
                                CustomMessageBox.autoClose = True
                                CustomMessageBox.Line2 = ""
                                CustomMessageBox.Line1 = "Calibration Failed."
                                CustomMessageBox.Show()
                            End If
                        Else

                            If Not StringToWrite.IndexOf("#DATA") = -1 Then
                                ' "#DATA:" is removed first, then any bare "#DATA", then every
                                ' ">", before the line is split.
                                StringToWrite = StringToWrite.Replace("#DATA:", "")
                                StringToWrite = StringToWrite.Replace("#DATA", "")
                                StringToWrite = StringToWrite.Replace(">", "")
                                StringToWrite = StringToWrite.Trim
                                Dim dataFields() As String
                                dataFields = StringToWrite.Split(DATADELIMITER)
                                mantaDate = dataFields(0)
                                mantaTime = dataFields(1)


                                If circStatusIsPresent Then
                                    ' A status field starting with "0" means off and any other
                                    ' value means on; the button text and circulatorIsOn follow.
                                    If dataFields(2).StartsWith("0") Then
                                        TurnCirculatorOn.Text = "Circulator is OFF"
                                        circulatorIsOn = False
                                    Else
                                        TurnCirculatorOn.Text = "Circulator is ON"
                                        circulatorIsOn = True
                                    End If
                                    ' The rebuilt row keeps the date and time, then moves field i
                                    ' to position i - 1, dropping the status field.
                                    StringToWrite = dataFields(0) & "," & dataFields(1)
                                    Dim i As Int16
                                    For i = 3 To dataFields.Length - 1
                                        If temperatureColumnIndex = i - 1 Then
                                            dataFields(i) = dataFields(i) & "5"
                                        End If
                                        StringToWrite &= "," & dataFields(i)

                                    Next
                                End If
                                ' The rebuilt row is the one listed and kept in lastDataRow.
                                AddToMainListViewItem(StringToWrite)
                                lastDataRow = StringToWrite

                                If Graphs.IsGraphInitialized Then
                                    gotGraphData = True
                                    Dim i3 As Integer
                                    ' Two passes cut off the date and time, leaving only sensor
                                    ' values.
                                    For i3 = 0 To 1
                                        StringToWrite = StringToWrite.Substring(StringToWrite.IndexOf(DATADELIMITER) + 1)
                                    Next
                                    ' Up to numberOfSensorParams + 1 values are stored, one per
                                    ' graph, at slot currentStart. The final field has no
                                    ' delimiter and ends the loop. For example, with a comma
                                    ' delimiter, "d,t,1.5,2.0" gives graph 0 the value 1.5 and
                                    ' graph 1 the value 2.0.
                                    For i3 = 0 To numberOfSensorParams
                                        Try
                                            If Not StringToWrite.IndexOf(DATADELIMITER) = -1 Then
                                                Graphs.GraphArray(i3).dataSet(Graphs.currentStart) = (Convert.ToDecimal(StringToWrite.Substring(0, StringToWrite.IndexOf(DATADELIMITER))))
                                                StringToWrite = StringToWrite.Substring(StringToWrite.IndexOf(DATADELIMITER) + 1)

                                            Else

                                                Graphs.GraphArray(i3).dataSet(Graphs.currentStart) = (Convert.ToDecimal(StringToWrite))
                                                StringToWrite = ""
                                                Exit For

                                            End If
                                        Catch ex As Exception
                                            ' A value that fails to convert stops the row; the
                                            ' graphs after it keep whatever their slot already
                                            ' held.
                                            HandleError(ex.Message, ex, TRACEONLY)
                                            StringToWrite = ""
                                            Exit For
                                        End Try

                                    Next
                                    parametersChanged = False
                                    ' currentStart wraps only after it exceeds graph 0's
                                    ' NUMOFPOINTS, so slots 0 through NUMOFPOINTS are filled. For
                                    ' example, with 100 points, writing slot 100 moves the index
                                    ' to 101, which wraps it to 0 and marks the arrays full.
                                    Graphs.currentStart += 1
                                    If Graphs.currentStart > Graphs.GraphArray(0).NUMOFPOINTS Then
                                        Graphs.graphArrayFull = True
                                        Graphs.currentStart = 0

                                    End If

                                End If
                            End If
                        End If

                        If captureIsOn Then
                            ' Capture gets the raw text up to the CR, untrimmed, plus a newline.
                            WriteToCaptureFile(ReceivedString.Substring(0, indexOfNewline) & vbNewLine)

                        End If
                    End If
                    If indexOfNewline <= ReceivedString.Length And ReceivedString.Length Then
                        ' Removes the line together with its CR, if one has arrived.
                        ReceivedString = ReceivedString.Remove(0, Math.Min(indexOfNewline + 1, ReceivedString.Length))

                    End If
                    ' If another CR exists it becomes the next line end. If none exists, the index
                    ' is -1 and the partial line waits for the next call. An empty buffer ends the
                    ' loop through the length test.
                    If ReceivedString.Length > 0 Then
                        indexOfNewline = ReceivedString.IndexOf(Chr(13), 0)

                    End If
                Else
                    ' When the line end lies beyond the buffer, the buffer is discarded.
                    ReceivedString = ""
                End If

            End While
            ' Normal exit restarts the keep-alive timer; comTimeoutTimer stays stopped.
            keepAliveTimer.Start()
            ' Graphs and the list are redrawn once per call, after every row in the chunk has been
            ' stored.
            If gotGraphData Then
                Graphs.RedrawGraphs()
                FileForm.RedrawGraphs()
                NewMantaLog.RedrawGraphs()
                ListView1.Update()
            End If
        Catch ex As Exception
            ' Any unhandled failure empties the buffer so the same text is not parsed again. This
            ' path does not restart keepAliveTimer.
            ReceivedString = ""
            HandleError(Me.Name, ex, TRACEONLY)
        End Try

    End Sub

    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TurnCirculatorOn As System.Windows.Forms.Button
    Friend WithEvents Logging As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Stopped on entry to updateTextBox and restarted on its normal exit, after debug replies, and
    ''' with a new interval during large downloads.
    ''' </summary>
    Private WithEvents keepAliveTimer As System.Windows.Forms.Timer
    Private WithEvents halfsecondTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' updateTextBox only stops this timer; it never starts it.
    ''' </summary>
    Private WithEvents comTimeoutTimer As System.Windows.Forms.Timer


End Class
