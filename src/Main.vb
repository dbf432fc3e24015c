' Runs the main window's menu actions and the timers that find, keep and talk to an instrument
' over a serial port or Bluetooth. commandsToExecute is a shared queue of steps separated by "|":
' handlers fill it, SendSerialData writes one step, comTimeoutHandler writes the first step again
' each time its one-shot timer fires, and halfsecondTimerHandler pops one step per tick while
' serial numbers are programmed. initTimeoutHandler walks the ports listed in the registry, opens
' one at 19200 baud and sends "ver". keepAliveTimerHandler pings the link and, if
' clearScreenTimeout is still set at its next tick, marks the readings stale and starts the port
' scan again. Replies arrive on a serial thread in DataReceived and are passed to the UI thread,
' and Bluetooth links are counted in usingBT by BluetoothConnected.
Imports System.Windows
Imports System
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.IO.Ports
Imports Excel = Microsoft.Office.Interop.Excel
Imports InTheHand
Imports InTheHand.Net
Imports InTheHand.Net.Sockets
Imports InTheHand.Net.Bluetooth
Imports System.String
Imports System.Deployment

Partial Public Class Main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs only while TestMantaConnected(True) reports a link. bpFormShowing is raised while the
    ''' modal dialog is open and lowered on every exit path, the catch included. Scrolling is
    ''' switched off so streamed readings do not run while the value is typed.
    ''' </summary>
    Private Sub SetBPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetBPToolStripMenuItem.Click
        If TestMantaConnected(True) = True Then
            Try
                bpFormShowing = True
                TurnOffScrolling()
                If SetBP.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' On OK the queue becomes three steps, and pipes are stripped from the typed
                    ' text so it cannot add steps of its own. With the text "7|60" and a
                    ' ScrollInterval of 2 the queue is "BP 760|wconfig|scroll -on -t 2", and only
                    ' "BP 760" is sent here. Scrolling is turned back on directly only on cancel;
                    ' on OK the queued "scroll -on" step carries that.
                    commandsToExecute = "BP " & SetBP.BPTextBox.Text.Replace("|", "") & "|wconfig|scroll -on -t " & savedSettings.ScrollInterval.ToString
                    SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                Else
                    TurnOnScrolling()
                End If
                bpFormShowing = False
            Catch ex As Exception
                bpFormShowing = False
                Me.HandleError(Me.Name, ex, SHOWMSG + LOGASEXC)
            End Try
        End If
    End Sub

    Private Sub GraphingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphingToolStripMenuItem.Click
        If TestMantaConnected(True) = True Then
            Try
                ' The window is shown only once Graphs reports it is initialized; before that the
                ' click does nothing. Errors go to the trace only.
                If Graphs.IsGraphInitialized Then
                    Graphs.Show()
                End If
            Catch ex As Exception
                Me.HandleError(ex.Message, ex, TRACEONLY)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other actions this one is not gated on a connection, so the command prompt opens
    ''' even with no instrument attached. Scrolling is paused for as long as the modal dialog is
    ''' open, and commandPromptShowing brackets it.
    ''' </summary>
    Private Sub CommandPromptToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandPromptToolStripMenuItem.Click
        Try
            commandPromptShowing = True
            TurnOffScrolling()
            CommandPrompt.ShowDialog()
            TurnOnScrolling()
            commandPromptShowing = False
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, LOGASEVENT)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both snapshot buttons. The sender's caption decides annotation: a caption
    ''' containing "without" means no annotation, and any other caption means annotate. DirectCast
    ''' needs the sender to be a Button; any other control raises an exception, which is logged.
    ''' </summary>
    Private Sub TakeaSnapshot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TakeaSnapshot.Click, TakeaSnapshotWithAnnotate.Click
        If TestMantaConnected(True) = True Then
            Try
                Dim aButton As Windows.Forms.Button
                aButton = DirectCast(sender, Windows.Forms.Button)
                If aButton.Text.IndexOf("without") <> -1 Then
                    annotateSnapshot = False
                Else
                    annotateSnapshot = True
                End If
                ' The snapshot is queued only when a snapshot location is set. Assigning the queue
                ' replaces any steps still pending in it. SendSerialData never writes text
                ' containing "snapshot", so neither this handler nor comTimeoutHandler puts the
                ' step on the port.
                If savedSettings.SnapshotFileLocation <> Nothing Then
                    If savedSettings.SnapshotFileLocation.Length > 0 Then
                        commandsToExecute = "snapshot"
                    End If
                End If
            Catch ex As Exception
                Me.HandleError(Me.Name, ex, LOGASEVENT)
            End Try

        End If
    End Sub

    Private Sub ExportAllFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportAllFilesToolStripMenuItem.Click
        Try
            ' exportAll is true only while showFileForm runs and is reset right after it.
            ' alreadyShowing is cleared first so the form is opened afresh rather than treated as
            ' already open.
            FileForm.exportAll = True
            FileForm.alreadyShowing = False
            ' The listing is rebuilt even when unchanged; the automatic export starts on it.
            lastdir = ""
            Me.showFileForm()
            FileForm.exportAll = False
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, LOGASEVENT)
        End Try
    End Sub

    ''' <summary>
    ''' "wipe" goes straight to the port instead of into the queue. It therefore leaves
    ''' commandsToExecute as it was and is not resent by comTimeoutHandler.
    ''' </summary>
    Private Sub RunWiper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WipeOneCycle.Click
        If TestMantaConnected(True) = True Then
            Try
                SendSerialData("wipe")
            Catch ex As Exception
                Me.HandleError(Me.Name, ex, LOGASEVENT)
            End Try
        End If
    End Sub


    Private Sub Main_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' A click in the custom scroll box itself; Mono raises the item's Click on Return only.
        AddHandler CustomScroll.TextBox.Click, AddressOf CustomScroll_Click
        ' If DeployedVersion throws, ProdVer falls back to a fixed string. Main_Paint reads the
        ' first two dot-separated parts of ProdVer, so the value must contain a dot.
        Try
            ProdVer = String.Format("{0}", DeployedVersion())
        Catch
            'cannot get current version
            ProdVer = "2.2.9"
        End Try
        Try
            ' Settings are loaded first because the saved port is read from them below.
            savedSettings.LoadSettings()

            Dim i As Integer

            ' Clears the setup field values from index 1 through the Cust field; index 0 is not
            ' touched.
            For i = 1 To NewMantaSetup.FieldNames.Cust
                NewMantaSetup.fieldValues(i) = ""
            Next

            ToolStripProgressBar1.Visible = True
            ' The progress bar has five steps and stays visible until Main_Paint sees
            ' mantaInitialized set.
            ToolStripProgressBar1.Maximum = 5

            ' Start from a known state: no capture, circulation or logging, no full port passes
            ' counted, and no partial reply text.
            captureIsOn = False
            circulatorIsOn = False
            loggingIsOn = False
            portOpenCount = 0
            ReceivedString = ""

            currentPort = savedSettings.Port

            ' With fromPortSelection set, the first initTimeoutHandler tick tries the saved port
            ' as is instead of moving on to the port after it in the list.
            fromPortSelection = True

            'Start up timers
            initTimeoutTimer.Start()

            ' Restart2 is offered only when restart.bat exists in the current working directory.
            If (IO.File.Exists("restart.bat") = False) Then
                Me.Restart2.Visible = False
            End If

            If DebugCOM Then
                MessageBox.Show("Program Loaded")
            End If
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, LOGASEVENT)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the status bar from shared state on every repaint. initTimeoutHandler calls
    ''' Invalidate after trying a port so that this text is refreshed.
    ''' </summary>
    Private Sub Main_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ToolStripStatusLabel2.Text = "| Snapshot: " & savedSettings.SnapshotFileLocation

            If mantaInitialized = True Then
                ToolStripStatusLabel1.Text = "Connected on "

                If usingBT Then
                    ToolStripStatusLabel6.Text = btName
                Else
                    ToolStripStatusLabel6.Text = currentPort
                End If

                ToolStripStatusLabel3.Text = "| Scuba Logging is "
                If loggingIsOn = True Then
                    ToolStripStatusLabel3.Text += "ON"
                Else
                    ToolStripStatusLabel3.Text += "OFF"
                End If
                ToolStripStatusLabel4.Text = "| Log Interval: "
                Dim tempHours, tempMins As UInt16
                ' loggingInterval is shown either in seconds or in hours and minutes, depending on
                ' LogIntervalIsSeconds. In minutes, 135 gives "2 hr 15 min" and 45 gives "45 min";
                ' the hour part is left out below 60. A value outside 0 to 65535 throws on
                ' assignment to the UInt16, and the catch logs it.
                tempMins = loggingInterval
                If LoggingSetup.LogIntervalIsSeconds Then
                    ToolStripStatusLabel4.Text += tempMins.ToString & " sec"
                Else
                    If tempMins >= 60 Then
                        tempHours = CUShort(tempMins \ 60)
                        ToolStripStatusLabel4.Text += tempHours.ToString & " hr "
                    End If
                    ToolStripStatusLabel4.Text += (tempMins Mod 60).ToString & " min"
                End If
                ToolStripStatusLabel5.Text = "| Log File: " & logFileName

                ToolStripProgressBar1.Visible = False
            Else

                ToolStripStatusLabel3.Text = " "
                ToolStripStatusLabel4.Text = " "
                ToolStripStatusLabel5.Text = " "
                ToolStripStatusLabel6.Text = " "

                ' With no initialized link, an open serial port is reported as initializing, and a
                ' closed or missing one as not connected.
                If Thread.CurrentThread.CurrentUICulture.Name = "fr-FR" Then 'French
                    If Not IsNothing(mantaPort) Then
                        If mantaPort.IsOpen Then
                            ToolStripStatusLabel1.Text = "Initialisation Scuba sur " & currentPort
                        Else
                            If currentPort <> "nextport" Then
                                ToolStripStatusLabel1.Text = "Scuba non connectée"
                            Else
                                ToolStripStatusLabel1.Text = "Scuba non connectée"
                            End If
                        End If
                    Else
                        ToolStripStatusLabel1.Text = "Scuba non connectée"
                    End If
                Else

                    ' Bluetooth is checked before the serial port, so a Bluetooth link reads as
                    ' connected even before mantaInitialized is set. The "not connected" text
                    ' differs when currentPort holds the scanner's "nextport" marker or when
                    ' mantaPort is Nothing.
                    If usingBT Then
                        ToolStripStatusLabel1.Text = "Bluetooth device " + btName + " connected"

                    Else
                        If Not IsNothing(mantaPort) Then
                            If mantaPort.IsOpen Then
                                ToolStripStatusLabel1.Text = "Scuba Initializing on " & currentPort
                            Else
                                If currentPort <> "nextport" Then
                                    ToolStripStatusLabel1.Text = "Scuba Not Connected"
                                Else
                                    ToolStripStatusLabel1.Text = "Manta Not Connected"
                                End If
                            End If
                        Else
                            ToolStripStatusLabel1.Text = "Manta Not Connected"
                        End If
                    End If
                End If
            End If

            ' Only the French UI sets the title here, using the first two dot-separated parts of
            ' ProdVer, so a value a.b.c shows as a.b. A ProdVer without a dot makes substrings(1)
            ' throw, and the catch logs it.
            Dim substrings As String() = ProdVer.Split("."c)

            If Thread.CurrentThread.CurrentUICulture.Name = "fr-FR" Then 'French
                Me.Text = "Logiciel Contrôle Scuba - " & substrings(0) & "." & substrings(1)
            End If

        Catch ex As Exception
            Me.HandleError(Me.Name, ex, LOGASEXC)
        End Try
    End Sub

    ''' <summary>
    ''' The timer is one-shot: it stops itself here, and SendSerialData starts it again after each
    ''' write. Each firing writes the first pending step again without removing it, so with "BP
    ''' 760|wconfig|..." pending, "BP 760" is resent. Nothing is written during file transfers or
    ''' while serial numbers are programmed, since halfsecondTimerHandler owns the queue then.
    ''' </summary>
    Private Sub comTimeoutHandler(ByVal sender As Object, ByVal e As EventArgs) Handles comTimeoutTimer.Tick
        comTimeoutTimer.Stop()

        myListener.WriteLine("comtimeout")

        If Not receivingFiles And Not settingSNs Then
            If commandsToExecute.Length > 0 And comsOpen() Then
                If commandsToExecute.IndexOf("|") <> -1 Then
                    SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                Else
                    If commandsToExecute.Length > 0 Then
                        SendSerialData(commandsToExecute)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' usingBT is a count of Bluetooth links and converts to True when nonzero. Or evaluates both
    ''' sides, so mantaPort.IsOpen is read even on Bluetooth, and mantaPort must not be Nothing
    ''' here.
    ''' </summary>
    Function comsOpen() As Boolean
        Return mantaPort.IsOpen Or usingBT
    End Function

    ''' <summary>
    ''' While settingSNs is set, each tick writes and removes the first pipe-separated step, and the
    ''' progress line shows that step with its trailing pipe. With "A|B|C", successive ticks send A,
    ''' then B, then C. The last step has no pipe, so it is sent as is; then the queue is cleared,
    ''' the setup form closed and restartNextTime set.
    ''' </summary>
    Private Sub halfsecondTimerHandler(ByVal sender As Object, ByVal e As EventArgs) Handles halfsecondTimer.Tick
        If settingSNs Then
            If commandsToExecute.IndexOf("|") <> -1 Then
                CustomMessageBox.Line1 = "Programming Scuba, " & commandsToExecute.Substring(0, commandsToExecute.IndexOf("|") + 1)
                If CustomMessageBox.Visible = False Then
                    CustomMessageBox.Show()
                End If
                SendSerialData(commandsToExecute.Substring(0, commandsToExecute.IndexOf("|")))
                commandsToExecute = commandsToExecute.Substring(commandsToExecute.IndexOf("|") + 1)
            Else
                CustomMessageBox.Line1 = "Scuba is Restarting"
                SendSerialData(commandsToExecute)
                CustomMessageBox.Hide()
                NewMantaSetup.Close()
                commandsToExecute = ""
                restartNextTime = True
            End If
        Else
            ' Outside serial-number programming the timer acts once: it stops and adds the last
            ' data row to the list view.
            halfsecondTimer.Stop()
            AddToMainListViewItem(lastDataRow)
        End If
    End Sub

    Private Sub keepAliveTimerHandler(ByVal sender As Object, ByVal e As EventArgs) Handles keepAliveTimer.Tick
        Try
            ' With the communication timers disabled, the keep-alive stops itself and sends
            ' nothing.
            If enableCTTimer = False Then
                keepAliveTimer.Stop()
                Return
            End If
            ' A queue starting with "easter" drives a debug exchange, and each step waits for
            ' gotResponseFromDebug. While the debug window is open it polls with "dv". Once the
            ' window is closed it either sends "scr" and clears the queue at step 1, or sends
            ' "exit" and resets debugStep.
            If commandsToExecute.StartsWith("easter") Then
                If gotResponseFromDebug Then
                    gotResponseFromDebug = False
                    If DebugScrolling.Visible Then
                        SendSerialData("dv")
                    Else
                        If debugStep = 1 Then
                            keepAliveTimer.Enabled = False
                            SendSerialData("scr")
                            commandsToExecute = ""
                        Else
                            debugStep = 0
                            SendSerialData("exit")
                        End If
                    End If
                End If
            ElseIf clearScreenTimeout Then
                ' The flag is armed at the end of a tick, so reaching this branch means nothing
                ' cleared it during the last interval, which is treated as a lost link. Ticks drop
                ' to one second, every list row after the first shows "***", and an initialized
                ' port is closed so the port scan starts again.
                clearedScreenBefore = True
                keepAliveTimer.Interval = 1000
                Dim i As Integer
                For i = 1 To ListView1.Items.Count - 1
                    ListView1.Items(i).SubItems(1).Text = "***"
                    ListView1.Items(i).SubItems(2).Text = "***"
                Next
                If mantaInitialized = True Then
                    mantaPort.Close()
                    initTimeoutTimer.Start()
                    mantaInitialized = False
                    TestMantaConnected(True)
                Else
                    TestMantaConnected(False)
                End If
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Value = 0
                ToolStripStatusLabel1.Text = "Scuba Not Connected"
                ToolStripStatusLabel6.Text = " "
                parametersChanged = True
            ElseIf clearScreenTimeout = False And clearedScreenBefore And Not receivingFiles And Not fileFormShowing And Not calibrationFormShowing Then
                ' Once the flag stays clear after a loss, and no file transfer, file form or
                ' calibration form is busy, the five-second interval returns and the port scan
                ' timer is enabled again.
                clearedScreenBefore = False
                keepAliveTimer.Interval = 5000
                initTimeoutTimer.Enabled = True
                parametersChanged = True
            End If

            ' A ping goes out only when the link is open and no step is pending, so it never jumps
            ' ahead of a queued command. The calibration form gets "KEEPALIVE"; otherwise "GHJK"
            ' is sent, which SendSerialData turns into an empty line.
            If comsOpen() And (commandsToExecute.Length = 0) Then
                If calibrationFormShowing Then
                    SendSerialData("KEEPALIVE")
                Else
                    SendSerialData("GHJK")
                End If
            End If
            keepAliveTimer.Enabled = True
            ' While the calibration or file form is open, this tick does not arm the lost-link
            ' check.
            If Not calibrationFormShowing And Not fileFormShowing Then
                clearScreenTimeout = True
            End If
        Catch ex As Exception
            ' After any failure here, the next port scan restarts from the first listed port.
            currentPort = "nextport"
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub initTimeoutHandler(ByVal sender As Object, ByVal e As EventArgs) Handles initTimeoutTimer.Tick
        ' Skipped while serial numbers are programmed, as in comTimeoutHandler: a scan would put
        ' "ver" in place of the queued steps, and no reply stops the scan until the restart.
        If settingSNs Then Exit Sub
        Try

            Dim serialCommKey As RegistryKey
            Dim portList As String


            ' SERIALCOMM maps device names to port names such as COM3, so the values read below
            ' are port names. If the key is missing, OpenSubKey returns Nothing and the loop
            ' throws, which the general catch reports.
            serialCommKey = Registry.LocalMachine.OpenSubKey("HARDWARE" & "\DEVICEMAP\SERIALCOMM\", False)

            ' Reset the entry string:
            portList = ""
            ' Clear the array containing the previous entries
            Array.Clear(PortsString, 0, PortsString.Length)


            ' The following variable will contain data about a key
            Dim valueName As String

            ' Iterate through the COM-port entries in the
            ' DEVICEMAP/SERIALCOMM key which lists the available Serial
            ' ports
            For Each valueName In serialCommKey.GetValueNames

                ' Only entries whose name contains "Serial" are used
                If valueName.IndexOf("Serial") <> -1 Then
                    ' Add the Key to the array
                    ' with data
                    portList += serialCommKey.GetValue(valueName) + ","
                End If
            Next valueName
            serialCommKey.Close()

            ' If at least one serial port was detected, update
            ' portList and delete any leading/trailing commas.
            If portList.Length > 0 Then
                ' The loop leaves a trailing comma, so "COM3,COM4," becomes the array COM3, COM4.
                portList = portList.Trim(",")
                PortsString = Strings.Split(portList, ",")

                If DebugCOM Then
                    MessageBox.Show("Trying ports")
                End If

                ' A fresh SerialPort replaces the old one. Because mantaPort carries the
                ' DataReceived Handles clause, assigning it moves the handler to the new object.
                If mantaPort.IsOpen Then mantaPort.Close()
                mantaPort = New SerialPort

                ' Moves currentPort to the next port in the list. With COM3, COM4, COM5: COM4
                ' becomes COM5, COM5 (the last) becomes "nextport", and "nextport" becomes COM3. A
                ' name not in the list is left unchanged here and rejected further down.
                If fromPortSelection = False Then
                    Dim s As String
                    For Each s In PortsString
                        If currentPort = s Then
                            currentPort = "nextport"
                        ElseIf currentPort = "nextport" Then
                            currentPort = s
                            Exit For
                        End If

                    Next s
                End If

                ' A saved or chosen port is honoured for one tick only.
                fromPortSelection = False

                'ask whether all the ports should be scanned again

                If currentPort = "nextport" And portOpenCount > 4 Then
                    portOpenCount = 0
                    initTimeoutTimer.Stop()
                    CustomMessageBox.Line1 = "Could not find Scuba,"
                    CustomMessageBox.Line2 = "try all ports again?"
                    CustomMessageBox.autoClose = False
                    If CustomMessageBox.ShowDialog <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    Else
                        errorNotShown = 0
                        initTimeoutTimer.Start()
                        Dim S As String
                        For Each S In PortsString
                            currentPort = S
                            Exit For
                        Next S

                    End If
                ElseIf currentPort = "nextport" Then
                    ' Otherwise the finished pass is counted and the scan wraps to the first port.
                    portOpenCount = portOpenCount + 1
                    Dim S As String
                    For Each S In PortsString
                            currentPort = S
                            Exit For
                    Next S
                End If

                If DebugCOM Then
                    MessageBox.Show("Trying port " & currentPort)
                End If

                ' Only names containing "COM" are opened, and only if the name is still among the
                ' ports just read from the registry. A stale name sends the scan back to the first
                ' port on the next tick.
                If currentPort.IndexOf("COM") <> -1 Then
                    Try
                        'Attempt to do this 1 time
                        Dim SerialPortExists As Boolean = False
                        Dim s As String

                        For Each s In PortsString
                            If currentPort = s Then
                                SerialPortExists = True
                            End If
                        Next s

                        If Not SerialPortExists Then
                            fromPortSelection = False
                            currentPort = "nextport"
                            Exit Sub
                        End If

                        ' The port uses 19200 baud, 8 data bits, no parity, one stop bit,
                        ' Windows-1252 text and a two-second write timeout. A timed-out write
                        ' reaches the TimeoutException handler in SendSerialData.
                        With mantaPort
                            .PortName = currentPort
                            .Encoding = System.Text.Encoding.GetEncoding("Windows-1252")
                            .BaudRate = 19200
                            .DataBits = 8
                            .Parity = Parity.None
                            .StopBits = StopBits.One
                            .WriteTimeout = 2000
                        End With

                        If Not mantaPort.IsOpen Then
                            mantaPort.Open()
                        End If

                        If DebugCOM Then
                            MessageBox.Show("Opened port " & currentPort)
                        End If

                    Catch ex As UnauthorizedAccessException
                        ' An access-denied port is retried once: fromPortSelection makes the next
                        ' tick try the same port again. A second refusal in a row is traced.
                        ' triedToOpenOnceAlready is reset once a link opens.
                        If triedToOpenOnceAlready = True Then
                            Me.HandleError(ex.Message, ex, TRACEONLY)
                        Else
                            triedToOpenOnceAlready = True
                            fromPortSelection = True
                        End If
                        Exit Sub
                    Catch ex As ArgumentException
                        ' A bad or vanished port name moves on: "nextport" restarts the scan at
                        ' the first listed port on the next tick.
                        currentPort = "nextport"
                    Catch ex As IO.FileNotFoundException
                        currentPort = "nextport"
                    Catch ex As IO.IOException
                        MessageBox.Show("Cannot open " & currentPort & ", you may need to restart the Program.")
                    Catch ex As Exception
                        Me.HandleError(ex.Message, ex, TRACEONLY)
                    End Try

                    ' Repaints so the status bar shows the port being initialized.
                    Me.Invalidate()
                End If
            End If

            ' With any link open, "ver" replaces the queue and is sent. comTimeoutHandler resends
            ' it each time its timer fires, until the queue changes.
            If comsOpen() Then
                triedToOpenOnceAlready = False

                commandsToExecute = "ver"

                If enableCTTimer = True Then
                    comTimeoutTimer.Start()
                End If
                SendSerialData("ver")

                If DebugCOM Then
                    MessageBox.Show("Waiting for reply from " & currentPort)
                End If

            Else
                myListener.WriteLine("OpenSerialPort failed to open " & currentPort & ".")
            End If

            If mantaPort.IsOpen Then
                myListener.WriteLine("OpenSerialPort finished.")
            Else
                ' Reached both when no port is listed and when the chosen port failed to open.
                ToolStripStatusLabel1.Text = "No COM Ports Found"
            End If
        Catch ex As TimeoutException
            ' A message is shown only while errorNotShown is below 2; it is reset to 0 when the
            ' user asks for a rescan.
            If errorNotShown < 2 Then
                MessageBox.Show(currentPort + " did not respond")
            End If
        Catch ex As Exception
            If errorNotShown < 2 Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written while programmingMode is set, and this method sets it itself on a
    ''' programming command. Data over 512 characters goes out in pieces, so 1200 characters are
    ''' written as 512, 512 and 176. Each piece gets CR LF through rawWrite, and comTimeoutTimer
    ''' restarts after each write.
    ''' </summary>
    Sub SendSerialData(ByVal data As String)
        Try
            If Not programmingMode Then
                Dim maxstring As Integer = 512

                If data.Length = 0 Then
                    Return
                Else
                    Do
                        Dim leftovers As String
                        If (data.Length = 0) Then
                            Return
                        End If
                        ' Text containing "snapshot" ends the loop before anything is written, so
                        ' a snapshot step is never sent from here.
                        If (data.IndexOf("snapshot") <> -1) Then
                            Exit Do
                        End If
                        leftovers = ""


                        myListener.WriteLine("About to write.")

                        If data.Length > maxstring Then
                            leftovers = data.Substring(maxstring)
                            data = data.Substring(0, maxstring)
                        End If
                        ' With mantaPort Nothing, the piece is dropped without even the log line.
                        If Not IsNothing(mantaPort) Then
                            If comsOpen() Then

                                ' Some words are replaced by device commands. The tests run in
                                ' order on substrings, and the first hit wins. Any text with
                                ' "GHJK" becomes an empty line, and "rogram" becomes "program" and
                                ' stops further writing. Only while the calibration form is open:
                                ' "ENTER" becomes an empty line, "OK" becomes "Y", "Quit" or
                                ' "Sort" becomes "EXIT", any "z" becomes "reset", and "ontinuer"
                                ' becomes "continue".
                                If (data.IndexOf("ENTER") <> -1) And calibrationFormShowing Then
                                    rawWrite("")
                                ElseIf data.IndexOf("GHJK") <> -1 Then
                                    rawWrite("")
                                ElseIf data.IndexOf("OK") <> -1 And calibrationFormShowing Then
                                    rawWrite("Y")
                                ElseIf (data.IndexOf("Quit") <> -1 Or data.IndexOf("Sort") <> -1) And calibrationFormShowing Then
                                    rawWrite("EXIT")
                                ElseIf (data.IndexOf("rogram") <> -1 Or data.IndexOf("ROGRAM") <> -1) Then
                                    programmingMode = True
                                    rawWrite("program")
                                ElseIf (data.IndexOf("pgm_sensor") <> -1 Or data.IndexOf("PGM_SENSOR") <> -1) Then
                                    programmingMode = True
                                    rawWrite("pgm_sensor")
                                ElseIf (data.IndexOf("z") <> -1) And calibrationFormShowing Then
                                    rawWrite("reset")
                                ElseIf (data.IndexOf("ontinuer") <> -1) And calibrationFormShowing Then
                                    rawWrite("continue")
                                Else
                                    rawWrite(data)
                                End If

                                ' The log shows the text as given, not the replacement that was
                                ' sent.
                                myListener.WriteLine("Wrote: " & data)

                                If enableCTTimer = True Then
                                    comTimeoutTimer.Start()
                                End If
                            Else
                                myListener.WriteLine("Cannot write: " & data & ".  No port open.")
                            End If
                        End If

                        If (leftovers.Length <= 0) Then
                            Exit Do
                        End If

                        data = leftovers
                    Loop

                End If
            End If
        Catch ex As TimeoutException
            ' The same port is closed and opened again, keeping its name, speed and handler.
            Try
                If mantaPort.IsOpen Then
                    mantaPort.Close()
                    mantaPort.Open()
                End If
            Catch ex2 As Exception
                Me.HandleError(Me.Name, ex2, TRACEONLY)
            End Try
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, TRACEONLY)
        End Try
    End Sub

    ''' <summary>
    ''' Appends CR LF and writes to the Bluetooth link when usingBT is nonzero, otherwise to the
    ''' serial port, so Bluetooth wins even when a serial port is open.
    ''' </summary>
    Sub rawWrite(ByVal toWrite As String)
        If usingBT Then
            DiscoveryForm.btwrite(toWrite + vbCrLf)
        Else
            mantaPort.Write(toWrite + vbCrLf)
        End If
    End Sub


    ''' <summary>
    ''' Runs on a serial-port worker thread. updateTextBox is queued to the UI thread through
    ''' ListView1, and this thread polls every 10 ms until it finishes. EndInvoke then rethrows any
    ''' exception raised by updateTextBox, so it is logged here. Nothing is queued once
    ''' FormClosingBool is set, and a thread abort is swallowed.
    ''' </summary>
    Private Sub DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles mantaPort.DataReceived

        Try
            Dim result As IAsyncResult

            If Not FormClosingBool Then
                result = ListView1.BeginInvoke(New myDelegate(AddressOf updateTextBox))

                While result.IsCompleted = False
                    Thread.Sleep(10)
                End While

                ListView1.EndInvoke(result)

            End If
        Catch ex As ThreadAbortException
        Catch ex As Exception
            Me.HandleError(Me.Name, ex, LOGASEVENT)
        End Try
    End Sub

    Sub BluetoothConnected(ByVal connected As Boolean, ByVal deviceName As String)
        ' enableCTTimer is turned on so the keep-alive and resend timers may run for this link.
        CustomMessageBox.ShowedError = False
        enableCTTimer = True
        btName = deviceName

        ' usingBT counts live Bluetooth links. A connect adds one; a disconnect first drops list
        ' rows labelled with the device name, then removes one without going below zero.
        If connected Then
            usingBT += 1
        Else
            If usingBT > 0 Then
                Dim item As ListViewItem
                For Each item In ListView1.Items
                    ' btName was just set to deviceName, so rows named after the device being
                    ' disconnected are removed.
                    If item.Text = btName Then
                        item.Remove()
                    End If
                Next
                usingBT -= 1
            End If
        End If
        ' mantaInitialized is cleared either way, so the status bar shows the link as not yet
        ' initialized.
        mantaInitialized = False

        ' A new link gets "ver" written directly and also queued, so comTimeoutHandler can resend
        ' it. A lost link stops all three timers, so no scan, ping or resend runs, and Button2 is
        ' enabled again.
        If connected Then
            DiscoveryForm.btwrite("ver" + vbCrLf)
            commandsToExecute = "ver"
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Value = 0
            Button2.Enabled = False
        Else
            ToolStripStatusLabel1.Text = "Scuba Not Connected"
            ToolStripStatusLabel6.Text = ""
            comTimeoutTimer.Stop()
            initTimeoutTimer.Stop()
            keepAliveTimer.Stop()
            Button2.Enabled = True
        End If
    End Sub

End Class
